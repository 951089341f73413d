Imports System.IO
Imports System.Reflection
Imports NUnit.Framework
Imports GARMEREX.Infrastructure.Controls.Grid
Imports GARMEREX.Infrastructure.Reports
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.UI

''' <summary>
''' Reports of the report menu on a tournament of four players without an address: a stroke round
''' scored hole by hole, and a round robin of the four whose rounds are not paired yet.
''' </summary>
<TestFixture>
Public Class ReportsOfASmallTournamentTests

  Private Const mc_nFlags As BindingFlags = BindingFlags.Static Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
  Private Shared ReadOnly ms_aszNames() As String = {"Adams", "Baker", "Clark", "Davis"}

  Private m_objDatabase As TPPTestDatabase
  Private m_objTPP As CTPPEngine
  Private m_objTournament As CTournament
  Private m_objTee As CCourseTee
  Private m_objEngine As CReportEngine
  Private m_szDir As String
  Private m_objSaved As New Dictionary(Of String, Object)

  Private Sub SetGlobal(ByVal szName As String, ByVal objValue As Object)
    If Not m_objSaved.ContainsKey(szName) Then m_objSaved(szName) = GlobalField(szName).GetValue(Nothing)
    GlobalField(szName).SetValue(Nothing, objValue)
  End Sub

  <OneTimeSetUp>
  Public Sub MakeTournament()
    Dim szBin As String = TestContext.CurrentContext.TestDirectory
    Dim objTee As CCourseTee

    m_objDatabase = New TPPTestDatabase("GarmerexReportsSmallTournament")
    TPPDatabase.CloseConnection()
    m_objTPP = New CTPPEngine()
    objTee = m_objTPP.CourseClubs().Add("Links Club").Courses().Add("Links").Tees().Add("Blue", TPPGender.Male, 72.0D, 113)
    m_objTee = objTee
    For nHole As Short = 1 To 18
      objTee.Holes().Add(nHole, 400, nHole, 4, nHole)
    Next
    m_objTournament = m_objTPP.Tournaments().Add("Club Cup", TPPGender.Male)
    For nRound As Integer = 1 To 4
      m_objTournament.Rounds().Add(nRound, If(nRound = 1, TPPRoundTypes.Stroke, TPPRoundTypes.RoundRobin), TPPRoundLengths.Holes18, objTee, _
                                   CType(Nothing, CCourseTee), #6/1/2024#.AddDays(nRound - 1))
    Next
    ' Handicap indexes 2.4, 5.4, 8.4 and 11.4 give course handicaps 2, 5, 8 and 11; the gross scores
    ' 85, 86, 87 and 88 then give the nets 83, 81, 79 and 77, the other way round.
    For nPlayer As Integer = 0 To 3
      Dim objPlayer As CTournamentPlayer = m_objTournament.Players().Add(m_objTPP.Players().Add(Nothing, "Pat", Nothing, ms_aszNames(nPlayer), Nothing, TPPGender.Male, True), _
                                                                         EntryNumber:=nPlayer + 1, HandicapIndex:=2.4D + nPlayer * 3)
      Dim objRound = objPlayer.PlayerRounds(m_objTournament.Rounds().Find(1, TPPTournamentRoundFind.Round))
      Dim objHoles = objRound.Holes
      For nHole As Integer = 1 To 18
        objHoles.Add(nHole, If(nHole <= 13 + nPlayer, 5, 4), False)
      Next
      objRound.Holes = objHoles
    Next
    Dim objFlightGroup As CFlightGroup = m_objTournament.FlightGroups().Add("Round Robin", 1, TPPFlightMethod.HandicapIndex, TPPFlightSizeMethod.Groups, _
                                                                             True, TPPScoreType.GrossNet, TPPTieBreakMethod.None, False, False)
    objFlightGroup.BuildFlights()
    m_objTournament.MatchGroups().Add("League", objFlightGroup.Flights()(0), TPPMatchGroupTypes.RoundRobin, 0, _
                                      TPPMatchPlayConsolationMethod.None, False, False, False, 0).BuildMatches()

    SetGlobal("g_objTPP", m_objTPP)
    SetGlobal("g_objTournament", m_objTournament)
    SetGlobal("g_objHelp", New CContextSensitiveHelp())
    SetGlobal("g_frmMain", New frmMain())

    While Not File.Exists(Path.Combine(szBin, "bin/RPT_TPP2004_TEMPLATE.MDB"))
      szBin = Path.GetDirectoryName(szBin)
    End While
    m_szDir = Path.Combine(Path.GetTempPath(), "ReportsSmallTournament" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(m_szDir)
    m_objEngine = New CReportEngine(TPPGenericFunctions.ConnectionString(), Path.Combine(m_szDir, "RPT_TPP2004.MDB"), "", "Report leftovers tests", True, _
                                    Path.Combine(szBin, "bin/RPT_TPP2004_TEMPLATE.MDB"))
  End Sub

  <OneTimeTearDown>
  Public Sub RestoreSettings()
    If m_objSaved.ContainsKey("g_frmMain") Then CType(GlobalField("g_frmMain").GetValue(Nothing), frmMain).Dispose()
    For Each objPair As KeyValuePair(Of String, Object) In m_objSaved
      GlobalField(objPair.Key).SetValue(Nothing, objPair.Value)
    Next
    If m_objEngine IsNot Nothing Then m_objEngine.Dispose()
    If m_objTPP IsNot Nothing Then m_objTPP.Dispose()
    If m_objDatabase IsNot Nothing Then m_objDatabase.Restore()
    If m_szDir IsNot Nothing Then Directory.Delete(m_szDir, True)
  End Sub

  Private Shared Function Selection(ByVal frm As frmReportSelectionPlayer) As GARMEREXSelection
    Return CType(GetType(frmReportSelectionPlayer).GetProperty("gsPlayer", mc_nFlags).GetValue(frm, Nothing), GARMEREXSelection)
  End Function

  ''' <summary>The players chosen for a report of the master list are the ones chosen when it opens again.</summary>
  <Test>
  Public Sub PlayersChosenForAReportAreChosenAgainNextTime()
    Dim objReport As New CReport(m_objEngine.ReportGroups().Find(28))

    Using frm As New frmReportSelectionPlayer()
      frm.SetupForm(objReport)
      Dim gs As GARMEREXSelection = Selection(frm)
      gs.MoveToAvailable(True)
      For nRow As Integer = 0 To gs.Available.Count - 1
        gs.Available.Selected(nRow) = (nRow = 1 OrElse nRow = 3)
      Next
      gs.MoveToSelected(False)
      Assert.AreEqual(2, gs.Selected.Count)
      frm.SavePreferences()
    End Using
    Using frm As New frmReportSelectionPlayer()
      frm.SetupForm(objReport)
      Assert.AreEqual(2, Selection(frm).Selected.Count)
      Assert.AreEqual(2, Selection(frm).Available.Count)
    End Using
  End Sub

  ''' <summary>A player without an address shows on the pairing slick by name alone, whatever detail is chosen.</summary>
  <Test>
  Public Sub SlickDetailOfAPlayerWithoutAnAddressIsTheNameAlone()
    Dim miDetail As MethodInfo = GetType(GARMEREX.TPP.Plugins.PairingSlick.TPPPairingSlickDetail).Assembly _
      .GetType("GARMEREX.TPP.Plugins.PairingSlick.modTPPPairingSlick", True).GetMethod("PairingSlickNameWithDetail", mc_nFlags)
    Dim objPlayer As CTournamentPlayer = m_objTournament.Players().Cast(Of CTournamentPlayer)().First(Function(p) p.LastName = ms_aszNames(0))

    Assert.IsNull(objPlayer.Player.Address)
    Assert.AreEqual("Adams, Pat", miDetail.Invoke(Nothing, New Object() {objPlayer, GARMEREX.TPP.Plugins.PairingSlick.TPPPairingSlickName.LastFirst, _
                                                                     GARMEREX.TPP.Plugins.PairingSlick.TPPPairingSlickDetail.CityStateAP, False}))
  End Sub

  ''' <summary>The round robin pairings report runs while its rounds are not paired yet.</summary>
  <Test>
  Public Sub RoundRobinPairingsRunBeforeTheRoundsArePaired()
    Dim objGroups As New ArrayList
    objGroups.Add(m_objTournament.MatchGroups()(0))

    Dim rpt As New rptRRPairings(objGroups, rptRRPairings.NameDisplay.LastFirst, rptRRPairings.SeedMethod.Numeric, rptRRPairings.HIDisplay.HI, _
                                 rptRRPairings.CourseDisplay.Full, rptRRPairings.DateDisplay.DayAndFullDate, True, True, True)
    rpt.Run()
    Assert.Greater(rpt.Document.Pages.Count, 0)
  End Sub

  ''' <summary>A leaderboard of the Scoring - Players group, sorted by its gross or net position, lists the players in that order.</summary>
  <Test>
  Public Sub LeaderboardFollowsGrossOrNetPosition()
    Dim objRounds As New CRounds()
    objRounds.Add(m_objTournament.Rounds().Find(1, TPPTournamentRoundFind.Round).TournamentRoundID)
    Dim dsScores As DataSet = New GARMEREX.TPP.Scoring.PostProcess.CScoringPostProcess().RunScoring(m_objTournament, False, False, False, TPPHandicapMethod.USGA, _
      TPPScoreType.GrossNet, GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod.None, GARMEREX.TPP.Scoring.PostProcess.TPPScoringLeaderboard.None, objRounds, 0, 0, 0, False, True)

    For Each szKind As String In New String() {"Gross", "Net"}
      Dim objGroup As CReportGroup = m_objEngine.ReportGroups().Find(15)
      Dim objReport As New CReport(objGroup)
      Dim objDetail As CSection = objReport.Sections().Find(ReportSectionType.Detail)
      For Each szField As String In New String() {szKind & " Position", "Last Name"}
        objDetail.Fields().Add(New CFieldDatabase(objDetail, objGroup.AvailableFields().Find(szField, False)))
      Next
      objReport.SortFields().Add(objGroup.AvailableFields().Find(szKind & " Position", False), True)
      Dim dv As DataView = CType(objReport.RunReport(Nothing, Nothing, dsScores, False).DataSource, DataView)
      Dim szOrder As String = String.Join(",", dv.Cast(Of DataRowView)().Select(Function(r) Convert.ToString(r("vwRptScoring_LastName"))).ToArray())
      Assert.AreEqual(If(szKind = "Gross", "Adams,Baker,Clark,Davis", "Davis,Clark,Baker,Adams"), szOrder, szKind)
    Next
  End Sub

  ''' <summary>Scoring, with its ESC table, the round of a tournament that has no players yet gives a result instead of an error.</summary>
  <Test>
  Public Sub ScoringOfARoundWithoutPlayersRuns()
    Dim objTournament As CTournament = m_objTPP.Tournaments().Add("Empty Cup", TPPGender.Male)
    objTournament.Rounds().Add(1, TPPRoundTypes.Stroke, TPPRoundLengths.Holes18, m_objTee, CType(Nothing, CCourseTee), #6/1/2024#)
    Dim objRounds As New CRounds()
    objRounds.Add(objTournament.Rounds().Find(1, TPPTournamentRoundFind.Round).TournamentRoundID)
    Dim dsScores As DataSet = New GARMEREX.TPP.Scoring.PostProcess.CScoringPostProcess().RunScoring(objTournament, False, False, False, TPPHandicapMethod.USGA, _
      TPPScoreType.GrossNet, GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod.None, GARMEREX.TPP.Scoring.PostProcess.TPPScoringLeaderboard.None, objRounds, 0, 0, 0, False, True)

    Assert.IsNotNull(dsScores)
  End Sub

  ''' <summary>Flight seeds as a grouping statistic are the players' places in the flight group given.</summary>
  <Test>
  Public Sub FlightSeedStatisticComesFromTheFlightGroupGiven()
    Dim objStats As New CGroupStatistics()
    objStats.SetupObject(TPPGroupingTypes.FlightSeed, m_objTournament.Players(), m_objTournament.FlightGroups()(0))

    Dim aszSeeds() As String = m_objTournament.Players().Cast(Of CTournamentPlayer)().Select(Function(p) objStats.GetStatisticsDisplay(p.TournamentPlayerID)).OrderBy(Function(s) s).ToArray()
    Assert.AreEqual("1,2,3,4", String.Join(",", aszSeeds))
  End Sub

  ''' <summary>Skins of teams ranked flight by flight in a nine-hole round: a team on the front nine wins only holes 1 to 9 and a team on the back nine only holes 10 to 18.</summary>
  <Test>
  Public Sub NineHoleTeamSkinsByFlightKeepEachTeamToItsNine()
    Dim objTournament As CTournament = m_objTPP.Tournaments().Add("Nine Hole Teams", TPPGender.Male)
    Dim objRound As CTournamentRound = objTournament.Rounds().Add(1, TPPRoundTypes.Stroke, TPPRoundLengths.Holes9, m_objTee, CType(Nothing, CCourseTee), #6/1/2024#, MenSide:=TPPSide.Front)
    Dim nPlayer As Integer = 0
    For Each objEntrant As CTournamentPlayer In m_objTournament.Players()
      Dim objPlayerRound As CTournamentPlayerRound = objTournament.Players().Add(objEntrant.Player, EntryNumber:=nPlayer + 1, HandicapIndex:=2.4D).PlayerRounds(objRound)
      Dim nFirstHole As Integer = If(nPlayer < 2, 1, 10)
      If nPlayer >= 2 Then
        objPlayerRound.Side = TPPSide.Back
        objPlayerRound.Update()
      End If
      Dim objHoles = objPlayerRound.Holes
      For nHole As Integer = nFirstHole To nFirstHole + 8
        objHoles.Add(nHole, 4, False)
      Next
      objPlayerRound.Holes = objHoles
      nPlayer += 1
    Next
    ' Players 1 and 2 (front nine) make one team and players 3 and 4 (back nine) the other, each in a flight of its own.
    Dim objGroup As CTeamGroup = objTournament.TeamGroups().Add("Two Ball", 2, TPPTeamMethod.EntryNumber)
    objGroup.BuildTeams()
    Dim objFlights As CFlightGroup = objTournament.FlightGroups().Add("Team Flights", 2, TPPFlightMethod.HandicapIndex, TPPFlightSizeMethod.Groups, False, _
                                                                      TPPScoreType.GrossNet, TPPTieBreakMethod.None, False, False, objGroup)
    objFlights.BuildFlights()
    For Each objTeamRound As CTeamRound In objGroup.MemberRounds(objRound)
      objTeamRound.GrossSkins = True
      objTeamRound.Update()
    Next
    Dim objRounds As New CRounds()
    objRounds.Add(objRound.TournamentRoundID)

    Dim dt As DataTable = New GARMEREX.TPP.Scoring.PostProcess.CScoringPostProcess().RunScoringSkins(True, objRounds, objGroup.TeamGroupID, objFlights.FlightGroupID).Tables(0)
    Dim aszWon() As String = dt.Rows.Cast(Of DataRow)().Where(Function(r) Convert.ToInt32(r("GrossTeamID")) > 0).GroupBy(Function(r) r("FlightID")) _
      .Select(Function(g) String.Join(",", g.Select(Function(r) Convert.ToString(r("Hole"))).ToArray())).OrderBy(Function(sz) sz.Length).ToArray()
    Assert.AreEqual(New String() {"1,2,3,4,5,6,7,8,9", "10,11,12,13,14,15,16,17,18"}, aszWon)
  End Sub

  ''' <summary>Skins ranked flight by flight while the round is in progress: a hole that no one in a flight has played yet is a tie in each flight.</summary>
  <Test>
  Public Sub SkinsByFlightInProgressTieOnAHoleNotPlayedYet()
    Dim objTournament As CTournament = m_objTPP.Tournaments().Add("Skins In Progress", TPPGender.Male)
    Dim objRound As CTournamentRound = objTournament.Rounds().Add(1, TPPRoundTypes.Stroke, TPPRoundLengths.Holes18, m_objTee, CType(Nothing, CCourseTee), #6/1/2024#)
    Dim nPlayer As Integer = 0
    For Each objEntrant As CTournamentPlayer In m_objTournament.Players()
      Dim objPlayerRound As CTournamentPlayerRound = objTournament.Players().Add(objEntrant.Player, EntryNumber:=nPlayer + 1, HandicapIndex:=2.4D + nPlayer * 3).PlayerRounds(objRound)
      objPlayerRound.GrossSkins = True
      objPlayerRound.NetSkins = True
      objPlayerRound.Update()
      ' All four have played holes 1 to 17 and none has played the 18th.
      Dim objHoles = objPlayerRound.Holes
      For nHole As Integer = 1 To 17
        objHoles.Add(nHole, 4, False)
      Next
      objPlayerRound.Holes = objHoles
      nPlayer += 1
    Next
    Dim objFlights As CFlightGroup = objTournament.FlightGroups().Add("Skins Flights", 2, TPPFlightMethod.HandicapIndex, TPPFlightSizeMethod.Groups, True, _
                                                                      TPPScoreType.GrossNet, TPPTieBreakMethod.None, False, False)
    objFlights.BuildFlights()
    Dim objRounds As New CRounds()
    objRounds.Add(objRound.TournamentRoundID)
    Dim objScores As New GARMEREX.TPP.Scoring.CTournamentScores(objRounds, TPPScoreType.GrossNet)
    objScores.FlightGroupID = objFlights.FlightGroupID
    objScores.RankFlightsIndividually = True
    objScores.RoundInProgress = True

    Dim dt As DataTable = objScores.GetSkins().Tables(0)
    Dim adr() As DataRow = dt.Select("Hole = 18")
    Assert.AreEqual(2, adr.Length)
    Assert.IsTrue(adr.All(Function(r) Convert.ToInt32(r("TournamentPlayerID")) = -1))
  End Sub

  ''' <summary>A team's Stableford card typed hole by hole: once posted, the team's net Stableford total is its net points, not its net strokes.</summary>
  <Test>
  Public Sub ManualTeamStablefordCardPostsTheNetPoints()
    Dim objTournament As CTournament = m_objTPP.Tournaments().Add("Team Stableford", TPPGender.Male)
    Dim objRound As CTournamentRound = objTournament.Rounds().Add(1, TPPRoundTypes.Stroke, TPPRoundLengths.Holes18, m_objTee, CType(Nothing, CCourseTee), #6/1/2024#)
    Dim nPlayer As Integer = 0
    For Each objEntrant As CTournamentPlayer In m_objTournament.Players()
      objTournament.Players().Add(objEntrant.Player, EntryNumber:=nPlayer + 1, HandicapIndex:=0D)
      nPlayer += 1
    Next
    Dim objGroup As CTeamGroup = objTournament.TeamGroups().Add("Two Ball", 2, TPPTeamMethod.EntryNumber)
    objGroup.BuildTeams()
    Dim objTeam As CTeam = objGroup.Teams()(0)

    GlobalField("g_objTournament").SetValue(Nothing, objTournament)
    Try
      Dim objSettings As New CTPPScoringSettings()
      objSettings.TeamGroupID = objGroup.TeamGroupID
      objSettings.ScoreEntryMethod = ScoreEntryMethod.TeamHBH
      objSettings.ScoringMethod = TPPScoringMethod.ScoringMethodGSummary
      objSettings.ScoreType = TPPScoreType.Stableford
      Using frm As New frmScoring(objSettings)
        frm.Show()
        Dim grdPlayers As C1.Win.C1FlexGrid.C1FlexGrid = CType(Member(frm, "grdPlayers"), C1.Win.C1FlexGrid.C1FlexGrid)
        Dim grdScoring As C1.Win.C1FlexGrid.C1FlexGrid = CType(Member(frm, "grdScoring"), C1.Win.C1FlexGrid.C1FlexGrid)
        Dim miKeyPress As MethodInfo = GetType(System.Windows.Forms.Control).GetMethod("OnKeyPress", mc_nFlags)
        grdPlayers.Row = grdPlayers.FindRow(objTeam.Name, grdPlayers.Rows.Fixed, 12, False, False, False)
        ' Team gross par on every hole; with no handicap the net is par too: 72 net strokes, 36 net points.
        grdScoring.Select(8, 1)
        For nHole As Integer = 1 To 18
          miKeyPress.Invoke(grdScoring, New Object() {New System.Windows.Forms.KeyPressEventArgs("4"c)})
        Next
        ' Another team's row posts the card.
        grdPlayers.Row = grdPlayers.FindRow(objGroup.Teams()(1).Name, grdPlayers.Rows.Fixed, 12, False, False, False)

        Dim drNet As DataRow = CType(Member(frm, "m_dsScores"), DataSet).Tables("TeamNetStableford").Select("TeamID = " & objTeam.TeamID.ToString & " AND Round = 1")(0)
        Assert.AreEqual(36, Convert.ToInt32(drNet("Total")))
        frm.Close()
      End Using
    Finally
      GlobalField("g_objTournament").SetValue(Nothing, m_objTournament)
    End Try
  End Sub

End Class
