Imports System.IO
Imports System.Text.RegularExpressions
Imports NUnit.Framework
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

''' <summary>
''' The rest of the database scripts (flights, teams, pairings, matches, scoring, prizes, export) through the
''' stand-in: every procedure and function the code calls exists, and the flight, team, pairing and
''' match builders of GARMEREX.TPP.BusinessLayer work on one tournament of eight players with a stroke
''' round, three match rounds and three round robin rounds.
''' </summary>
<TestFixture>
Public Class DatabaseTests

  Private Shared ReadOnly ms_aszNames() As String = {"Adams", "Baker", "Clark", "Davis", "Evans", "Foster", "Grant", "Hughes"}
  Private Shared ReadOnly ms_adecIndex() As Decimal = {2.1D, 4.5D, 6.2D, 8.3D, 10.4D, 12.8D, 15.1D, 18.4D}

  Private m_objDatabase As TPPTestDatabase
  Private m_objTPP As CTPPEngine
  Private m_objTournament As CTournament
  Private m_objCourse As CTournamentCourse

  <OneTimeSetUp>
  Public Sub MakeTournament()
    Dim objTee As CCourseTee
    Dim nRound As Integer

    m_objDatabase = New TPPTestDatabase("GarmerexTests")
    m_objTPP = New CTPPEngine()
    objTee = m_objTPP.CourseClubs().Add("Links Club").Courses().Add("Links").Tees().Add("Blue", TPPGender.Male, 72.0D, 113)
    For nHole As Short = 1 To 18
      objTee.Holes().Add(nHole, 400, 14, 4, nHole)
    Next
    m_objTournament = m_objTPP.Tournaments().Add("Club Championship", TPPGender.Male)
    For nRound = 1 To 7
      m_objTournament.Rounds().Add(nRound, If(nRound = 1, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke, _
                                   If(nRound <= 4, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Match, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.RoundRobin)), _
                                   TPPRoundLengths.Holes18, objTee, CType(Nothing, CCourseTee), #6/1/2024#.AddDays(nRound - 1))
    Next
    For nPlayer As Integer = 0 To 7
      m_objTournament.Players().Add(m_objTPP.Players().Add(Nothing, "Pat", Nothing, ms_aszNames(nPlayer), Nothing, TPPGender.Male, True), _
                                    EntryNumber:=nPlayer + 1, HandicapIndex:=ms_adecIndex(nPlayer))
    Next
    m_objCourse = m_objTournament.Courses()(0)
  End Sub

  <OneTimeTearDown>
  Public Sub RestoreSettings()
    If m_objTPP IsNot Nothing Then m_objTPP.Dispose()
    If m_objDatabase IsNot Nothing Then m_objDatabase.Restore()
  End Sub

  Private Function Round(ByVal nRound As Integer) As CTournamentRound
    Return m_objTournament.Rounds().Find(nRound, TPPTournamentRoundFind.Round)
  End Function

  Private Shared Function LastName(ByVal objPlayer As CTournamentPlayer) As String
    If objPlayer Is Nothing Then Return Nothing
    Return objPlayer.LastName
  End Function

  ''' <summary>A flight group of one flight holding the whole field, seeded by handicap index.</summary>
  Private Function FieldFlight(ByVal szName As String) As CFlight
    Dim objGroup As CFlightGroup = m_objTournament.FlightGroups().Add(szName, 1, TPPFlightMethod.HandicapIndex, TPPFlightSizeMethod.Groups, _
                                                                        True, TPPScoreType.GrossNet, TPPTieBreakMethod.None, False, False)
    objGroup.BuildFlights()
    Return objGroup.Flights()(0)
  End Function

#Region " Flights, teams, pairings "

  <Test>
  Public Sub TwoFlightsByHandicapIndexSplitTheField()
    Dim objGroup As CFlightGroup = m_objTournament.FlightGroups().Add("Net Flights", 2, TPPFlightMethod.HandicapIndex, TPPFlightSizeMethod.Groups, _
                                                                        True, TPPScoreType.GrossNet, TPPTieBreakMethod.None, False, False)
    objGroup.BuildFlights()

    Using objRead As New CTPPEngine(False)
      Dim objFlights As CFlights = objRead.Tournaments().Find(m_objTournament.TournamentID).FlightGroups().Find(objGroup.FlightGroupID).Flights()
      Dim objNames As New List(Of String)
      Assert.AreEqual(2, objFlights.Count)
      For Each objFlight As CFlight In objFlights
        Assert.AreEqual(4, objFlight.Members().Count, objFlight.Name)
      Next
      For Each objMember As CFlightMember In (From f As CFlight In objFlights Where f.Number = 1).First().Members()
        objNames.Add(objMember.TournamentPlayer.LastName)
      Next
      CollectionAssert.AreEquivalent({"Adams", "Baker", "Clark", "Davis"}, objNames, "the low indexes fly first")
    End Using
  End Sub

  <Test>
  Public Sub FlightsByGenderOfAnAllMaleFieldAreBuilt()
    Dim objGroup As CFlightGroup = m_objTournament.FlightGroups().Add("Men's Flights", 2, TPPFlightMethod.Random, TPPFlightSizeMethod.Groups, _
                                                                        True, TPPScoreType.GrossNet, TPPTieBreakMethod.None, True, False)
    objGroup.BuildFlights()
    Assert.AreEqual(New Integer() {1, 2}, (From f As CFlight In objGroup.Flights() Select f.Number Order By Number).ToArray())
  End Sub

  <Test>
  Public Sub TeamsOfTwoAreBuiltAndCarryTheirPlayersHandicaps()
    Dim objGroup As CTeamGroup = m_objTournament.TeamGroups().Add("Better Ball", 2, TPPTeamMethod.HandicapIndex)
    Dim nPlayers As Integer

    objGroup.BuildTeams()
    Using objRead As New CTPPEngine(False)
      Dim objTeams As CTeams = objRead.Tournaments().Find(m_objTournament.TournamentID).TeamGroups().Find(objGroup.TeamGroupID).Teams()
      Assert.AreEqual(4, objTeams.Count)
      For Each objTeam As CTeam In objTeams
        Assert.AreEqual(2, objTeam.Members().Count, objTeam.Name)
        nPlayers += objTeam.Members().Count
      Next
      Assert.AreEqual(8, nPlayers)
      ' A team's course handicap in a round is its players' (index * 113 / 113, no distribution set).
      Dim objTeam1 As CTeam = objTeams(0)
      Dim nSum As Integer
      For Each objMember As CTeamMember In objTeam1.Members()
        nSum += objMember.Member.PlayerRounds(Round(1)).CourseHandicap
      Next
      Assert.AreEqual(CDec(nSum), objTeam1.Rounds(Round(1))(0).CourseHandicap)
    End Using
  End Sub

  <Test>
  Public Sub StrokePlayPairingsPutTheFieldInTwoTeeTimes()
    Dim objPairing As CPairing = m_objTournament.Pairings().Add(4, #6/1/2024#, False, Round(1), m_objCourse, TPPPairingTypes.Players, _
                                                                 TPPPairingMethod.HandicapIndex)
    objPairing.Waves().Add(1, 10, 10, 0, 2, TPPPairingWaveTee.Tee1, #8:00:00 AM#)
    objPairing.BuildPairings()

    Using objRead As New CTPPEngine(False)
      Dim objGroups As CPairingGroups = objRead.Tournaments().Find(m_objTournament.TournamentID).Pairings()(0).Waves()(0).Groups()
      Dim objNames As New List(Of String)
      Assert.AreEqual(2, objGroups.Count)
      Assert.AreEqual(#8:00:00 AM#.TimeOfDay, objGroups(0).Time.TimeOfDay)
      Assert.AreEqual(#8:10:00 AM#.TimeOfDay, objGroups(1).Time.TimeOfDay)
      For Each objMember As CPairingGroupMember In objGroups(0).Members()
        objNames.Add(objMember.TournamentPlayer.LastName)
      Next
      CollectionAssert.AreEquivalent({"Adams", "Baker", "Clark", "Davis"}, objNames)
      Assert.AreEqual(0, objRead.Tournaments().Find(m_objTournament.TournamentID).Pairings()(0).GetUnpairedIDs().Count, "everyone has a time")
    End Using
  End Sub

  <Test>
  Public Sub TwosomesInAnNFromTees1And10AllGetTimes()
    Dim objPairing As CPairing = m_objTournament.Pairings().Add(2, #6/6/2024#, False, Round(6), m_objCourse, TPPPairingTypes.Players, _
                                                                 TPPPairingMethod.HandicapIndex)
    objPairing.Waves().Add(1, 10, 10, 0, 4, TPPPairingWaveTee.Tee1_10, #8:00:00 AM#, TPPPairingWaveMethod.N)
    objPairing.BuildPairings()
    Assert.AreEqual(4, objPairing.Waves()(0).Groups().Count)
    Assert.AreEqual(0, objPairing.GetUnpairedIDs().Count, "everyone has a time")
  End Sub

  <Test>
  Public Sub RemovingAWaveByItsNumberRemovesThatWave()
    Dim objPairing As CPairing = m_objTournament.Pairings().Add(4, #6/7/2024#, False, Round(7), m_objCourse, TPPPairingTypes.Players, _
                                                                 TPPPairingMethod.HandicapIndex)
    ' The afternoon wave is entered first, so neither wave's number is its ID.
    objPairing.Waves().Add(2, 10, 10, 0, 1, TPPPairingWaveTee.Tee1, #1:00:00 PM#)
    objPairing.Waves().Add(1, 10, 10, 0, 1, TPPPairingWaveTee.Tee1, #8:00:00 AM#)
    objPairing.Waves().Remove(1, TPPPairingWaveFind.Wave)

    Using objRead As New CTPPEngine(False)
      Dim objWaves As CPairingWaves = objRead.Tournaments().Find(m_objTournament.TournamentID).Pairings().Find(objPairing.PairingID).Waves()
      Assert.AreEqual(1, objWaves.Count)
      Assert.AreEqual(2, objWaves(0).Wave)
    End Using
  End Sub

#End Region

#Region " Match play and round robin "

  <Test>
  Public Sub MatchPlayBracketOfEightSeedsOneAgainstEightAndTheWinnerGoesOn()
    Dim objFlight As CFlight = FieldFlight("Match Play")
    Dim objGroup As CMatchGroup = m_objTournament.MatchGroups().Add("Championship Bracket", objFlight, TPPMatchGroupTypes.Match, 0, _
                                                                     TPPMatchPlayConsolationMethod.None, False, False, False, 0)
    Dim objFirst As CMatches

    objGroup.BuildMatches()
    objFirst = objGroup.Rounds().Find(1, TPPMatchGroupRoundFind.Round).Matches()
    Assert.AreEqual(3, objGroup.Rounds().Count)
    Assert.AreEqual(4, objFirst.Count)
    Assert.AreEqual({"Adams", "Davis", "Baker", "Clark"}, (From m As CMatch In objFirst Order By m.MatchNumber Select LastName(m.ATournamentPlayer)).ToArray())
    Assert.AreEqual({"Hughes", "Evans", "Grant", "Foster"}, (From m As CMatch In objFirst Order By m.MatchNumber Select LastName(m.BTournamentPlayer)).ToArray())
    Assert.AreEqual(Round(2).TournamentRoundID, objGroup.Rounds().Find(1, TPPMatchGroupRoundFind.Round).TournamentRoundID)
    Assert.AreEqual(Round(4).TournamentRoundID, objGroup.Rounds().Find(3, TPPMatchGroupRoundFind.Round).TournamentRoundID)

    ' Hughes beats Adams 3 and 2 and meets the winner of Davis and Evans in the semi-final.
    With objFirst.Find(1, TPPMatchFind.MatchNumber)
      .Winner = TPPMatchWinner.B
      .Result = "3 and 2"
      .Update()
    End With
    Using objRead As New CTPPEngine(False)
      Dim objSemi As CMatch = objRead.Tournaments().Find(m_objTournament.TournamentID).MatchGroups().Find(objGroup.MatchGroupID) _
                                .Rounds().Find(2, TPPMatchGroupRoundFind.Round).Matches().Find(1, TPPMatchFind.MatchNumber)
      Assert.AreEqual("Hughes", LastName(objSemi.ATournamentPlayer))
      Assert.AreEqual(TPPMatchContestantStatus.TBD, objSemi.BStatus)
    End Using
  End Sub

  <Test>
  Public Sub MatchHolesDecideTheMatch()
    Dim objFlight As CFlight = FieldFlight("Hole Match")
    Dim objGroup As CMatchGroup = m_objTournament.MatchGroups().Add("Hole by Hole", objFlight, TPPMatchGroupTypes.Match, 0, _
                                                                     TPPMatchPlayConsolationMethod.None, False, False, False, 0)
    Dim objMatch As CMatch
    Dim objHoles As CMatchHoles

    objGroup.BuildMatches()
    objMatch = objGroup.Rounds().Find(1, TPPMatchGroupRoundFind.Round).Matches().Find(2, TPPMatchFind.MatchNumber)
    objHoles = objMatch.Holes()
    ' A wins holes 1 to 4 and halves the rest to the 14th: 4 up with 4 to play is not over yet ...
    For nHole As Integer = 1 To 14
      objHoles.Add(nHole, If(nHole <= 4, 3, 4), TPPMatchHoleScoreType.Regular, 4, TPPMatchHoleScoreType.Regular)
    Next
    objHoles.Update()
    Assert.AreEqual(TPPMatchWinner.None, objMatch.Winner)
    Assert.AreEqual(4, objHoles.Find(14).ResultAtTime)
    ' ... until B, without a score on the 15th, loses it too: 5 and 3.
    objHoles.Add(15, 4, TPPMatchHoleScoreType.Regular, 9999, TPPMatchHoleScoreType.X)
    objHoles.Update()
    Assert.AreEqual(TPPMatchWinner.A, objMatch.Winner)
    Assert.AreEqual("5 and 3", objMatch.Result)
    Assert.AreEqual(15, objMatch.HolesPlayed)
  End Sub

  <Test>
  Public Sub RoundRobinOfFourTeamsPlaysEveryTeamOnce()
    Dim objTeams As CTeamGroup = m_objTournament.TeamGroups().Add("Four Ball", 2, TPPTeamMethod.EntryNumber)
    Dim objFlightGroup As CFlightGroup
    Dim objFlight As CFlight
    Dim objGroup As CMatchGroup
    Dim objMet As New HashSet(Of String)
    Dim nPosition As Integer

    objTeams.BuildTeams()
    objFlightGroup = m_objTournament.FlightGroups().Add("Team Flights", 1, TPPFlightMethod.EntryNumber, TPPFlightSizeMethod.Manual, _
                                                        False, TPPScoreType.GrossNet, TPPTieBreakMethod.None, False, False, objTeams)
    objFlight = objFlightGroup.Flights().Add("Round Robin", 1)
    For Each objTeam As CTeam In objTeams.Teams()
      nPosition += 1
      objFlight.Members().Add(nPosition, objTeam)
    Next
    objGroup = m_objTournament.MatchGroups().Add("Team Round Robin", objFlight, TPPMatchGroupTypes.RoundRobin, 0, _
                                                 TPPMatchPlayConsolationMethod.None, False, False, False, 0)
    objGroup.BuildMatches()

    Using objRead As New CTPPEngine(False)
      Dim objRounds As CMatchGroupRounds = objRead.Tournaments().Find(m_objTournament.TournamentID).MatchGroups().Find(objGroup.MatchGroupID).Rounds()
      Assert.AreEqual(3, objRounds.Count)
      Assert.AreEqual(Round(5).TournamentRoundID, objRounds.Find(1, TPPMatchGroupRoundFind.Round).TournamentRoundID)
      For Each objRound As CMatchGroupRound In objRounds
        Assert.AreEqual(2, objRound.Matches().Count)
        For Each objMatch As CMatch In objRound.Matches()
          Assert.IsTrue(objMet.Add(String.Join("-", {objMatch.ATeam.Name, objMatch.BTeam.Name}.OrderBy(Function(s) s))), "met twice")
        Next
      Next
      Assert.AreEqual(6, objMet.Count, "each of the four teams meets the three others")
    End Using
  End Sub

#End Region

#Region " Names the code calls "

  ''' <summary>
  ''' The procedure and function names in the sources of every part: SqlCommand and CommandText names, the
  ''' Update/ClearStoredProcedure properties, and the functions the SQL text selects from (SELECT * FROM Name(...),
  ''' dbo.Name, and the names the code appends after "FROM dbo." or picks as szFunction).
  ''' </summary>
  Private Shared Function CalledNames(ByVal szRoot As String) As SortedSet(Of String)
    Dim objNames As New SortedSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Dim aobjPatterns() As Regex = { _
      New Regex("SqlCommand\(\s*""(\w+)"""), _
      New Regex("CommandText\s*=\s*""(\w+)"""), _
      New Regex("Const\s+SP\s+As\s+String\s*=\s*""(\w+)"""), _
      New Regex("(?:Update|Clear)StoredProcedure\(\)[^\n]*\n(?:[^\n]*\n){0,5}?[^\n]*?(?:Return\s*\(?|StoredProcedure\s*=\s*)""(\w+)"""), _
      New Regex("""[^""\n]*\b(?:FROM|JOIN)\s+(?:dbo\.)?(\w+)\s*\("), _
      New Regex("""[^""\n]*\bFROM\s+dbo\.(\w+)""", RegexOptions.IgnoreCase), _
      New Regex("""[^""\n]*\bdbo\.(\w+)\(", RegexOptions.IgnoreCase), _
      New Regex("szFunction\s*=\s*""(\w+)""")}
    Dim objAppended As New Regex("FROM dbo\.""\)((?:[^\n]*\n){1,8})")

    For Each szFile As String In Directory.GetFiles(szRoot, "*.*", SearchOption.AllDirectories)
      ' GARMEREX.CALSAVIA.Interfaces reads the handicap program's own database, through that program's assembly.
      If Not (szFile.EndsWith(".vb") OrElse szFile.EndsWith(".cs")) OrElse Not Regex.IsMatch(szFile, "/GARMEREX\.[^/]+/src/") _
         OrElse szFile.Contains("/obj/") OrElse szFile.Contains("/GARMEREX.CALSAVIA.Interfaces/") Then Continue For
      Dim szText As String = Regex.Replace(File.ReadAllText(szFile), "(?m)^\s*('|//).*$", "")
      For Each objPattern As Regex In aobjPatterns
        For Each objMatch As Match In objPattern.Matches(szText)
          objNames.Add(objMatch.Groups(1).Value)
        Next
      Next
      For Each objMatch As Match In objAppended.Matches(szText)
        For Each objName As Match In Regex.Matches(objMatch.Groups(1).Value, "\.Append\(""(\w+)""\)")
          objNames.Add(objName.Groups(1).Value)
        Next
      Next
    Next
    ' Not the program's database objects: T-SQL's rowset function in the import procedures the code writes,
    ' and the system procedure the stand-in answers.
    objNames.ExceptWith({"OPENXML", "sp_fkeys"})
    Return objNames
  End Function

  <Test>
  Public Sub EveryProcedureAndFunctionTheCodeCallsExists()
    Dim szRoot As String = TestContext.CurrentContext.TestDirectory
    Dim objNames As SortedSet(Of String)
    Dim objMissing As New List(Of String)
    Dim objHave As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    While Not Directory.Exists(Path.Combine(szRoot, "database"))
      szRoot = Path.GetDirectoryName(szRoot)
    End While
    objNames = CalledNames(szRoot)
    For Each objRow As DataRow In TPPDatabase.PopulateDataTable("SELECT p.proname FROM pg_proc p JOIN pg_namespace n ON n.oid = p.pronamespace" & _
                                                                  " WHERE n.nspname = 'public'").Rows
      objHave.Add(objRow(0).ToString())
    Next
    For Each szName As String In objNames
      If Not objHave.Contains(szName) Then objMissing.Add(szName)
    Next
    Assert.Greater(objNames.Count, 250, "names found in the sources")
    Assert.IsEmpty(objMissing, "called but not in the database: " & String.Join(", ", objMissing))
  End Sub

#End Region

End Class
