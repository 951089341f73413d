Imports NUnit.Framework
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Scoring

''' <summary>
''' Rules of the score calculator of GARMEREX.TPP.Scoring (net scores, handicap strokes, Stableford, card match, best
''' ball, playoff) on an 18-hole card of par 4s, hole n having handicap allocation n.
''' </summary>
<TestFixture>
Public Class ScoreCalculatorTests

  Private Function NewCalculator(ByVal nPlayers As Integer, ByVal nHoles As Integer, ByVal bTeams As Boolean) As ScoreCalculator
    Dim sc As New ScoreCalculator(nPlayers, nHoles, bTeams)
    Dim nPlayer As Integer
    Dim nHole As Integer
    sc.RoundLength = TPPRoundLengths.Holes18
    For nPlayer = 1 To nPlayers
      For nHole = 1 To nHoles
        sc.Par(nPlayer, nHole) = 4
        sc.HandicapAllocation(nPlayer, nHole) = nHole
      Next
    Next
    Return sc
  End Function

  Private Sub SetCard(ByVal sc As ScoreCalculator, ByVal nPlayer As Integer, ByVal nCourseHandicap As Integer, ByVal nScores() As Integer)
    Dim hs As HoleScore
    Dim nHole As Integer
    sc.PlayerCourseHandicap(nPlayer) = nCourseHandicap
    For nHole = 1 To nScores.Length
      hs = New HoleScore()
      hs.Hole = nHole
      hs.Score = nScores(nHole - 1)
      sc.PlayerSetGross(nPlayer, nHole) = hs
    Next
  End Sub

  Private Function Fives(ByVal nHoles As Integer) As Integer()
    Dim nScores(nHoles - 1) As Integer
    For i As Integer = 0 To nHoles - 1
      nScores(i) = 5
    Next
    Return nScores
  End Function

  <Test>
  Public Sub PlayerRoundGivesGrossNetAndNines()
    Dim sc As ScoreCalculator = NewCalculator(1, 18, False)
    SetCard(sc, 1, 22, Fives(18))
    sc.CalculateScoresPlayer(1)

    Assert.AreEqual(90, sc.PlayerGrossTotal(1).Score)
    Assert.AreEqual(68, sc.PlayerNetTotal(1).Score)
    Assert.AreEqual(45, sc.PlayerGrossFront(1).Score)
    Assert.AreEqual(45, sc.PlayerGrossBack(1).Score)
    Assert.AreEqual(18, sc.PlayerHolesComplete(1))
    Assert.AreEqual(-4, sc.PlayerNetRelToParTotal(1))
  End Sub

  <Test>
  Public Sub HandicapStrokesFallOnTheHardestHolesFirst()
    ' 22 strokes over 18 holes: one on every hole and a second on allocations 1 to 4.
    Dim sc As ScoreCalculator = NewCalculator(1, 18, False)
    SetCard(sc, 1, 22, Fives(18))
    sc.CalculateScoresPlayer(1)

    Assert.AreEqual(3, sc.PlayerNet(1, 4).Score)
    Assert.AreEqual(4, sc.PlayerNet(1, 5).Score)
  End Sub

  <Test>
  Public Sub PlusHandicapAddsStrokesOnTheEasiestHoles()
    Dim sc As ScoreCalculator = NewCalculator(1, 18, False)
    SetCard(sc, 1, -2, Fives(18))
    sc.CalculateScoresPlayer(1)

    Assert.AreEqual(6, sc.PlayerNet(1, 18).Score)
    Assert.AreEqual(6, sc.PlayerNet(1, 17).Score)
    Assert.AreEqual(5, sc.PlayerNet(1, 16).Score)
    Assert.AreEqual(92, sc.PlayerNetTotal(1).Score)
  End Sub

  <Test>
  Public Sub DefaultStablefordPointsFollowScoreToPar()
    Dim nScores() As Integer = Fives(18)
    nScores(0) = 3   ' birdie
    nScores(1) = 4   ' par
    nScores(2) = 6   ' double bogey
    Dim sc As ScoreCalculator = NewCalculator(1, 18, False)
    SetCard(sc, 1, 0, nScores)
    sc.CalculateScoresPlayer(1)

    Assert.AreEqual(3, sc.PlayerGrossStableford(1, 1).Score)
    Assert.AreEqual(2, sc.PlayerGrossStableford(1, 2).Score)
    Assert.AreEqual(0, sc.PlayerGrossStableford(1, 3).Score)
    Assert.AreEqual(1, sc.PlayerGrossStableford(1, 4).Score)
  End Sub

  <Test>
  Public Sub PickedUpHoleLeavesNoTotal()
    Dim sc As ScoreCalculator = NewCalculator(1, 18, False)
    SetCard(sc, 1, 10, Fives(18))
    Dim hs As New HoleScore()
    hs.Hole = 7
    hs.Score = 8
    hs.X = True
    sc.PlayerSetGross(1, 7) = hs
    sc.CalculateScoresPlayer(1)

    Assert.AreEqual(CInt(TPPConstants.NoScore), sc.PlayerGrossTotal(1).Score)
    Assert.AreEqual(CInt(TPPConstants.NoScore), sc.PlayerNetFront(1).Score)
    Assert.AreEqual(45, sc.PlayerGrossBack(1).Score)
  End Sub

  <Test>
  Public Sub ChicagoPointsAreMeasuredAgainstTheQuota()
    ' 18 bogeys earn 18 points; quota 36 and course handicap 10 give -18 gross and -8 net.
    Dim sc As ScoreCalculator = NewCalculator(1, 18, False)
    sc.ChicagoQuota = 36
    SetCard(sc, 1, 10, Fives(18))
    sc.CalculateScoresPlayer(1)

    Assert.AreEqual(-18, sc.PlayerGrossChicago(1))
    Assert.AreEqual(-8, sc.PlayerNetChicago(1))
  End Sub

  <Test>
  Public Sub USGACardMatchTakesHandicapSharesOffTheLastHoles()
    ' Card match by the handicap manual: last 9, 6, 3 and 1 holes less 1/2, 1/3, 1/6 and 1/18
    ' of the course handicap, rounded.
    Dim sc As ScoreCalculator = NewCalculator(1, 18, False)
    sc.CardMatchPlayer = TPPCardMatchMethod.USGA
    SetCard(sc, 1, 12, Fives(18))
    sc.CalculateScoresPlayer(1)

    Assert.AreEqual(45, sc.PlayerGrossCardMatch(1, TPPCardMatchHoles.Last9))
    Assert.AreEqual(39, sc.PlayerNetCardMatch(1, TPPCardMatchHoles.Last9))
    Assert.AreEqual(26, sc.PlayerNetCardMatch(1, TPPCardMatchHoles.Last6))
    Assert.AreEqual(13, sc.PlayerNetCardMatch(1, TPPCardMatchHoles.Last3))
    Assert.AreEqual(4, sc.PlayerNetCardMatch(1, TPPCardMatchHoles.Last1))
  End Sub

  <Test>
  Public Sub AllocationCardMatchListsHolesHardestFirst()
    Dim nScores() As Integer = Fives(18)
    nScores(0) = 3
    Dim sc As ScoreCalculator = NewCalculator(1, 18, False)
    sc.CardMatchPlayer = TPPCardMatchMethod.USGAHandicapAllocation
    SetCard(sc, 1, 0, nScores)
    sc.CalculateScoresPlayer(1)

    Assert.AreEqual(3, sc.PlayerGrossCardMatchAlloc(1, 1))
    Assert.AreEqual(5, sc.PlayerGrossCardMatchAlloc(1, 2))
  End Sub

  <Test>
  Public Sub PlayoffValueCountsOnlyThePlayoffHoles()
    ' Hole 19 is the first playoff hole after an 18-hole round.
    Dim nScores() As Integer = Fives(19)
    nScores(17) = 3
    nScores(18) = 4
    Dim sc As ScoreCalculator = NewCalculator(1, 19, False)
    SetCard(sc, 1, 0, nScores)
    sc.CalculateScoresPlayer(1)

    Assert.AreEqual(4, sc.PlayerGrossPlayOff(1))
  End Sub

  <Test>
  Public Sub PlayoffHolesKeepTheirOrderWhenResizedAgain()
    ' Holes 1 to 3 repeating from hole 1, grown to five; each round resizes the same list.
    Dim objHoles As New CPlayoffHoles(0, 0, 0, False)
    objHoles.Add(1, 1, True)
    objHoles.Add(2, 2, False)
    objHoles.Add(3, 3, False)
    Dim miResize As Reflection.MethodInfo = GetType(CPlayoffHoles).GetMethod("Resize", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
    miResize.Invoke(objHoles, New Object() {5})
    miResize.Invoke(objHoles, New Object() {5})

    Dim szHoles As String = ""
    For i As Integer = 0 To objHoles.Count - 1
      szHoles &= objHoles.Item(i).CourseHole & " "
    Next
    Assert.AreEqual("1 2 3 1 2 ", szHoles)
    miResize.Invoke(objHoles, New Object() {3})
    Assert.AreEqual(3, objHoles.Item(2).CourseHole)
  End Sub

  <Test>
  Public Sub BestBallTakesTheLowestScoreOnEachHole()
    Dim nScoresA() As Integer = Fives(18)
    Dim nScoresB() As Integer = Fives(18)
    nScoresA(0) = 3
    nScoresB(1) = 4
    Dim sc As ScoreCalculator = NewCalculator(2, 18, True)
    sc.ScoringMethod = TPPScoringMethod.BestBall
    SetCard(sc, 1, 0, nScoresA)
    SetCard(sc, 2, 0, nScoresB)
    sc.CalculateScoresPlayer(1)
    sc.CalculateScoresPlayer(2)
    sc.CalculateScoresTeam()

    Assert.AreEqual(3, sc.TeamGross(1).Score)
    Assert.AreEqual(4, sc.TeamGross(2).Score)
    Assert.AreEqual(87, sc.TeamGrossTotal.Score)
  End Sub

  <Test>
  Public Sub ProCountsWithTheBestOtherRoundAndKeepsHisPlace()
    ' Two balls: the pro's 108 always counts, with the better of 90 and 81.
    Dim nScores81(17) As Integer
    Dim nScoresPro(17) As Integer
    For i As Integer = 0 To 17
      nScores81(i) = If(i < 9, 4, 5)
      nScoresPro(i) = 6
    Next
    Dim sc As ScoreCalculator = NewCalculator(3, 18, True)
    sc.ScoringMethod = TPPScoringMethod.BestScore
    sc.UsePro = True
    sc.Balls(1) = 2
    SetCard(sc, 1, 0, Fives(18))
    SetCard(sc, 2, 0, nScores81)
    SetCard(sc, 3, 0, nScoresPro)
    sc.PlayerPro(3) = True
    For nPlayer As Integer = 1 To 3
      sc.CalculateScoresPlayer(nPlayer)
    Next
    sc.CalculateScoresTeam()

    Assert.AreEqual(108 + 81, sc.TeamGrossTotal.Score)
    Assert.AreEqual(90, sc.PlayerGrossTotal(1).Score)
    Assert.AreEqual(108, sc.PlayerGrossTotal(3).Score)
  End Sub

  <Test>
  Public Sub TeamRelativeToParIsTheSameOnASecondCalculation()
    Dim nScoresA() As Integer = Fives(18)
    nScoresA(0) = 3
    Dim sc As ScoreCalculator = NewCalculator(2, 18, True)
    sc.ScoringMethod = TPPScoringMethod.BestBall
    SetCard(sc, 1, 0, nScoresA)
    SetCard(sc, 2, 0, Fives(18))
    sc.CalculateScoresPlayer(1)
    sc.CalculateScoresPlayer(2)
    sc.CalculateScoresTeam()
    sc.CalculateScoresTeam()

    Assert.AreEqual(16, sc.TeamGrossRelToParTotal)
  End Sub

  <Test>
  Public Sub NineHoleSplitGivesTheFrontTheRoundedHalf()
    Dim sc As ScoreCalculator = NewCalculator(1, 18, False)
    Dim hs As New HoleScore()
    hs.Score = 45
    Assert.AreEqual(42, sc.CalculateF9B9NetFromGross(5, hs, True).Score)
    Assert.AreEqual(43, sc.CalculateF9B9NetFromGross(5, hs, False).Score)
  End Sub

End Class

''' <summary>
''' Tie-break ranges of GARMEREX.TPP.Scoring: a flight's ranges may not overlap.
''' </summary>
<TestFixture>
Public Class TieBreakRangeTests

  <Test>
  Public Sub OverlappingRangeInTheSameFlightIsRefused()
    Dim objRanges As New CTieBreakRanges()
    objRanges.Add(1, 3, TPPTieBreakMethod.Playoff)
    Assert.Throws(Of TPPScoringException)(Sub() objRanges.Add(3, 10, TPPTieBreakMethod.CardMatch))
    objRanges.Add(4, 10, TPPTieBreakMethod.CardMatch)
    objRanges.Add(New CTieBreakRange(2, 5, TPPTieBreakMethod.CardMatch, 7))
    Assert.AreEqual(3, objRanges.Count)
  End Sub

  <Test>
  Public Sub RangeInsideAnOpenEndedRangeIsRefused()
    Dim objRanges As New CTieBreakRanges()
    objRanges.Add(5, 0, TPPTieBreakMethod.Playoff)
    Assert.Throws(Of TPPScoringException)(Sub() objRanges.Add(7, 10, TPPTieBreakMethod.CardMatch))
  End Sub

End Class
