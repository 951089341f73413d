Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports NUnit.Framework
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

''' <summary>
''' Tournament > Import Tournament of a file that Export Tournament wrote: CTournamentImportExport makes the
''' tournament anew, remaps the IDs through the foreign keys sp_fkeys reports and loads the other tables through a
''' temporary procedure with OPENXML.
''' </summary>
<TestFixture>
Public Class TournamentCourseTests

  Private m_objDatabase As TPPTestDatabase
  Private m_objTPP As CTPPEngine

  <OneTimeSetUp>
  Public Sub OpenDatabase()
    m_objDatabase = New TPPTestDatabase("GarmerexTournamentCourseTests")
    m_objTPP = New CTPPEngine()
  End Sub

  <OneTimeTearDown>
  Public Sub RestoreSettings()
    If m_objTPP IsNot Nothing Then m_objTPP.Dispose()
    If m_objDatabase IsNot Nothing Then m_objDatabase.Restore()
  End Sub

  <Test>
  Public Sub ImportedTournamentKeepsItsTeesAndPreferences()
    Dim objTee As CCourseTee = m_objTPP.CourseClubs().Add("Cove Club").Courses().Add("Cove").Tees().Add("Blue", TPPGender.Male, 71.2D, 126)
    For nHole As Short = 1 To 18
      objTee.Holes().Add(nHole, 380, nHole, 4, nHole)
    Next
    Dim objTournament As CTournament = m_objTPP.Tournaments().Add("Cove Open", TPPGender.Male)
    objTournament.Rounds().Add(1, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke, TPPRoundLengths.Holes18, objTee, CType(Nothing, CCourseTee), #7/6/2024#)
    objTournament.Players().Add(m_objTPP.Players().Add(Nothing, "Ray", Nothing, "Rowe", Nothing, TPPGender.Male, True), EntryNumber:=1)
    Dim objPreferences As New TPPPreferences(objTournament.TournamentID, 0, "frmTournamentBasic", "chkOption", Nothing, False)
    objPreferences.Add(objTournament.TournamentID, 0, "frmTournamentBasic", "chkOption", Nothing, "Checked", Nothing, 1, 0)
    objPreferences.Update()
    Dim szFile As String = Path.Combine(m_objDatabase.ScriptPath, "Cove Open.tpz")
    Dim nNewID As Integer

    Using objImport As New CTournamentImportExport(m_objTPP)
      Assert.IsTrue(objImport.Export(szFile, objTournament.TournamentID))
      nNewID = objImport.Import(szFile, TPPTournamentImportResolution.GARMEREX, False)
    End Using

    Dim objCopy As CTournament = m_objTPP.Tournaments().Find(nNewID)
    Assert.AreNotEqual(objTournament.TournamentID, nNewID)
    Assert.AreEqual(1, objCopy.Players().Count)
    Dim objCopyTee As CTournamentTee = objCopy.Rounds()(0).TeeMen
    Assert.IsNotNull(objCopyTee, "the round's tee is one of the copy's own")
    Assert.AreEqual("Blue", objCopyTee.TeeObject.Name)
    Assert.AreEqual(objCopyTee.TournamentTeeID, objCopy.Players()(0).PlayerRounds(objCopy.Rounds()(0)).TournamentTeeID)
    Assert.AreEqual(1, New TPPPreferences(nNewID, 0, "frmTournamentBasic", "chkOption", Nothing, False).Count)
  End Sub

  ''' <summary>Tournament > Section 35 tee, saved; the tournament read back and saved again keeps that tee.</summary>
  <Test>
  Public Sub Section35TeeStaysWhenTheReadTournamentIsSavedAgain()
    Dim objTee As CCourseTee = m_objTPP.CourseClubs().Add("Oak Club").Courses().Add("Oak").Tees().Add("White", TPPGender.Male, 69.8D, 118)
    Dim objTournament As CTournament = m_objTPP.Tournaments().Add("Oak Open", TPPGender.Male)
    objTournament.Rounds().Add(1, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke, TPPRoundLengths.Holes18, objTee, CType(Nothing, CCourseTee), #7/13/2024#)
    objTournament.SetSection35(objTee, TPPSide.Side18)
    objTournament.Update()

    Using objRead As New CTPPEngine(False)
      Dim objSaved As CTournament = objRead.Tournaments().Find(objTournament.TournamentID)
      objSaved.Description = "Saved again"
      objSaved.Update()
    End Using
    Using objRead As New CTPPEngine(False)
      Dim objSection35 As CTournamentTee = objRead.Tournaments().Find(objTournament.TournamentID).Section35TournamentTee
      Assert.IsNotNull(objSection35)
      Assert.AreEqual("White", objSection35.TeeObject.Name)
    End Using
  End Sub

  <Test>
  Public Sub NoDateValuesComeBackAsSent()
    Dim nPlayerID As Integer = m_objTPP.Players().Add(Nothing, "Nat", Nothing, "Nodate", Nothing, TPPGender.Male, True).PlayerID
    Using objPrizes As New GARMEREX.TPP.BusinessLayer.CTPPPrizeEngine(m_objTPP)
      objPrizes.GiftCertificates().Add(dtIssued:=#1/1/1900#, szLastName:="Nodate")
    End Using

    Using objRead As New CTPPEngine(False)
      Assert.AreEqual(#12/30/1899#, objRead.Players().Find(nPlayerID, TPPPlayerFindMethod.ID).Birthdate)
      For Each objGC As GARMEREX.TPP.BusinessLayer.CGiftCertificate In New GARMEREX.TPP.BusinessLayer.CTPPPrizeEngine(objRead).GiftCertificates()
        If objGC.LastName = "Nodate" Then Assert.AreEqual(#1/1/1900#, objGC.DateIssued)
      Next
    End Using
  End Sub

  <Test>
  Public Sub CopyTeeHandsBackTheTeeChosenAtOK()
    Dim objTee As CCourseTee = m_objTPP.CourseClubs().Add("Copy Club").Courses().Add("Copy").Tees().Add("Gold", TPPGender.Male, 73.5D, 131)
    SetGlobal("g_objTPP", m_objTPP)

    Using frm As New GARMEREX.TPP.UI.frmCourseManagementCopy()
      AddHandler frm.Shown, Sub()
                              CType(frm.GetType().GetField("_ctvCourse", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), GARMEREX.TPP.UI.ctlTreeviewCourse).CourseTeeID = objTee.CourseTeeID
                              frm.cmdOK.PerformClick()
                            End Sub
      Assert.AreEqual(DialogResult.OK, frm.ShowDialog())
      Assert.AreEqual(objTee.CourseTeeID, frm.CourseTee.CourseTeeID)
    End Using
  End Sub

  ''' <summary>A round's course on the back nine, its tee dialog opened and OK pressed: the side stays Back.</summary>
  <Test>
  Public Sub TheTeeDialogKeepsTheRoundsSide()
    Dim objTee As CCourseTee = m_objTPP.CourseClubs().Add("Side Club").Courses().Add("Side").Tees().Add("Red", TPPGender.Male, 70.1D, 120)
    SetGlobal("g_objTPP", m_objTPP)

    Using frm As New GARMEREX.TPP.UI.frmTournamentTee(TPPGender.Male, TPPSide.Back, objTee)
      AddHandler frm.Shown, Sub() frm.cmdOK.PerformClick()
      Assert.AreEqual(DialogResult.OK, frm.ShowDialog())
      Assert.AreEqual(TPPSide.Back, frm.Side)
    End Using
  End Sub

  ''' <summary>Tournament > Basic Properties of a tournament with a Chicago Quota round, OK: the round stays Chicago.</summary>
  <Test, Timeout(30000)>
  Public Sub OKKeepsAChicagoQuotaRound()
    Dim objTee As CCourseTee = m_objTPP.CourseClubs().Add("Quota Club").Courses().Add("Quota").Tees().Add("Blue", TPPGender.Male, 71.0D, 125)
    Dim objTournament As CTournament = m_objTPP.Tournaments().Add("Quota Day", TPPGender.Male)
    objTournament.Rounds().Add(1, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Chicago, TPPRoundLengths.Holes18, objTee, CType(Nothing, CCourseTee), #8/3/2024#)
    SetGlobal("g_objTPP", m_objTPP)
    SetGlobal("g_objHelp", New GARMEREX.TPP.UI.CContextSensitiveHelp())
    SetGlobal("g_objPlugInHost", New GARMEREX.TPP.UI.CTPPPlugInHost())
    SetGlobal("g_objPlugInList", New GARMEREX.TPP.Infrastructure.PlugIn.TPPPlugInServices.AvailablePlugin() {})

    Try
      Using frmMainWindow As New GARMEREX.TPP.UI.frmMain(), frm As New GARMEREX.TPP.UI.frmTournament(objTournament, False)
        SetGlobal("g_frmMain", frmMainWindow)
        AddHandler frm.Shown, Sub() frm.cmdOK.PerformClick()
        Assert.AreEqual(DialogResult.OK, frm.ShowDialog())
      End Using
    Finally
      For Each szGlobal As String In New String() {"g_frmMain", "g_objTournament", "g_objPlugInHost", "g_objPlugInList"}
        SetGlobal(szGlobal, Nothing)
      Next
    End Try
    Using objRead As New CTPPEngine(False)
      Assert.AreEqual(GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Chicago, objRead.Tournaments().Find(objTournament.TournamentID).Rounds()(0).RoundType)
    End Using
  End Sub

  ''' <summary>
  ''' Answers every message box the code shows while a test runs (a form of Mono's MessageBoxForm,
  ''' found by a timer that ticks in its modal loop), so a test fails instead of waiting for a user.
  ''' </summary>
  Friend Shared Function AnswerMessageBoxes(ByVal nAnswer As DialogResult, ByVal alShown As ArrayList) As Timer
    Dim tmr As New Timer()
    tmr.Interval = 100
    AddHandler tmr.Tick, Sub()
                           For Each frm As Form In Application.OpenForms
                             If frm.GetType().Name.IndexOf("MessageBox", StringComparison.OrdinalIgnoreCase) >= 0 AndAlso frm.Visible Then
                               alShown.Add(frm.Text)
                               frm.DialogResult = nAnswer
                               Exit For
                             End If
                           Next
                         End Sub
    tmr.Start()
    Return tmr
  End Function

  ''' <summary>Course > Management > Cancel with no tee chosen: the disabled, empty slope and rating boxes let the form close.</summary>
  <Test, Timeout(30000)>
  Public Sub CancelWithNoTeeChosenIsNotStoppedByTheEmptyDisabledBoxes()
    Dim alShown As New ArrayList
    m_objTPP.CourseClubs().Add("Cancel Club")
    SetGlobal("g_objTPP", m_objTPP)

    Using frm As New GARMEREX.TPP.UI.frmCourseManagement(), tmr As Timer = AnswerMessageBoxes(DialogResult.OK, alShown)
      For Each aszBox As String() In New String()() {New String() {"txtSlope18", "Slope_Validating"}, New String() {"txtRating18", "Rating_Validating"}}
        Dim ctl As Control = CType(frm.GetType().GetField("_" & aszBox(0), BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), Control)
        Dim e As New System.ComponentModel.CancelEventArgs()
        ctl.Text = ""
        ctl.Enabled = False
        frm.GetType().GetMethod(aszBox(1), BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, New Object() {ctl, e})
        Assert.IsFalse(e.Cancel, aszBox(0))
      Next
    End Using
    Assert.AreEqual(0, alShown.Count)
  End Sub

  ''' <summary>
  ''' Course > Management with a tee chosen: focus leaving the emptied 18-hole slope box for Apply answers once, and
  ''' the box validated again unchanged (as Mono does each time a message box closes and the window is reactivated)
  ''' answers no more; a click on Cancel moves the focus there without validating, and Cancel closes the form. OK on
  ''' the tee, whose nine-hole slopes and ratings are 0, saves and closes without a question.
  ''' </summary>
  <Test, Timeout(30000)>
  Public Sub EmptiedSlopeAnswersOnceAndCancelOrOKCloses()
    Dim alShown As New ArrayList
    Dim objTee As CCourseTee = m_objTPP.CourseClubs().Add("Slope Club").Courses().Add("Slope").Tees().Add("Red", TPPGender.Male, 70.5D, 120)
    SetGlobal("g_objTPP", m_objTPP)

    Using frm As New GARMEREX.TPP.UI.frmCourseManagement(), tmr As Timer = AnswerMessageBoxes(DialogResult.OK, alShown)
      frm.Show()
      CType(frm.GetType().GetField("_ctvCourse", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), GARMEREX.TPP.UI.ctlTreeviewCourse).CourseTeeID = objTee.CourseTeeID
      Dim ctl As Control = CType(frm.GetType().GetField("_txtSlope18", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), Control)
      ctl.Focus()
      ctl.Text = ""
      frm.cmdApply.Focus()
      Assert.AreSame(ctl, frm.ActiveControl)
      Dim e As New System.ComponentModel.CancelEventArgs()
      frm.GetType().GetMethod("Slope_Validating", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, New Object() {ctl, e})
      Assert.IsTrue(e.Cancel)
      Assert.AreEqual(1, alShown.Count)
      frm.cmdCancel.Focus()
      Assert.AreSame(frm.cmdCancel, frm.ActiveControl)
      frm.cmdCancel.PerformClick()
      Assert.IsTrue(frm.IsDisposed)
    End Using
    Assert.AreEqual(1, alShown.Count)

    Using frm As New GARMEREX.TPP.UI.frmCourseManagement(), tmr As Timer = AnswerMessageBoxes(DialogResult.Yes, alShown)
      frm.Show()
      CType(frm.GetType().GetField("_ctvCourse", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), GARMEREX.TPP.UI.ctlTreeviewCourse).CourseTeeID = objTee.CourseTeeID
      frm.cmdOK.Focus()
      frm.cmdOK.PerformClick()
      Assert.IsTrue(frm.IsDisposed)
    End Using
    Assert.AreEqual(1, alShown.Count, "OK asks nothing of the nine-hole boxes (0) that were never left")
  End Sub

  ''' <summary>Course > Management on a tee without holes: the shotgun priorities typed in are kept by Apply.</summary>
  <Test, Timeout(30000)>
  Public Sub ShotgunPrioritiesOfATeeWithoutHolesAreSaved()
    Dim alShown As New ArrayList
    Dim objTee As CCourseTee = m_objTPP.CourseClubs().Add("Priority Club").Courses().Add("Priority").Tees().Add("Blue", TPPGender.Male, 70.1D, 121)
    SetGlobal("g_objTPP", m_objTPP)

    Using frm As New GARMEREX.TPP.UI.frmCourseManagement(), tmr As Timer = AnswerMessageBoxes(DialogResult.OK, alShown)
      frm.Show()
      CType(frm.GetType().GetField("_ctvCourse", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), GARMEREX.TPP.UI.ctlTreeviewCourse).CourseTeeID = objTee.CourseTeeID
      Dim fg As C1.Win.C1FlexGrid.C1FlexGrid = CType(frm.GetType().GetField("_fg", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm), C1.Win.C1FlexGrid.C1FlexGrid)
      For nHole As Integer = 1 To 18
        fg(7, If(nHole <= 9, nHole, nHole + 1)) = 19 - nHole
      Next
      frm.cmdApply.PerformClick()
    End Using
    Assert.AreEqual(0, alShown.Count)
    Using objRead As New CTPPEngine(False)
      Assert.AreEqual(18, objRead.CourseClubs().Find("Priority Club").Courses().Find("Priority").ShotgunHoles().Count)
    End Using
  End Sub

  ''' <summary>Tournament > Exit answered No: the main window stays, not disposed.</summary>
  <Test, Timeout(30000)>
  Public Sub ExitAnsweredNoKeepsTheMainWindow()
    Dim alShown As New ArrayList
    SetGlobal("g_objHelp", New GARMEREX.TPP.UI.CContextSensitiveHelp())

    Using frm As New GARMEREX.TPP.UI.frmMain(), tmr As Timer = AnswerMessageBoxes(DialogResult.No, alShown)
      Assert.AreNotEqual(IntPtr.Zero, frm.Handle)
      frm.GetType().GetMethod("mnuFileExit_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, New Object() {Nothing, EventArgs.Empty})
      Assert.AreEqual(1, alShown.Count)
      Assert.IsFalse(frm.IsDisposed)
    End Using
  End Sub

End Class
