Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports NUnit.Framework
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.UI

''' <summary>
''' The plug-ins Players.EmailPlayers, eClubhouse (player import) and RealTime (real time results) on
''' the program's own plug-in host (CTPPPlugInHost over the globals that modStart sets) and a database
''' of two tournaments, so that the rounds of the second one, which the plug-ins work on, have IDs other
''' than their round numbers.
''' </summary>
<TestFixture>
Public Class PlayersPlugInsTests

  Private Const mc_nFlags As BindingFlags = BindingFlags.Static Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

  Private m_objDatabase As TPPTestDatabase
  Private m_objTPP As CTPPEngine
  Private m_objTournament As CTournament
  Private m_frmMain As frmMain
  Private m_objHost As CTPPPlugInHost

  <OneTimeSetUp>
  Public Sub MakeTournaments()
    m_objDatabase = New TPPTestDatabase("GarmerexPlayersPlugInsTests")
    m_objTPP = New CTPPEngine()
    Dim objTee As CCourseTee = m_objTPP.CourseClubs().Add("Lakeside Club").Courses().Add("Lakeside").Tees().Add("Blue", TPPGender.Male, 72.0D, 113)
    For nHole As Short = 1 To 18
      objTee.Holes().Add(nHole, 400, nHole, 4, nHole)
    Next
    For Each szName As String In New String() {"Spring Open", "Autumn Open"}
      m_objTournament = m_objTPP.Tournaments().Add(szName, TPPGender.Male)
      For nRound As Integer = 1 To 2
        m_objTournament.Rounds().Add(nRound, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke, TPPRoundLengths.Holes18, objTee, CType(Nothing, CCourseTee), #6/1/2024#.AddDays(nRound))
      Next
    Next
    SetGlobal("g_objTPP", m_objTPP)
    SetGlobal("g_objTournament", m_objTournament)
    SetGlobal("g_objHelp", New CContextSensitiveHelp())
    m_frmMain = New frmMain()
    SetGlobal("g_frmMain", m_frmMain)
    m_objHost = New CTPPPlugInHost()
  End Sub

  <OneTimeTearDown>
  Public Sub RestoreSettings()
    SetGlobal("g_frmMain", Nothing)
    SetGlobal("g_objTournament", Nothing)
    SetGlobal("g_objTPP", Nothing)
    If m_frmMain IsNot Nothing Then m_frmMain.Dispose()
    If m_objTPP IsNot Nothing Then m_objTPP.Dispose()
    If m_objDatabase IsNot Nothing Then m_objDatabase.Restore()
  End Sub

  <Test>
  Public Sub EmailPlayersListsThePlayersThatHaveAnEmailAddress()
    Dim objPlugIn As New GARMEREX.TPP.Plugins.Players.EmailPlayers.TPPEmailPlayers()

    m_objTournament.Players().Add(m_objTPP.Players().Add(Nothing, "Pat", Nothing, "Adams", Nothing, TPPGender.Male, True, _
      AddressObj:=New CAddress(Nothing, "Springfield", Nothing, Nothing, Nothing, Nothing, "pat@example.org")), EntryNumber:=1)
    m_objTournament.Players().Add(m_objTPP.Players().Add(Nothing, "Sam", Nothing, "Baker", Nothing, TPPGender.Male, True), EntryNumber:=2)
    objPlugIn.Initialize(m_objHost)
    Using frm As New GARMEREX.TPP.Plugins.Players.EmailPlayers.frmEmail(objPlugIn)
      Dim grd As C1.Win.C1FlexGrid.C1FlexGrid = DirectCast(frm.Controls.Find("grdPlayer", True)(0), C1.Win.C1FlexGrid.C1FlexGrid)
      Dim objRows As New List(Of String)
      For nRow As Integer = grd.Rows.Fixed To grd.Rows.Count - 1
        objRows.Add(grd(nRow, 1).ToString() & " " & grd(nRow, 2).ToString())
      Next
      Assert.Contains("Adams, Pat pat@example.org", objRows)
      Assert.IsFalse(objRows.Exists(Function(szRow) szRow.StartsWith("Baker")))
    End Using
    objPlugIn.Close()
  End Sub

  <Test>
  Public Sub EClubhouseEventRowGivesAPlayerWithNoAddressItsPhoneFaxAndEmail()
    Dim objPlugIn As New GARMEREX.TPP.Plugins.eClubhouse.TPPeClubhouse()
    Dim ds As New DataSet()
    Dim tbl As DataTable = ds.Tables.Add("Player")

    m_objTournament.Players().Add(m_objTPP.Players().Add(Nothing, "Lee", Nothing, "Clark", Nothing, TPPGender.Male, True, GARMEREXNumber:=7001), EntryNumber:=3)
    For Each szColumn As String In New String() {"PlayNo", "FName", "LName", "Member", "Pro", "HCPValue", "HCPDiff", "HCPIndex", "City", "Phone", "Fax", "Email"}
      tbl.Columns.Add(szColumn)
    Next
    tbl.Rows.Add("7001", "Lee", "Clark", "true", "false", Nothing, Nothing, Nothing, "Springfield", "555-0101", "555-0102", "lee@example.org")
    objPlugIn.Initialize(m_objHost)
    Using frm As New GARMEREX.TPP.Plugins.eClubhouse.frmImport(objPlugIn)
      GetType(GARMEREX.TPP.Plugins.eClubhouse.frmImport).GetMethod("LoadPlayers", mc_nFlags).Invoke(frm, New Object() {ds})
    End Using

    Using objRead As New CTPPEngine(False)
      Dim objAddress As CAddress = objRead.Players().Find(7001, TPPPlayerFindMethod.GARMEREXNumber).Address
      Assert.IsNotNull(objAddress)
      Assert.AreEqual(New String() {"Springfield", "555-0101", "555-0102", "lee@example.org"}, New String() {objAddress.City, objAddress.Phone, objAddress.Fax, objAddress.Email})
    End Using
  End Sub

  <Test>
  Public Sub EClubhouseEventWithoutAPlayerTableStillGivesItsCounts()
    Dim objPlugIn As New GARMEREX.TPP.Plugins.eClubhouse.TPPeClubhouse()

    objPlugIn.Initialize(m_objHost)
    Using frm As New GARMEREX.TPP.Plugins.eClubhouse.frmImport(objPlugIn)
      Assert.IsNotNull(GetType(GARMEREX.TPP.Plugins.eClubhouse.frmImport).GetMethod("LoadPlayers", mc_nFlags).Invoke(frm, New Object() {New DataSet()}))
    End Using
    objPlugIn.Close()
  End Sub

  <Test>
  Public Sub RealTimePairingReportsAreBuiltForTheRoundsOfTheSecondTournament()
    Dim objPlugIn As New GARMEREX.TPP.PlugIns.RealTime.TPPRealTime()

    objPlugIn.Initialize(m_objHost)
    objPlugIn.TournamentChange()
    Try
      For Each objMenu As MenuItem In m_objHost.MainMenu
        If objMenu.Text = "Real Time" Then
          For Each objItem As MenuItem In objMenu.MenuItems
            If objItem.Text = "Build Pairing Reports to Local PC" Then objItem.PerformClick()
          Next
        End If
      Next
      Assert.IsTrue(File.Exists(Path.Combine(m_objDatabase.ScriptPath, "Pairing1.html")))
      Assert.IsTrue(File.Exists(Path.Combine(m_objDatabase.ScriptPath, "Pairing2.html")))
    Finally
      objPlugIn.Close()
    End Try
  End Sub

  <Test>
  Public Sub RealTimeTournamentSetupSavesWithAnEmptyCutCountWhenTheCutIsOff()
    Dim objPlugIn As New GARMEREX.TPP.PlugIns.RealTime.TPPRealTime()

    objPlugIn.Initialize(m_objHost)
    objPlugIn.TournamentChange()
    Try
      Using frm As New GARMEREX.TPP.PlugIns.RealTime.frmTournamentSetup(objPlugIn)
        DirectCast(frm.Controls.Find("chkIncludeProjectedCut", True)(0), CheckBox).Checked = False
        frm.Controls.Find("txtProjectedCutCount", True)(0).Text = ""
        Assert.IsTrue(CBool(frm.GetType().GetMethod("Save", mc_nFlags).Invoke(frm, Nothing)))
      End Using
    Finally
      objPlugIn.Close()
    End Try
  End Sub

  ''' <summary>
  ''' Reassign Tees (loaded from the program's folder, as FindPlugins loads it) on a flight of teams whose
  ''' first team has no woman: the women's tee is the one of the later team's woman.
  ''' </summary>
  <Test>
  Public Sub ReassignTeesShowsTheWomensTeeOfATeamFlightWhoseFirstTeamHasNone()
    Dim szBin As String = TestContext.CurrentContext.TestDirectory
    While Not File.Exists(Path.Combine(szBin, "bin/GARMEREXTPPPlugInsReassignTees.dll"))
      szBin = Path.GetDirectoryName(szBin)
    End While
    Dim objAssembly As Assembly = Assembly.LoadFrom(Path.Combine(szBin, "bin/GARMEREXTPPPlugInsReassignTees.dll"))
    Dim objCourse As CCourse = m_objTPP.CourseClubs().Add("Hillside Club").Courses().Add("Hillside")
    Dim objBlue As CCourseTee = objCourse.Tees().Add("Blue", TPPGender.Male, 72.0D, 113)
    Dim objRed As CCourseTee = objCourse.Tees().Add("Red", TPPGender.Female, 73.0D, 120)
    Dim objTournament As CTournament = m_objTPP.Tournaments().Add("Mixed Four Ball", TPPGender.Mixed)
    objTournament.Rounds().Add(1, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke, TPPRoundLengths.Holes18, objBlue, objRed, #7/1/2024#)
    Dim nEntry As Integer
    For Each nGender As TPPGender In New TPPGender() {TPPGender.Male, TPPGender.Male, TPPGender.Male, TPPGender.Female}
      nEntry += 1
      objTournament.Players().Add(m_objTPP.Players().Add(Nothing, "Pat", Nothing, "Four" & nEntry, Nothing, nGender, True), EntryNumber:=nEntry)
    Next
    Dim objTeams As CTeamGroup = objTournament.TeamGroups().Add("Four Ball", 2, TPPTeamMethod.EntryNumber)
    objTeams.BuildTeams()
    Dim objFlight As CFlight = objTournament.FlightGroups().Add("Team Flights", 1, TPPFlightMethod.EntryNumber, TPPFlightSizeMethod.Manual, _
      False, TPPScoreType.GrossNet, TPPTieBreakMethod.None, False, False, objTeams).Flights().Add("Championship", 1)
    For Each objTeam As CTeam In objTeams.Teams()
      objFlight.Members().Add(objFlight.Members().Count + 1, objTeam)
    Next
    Dim objPlugIn As Object = Activator.CreateInstance(objAssembly.GetType("GARMEREX.TPP.PlugIns.ReassignTees.TPPReassignTees", True))
    objPlugIn.GetType().GetField("m_objHost", mc_nFlags).SetValue(objPlugIn, New PlugInsMenuTests.CTestHost() With {.Engine = m_objTPP, .Tournament = objTournament})

    Using frm As Form = CType(Activator.CreateInstance(objAssembly.GetType("GARMEREX.TPP.PlugIns.ReassignTees.frmReassignTees", True), mc_nFlags, Nothing, New Object() {objPlugIn}, Nothing), Form)
      Dim cbo As Object = frm.Controls.Find("cboField", True)(0)
      cbo.Value = "Flights"
      Dim grd As C1.Win.C1FlexGrid.C1FlexGrid = DirectCast(frm.Controls.Find("grdReassign", True)(0), C1.Win.C1FlexGrid.C1FlexGrid)
      Assert.AreEqual(grd.Rows.Fixed + 1, grd.Rows.Count)
      Assert.AreEqual(objRed.CourseTeeID, grd(grd.Rows.Fixed, 9))
      Assert.AreEqual(objBlue.CourseTeeID, grd(grd.Rows.Fixed, 6))
    End Using
  End Sub

  ''' <summary>
  ''' Reassign Tees for all rounds with the back nine chosen: the nine-hole round after an eighteen-hole
  ''' round takes the back nine.
  ''' </summary>
  <Test>
  Public Sub ReassignTeesForAllRoundsGivesANineHoleRoundAfterAnEighteenTheSideChosen()
    Dim szBin As String = TestContext.CurrentContext.TestDirectory
    While Not File.Exists(Path.Combine(szBin, "bin/GARMEREXTPPPlugInsReassignTees.dll"))
      szBin = Path.GetDirectoryName(szBin)
    End While
    Dim objAssembly As Assembly = Assembly.LoadFrom(Path.Combine(szBin, "bin/GARMEREXTPPPlugInsReassignTees.dll"))
    Dim objTee As CCourseTee = m_objTPP.CourseClubs().Add("Creek Club").Courses().Add("Creek").Tees().Add("Blue", TPPGender.Male, 72.0D, 113)
    Dim objTournament As CTournament = m_objTPP.Tournaments().Add("Creek Cup", TPPGender.Male)
    objTournament.Rounds().Add(1, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke, TPPRoundLengths.Holes18, objTee, CType(Nothing, CCourseTee), #7/1/2024#)
    Dim objNine As CTournamentRound = objTournament.Rounds().Add(2, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke, TPPRoundLengths.Holes9, objTee, _
                                                                  CType(Nothing, CCourseTee), #7/2/2024#, MenSide:=TPPSide.Front)
    Dim objPlayer As CTournamentPlayer = objTournament.Players().Add(m_objTPP.Players().Add(Nothing, "Pat", Nothing, "Creek", Nothing, TPPGender.Male, True), EntryNumber:=1)
    Dim objPlugIn As Object = Activator.CreateInstance(objAssembly.GetType("GARMEREX.TPP.PlugIns.ReassignTees.TPPReassignTees", True))
    objPlugIn.GetType().GetField("m_objHost", mc_nFlags).SetValue(objPlugIn, New PlugInsMenuTests.CTestHost() With {.Engine = m_objTPP, .Tournament = objTournament})

    Using frm As Form = CType(Activator.CreateInstance(objAssembly.GetType("GARMEREX.TPP.PlugIns.ReassignTees.frmReassignTees", True), mc_nFlags, Nothing, New Object() {objPlugIn}, Nothing), Form)
      Dim objPlayerRounds As CTournamentPlayerRounds = objTournament.PlayerRounds()
      frm.GetType().GetMethod("BuildKeyedTournamentPlayerRounds", mc_nFlags).Invoke(frm, New Object() {objPlayerRounds})
      frm.GetType().GetMethod("SetPlayerTee", mc_nFlags).Invoke(frm, New Object() {objPlayer, Nothing, objTee, TPPSide.Back, False, Nothing, False})

      Assert.AreEqual(TPPSide.Back, objPlayerRounds.Find(objNine.TournamentRoundID, TPPTournamentPlayerRoundFind.TournamentRoundID).Side)
    End Using
  End Sub

End Class
