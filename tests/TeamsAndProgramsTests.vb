Imports System.IO
Imports System.Reflection
Imports NUnit.Framework
Imports C1.Win.C1FlexGrid
Imports GARMEREX.Infrastructure.Updates.Start
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.UI

''' <summary>
''' Teams on a tournament of four players in teams of two with one stroke round: the team group's
''' course handicap percentages (Teams > Team Settings) and the teams' skins (Teams > Assign Teams
''' for Skins, frmTeamSkins) through the program's own classes on the SQL Server stand-in.
''' </summary>
<TestFixture>
Public Class TeamsTests

  Private Const mc_nFlags As BindingFlags = BindingFlags.Static Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

  Private m_objDatabase As TPPTestDatabase
  Private m_objTPP As CTPPEngine
  Private m_objTournament As CTournament
  Private m_objGroup As CTeamGroup
  Private m_objSaved As New Dictionary(Of String, Object)

  <OneTimeSetUp>
  Public Sub MakeTeams()
    m_objDatabase = New TPPTestDatabase("GarmerexTeamsTests")
    m_objTPP = New CTPPEngine()
    Dim objTee As CCourseTee = m_objTPP.CourseClubs().Add("Lake Club").Courses().Add("Lake").Tees().Add("Blue", TPPGender.Male, 72.0D, 113)
    For nHole As Short = 1 To 18
      objTee.Holes().Add(nHole, 400, nHole, 4, nHole)
    Next
    m_objTournament = m_objTPP.Tournaments().Add("Two Ball Open", TPPGender.Male)
    m_objTournament.Rounds().Add(1, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke, TPPRoundLengths.Holes18, objTee, CType(Nothing, CCourseTee), #6/1/2024#)
    For nPlayer As Integer = 1 To 4
      m_objTournament.Players().Add(m_objTPP.Players().Add(Nothing, "Pat", Nothing, "Player" & nPlayer, Nothing, TPPGender.Male, True), _
                                    EntryNumber:=nPlayer, HandicapIndex:=nPlayer * 3.5D)
    Next
    m_objGroup = m_objTournament.TeamGroups().Add("Two Ball", 2, TPPTeamMethod.HandicapIndex)
    m_objGroup.BuildTeams()
  End Sub

  <OneTimeTearDown>
  Public Sub RestoreSettings()
    For Each objPair As KeyValuePair(Of String, Object) In m_objSaved
      GlobalField(objPair.Key).SetValue(Nothing, objPair.Value)
    Next
    If m_objTPP IsNot Nothing Then m_objTPP.Dispose()
    If m_objDatabase IsNot Nothing Then m_objDatabase.Restore()
  End Sub

  Private Sub SetGlobal(ByVal szName As String, ByVal objValue As Object)
    If Not m_objSaved.ContainsKey(szName) Then m_objSaved(szName) = GlobalField(szName).GetValue(Nothing)
    GlobalField(szName).SetValue(Nothing, objValue)
  End Sub

  Private Function Round(ByVal objTournament As CTournament) As CTournamentRound
    Return objTournament.Rounds().Find(1, TPPTournamentRoundFind.Round)
  End Function

  <Test>
  Public Sub SavedHandicapPercentagesOfATeamGroupReadBack()
    m_objGroup.Distribution().Add(Round(m_objTournament), 1, TPPGender.Male, 90D)
    m_objGroup.Distribution().Add(Round(m_objTournament), 2, TPPGender.Male, 80D)

    Using objRead As New CTPPEngine(False)
      Dim objTournament As CTournament = objRead.Tournaments().Find(m_objTournament.TournamentID)
      Dim objDistribution As CTeamGroupDistributions = objTournament.TeamGroups().Find(m_objGroup.TeamGroupID).Distribution()
      Assert.AreEqual(90D, objDistribution.Find(Round(objTournament), 1, TPPGender.Male).Distribution)
      Assert.AreEqual(80D, objDistribution.Find(Round(objTournament), 2, TPPGender.Male).Distribution)
    End Using
  End Sub

  ''' <summary>A handicap percentage just added to a team group is found in that group's list.</summary>
  <Test>
  Public Sub AddedHandicapPercentageIsFoundInTheGroupsList()
    Dim objDistribution As CTeamGroupDistributions = m_objGroup.Distribution()
    objDistribution.Add(Round(m_objTournament), 3, TPPGender.Male, 70D)
    Dim objFound As CTeamGroupDistribution = objDistribution.Find(Round(m_objTournament), 3, TPPGender.Male)
    Assert.IsNotNull(objFound)
    Assert.AreEqual(70D, objFound.Distribution)
  End Sub

  ''' <summary>
  ''' Before any score the screen has nothing to load (frmMain then gives its message); once the round
  ''' has scores, OK saves the ticked skins and lets the screen close.
  ''' </summary>
  <Test>
  Public Sub AssignTeamsForSkinsWaitsForScoresThenSavesOnOK()
    SetGlobal("g_objHelp", New CContextSensitiveHelp())
    SetGlobal("g_objTournament", m_objTournament)
    Using frmMainWindow As New frmMain()
      SetGlobal("g_frmMain", frmMainWindow)
      Using frm As New frmTeamSkins()
        Assert.IsFalse(frm.LoadedOK())
      End Using

      ScoreTheRound()
      Dim nTeamID As Integer
      Using frm As New frmTeamSkins()
        Assert.IsTrue(frm.LoadedOK())
        Dim grd As C1FlexGrid = CType(frm.GetType().GetProperty("grdInfo", mc_nFlags).GetValue(frm, Nothing), C1FlexGrid)
        nTeamID = Integer.Parse(grd(grd.Rows.Fixed, 0).ToString())
        grd(grd.Rows.Fixed, 4) = True
        frm.Changes = True
        Assert.IsTrue(CBool(frm.GetType().GetMethod("Save", mc_nFlags).Invoke(frm, Nothing)), "OK would leave the screen open")
      End Using
      SetGlobal("g_frmMain", Nothing)

      Using objRead As New CTPPEngine(False)
        Dim objTournament As CTournament = objRead.Tournaments().Find(m_objTournament.TournamentID)
        Dim objRounds As CTeamRounds = objTournament.TeamGroups().Find(m_objGroup.TeamGroupID).MemberRounds(Round(objTournament))
        Assert.IsTrue(objRounds.Find(nTeamID, TPPTeamRoundFind.TeamID).GrossSkins)
      End Using
    End Using
  End Sub

  ''' <summary>Team management of an existing team group: Undo reloads the group's stored teams.</summary>
  <Test>
  Public Sub UndoInTeamManagementOfAnExistingGroupReloadsItsTeams()
    SetGlobal("g_objHelp", New CContextSensitiveHelp())
    SetGlobal("g_objTournament", m_objTournament)
    Using frmMainWindow As New frmMain()
      SetGlobal("g_frmMain", frmMainWindow)
      frmMainWindow.Show()
      Using frm As New frmTeamManagement(m_objGroup)
        frm.Show()
        frm.GetType().GetMethod("SetChanges", mc_nFlags).Invoke(frm, New Object() {True})
        frm.cmdUndo.PerformClick()
        Assert.AreEqual("2", CType(frm.GetType().GetProperty("txtSize", mc_nFlags).GetValue(frm, Nothing), Control).Text)
      End Using
      SetGlobal("g_frmMain", Nothing)
    End Using
  End Sub

  ''' <summary>Remove with a position takes that position's handicap percentage out of the group's list and the database.</summary>
  <Test>
  Public Sub RemovedPositionTakesItsHandicapPercentageAway()
    Dim objDistribution As CTeamGroupDistributions = m_objGroup.Distribution()
    objDistribution.Add(Round(m_objTournament), 4, TPPGender.Male, 60D)
    objDistribution.Remove(4)
    Assert.IsNull(objDistribution.Find(Round(m_objTournament), 4, TPPGender.Male))

    Using objRead As New CTPPEngine(False)
      Dim objTournament As CTournament = objRead.Tournaments().Find(m_objTournament.TournamentID)
      Assert.IsNull(objTournament.TeamGroups().Find(m_objGroup.TeamGroupID).Distribution().Find(Round(objTournament), 4, TPPGender.Male))
    End Using
  End Sub

  ''' <summary>
  ''' Team Settings: Delete on a round's total team percentage counts as a change, so closing would ask,
  ''' and the emptied percentage is saved as 100, as an emptied entry is.
  ''' </summary>
  <Test>
  Public Sub DeletedTotalTeamPercentageIsAChangeSavedAs100()
    SetGlobal("g_objHelp", New CContextSensitiveHelp())
    SetGlobal("g_objTournament", m_objTournament)
    Using frmMainWindow As New frmMain()
      SetGlobal("g_frmMain", frmMainWindow)
      Using frm As New frmTeamGroupManagement(m_objGroup)
        Dim grd As C1FlexGrid = CType(frm.GetType().GetProperty("grdPct", mc_nFlags).GetValue(frm, Nothing), C1FlexGrid)
        grd.Select(grd.Rows.Fixed, grd.Cols.Count - 1)
        grd(grd.Rows.Fixed, grd.Cols.Count - 2) = True
        frm.GetType().GetMethod("grdPct_KeyDown", mc_nFlags).Invoke(frm, New Object() {grd, New KeyEventArgs(Keys.Delete)})
        Assert.IsTrue(CBool(frm.GetType().GetProperty("Changes", mc_nFlags).GetValue(frm, Nothing)), "closing would not ask")
        Assert.IsTrue(CBool(frm.GetType().GetMethod("Save", mc_nFlags).Invoke(frm, Nothing)))
      End Using
      SetGlobal("g_frmMain", Nothing)
    End Using

    Using objRead As New CTPPEngine(False)
      Dim objTournament As CTournament = objRead.Tournaments().Find(m_objTournament.TournamentID)
      Dim objFoursome As CTeamGroupDistributionFoursome = objTournament.TeamGroups().Find(m_objGroup.TeamGroupID).DistributionFoursome().Find(Round(objTournament))
      Assert.IsTrue(objFoursome.UseFoursome)
      Assert.AreEqual(100D, objFoursome.Distribution)
    End Using
  End Sub

  ''' <summary>Team Settings: ticking a round's Use (total team percentage) counts as a change, so closing would ask.</summary>
  <Test>
  Public Sub TickedTotalTeamUseIsAChange()
    SetGlobal("g_objHelp", New CContextSensitiveHelp())
    SetGlobal("g_objTournament", m_objTournament)
    Using frmMainWindow As New frmMain()
      SetGlobal("g_frmMain", frmMainWindow)
      Using frm As New frmTeamGroupManagement(m_objGroup)
        Dim grd As C1FlexGrid = CType(frm.GetType().GetProperty("grdPct", mc_nFlags).GetValue(frm, Nothing), C1FlexGrid)
        grd(grd.Rows.Fixed, grd.Cols.Count - 2) = Not CBool(grd(grd.Rows.Fixed, grd.Cols.Count - 2))
        frm.GetType().GetMethod("grdPct_AfterEdit", mc_nFlags).Invoke(frm, New Object() {grd, New RowColEventArgs(grd.Rows.Fixed, grd.Cols.Count - 2)})
        Assert.IsTrue(CBool(frm.GetType().GetProperty("Changes", mc_nFlags).GetValue(frm, Nothing)), "closing would not ask")
      End Using
      SetGlobal("g_frmMain", Nothing)
    End Using
  End Sub

  ''' <summary>Scores for every player in round 1, so that Assign Teams for Skins has a round to show.</summary>
  Private Sub ScoreTheRound()
    For Each objPlayer As CTournamentPlayer In m_objTournament.Players()
      Dim objRound As CTournamentPlayerRound = objPlayer.PlayerRounds(Round(m_objTournament))
      objRound.GrossScore = 80
      objRound.Update()
    Next
  End Sub

  ''' <summary>A team flight group of Two Ball's teams, all in one flight, made on first use.</summary>
  Private Function TwoBallFlights() As CFlightGroup
    Dim objFlightGroup As CFlightGroup = m_objTournament.FlightGroups().Find("Two Ball Flights")
    If objFlightGroup Is Nothing Then
      objFlightGroup = m_objTournament.FlightGroups().Add("Two Ball Flights", 1, TPPFlightMethod.EntryNumber, TPPFlightSizeMethod.Manual, _
        False, TPPScoreType.GrossNet, TPPTieBreakMethod.None, False, False, m_objGroup)
      Dim objFlight As CFlight = objFlightGroup.Flights().Add("Championship", 1)
      For Each objTeam As CTeam In m_objGroup.Teams()
        objFlight.Members().Add(objFlight.Members().Count + 1, objTeam)
      Next
    End If
    Return objFlightGroup
  End Function

  ''' <summary>Assign Teams for Skins: unsaved ticks and Copy answered No to saving first go no further; the ticks stay unsaved.</summary>
  <Test, Timeout(60000)>
  Public Sub CopyAnsweredNoToSavingFirstGoesNoFurther()
    Dim alShown As New ArrayList
    ScoreTheRound()
    SetGlobal("g_objHelp", New CContextSensitiveHelp())
    SetGlobal("g_objTournament", m_objTournament)
    Using frmMainWindow As New frmMain()
      SetGlobal("g_frmMain", frmMainWindow)
      Using frm As New frmTeamSkins(), tmr As Timer = TournamentCourseTests.AnswerMessageBoxes(DialogResult.No, alShown), tmrRounds As New Timer()
        tmrRounds.Interval = 100
        AddHandler tmrRounds.Tick, Sub()
                                     For Each frmOpen As Form In Application.OpenForms
                                       If TypeOf frmOpen Is frmRoundSelect AndAlso frmOpen.Visible Then
                                         alShown.Add(frmOpen.Text)
                                         frmOpen.DialogResult = DialogResult.Cancel
                                         Exit For
                                       End If
                                     Next
                                   End Sub
        tmrRounds.Start()
        frm.Changes = True
        frm.GetType().GetMethod("CopyToAnotherRound", mc_nFlags).Invoke(frm, Nothing)
        Assert.AreEqual(1, alShown.Count, "the rounds to copy to were still offered")
        Assert.IsTrue(frm.Changes)
      End Using
      SetGlobal("g_frmMain", Nothing)
    End Using
  End Sub

  ''' <summary>
  ''' Assign Teams for Skins of another team group filtered by a flight group of Two Ball's teams: no team of the
  ''' group is in it, so no row is shown and OK saves.
  ''' </summary>
  <Test>
  Public Sub SkinsFilteredByAnotherGroupsFlightsShowNoEmptyRowsAndSave()
    ScoreTheRound()
    Dim objFlightGroup As CFlightGroup = TwoBallFlights()
    Dim objOther As CTeamGroup = m_objTournament.TeamGroups().Find("Zed Ball")
    If objOther Is Nothing Then
      objOther = m_objTournament.TeamGroups().Add("Zed Ball", 2, TPPTeamMethod.HandicapIndex)
      objOther.BuildTeams()
    End If
    SetGlobal("g_objHelp", New CContextSensitiveHelp())
    SetGlobal("g_objTournament", m_objTournament)
    Using frmMainWindow As New frmMain()
      SetGlobal("g_frmMain", frmMainWindow)
      Using frm As New frmTeamSkins()
        Dim grd As C1FlexGrid = CType(frm.GetType().GetProperty("grdInfo", mc_nFlags).GetValue(frm, Nothing), C1FlexGrid)
        frm.GetType().GetProperty("cboTG", mc_nFlags).GetValue(frm, Nothing).Value = objOther.TeamGroupID.ToString
        frm.GetType().GetProperty("cboFG", mc_nFlags).GetValue(frm, Nothing).Value = objFlightGroup.FlightGroupID.ToString
        Assert.AreEqual(grd.Rows.Fixed, grd.Rows.Count)
        frm.Changes = True
        Assert.IsTrue(CBool(frm.GetType().GetMethod("Save", mc_nFlags).Invoke(frm, Nothing)), "OK would leave the screen open")
      End Using
      SetGlobal("g_frmMain", Nothing)
    End Using
  End Sub

