Imports System.Reflection
Imports NUnit.Framework
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Scoring.PostProcess

''' <summary>
''' Rules of GARMEREX.TPP.Scoring.PostProcess that need no database: skins join, table choice, card match
''' keys, the display columns of a score table and leaderboard trimming.
''' </summary>
<TestFixture>
Public Class ScoringPostProcessTests

  Private Const mc_nActive As Integer = TPPStatus.Active
  Private Const mc_nWD As Integer = TPPStatus.WD

#Region " Helpers "

  Private Shared Function SkinsTable(ByVal ParamArray avarRows()() As Object) As DataTable
    Dim dt As New DataTable
    With dt.Columns
      .Add("TournamentRoundID", GetType(Integer))
      .Add("TournamentCourseID", GetType(Integer))
      .Add("FlightID", GetType(Integer))
      .Add("Hole", GetType(Integer))
      .Add("TournamentPlayerID", GetType(Integer))
      .Add("Score", GetType(Integer))
      .Add("Handicap", GetType(Integer))
    End With
    For Each avarRow As Object() In avarRows
      dt.Rows.Add(avarRow)
    Next
    Return dt
  End Function

  ' One golfer's round: front, back and total with their X flags, then two holes.
  Private Shared Function ScoreTable(ByVal bChicago As Boolean) As DataTable
    Dim dt As New DataTable
    With dt.Columns
      .Add("TournamentPlayerID", GetType(Integer))
      .Add("Round", GetType(Integer))
      .Add("StatusID", GetType(Integer))
      .Add("Side", GetType(Integer))
      .Add("Front", GetType(Integer))
      .Add("FrontX", GetType(Boolean))
      .Add("Back", GetType(Integer))
      .Add("BackX", GetType(Boolean))
      .Add("Total", GetType(Integer))
      .Add("TotalX", GetType(Boolean))
      .Add("TotalRelToPar", GetType(Integer))
      If bChicago Then
        .Add("Chicago", GetType(Integer))
        .Add("ChicagoX", GetType(Boolean))
      End If
      .Add("Hole1", GetType(Integer))
      .Add("HoleX1", GetType(Boolean))
      .Add("Hole2", GetType(Integer))
      .Add("HoleX2", GetType(Boolean))
    End With
    Return dt
  End Function

  Private Shared Function AddScore(ByVal dt As DataTable, ByVal nPlayer As Integer, ByVal nStatus As Integer, ByVal eSide As TPPSide,
      ByVal nTotal As Integer, ByVal bTotalX As Boolean, ByVal nHole1 As Object, ByVal varHoleX1 As Object) As DataRow
    Dim dr As DataRow = dt.NewRow
    dr("TournamentPlayerID") = nPlayer
    dr("Round") = 1
    dr("StatusID") = nStatus
    dr("Side") = eSide
    dr("Front") = 36
    dr("FrontX") = False
    dr("Back") = nTotal - 36
    dr("BackX") = False
    dr("Total") = nTotal
    dr("TotalX") = bTotalX
    dr("TotalRelToPar") = nTotal - 72
    dr("Hole1") = nHole1
    dr("HoleX1") = varHoleX1
    dr("Hole2") = 4
    dr("HoleX2") = False
    dt.Rows.Add(dr)
    Return dr
  End Function

  ' ScoringPostProcessByType is the private step every RunScoring result goes through.
  Private Shared Function ByType(ByVal dt As DataTable, ByVal nScoreType As TPPScoreType, ByVal bRoundInProgress As Boolean) As DataSet
    Dim objMethod As MethodInfo = GetType(CScoringPostProcess).GetMethod("ScoringPostProcessByType", BindingFlags.NonPublic Or BindingFlags.Static)
    Return CType(objMethod.Invoke(Nothing, New Object() {dt, Nothing, "PLAYERGROSS", nScoreType, False, "TournamentPlayerID", "Gross", "PLAYERGROSSHBH", True, bRoundInProgress}), DataSet)
  End Function

  Private Shared Function Standings(ByVal ParamArray anRanks() As Integer) As DataTable
    Dim dt As New DataTable
    dt.Columns.Add("TournamentPlayerID", GetType(Integer))
    dt.Columns.Add("Round", GetType(Integer))
    dt.Columns.Add("SubTotalRankNumeric", GetType(Integer))
    For nIndex As Integer = 0 To anRanks.Length - 1
      dt.Rows.Add(nIndex + 1, 1, anRanks(nIndex))
    Next
    Return dt
  End Function

