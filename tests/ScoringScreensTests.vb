Imports System.Reflection
Imports System.Windows.Forms
Imports NUnit.Framework
Imports C1.Win.C1FlexGrid
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.UI

''' <summary>
''' Scoring and pairing screens of the main program on a tournament of four players with a stroke
''' round, two match rounds, three round robin rounds and stroke and match pairings: stroke play
''' scoring (frmScoring), removing stroke pairings (frmPairingRemoveStroke), reassigning match
''' starting times (frmPairingReassignMatch) and round robin scoring (the Scoring.LeagueRR plug-in through the
''' program's own host), used as the menus open them.
''' </summary>
<TestFixture>
Public Class ScoringScreensTests

  Private Const mc_nFlags As BindingFlags = BindingFlags.Static Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
  Private Shared ReadOnly ms_aszNames() As String = {"Adams", "Baker", "Clark", "Davis"}

  Private m_objDatabase As TPPTestDatabase
  Private m_objTPP As CTPPEngine
  Private m_objTournament As CTournament
  Private m_objSaved As New Dictionary(Of String, Object)

  Private Sub SetGlobal(ByVal szName As String, ByVal objValue As Object)
    If Not m_objSaved.ContainsKey(szName) Then m_objSaved(szName) = GlobalField(szName).GetValue(Nothing)
    GlobalField(szName).SetValue(Nothing, objValue)
  End Sub

  <OneTimeSetUp>
  Public Sub MakeTournament()
    Dim objTee As CCourseTee

    m_objDatabase = New TPPTestDatabase("GarmerexScoringScreens")
    m_objTPP = New CTPPEngine()
    objTee = m_objTPP.CourseClubs().Add("Links Club").Courses().Add("Links").Tees().Add("Blue", TPPGender.Male, 72.0D, 113)
    For nHole As Short = 1 To 18
      objTee.Holes().Add(nHole, 400, 14, 4, nHole)
    Next
    m_objTournament = m_objTPP.Tournaments().Add("Club Championship", TPPGender.Male)
    For nRound As Integer = 1 To 6
      m_objTournament.Rounds().Add(nRound, If(nRound = 1, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke, _
                                   If(nRound <= 3, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Match, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.RoundRobin)), _
                                   TPPRoundLengths.Holes18, objTee, CType(Nothing, CCourseTee), #6/1/2024#.AddDays(nRound - 1))
    Next
    For nPlayer As Integer = 0 To 3
      m_objTournament.Players().Add(m_objTPP.Players().Add(Nothing, "Pat", Nothing, ms_aszNames(nPlayer), Nothing, TPPGender.Male, True), _
                                    EntryNumber:=nPlayer + 1, HandicapIndex:=2.4D + nPlayer * 3)
    Next

    ' Stroke pairings for the first round, a bracket of four and match pairings for its first round.
    Dim objStroke As CPairing = m_objTournament.Pairings().Add(4, #6/1/2024#, False, m_objTournament.Rounds().Find(1, TPPTournamentRoundFind.Round), _
                                                                m_objTournament.Courses()(0), TPPPairingTypes.Players, TPPPairingMethod.HandicapIndex)
    objStroke.Waves().Add(1, 10, 10, 0, 1, TPPPairingWaveTee.Tee1, #8:00:00 AM#)
    objStroke.BuildPairings()

    Dim objFlightGroup As CFlightGroup = m_objTournament.FlightGroups().Add("Match Play", 1, TPPFlightMethod.HandicapIndex, TPPFlightSizeMethod.Groups, _
                                                                             True, TPPScoreType.GrossNet, TPPTieBreakMethod.None, False, False)
    objFlightGroup.BuildFlights()
    Dim objGroup As CMatchGroup = m_objTournament.MatchGroups().Add("Bracket", objFlightGroup.Flights()(0), TPPMatchGroupTypes.Match, 0, _
                                                                     TPPMatchPlayConsolationMethod.None, False, False, False, 0)
    objGroup.BuildMatches()
    Dim objFlightList As New CFlightList(objFlightGroup)
    objFlightList.Add(objGroup.Rounds().Find(1, TPPMatchGroupRoundFind.Round))
    Dim objMatch As CPairing = m_objTournament.Pairings().Add(2, #6/2/2024#, True, m_objTournament.Rounds().Find(2, TPPTournamentRoundFind.Round), _
                                                               m_objTournament.Courses()(0), objFlightList, 0)
    objMatch.Waves().Add(1, 10, 10, 0, 0, TPPPairingWaveTee.Tee1, #8:00:00 AM#)
    objMatch.BuildPairings(False)

    ' A round robin of the four over the last three rounds.
    objFlightGroup = m_objTournament.FlightGroups().Add("Round Robin", 1, TPPFlightMethod.HandicapIndex, TPPFlightSizeMethod.Groups, _
                                                        True, TPPScoreType.GrossNet, TPPTieBreakMethod.None, False, False)
    objFlightGroup.BuildFlights()
    m_objTournament.MatchGroups().Add("League", objFlightGroup.Flights()(0), TPPMatchGroupTypes.RoundRobin, 0, _
                                      TPPMatchPlayConsolationMethod.None, False, False, False, 0).BuildMatches()

    SetGlobal("g_objTPP", m_objTPP)
    SetGlobal("g_objTournament", m_objTournament)
    SetGlobal("g_objHelp", New CContextSensitiveHelp())
    SetGlobal("g_frmMain", New frmMain())
    ' As the match pairing wizard leaves it: the screens open on the last pairing made.
    GetType(frmScoring).Assembly.GetType("GARMEREX.TPP.UI.modPairingFunctions", True).GetProperty("PairingIDLastUsed").SetValue(Nothing, objMatch.PairingID, Nothing)
  End Sub

  <OneTimeTearDown>
  Public Sub RestoreSettings()
    Dim frm As Form = CType(GlobalField("g_frmMain").GetValue(Nothing), Form)
    If frm IsNot Nothing AndAlso m_objSaved.ContainsKey("g_frmMain") Then frm.Dispose()
    For Each objPair As KeyValuePair(Of String, Object) In m_objSaved
      GlobalField(objPair.Key).SetValue(Nothing, objPair.Value)
    Next
    If m_objTPP IsNot Nothing Then m_objTPP.Dispose()
    If m_objDatabase IsNot Nothing Then m_objDatabase.Restore()
  End Sub

  ''' <summary>The settings the Scoring Options dialog gives on OK as it opens (round 1, hole by hole).</summary>
  Private Shared Function ScoringSettings() As CTPPScoringSettings
    Using frm As New frmScoreEntryMethod()
      Assert.IsTrue(frm.LoadedOK())
      CallPrivate(frm, "cmdOK_Click", frm, EventArgs.Empty)
      Return frm.Settings
    End Using
  End Function

  ''' <summary>The player grid's text in a column (by caption) for a player's row (by name).</summary>
  Private Shared Function PlayerCell(ByVal grd As C1FlexGrid, ByVal szPlayer As String, ByVal szCaption As String) As String
    Dim nRow As Integer = grd.FindRow(szPlayer, grd.Rows.Fixed, 12, False, False, False)
    Dim nCol As Integer = -1
    Assert.Greater(nRow, 0, szPlayer)
    For nCol = 0 To grd.Cols.Count - 1
      If grd.Cols(nCol).Caption = szCaption AndAlso grd.Cols(nCol).Visible AndAlso grd.Cols(nCol).Width > 0 Then Exit For
    Next
    Assert.Less(nCol, grd.Cols.Count, szCaption & " is not shown")
    Return Convert.ToString(grd(nRow, nCol))
  End Function

  <Test>
  Public Sub StrokeScoresTypedHoleByHoleAreShownAgainAfterReopening()
    Dim objSettings As CTPPScoringSettings = ScoringSettings()
    Dim miKeyPress As MethodInfo = GetType(Control).GetMethod("OnKeyPress", mc_nFlags)

    Using frm As New frmScoring(objSettings)
      frm.Show()
      Dim grdPlayers As C1FlexGrid = CType(Member(frm, "grdPlayers"), C1FlexGrid)
      Dim grdScoring As C1FlexGrid = CType(Member(frm, "grdScoring"), C1FlexGrid)
      grdPlayers.Row = grdPlayers.FindRow("Adams, Pat", grdPlayers.Rows.Fixed, 12, False, False, False)
      ' Fives on every hole, typed as a user does from the first hole on: each key moves on.
      grdScoring.Select(3, 1)
      For nHole As Integer = 1 To 18
        miKeyPress.Invoke(grdScoring, New Object() {New KeyPressEventArgs("5"c)})
      Next
      ' Another player's row saves Adams' card.
      grdPlayers.Row = grdPlayers.FindRow("Baker, Pat", grdPlayers.Rows.Fixed, 12, False, False, False)
      frm.Close()
    End Using

    Using frm As New frmScoring(objSettings)
      frm.Show()
      Dim grdPlayers As C1FlexGrid = CType(Member(frm, "grdPlayers"), C1FlexGrid)
      ' Index 2.4 on slope 113 gives a course handicap of 2: 90 gross, 88 net.
      Assert.AreEqual("2", PlayerCell(grdPlayers, "Adams, Pat", "C.H."))
      Assert.AreEqual("90", PlayerCell(grdPlayers, "Adams, Pat", "Gross"))
      Assert.AreEqual("88", PlayerCell(grdPlayers, "Adams, Pat", "Net"))
      Assert.AreEqual("", PlayerCell(grdPlayers, "Baker, Pat", "Gross"))
      frm.Close()
    End Using
  End Sub

  <Test>
  Public Sub HoleLocationsClearTheOffsetWhenFromFrontIsDeleted()
    Using frm As New frmHoleLocations()
      frm.Show()
      Dim fgHoles As C1FlexGrid = CType(Member(frm, "fgHoles"), C1FlexGrid)
      ' Hole 1: a green 30 deep with the pin 20 from the front is 5 past the middle.
      fgHoles.StartEditing(fgHoles.Rows.Fixed, 1)
      fgHoles.Editor.Text = "30"
      fgHoles.FinishEditing()
      fgHoles.StartEditing(fgHoles.Rows.Fixed, 2)
      fgHoles.Editor.Text = "20"
      fgHoles.FinishEditing()
      Assert.AreEqual("+5", fgHoles(fgHoles.Rows.Fixed, 3))
      ' Delete on the from-front cell.
      fgHoles.Select(fgHoles.Rows.Fixed, 2)
      GetType(Control).GetMethod("OnKeyDown", mc_nFlags).Invoke(fgHoles, New Object() {New KeyEventArgs(Keys.Delete)})
      Assert.IsNull(fgHoles(fgHoles.Rows.Fixed, 2))
      Assert.IsNull(fgHoles(fgHoles.Rows.Fixed, 3))
      frm.Close()
    End Using
  End Sub

  <Test>
  Public Sub ReassignMatchTimesOffersOKOnlyWithAGroupSize()
    Using frm As New frmPairingReassignMatch()
      Dim txtSize As Control = CType(Member(frm, "txtSize"), Control)
      Dim cmdOK As Button = CType(Member(frm, "cmdOK"), Button)
      frm.Show()
      txtSize.Text = ""
      Assert.IsFalse(cmdOK.Enabled)
      txtSize.Text = "2"
      Assert.IsTrue(cmdOK.Enabled)
      frm.Close()
    End Using
  End Sub

  <Test>
  Public Sub ReassignMatchTimesOffersApplyOnlyWithAGroupSize()
    Using frm As New frmPairingReassignMatch()
      Dim txtSize As Control = CType(Member(frm, "txtSize"), Control)
      Dim cmdApply As Button = CType(Member(frm, "cmdApply"), Button)
      frm.Show()
      txtSize.Text = ""
      Assert.IsFalse(cmdApply.Enabled)
      txtSize.Text = "2"
      Assert.IsTrue(cmdApply.Enabled)
      frm.Close()
    End Using
  End Sub

  <Test>
  Public Sub ReassignMatchTimesOpensWhenTheLastPairingUsedIsGone()
    ' The last pairing made, the bracket's second round, has since been removed.
    Dim piLast As PropertyInfo = GetType(frmScoring).Assembly.GetType("GARMEREX.TPP.UI.modPairingFunctions", True).GetProperty("PairingIDLastUsed")
    Dim nLast As Integer = CInt(piLast.GetValue(Nothing, Nothing))
    Dim objGroup As CMatchGroup = m_objTournament.MatchGroups()(0)
    Dim objFlightList As New CFlightList(objGroup.Flight.FlightGroup)
    objFlightList.Add(objGroup.Rounds().Find(2, TPPMatchGroupRoundFind.Round))
    Dim objPairing As CPairing = m_objTournament.Pairings().Add(2, #6/3/2024#, True, m_objTournament.Rounds().Find(3, TPPTournamentRoundFind.Round), _
                                                                 m_objTournament.Courses()(0), objFlightList, 0)
    piLast.SetValue(Nothing, objPairing.PairingID, Nothing)
    m_objTournament.Pairings().Remove(objPairing.PairingID)
    Try
      Using frm As New frmPairingReassignMatch()
        Assert.IsTrue(frm.LoadedOK())
        Assert.AreEqual(TPPPairingTypes.Match, CType(Member(frm, "psSelect"), ctlPairingSelection).Pairing.Type)
      End Using
    Finally
      piLast.SetValue(Nothing, nLast, Nothing)
    End Try
  End Sub

  <Test, Timeout(60000)>
  Public Sub ReassignMatchTimesKeepsEveryWaveOfThePairing()
    ' A second wave from the 10th tee at 9:30 that takes the one group; Apply as the form opens.
    Dim objMatch As CPairing = Nothing
    For Each objPairing As CPairing In m_objTournament.Pairings()
      If objPairing.Type = TPPPairingTypes.Match Then objMatch = objPairing
    Next
    objMatch.Waves().Add(2, 10, 10, 0, 1, TPPPairingWaveTee.Tee10, #9:30:00 AM#)
    Try
      Using frm As New frmPairingReassignMatch()
        frm.Show()
        CallPrivate(frm, "cmdApply_Click", frm, EventArgs.Empty)
        frm.Close()
      End Using

      Using objRead As New CTPPEngine(False)
        Dim objWaves As CPairingWaves = objRead.Tournaments().Find(m_objTournament.TournamentID).Pairings().Find(objMatch.PairingID).Waves()
        Assert.AreEqual(2, objWaves.Count)
        Assert.AreEqual(TPPPairingWaveTee.Tee10, objWaves.Find(2, TPPPairingWaveFind.Wave).StartTee)
        Assert.AreEqual(#9:30:00 AM#.TimeOfDay, objWaves.Find(2, TPPPairingWaveFind.Wave).StartTime.TimeOfDay)
      End Using
    Finally
      objMatch.Waves().Remove(2, TPPPairingWaveFind.Wave)
      objMatch.BuildPairings(False)
    End Try
  End Sub

  <Test, Timeout(60000)>
  Public Sub ReassignMatchTimesChecksTheWavesAgainstTheSizeTyped()
    ' Two waves for the bracket's one group of two matches, then a size of one: two groups, which waves of one and none do not fit.
    Dim alShown As New ArrayList
    Using frm As New frmPairingReassignMatch(), tmr As System.Windows.Forms.Timer = TournamentCourseTests.AnswerMessageBoxes(DialogResult.OK, alShown)
      frm.Show()
      Assert.AreEqual("1", CType(Member(frm, "lblGroup"), Label).Text)
      CType(Member(frm, "cboWave"), GARMEREX.Infrastructure.Controls.GARMEREXComboBox).Value = "2"
      CType(Member(frm, "txtSize"), Control).Text = "1"
      Assert.AreEqual("2", CType(Member(frm, "lblGroup"), Label).Text)
      Assert.IsFalse(CBool(CallPrivate(frm, "RebuildPairings")))
      Assert.AreEqual(1, alShown.Count)
      frm.Close()
    End Using
  End Sub

  <Test, Timeout(60000)>
  Public Sub RoundRobinDistributionsFromTheServerAreImportedOnOK()
    ' The server's file lies in the data folder under the export's name; every distribution in it is chosen, names made unique.
    Dim szINIPath As String = TPPGenericFunctions.INIPath
    Dim szDir As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "RRDist" & Guid.NewGuid().ToString("N"))
    Dim objSetups As CRoundRobinSetups = m_objTPP.RoundRobinSetups
    System.IO.Directory.CreateDirectory(szDir)
    System.IO.File.WriteAllText(System.IO.Path.Combine(szDir, "tppsettings.ini"), "[Settings]" & vbCrLf & TPPGenericFunctions.DataPath & "=" & szDir & vbCrLf)
    TPPGenericFunctions.INIPath = szDir
    Try
      objSetups.Add("Four of Us", 4).Values().Add(1, 1, 1)
      Dim nCount As Integer = objSetups.Count
      Using frm As New frmPairingRRDistributionImportExport(objSetups, ImportExportModes.Export)
        CType(Member(frm, "gsReport"), GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection).MoveToSelected(True)
        CallPrivate(frm, "Export")
      End Using
      Using frm As New frmPairingRRDistributionImportExport(objSetups, ImportExportModes.ImportFromWeb)
        CType(Member(frm, "gsReport"), GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection).MoveToSelected(True)
        CType(Member(frm, "chkImportName"), CheckBox).Checked = True
        CallPrivate(frm, "cmdOK_Click", frm, EventArgs.Empty)
        Assert.AreEqual(DialogResult.OK, frm.DialogResult)
      End Using
      Assert.AreEqual(nCount + 1, objSetups.Count)
      Assert.IsNotNull(objSetups.Find("Four of Us (2)"))
    Finally
      TPPGenericFunctions.INIPath = szINIPath
      System.IO.Directory.Delete(szDir, True)
    End Try
  End Sub

  <Test>
  Public Sub StartingTimesSaveAllWithAnEmptyIntervalSavesNothing()
    Using frm As New frmPreferencesPairings()
      frm.Show()
      CType(Member(frm, "txtInterval1"), Control).Text = ""
      CallPrivate(frm, "cmdSaveAll_Click", frm, EventArgs.Empty)
      frm.Close()
    End Using
    Assert.AreEqual(10, New CPreferencesPairings(CPreferencesPairings.RoundType.Stroke).Interval1)
  End Sub

  <Test, Timeout(60000)>
  Public Sub RemoveStrokePairingsLeavesTheMatchPairings()
    ' The count message that RemovePairings shows is answered OK.
    Using frm As New frmPairingRemoveStroke(), tmr As System.Windows.Forms.Timer = TournamentCourseTests.AnswerMessageBoxes(DialogResult.OK, New ArrayList())
      Assert.IsTrue(frm.LoadedOK())
      frm.Show()
      CallPrivate(frm, "cmdOK_Click", frm, EventArgs.Empty)
    End Using

    Using objRead As New CTPPEngine(False)
      Dim objPairings As CPairings = objRead.Tournaments().Find(m_objTournament.TournamentID).Pairings()
      Assert.AreEqual(1, objPairings.Count)
      Assert.AreEqual(TPPPairingTypes.Match, objPairings(0).Type)
    End Using
  End Sub

  <Test, Timeout(60000)>
  Public Sub RemoveStrokePairingsOfARoundAndCourseKeepsTheOtherRoundsOnThatCourse()
    ' A pairing for each of two flights in the first round and one in the second, all on the same course.
    Dim objTournament As CTournament = m_objTPP.Tournaments().Add("Spring Open", TPPGender.Male)
    Dim objTee As CCourseTee = m_objTournament.Courses()(0).CourseObject.Tees()(0)
    For nRound As Integer = 1 To 2
      objTournament.Rounds().Add(nRound, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke, TPPRoundLengths.Holes18, objTee, CType(Nothing, CCourseTee), #4/1/2024#.AddDays(nRound - 1))
    Next
    For Each objPlayer As CTournamentPlayer In m_objTournament.Players()
      objTournament.Players().Add(objPlayer.Player, EntryNumber:=objPlayer.EntryNumber, HandicapIndex:=2.4D)
    Next
    Dim objFlightGroup As CFlightGroup = objTournament.FlightGroups().Add("Flights", 2, TPPFlightMethod.HandicapIndex, TPPFlightSizeMethod.Groups, _
                                                                         True, TPPScoreType.GrossNet, TPPTieBreakMethod.None, False, False)
    objFlightGroup.BuildFlights()
    Dim aobjPairings As New List(Of CPairing)
    For Each objFlight As CFlight In objFlightGroup.Flights()
      Dim objFlightList As New CFlightList(objFlightGroup)
      objFlightList.Add(objFlight)
      aobjPairings.Add(objTournament.Pairings().Add(4, #4/1/2024#, False, objTournament.Rounds().Find(1, TPPTournamentRoundFind.Round), _
                                                    objTournament.Courses()(0), objFlightList, TPPPairingTypes.Players, TPPPairingMethod.HandicapIndex))
    Next
    aobjPairings.Add(objTournament.Pairings().Add(4, #4/2/2024#, False, objTournament.Rounds().Find(2, TPPTournamentRoundFind.Round), _
                                                  objTournament.Courses()(0), TPPPairingTypes.Players, TPPPairingMethod.HandicapIndex))
    Assert.AreEqual(3, aobjPairings.Count)

    GlobalField("g_objTournament").SetValue(Nothing, objTournament)
    Try
      Using frm As New frmPairingRemoveStroke(), tmr As System.Windows.Forms.Timer = TournamentCourseTests.AnswerMessageBoxes(DialogResult.OK, New ArrayList())
        frm.Show()
        ' The first round on the course, with "<All>" of its flights.
        Dim psSelect As ctlPairingSelection = CType(Member(frm, "psSelect"), ctlPairingSelection)
        psSelect.Pairing = aobjPairings(0)
        CType(Member(psSelect, "cboFlight"), GARMEREX.Infrastructure.Controls.GARMEREXComboBox).Value = "-1"
        CallPrivate(frm, "cmdOK_Click", frm, EventArgs.Empty)
      End Using
    Finally
      GlobalField("g_objTournament").SetValue(Nothing, m_objTournament)
    End Try

    Using objRead As New CTPPEngine(False)
      Dim objPairings As CPairings = objRead.Tournaments().Find(objTournament.TournamentID).Pairings()
      Assert.AreEqual(1, objPairings.Count)
      Assert.AreEqual(aobjPairings(2).PairingID, objPairings(0).PairingID)
    End Using
  End Sub

  <Test>
  Public Sub RoundRobinWinnersAreScoredAndShownAgain()
    Dim objPlugIn As New GARMEREX.TPP.Plugins.Scoring.LeagueRR.TPPLeagueRRScoring()

    objPlugIn.Initialize(New CTPPPlugInHost())
    Try
      Using frm As New GARMEREX.TPP.Plugins.Scoring.LeagueRR.frmRoundRobinScoring(objPlugIn)
        Dim grd As C1FlexGrid = CType(Member(frm, "grdScoring"), C1FlexGrid)
        frm.Show()
        ' The first match goes to its player A (Winner column, combo item 1).
        grd.StartEditing(grd.Rows.Fixed, 3)
        CType(grd.Editor, ComboBox).SelectedIndex = 1
        grd.FinishEditing()
        ' "2" typed on the second match's Winner cell (the form's own key) gives it to its player B.
        grd.Select(grd.Rows.Fixed + 1, 3)
        GetType(Control).GetMethod("OnKeyPress", mc_nFlags).Invoke(grd, New Object() {New KeyPressEventArgs("2"c)})
        grd.FinishEditing()
        CallPrivate(frm, "cmdOK_Click", frm, EventArgs.Empty)
        frm.Close()
      End Using

      Using frm As New GARMEREX.TPP.Plugins.Scoring.LeagueRR.frmRoundRobinScoring(objPlugIn)
        Dim grd As C1FlexGrid = CType(Member(frm, "grdScoring"), C1FlexGrid)
        frm.Show()
        CType(Member(frm, "cboRound"), ComboBox).SelectedIndex = 0
        ' Drawn as the screen draws it (blank cells where a score is 9999).
        Using bmp As New System.Drawing.Bitmap(grd.Width, grd.Height)
          grd.DrawToBitmap(bmp, New System.Drawing.Rectangle(0, 0, grd.Width, grd.Height))
        End Using
        Assert.AreEqual(grd(grd.Rows.Fixed, 1), grd(grd.Rows.Fixed, 3), "player A is the winner")
        Assert.AreEqual(1D, Convert.ToDecimal(grd(grd.Rows.Fixed, 4)), "the winner's points")
        Assert.AreEqual(0D, Convert.ToDecimal(grd(grd.Rows.Fixed, 5)), "the loser's points")
        Assert.AreEqual(grd(grd.Rows.Fixed + 1, 2), grd(grd.Rows.Fixed + 1, 3), "player B is the winner typed")
        Assert.AreEqual(1D, Convert.ToDecimal(grd(grd.Rows.Fixed + 1, 5)), "the typed winner's points")
        frm.Close()
      End Using
    Finally
      objPlugIn.Close()
    End Try
  End Sub

  <Test, Timeout(60000)>
  Public Sub RoundRobinPointValuesThatAreNoNumberAreRefused()
    Dim objPlugIn As New GARMEREX.TPP.Plugins.Scoring.LeagueRR.TPPLeagueRRScoring()
    Dim alShown As New ArrayList

    objPlugIn.Initialize(New CTPPPlugInHost())
    Try
      Dim objScoring As New GARMEREX.TPP.Plugins.Scoring.LeagueRR.CScoringDefaults(m_objTournament.TournamentID)
      Dim decLoser As Decimal = objScoring.Loser
      Using frm As New GARMEREX.TPP.Plugins.Scoring.LeagueRR.frmScoreWinner(objPlugIn, objScoring), _
            tmr As System.Windows.Forms.Timer = TournamentCourseTests.AnswerMessageBoxes(DialogResult.OK, alShown)
        frm.Show()
        CType(Member(frm, "txtLoser"), Control).Text = "7"
        CType(Member(frm, "txtTied"), Control).Text = "."
        CallPrivate(frm, "cmdOK_Click", frm, EventArgs.Empty)
        Assert.AreEqual(1, alShown.Count, "the message that asks for numbers")
        Assert.AreEqual(DialogResult.None, frm.DialogResult)
        frm.Close()
      End Using
      Assert.AreEqual(decLoser, objScoring.Loser)
    Finally
      objPlugIn.Close()
    End Try
  End Sub

  <Test, Timeout(60000)>
  Public Sub CreateStrokePairingsInALaterTournamentOnTheSameCourse()
    ' A second tournament on the course: its tournament course ID is no longer the course's ID.
    Dim alShown As New ArrayList
    Dim objTournament As CTournament = m_objTPP.Tournaments().Add("Autumn Open", TPPGender.Male)
    objTournament.Rounds().Add(1, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke, TPPRoundLengths.Holes18, _
                               m_objTournament.Courses()(0).CourseObject.Tees()(0), CType(Nothing, CCourseTee), #9/1/2024#)
    For Each objPlayer As CTournamentPlayer In m_objTournament.Players()
      objTournament.Players().Add(objPlayer.Player, EntryNumber:=objPlayer.EntryNumber, HandicapIndex:=2.4D)
    Next
    Assert.AreNotEqual(objTournament.Courses()(0).CourseObject.CourseID, objTournament.Courses()(0).TournamentCourseID)

    GlobalField("g_objTournament").SetValue(Nothing, objTournament)
    Try
      Using frm As New frmPairingCreateStroke(), tmr As System.Windows.Forms.Timer = TournamentCourseTests.AnswerMessageBoxes(DialogResult.OK, alShown)
        Assert.IsTrue(frm.LoadedOK())
        frm.Show()
        CallPrivate(frm, "cmdOK_Click", frm, EventArgs.Empty)
      End Using
    Finally
      GlobalField("g_objTournament").SetValue(Nothing, m_objTournament)
    End Try

    Using objRead As New CTPPEngine(False)
      Dim objPairings As CPairings = objRead.Tournaments().Find(objTournament.TournamentID).Pairings()
      Assert.AreEqual(1, objPairings.Count)
      Assert.AreEqual(objTournament.Courses()(0).TournamentCourseID, objPairings(0).TournamentCourse.TournamentCourseID)
    End Using
  End Sub

End Class