End Class

''' <summary>
''' The programs' own dialogs where something goes wrong: the main program's start with a server that
''' does not exist, and the software starter's (GARMEREX.Infrastructure.Updates.Start) error dialog.
''' </summary>
<TestFixture>
Public Class ProgramErrorDialogTests
  Inherits ProgramSettingsFixture

  ''' <summary>
  ''' The start's SqlException goes to the program's error dialog, which waits for the user, instead
  ''' of ending the program unhandled.
  ''' </summary>
  <Test>
  Public Sub AServerThatDoesNotExistGetsTheProgramsErrorDialog()
    Dim szData As String = NewFolder("WrongServer")
    Try
      For Each szScript As String In Directory.GetFiles(ProgramFolder(), "*.sql")
        File.Copy(szScript, Path.Combine(szData, Path.GetFileName(szScript)))
      Next
      TPPGenericFunctions.DatabaseServer = "nosuchhost"
      TPPGenericFunctions.DatabasePath = szData

      Dim objStart As New ProcessStartInfo(Process.GetCurrentProcess().MainModule.FileName, """" & Path.Combine(ProgramFolder(), "GARMEREX.TPP.UI.exe") & """")
      objStart.UseShellExecute = False
      objStart.RedirectStandardError = True
      Using objProgram As Process = Process.Start(objStart)
        Dim objErrors = objProgram.StandardError.ReadToEndAsync()
        Dim bEnded As Boolean = objProgram.WaitForExit(30000)
        If Not bEnded Then objProgram.Kill()
        objProgram.WaitForExit()
        Assert.IsFalse(bEnded, "the program ended: " & objErrors.Result)
        StringAssert.DoesNotContain("Unhandled Exception", objErrors.Result)
      End Using
    Finally
      Directory.Delete(szData, True)
    End Try
  End Sub

  <Test>
  Public Sub TheStartersErrorDialogOpens()
    Dim tpForm As Type = GetType(CAppStartConfig).Assembly.GetType("GARMEREX.Infrastructure.Updates.Start.frmGARMEREXErrorHandler", True)
    Using frm As Form = CType(Activator.CreateInstance(tpForm, New Object() {Nothing, "GARMEREX Software Starter", New IOException("refused")}), Form)
      Assert.IsNotNull(CType(tpForm.GetProperty("picIcon", mc_nFlags).GetValue(frm, Nothing), PictureBox).Image)
    End Using
  End Sub

  Private Const mc_nFlags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

End Class

''' <summary>
''' Help > Show/Hide Help Messages on the main window (frmMain) with the assistant (CAssistant).
''' </summary>
<TestFixture>
Public Class HelpMessagesTests

  Private Const mc_nFlags As BindingFlags = BindingFlags.Static Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

  <Test>
  Public Sub TheMenuOffersToHideHelpMessagesWhileTheyAreOnFromTheStart()
    Dim objHelp As Object = GlobalField("g_objHelp").GetValue(Nothing)
    Dim objAssistant As Object = GlobalField("g_objAssistant").GetValue(Nothing)
    Using objNew As New CAssistant()
      Try
        GlobalField("g_objHelp").SetValue(Nothing, New CContextSensitiveHelp())
        GlobalField("g_objAssistant").SetValue(Nothing, objNew)
        Using frm As New frmMain()
          Dim mnu As MenuItem = CType(GetType(frmMain).GetProperty("mnuHelpAssistant", mc_nFlags).GetValue(frm, Nothing), MenuItem)
          Assert.IsTrue(objNew.UseAssistant)
          Assert.AreEqual("Hide Help Messages", mnu.Text)
        End Using
      Finally
        GlobalField("g_objHelp").SetValue(Nothing, objHelp)
        GlobalField("g_objAssistant").SetValue(Nothing, objAssistant)
      End Try
    End Using
  End Sub

  ''' <summary>
  ''' The balloon the assistant shows for the focused control (GARMEREXBalloonPopup): shown beside
  ''' a control, shown again for the next (which first hides the last), then hidden.
  ''' </summary>
  <Test>
  Public Sub TheHelpBalloonShowsForAControlAndHidesAgain()
    Using frm As New Form(), objBalloon As New GARMEREX.Infrastructure.Controls.GARMEREXBalloonPopup()
      Dim chk As New CheckBox()
      frm.Controls.Add(chk)
      frm.Show()
      objBalloon.Title = "Save Changes to Master Player"
      objBalloon.Text = "When checked, changes are also saved to the master player."
      objBalloon.Parent = chk
      objBalloon.Show()
      Assert.IsTrue(objBalloon.IsVisible)
      objBalloon.Show()
      Assert.IsTrue(objBalloon.IsVisible)
      objBalloon.Hide()
      Assert.IsFalse(objBalloon.IsVisible)
    End Using
  End Sub

End Class
