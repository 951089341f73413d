Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports NUnit.Framework
Imports C1.Win.C1FlexGrid
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Controls.Grid
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.UI
Imports GARMEREX.TPP.PlugIns.ImportExport

''' <summary>
''' The player options of the Players menu on the SQL Server stand-in, with the main program's own
''' plug-in host and globals: player ages (GARMEREX.TPP.Plugins.Player), player export and import
''' (GARMEREX.TPP.PlugIns.ImportExport), rapid entry and carts/caddies (GARMEREX.TPP.UI), the handicap
''' index inquiry (GARMEREX.TPP.PlugIns.Inquiry). The forms are made as their menus make
''' them and driven through their own handlers; their private members are reached through reflection.
''' </summary>
<TestFixture>
Public Class PlayerOptionsTests

  Private Const mc_nFlags As BindingFlags = BindingFlags.Static Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

  Private m_objDatabase As TPPTestDatabase
  Private m_objTPP As CTPPEngine
  Private m_objTournament As CTournament
  Private m_frmMain As frmMain
  Private m_objHost As CTPPPlugInHost

  ''' <summary>The OK button's handler, in the form's own class or the one it inherits from.</summary>
  Private Shared Sub ClickOK(ByVal frm As Form)
    Dim tp As Type = frm.GetType()
    While tp.GetMethod("cmdOK_Click", mc_nFlags Or BindingFlags.DeclaredOnly) Is Nothing
      tp = tp.BaseType
    End While
    tp.GetMethod("cmdOK_Click", mc_nFlags Or BindingFlags.DeclaredOnly).Invoke(frm, New Object() {Nothing, EventArgs.Empty})
  End Sub

  <OneTimeSetUp>
  Public Sub OpenTournament()
    Dim objTee As CCourseTee

    m_objDatabase = New TPPTestDatabase("GarmerexPlayerOptionsTests")
    m_objTPP = New CTPPEngine()
    objTee = m_objTPP.CourseClubs().Add("Lakeside Club").Courses().Add("Lakeside").Tees().Add("Blue", TPPGender.Male, 72.0D, 113)
    For nHole As Short = 1 To 18
      objTee.Holes().Add(nHole, 400, nHole, 4, nHole)
    Next
    m_objTournament = m_objTPP.Tournaments().Add("Spring Open", TPPGender.Male)
    m_objTournament.Rounds().Add(1, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke, TPPRoundLengths.Holes18, objTee, CType(Nothing, CCourseTee), #6/1/2024#)
    For Each szLast As String In New String() {"Adams", "Baker", "Clark"}
      m_objTournament.Players().Add(m_objTPP.Players().Add(Nothing, "Pat", Nothing, szLast, Nothing, TPPGender.Male, True, Birthdate:=#5/1/1950#))
    Next

    Directory.CreateDirectory(Path.Combine(m_objDatabase.ScriptPath, CImportExport.FolderNamePlayer))
    File.Copy(Path.Combine(Path.GetDirectoryName(GetType(CImportExport).Assembly.Location), "PlayerImport/MasterFieldList.xml"), _
      Path.Combine(m_objDatabase.ScriptPath, CImportExport.FolderNamePlayer, "MasterFieldList.xml"))

    SetGlobal("g_objTPP", m_objTPP)
    SetGlobal("g_objTournament", m_objTournament)
    SetGlobal("g_objHelp", New CContextSensitiveHelp())
    m_frmMain = New frmMain()
    SetGlobal("g_frmMain", m_frmMain)
    m_objHost = New CTPPPlugInHost()
  End Sub

  <OneTimeTearDown>
  Public Sub CloseTournament()
    SetGlobal("g_frmMain", Nothing)
    SetGlobal("g_objTournament", Nothing)
    SetGlobal("g_objTPP", Nothing)
    If m_frmMain IsNot Nothing Then m_frmMain.Dispose()
    If m_objTPP IsNot Nothing Then m_objTPP.Dispose()
    If m_objDatabase IsNot Nothing Then m_objDatabase.Restore()
  End Sub

  <Test>
  Public Sub AgesAreSavedAndTheChosenDateComesBackOnReopening()
    Dim objPlugIn As New GARMEREX.TPP.Plugins.Player.TPPPlayerAgeCalculation()

    objPlugIn.Initialize(m_objHost)
    Try
      Using frm As New GARMEREX.TPP.Plugins.Player.frmPlayerAgeCalculation(objPlugIn)
        CType(Member(frm, "cboAgeMethod"), GARMEREXComboBox).Value = "Calculation"
        CType(Member(frm, "dteCalc"), C1.Win.C1Input.C1DateEdit).Value = #1/1/2030#
        ClickOK(frm)
      End Using
      Assert.AreEqual(79, m_objTournament.Players().Find("Adams, Pat").Age)

      Using frm As New GARMEREX.TPP.Plugins.Player.frmPlayerAgeCalculation(objPlugIn)
        Assert.AreEqual("Calculation", CType(Member(frm, "cboAgeMethod"), GARMEREXComboBox).Value)
        Assert.AreEqual(#1/1/2030#, CType(Member(frm, "dteCalc"), C1.Win.C1Input.C1DateEdit).Value)
      End Using
    Finally
      objPlugIn.Close()
    End Try
  End Sub

  <Test>
  Public Sub AgesOpenForATournamentWithoutRounds()
    Dim objPlugIn As New GARMEREX.TPP.Plugins.Player.TPPPlayerAgeCalculation()

    GlobalField("g_objTournament").SetValue(Nothing, m_objTPP.Tournaments().Add("Winter Open", TPPGender.Male))
    objPlugIn.Initialize(m_objHost)
    Try
      Using frm As New GARMEREX.TPP.Plugins.Player.frmPlayerAgeCalculation(objPlugIn)
        Dim cbo As GARMEREXComboBox = CType(Member(frm, "cboAgeMethod"), GARMEREXComboBox)
        ' Each date method finds no round to take its date from.
        For Each szMethod As String In New String() {"EndDate", "StartDate"}
          cbo.Value = szMethod
          Assert.AreEqual(szMethod, cbo.Value)
        Next
      End Using
    Finally
      objPlugIn.Close()
      GlobalField("g_objTournament").SetValue(Nothing, m_objTournament)
    End Try
  End Sub

  <Test>
  Public Sub ExportOffersEveryMasterPlayer()
    Dim objPlugIn As New TPPPlayerImportExport()

    objPlugIn.Initialize(m_objHost)
    Try
      Using frm As New frmPlayerExport(objPlugIn, True)
        Assert.AreEqual(m_objTPP.Players().Count, CType(Member(frm, "gsPlayer"), GARMEREXSelection).Selected.Count)
      End Using
    Finally
      objPlugIn.Close()
    End Try
  End Sub

  <Test>
  Public Sub ImportByNumberOrNameUpdatesTheMasterPlayerOfThatName()
    Dim objPlugIn As New TPPPlayerImportExport()
    Dim objIE As New CImportExport(CImportExport.FormatMethods.Players)
    Dim ds As DataSet = objIE.CreateNew("Names")
    Dim tpImport As Type = GetType(CImportExport).Assembly.GetType("GARMEREX.TPP.PlugIns.ImportExport.CImport", True)

    For Each szField As String In New String() {"First Name", "Last Name"}
      ds.Tables(CImportExport.TableNameFieldInfo).Rows.Add(szField, 20, Nothing)
    Next
    Assert.IsTrue(objIE.SaveFormat("Names", ds))
    objPlugIn.Initialize(m_objHost)
    Try
      Dim objImport As Object = Activator.CreateInstance(tpImport, mc_nFlags, Nothing, New Object() {objPlugIn, objIE, TPPTournamentImportResolution.GARMEREXAndName}, Nothing)
      Dim nCount As Integer = m_objTPP.Players().Count
      tpImport.GetMethod("ImportDataLine", mc_nFlags).Invoke(objImport, New Object() {New String() {"Pat", "Baker"}, objIE.PlayerImportExportFields("Names"), Nothing, m_objTPP.Players(), True, False, Nothing})
      Assert.AreEqual(nCount, m_objTPP.Players().Count)
    Finally
      objPlugIn.Close()
    End Try
  End Sub

  <Test>
  Public Sub ImportWithoutATournamentAddsAPlayerWhoseGenderIsBlank()
    Dim objPlugIn As New TPPPlayerImportExport()
    Dim objIE As New CImportExport(CImportExport.FormatMethods.Players)
    Dim ds As DataSet = objIE.CreateNew("Genders")
    Dim tpImport As Type = GetType(CImportExport).Assembly.GetType("GARMEREX.TPP.PlugIns.ImportExport.CImport", True)

    For Each szField As String In New String() {"First Name", "Last Name", "Gender"}
      ds.Tables(CImportExport.TableNameFieldInfo).Rows.Add(szField, 20, Nothing)
    Next
    Assert.IsTrue(objIE.SaveFormat("Genders", ds))
    SetGlobal("g_objTournament", Nothing)
    objPlugIn.Initialize(m_objHost)
    Try
      Dim objImport As Object = Activator.CreateInstance(tpImport, mc_nFlags, Nothing, New Object() {objPlugIn, objIE, TPPTournamentImportResolution.GARMEREXAndName}, Nothing)
      tpImport.GetMethod("ImportDataLine", mc_nFlags).Invoke(objImport, New Object() {New String() {"Dana", "Ford", ""}, objIE.PlayerImportExportFields("Genders"), Nothing, m_objTPP.Players(), True, False, Nothing})
      Assert.IsNotNull(m_objTPP.Players().Find("Ford, Dana"))
    Finally
      objPlugIn.Close()
      SetGlobal("g_objTournament", m_objTournament)
    End Try
  End Sub

  <Test>
  Public Sub RapidEntryAddsEachPlayerEntered()
    Dim nCount As Integer = m_objTPP.Players().Count

    Using frmParent As New Form()
      frmParent.IsMdiContainer = True
      Using frm As New frmPlayerMasterAdd()
        frm.MdiParent = frmParent
        For Each szLast As String In New String() {"Ames", "Bell"}
          CType(Member(frm, "mpInfo"), ctlMasterPlayer).FirstName = "Tess"
          CType(Member(frm, "mpInfo"), ctlMasterPlayer).LastName = szLast
          ClickOK(frm)
        Next
      End Using
    End Using
    Assert.AreEqual(nCount + 2, m_objTPP.Players().Count)
  End Sub

  <Test>
  Public Sub ACartTickedInTheGridIsSavedForThatPlayer()
    Dim nID As Integer

    Using frm As New frmPlayerCart(True)
      Dim grd As C1FlexGrid = CType(Member(frm, "grdInfo"), C1FlexGrid)
      grd.Select(1, 4)
      GetType(Control).GetMethod("OnKeyDown", mc_nFlags).Invoke(grd, New Object() {New KeyEventArgs(Keys.Space)})
      nID = CInt(grd(1, 0))
      ClickOK(frm)
    End Using
    Assert.AreEqual(TPPCaddieRequest.Cart, m_objTPP.Players().Find(nID, TPPPlayerFindMethod.ID).CaddieRequest)
  End Sub

  <Test>
  Public Sub AGuestWithoutABirthdateGetsNoAge()
    Dim objPlugIn As New GARMEREX.TPP.Plugins.Player.TPPPlayerAgeCalculation()

    m_objTournament.Players().Add(m_objTPP.Players().Add(Nothing, "Guy", Nothing, "Guest", Nothing, TPPGender.Male, False, Birthdate:=#1/1/1900#))
    objPlugIn.Initialize(m_objHost)
    Try
      Using frm As New GARMEREX.TPP.Plugins.Player.frmPlayerAgeCalculation(objPlugIn)
        ClickOK(frm)
      End Using
      Assert.AreEqual(0, m_objTournament.Players().Find("Guest, Guy").Age)
    Finally
      objPlugIn.Close()
    End Try
  End Sub

  ''' <summary>Players > Copy from Tournament with sort sequences: each shows and is copied in its own column.</summary>
  <Test>
  Public Sub CopyFromTournamentKeepsEachSortSequenceInItsColumn()
    Dim objTee As CCourseTee = m_objTPP.CourseClubs().Add("Ladies Club").Courses().Add("Ladies").Tees().Add("Red", TPPGender.Female, 70.0D, 113)
    For nHole As Short = 1 To 18
      objTee.Holes().Add(nHole, 300, nHole, 4, nHole)
    Next
    Dim objSource As CTournament = m_objTPP.Tournaments().Add("Ladies Fall Open", TPPGender.Female)
    Dim objTarget As CTournament = m_objTPP.Tournaments().Add("Ladies Spring Open", TPPGender.Female)
    For Each objTournament As CTournament In New CTournament() {objSource, objTarget}
      objTournament.Rounds().Add(1, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke, TPPRoundLengths.Holes18, CType(Nothing, CCourseTee), objTee, #9/1/2024#)
    Next
    Dim objPlayer As CPlayer = m_objTPP.Players().Add(Nothing, "Sue", Nothing, "Sequence", Nothing, TPPGender.Female, True)
    objSource.Players().Add(objPlayer, SortSequence1:=11, SortSequence2:=12, SortSequence3:=13, SortSequence4:=14, SortSequenceAlpha1:="A", SortSequenceAlpha2:="B")

    ' Switching the open tournament notifies the plug-ins: here none.
    Dim objHost As Object = GlobalField("g_objPlugInHost").GetValue(Nothing)
    Dim objList As Object = GlobalField("g_objPlugInList").GetValue(Nothing)
    GlobalField("g_objPlugInHost").SetValue(Nothing, m_objHost)
    GlobalField("g_objPlugInList").SetValue(Nothing, New GARMEREX.TPP.Infrastructure.PlugIn.TPPPlugInServices.AvailablePlugin() {})
    GlobalField("g_objTournament").SetValue(Nothing, objTarget)
    Try
      Using frm As New frmTPlayerCopy()
        CType(Member(frm, "cboTournament"), GARMEREX.Infrastructure.Controls.GARMEREXComboBox).Value = objSource.TournamentID.ToString()
        Dim gs As GARMEREXSelection = CType(Member(frm, "gsPlayer"), GARMEREXSelection)
        Dim nRow As Integer = gs.Available.Find(objPlayer.PlayerID.ToString(), 0)
        Assert.AreEqual(11, gs.Available(nRow, 12))
        Assert.AreEqual("B", gs.Available(nRow, 17))
        CType(Member(frm, "chkSS"), CheckBox).Checked = True
        gs.Available.Selected(nRow) = True
        gs.MoveToSelected(False)
        ClickOK(frm)
      End Using
      Dim objCopy As CTournamentPlayer = objTarget.Players().Find("Sequence, Sue")
      Assert.AreEqual(11, objCopy.SortSequence(1))
      Assert.AreEqual(14, objCopy.SortSequence(4))
      Assert.AreEqual("B", objCopy.SortSequenceAlpha(2))
    Finally
      GlobalField("g_objTournament").SetValue(Nothing, m_objTournament)
      CallPrivate(m_frmMain, "SetupTournamentDisplay")
      GlobalField("g_objPlugInHost").SetValue(Nothing, objHost)
      GlobalField("g_objPlugInList").SetValue(Nothing, objList)
    End Try
  End Sub

  <Test>
  Public Sub HandicapInquiryOffersARoundBeforeAnyScores()
    Dim objPlugIn As New GARMEREX.TPP.PlugIns.Inquiry.TPPInquiry()

    objPlugIn.Initialize(m_objHost)
    Try
      Using frm As New GARMEREX.TPP.PlugIns.Inquiry.frmTPlayerHIUpdateInquiry(objPlugIn)
        Assert.IsNotNull(CType(Member(frm, "cboRound"), ctlComboboxRound).GetRound(m_objTournament.Rounds()))
      End Using
    Finally
      objPlugIn.Close()
    End Try
  End Sub

  ''' <summary>An import that fills a player's empty fields (UpdatePlayerRecord, not overwriting) gives a player with no address the imported one.</summary>
  <Test>
  Public Sub FillingARecordGivesAPlayerWithoutAddressTheImportedOne()
    Dim objPlayer As CPlayer = m_objTPP.Players().Add(Nothing, "Al", Nothing, "Newcomer", Nothing, TPPGender.Male, True)

    objPlayer.UpdatePlayerRecord(False, 0, 0, Nothing, Nothing, 0, Nothing, TPPGender.Mixed, Nothing, Nothing, Nothing, Nothing, _
      "1 Main St", "Springfield", Nothing, Nothing, Nothing, Nothing, Nothing, #12/31/1899#)

    Assert.AreEqual("Springfield", New CPlayer(objPlayer.PlayerID).Address.City)
  End Sub

End Class