#End Region

  <Test>
  Public Sub SkinsJoinGrossAndNetPerHoleAndBlankTheNoScoreSentinel()
    Dim ds As New DataSet
    ds.Tables.Add(SkinsTable(New Object() {1, 1, DBNull.Value, 1, 10, 3, 5}, New Object() {1, 1, DBNull.Value, 2, 11, 9999, 5}))
    ds.Tables.Add(SkinsTable(New Object() {1, 1, 0, 1, 12, 2, 5}, New Object() {1, 1, 0, 2, 10, 3, 5}, New Object() {1, 1, 0, 3, 13, 4, 5}))

    Dim dt As DataTable = CScoringPostProcess.ScoringPostProcessSkins(ds, False).Tables("SkinsResults")

    Assert.IsFalse(dt.Columns.Contains("Handicap"))
    Assert.AreEqual(3, dt.Rows.Count)
    Dim drHole1 As DataRow = dt.Select("Hole = 1")(0)
    Assert.AreEqual(0, drHole1("FlightID"))
    Assert.AreEqual(10, drHole1("GrossTournamentPlayerID"))
    Assert.AreEqual(3, drHole1("GrossScore"))
    Assert.AreEqual(12, drHole1("NetTournamentPlayerID"))
    Assert.AreEqual(2, drHole1("NetScore"))
    Dim drHole2 As DataRow = dt.Select("Hole = 2")(0)
    Assert.IsTrue(drHole2.IsNull("GrossScore"))
    Assert.AreEqual(3, drHole2("NetScore"))
    ' A hole that only the net table holds still appears under its hole number.
    Assert.AreEqual(4, dt.Select("Hole = 3")(0)("NetScore"))
  End Sub

  <Test>
  Public Sub EveryScoreTypeButGrossNetReadsTheStablefordTables()
    Dim ds As New DataSet
    For Each szName As String In New String() {CScoringPostProcess.ScoringTablePlayerGross, CScoringPostProcess.ScoringTablePlayerGrossStableford,
        CScoringPostProcess.ScoringTableTeamNet, CScoringPostProcess.ScoringTableTeamNetStableford}
      ds.Tables.Add(szName)
    Next

    Assert.AreEqual(CScoringPostProcess.ScoringTablePlayerGross, CScoringPostProcess.GetScoringDataTable(ds, True, False, TPPScoreType.GrossNet).TableName)
    Assert.AreEqual(CScoringPostProcess.ScoringTablePlayerGrossStableford, CScoringPostProcess.GetScoringDataTable(ds, True, False, TPPScoreType.Stableford).TableName)
    Assert.AreEqual(CScoringPostProcess.ScoringTableTeamNet, CScoringPostProcess.GetScoringDataTable(ds, False, True, TPPScoreType.GrossNet).TableName)
    Assert.AreEqual(CScoringPostProcess.ScoringTableTeamNetStableford, CScoringPostProcess.GetScoringDataTable(ds, False, True, TPPScoreType.Chicago).TableName)
  End Sub

  <Test>
  Public Sub CardMatchKeyHoldsTheLastNineSixThreeAndOneHoles()
    Dim anScore(17) As Integer
    For nIndex As Integer = 0 To 17
      anScore(nIndex) = 4
    Next
    anScore(17) = 5

    Assert.AreEqual("00250019000D0005", New CScoringPostProcess().CalculateCardMatch(anScore, False))
  End Sub

  <Test>
  Public Sub CardMatchPartsAboveFFFFAreCappedAndAClearedCardIsAllF()
    Dim anScore(8) As Integer
    For nIndex As Integer = 0 To 8
      anScore(nIndex) = 9999
    Next
    Dim objPostProcess As New CScoringPostProcess

    Assert.AreEqual("FFFFEA5A752D270F", objPostProcess.CalculateCardMatch(anScore, False))
    Assert.AreEqual(New String("F"c, 16), objPostProcess.CalculateCardMatch(anScore, True))
  End Sub

  <Test>
  Public Sub AStatusedGolferShowsTheStatusAndSortsAsNoScore()
    Dim dt As DataTable = ScoreTable(False)
    AddScore(dt, 1, mc_nWD, TPPSide.Side18, 75, False, 4, False)

    Dim drTotal As DataRow = ByType(dt, TPPScoreType.GrossNet, False).Tables("PLAYERGROSS").Rows(0)

    Assert.AreEqual(9999, drTotal("Total"))
    Assert.AreEqual("WD", drTotal("TotalDisplay"))
    Assert.AreEqual("WD", drTotal("TotalRelToParDisplay"))
  End Sub

  <Test>
  Public Sub AnIncompleteTotalShowsIncompleteAndACompleteOneItsSignedRelationToPar()
    Dim dt As DataTable = ScoreTable(False)
    AddScore(dt, 1, mc_nActive, TPPSide.Side18, 74, True, 4, False)
    AddScore(dt, 2, mc_nActive, TPPSide.Side18, 71, False, 4, False)

    Dim dtTotal As DataTable = ByType(dt, TPPScoreType.GrossNet, False).Tables("PLAYERGROSS")

    Assert.AreEqual("Incomplete", dtTotal.Rows(0)("TotalDisplay"))
    Assert.AreEqual("Incomplete", dtTotal.Rows(0)("TotalRelToParDisplay"))
    Assert.AreEqual("71", dtTotal.Rows(1)("TotalDisplay"))
    Assert.AreEqual("-1", dtTotal.Rows(1)("TotalRelToParDisplay"))
  End Sub

  <Test>
  Public Sub ChicagoTotalsAreShownAsSignedPoints()
    Dim dt As DataTable = ScoreTable(True)
    Dim dr As DataRow = AddScore(dt, 1, mc_nActive, TPPSide.Side18, 80, False, 4, False)
    dr("Chicago") = 3
    dr("ChicagoX") = False

    Assert.AreEqual("+3", ByType(dt, TPPScoreType.Chicago, False).Tables("PLAYERGROSS").Rows(0)("TotalDisplay"))
  End Sub

  <Test>
  Public Sub ABackNineStarterHasNoFrontTotalAndHolesFromTen()
    Dim dt As DataTable = ScoreTable(False)
    AddScore(dt, 1, mc_nActive, TPPSide.Back, 72, False, 4, False)

    Dim ds As DataSet = ByType(dt, TPPScoreType.GrossNet, False)

    Assert.IsTrue(ds.Tables("PLAYERGROSS").Rows(0).IsNull("FrontDisplay"))
    Assert.AreEqual("36", ds.Tables("PLAYERGROSS").Rows(0)("BackDisplay"))
    Assert.AreEqual(New Object() {10, 11}, ds.Tables("PLAYERGROSSHBH").Select("", "Hole").Select(Function(dr) dr("Hole")).ToArray())
  End Sub

  <Test>
  Public Sub AMissingHoleShowsXAfterTheRoundButStaysBlankDuringItUntilFlagged()
    Dim dt As DataTable = ScoreTable(False)
    AddScore(dt, 1, mc_nActive, TPPSide.Side18, 72, False, 9999, DBNull.Value)

    Assert.AreEqual("X", ByType(dt, TPPScoreType.GrossNet, False).Tables("PLAYERGROSSHBH").Select("Hole = 1")(0)("GrossScoreHole"))
    Assert.IsTrue(ByType(dt, TPPScoreType.GrossNet, True).Tables("PLAYERGROSSHBH").Select("Hole = 1")(0).IsNull("GrossScoreHole"))
  End Sub

  <Test>
  Public Sub EachFlightRanksFromOneWhenItsBestScoreEqualsTheLastOfTheFlightBefore()
    Dim dt As New DataTable
    For Each szColumn As String In New String() {"FlightID", "StatusID", "SubTotal", "SubTotalRankNumeric"}
      dt.Columns.Add(szColumn, GetType(Integer))
    Next
    dt.Columns.Add("SubTotalX", GetType(Boolean))
    dt.Columns.Add("SubTotalRank", GetType(String))
    For Each anRow As Integer() In New Integer()() {New Integer() {1, 70}, New Integer() {1, 72}, New Integer() {2, 72}, New Integer() {2, 75}}
      dt.Rows.Add(anRow(0), mc_nActive, anRow(1), DBNull.Value, False, DBNull.Value)
    Next
    Dim objMethod As MethodInfo = GetType(CScoringPostProcess).GetMethod("ScoringInformationRankResults", BindingFlags.NonPublic Or BindingFlags.Instance)

    objMethod.Invoke(New CScoringPostProcess(), New Object() {dt, "SubTotalRank", "SubTotalRankNumeric", "FlightID", "StatusID", "SubTotal", "SubTotalX", _
                                                              GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod.None})

    Assert.AreEqual(New Object() {"1", "2", "1", "2"}, dt.Rows.Cast(Of DataRow)().Select(Function(dr) dr("SubTotalRank")).ToArray())
  End Sub

  <Test>
  Public Sub LeaderboardKeepsTheTopRanksAndTheSameGolfersInTheOtherTable()
    Dim dtGross As DataTable = Standings(1, 2, 3)
    Dim dtNet As DataTable = Standings(3, 1, 2)
    Dim objMethod As MethodInfo = GetType(CScoringPostProcess).GetMethod("ScoringPostProcessLeaderboard", BindingFlags.NonPublic Or BindingFlags.Static)

    objMethod.Invoke(Nothing, New Object() {dtGross, dtNet, Nothing, "TournamentPlayerID", TPPScoringLeaderboard.Gross, 2, 0})

    Assert.AreEqual(New Object() {1, 2}, dtGross.Select("", "TournamentPlayerID").Select(Function(dr) dr("TournamentPlayerID")).ToArray())
    Assert.AreEqual(New Object() {1, 2}, dtNet.Select("", "TournamentPlayerID").Select(Function(dr) dr("TournamentPlayerID")).ToArray())
  End Sub

End Class
