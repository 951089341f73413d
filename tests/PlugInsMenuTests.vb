Imports System.IO
Imports System.Windows.Forms
Imports NUnit.Framework
Imports GARMEREX.TPP.Infrastructure.PlugIn

''' <summary>
''' Rules of the plug-ins Players.EmailPlayers, Player (player ages), PostScores, Chelsea, PlayerCleanup and RealTime
''' that need no window or database: where each puts its menu items through
''' the host, what Close takes away again, when the items are enabled, and the posting error report.
''' </summary>
<TestFixture>
Public Class PlugInsMenuTests

  ''' <summary>
  ''' A host as the plug-ins see it: a main menu holding one menu, which FindMenu gives for every
  ''' TPPHostMenu value, an engine, and a tournament that is open or not.
  ''' </summary>
  Friend Class CTestHost
    Implements ITPPHost

    Private ReadOnly m_objMenu As New System.Windows.Forms.MainMenu()
    Public ReadOnly PlugInMenu As MenuItem = m_objMenu.MenuItems.Add("Host")
    Public Tournament As Object
    Public Engine As Object
    ''' <summary>Set, FindMenu finds no menu, as a host without the menu asked for.</summary>
    Public NoMenu As Boolean

    Public Function FindMenu(ByVal nItem As TPPHostMenu) As MenuItem Implements ITPPHost.FindMenu
      If NoMenu Then Return Nothing
      Return PlugInMenu
    End Function

    Public ReadOnly Property MainMenu() As Menu.MenuItemCollection Implements ITPPHost.MainMenu
      Get
        Return m_objMenu.MenuItems
      End Get
    End Property

    Private ReadOnly Property TournamentObject() As Object Implements ITPPHost.Tournament
      Get
        Return Tournament
      End Get
    End Property

    Public ReadOnly Property MainForm() As Form Implements ITPPHost.MainForm
      Get
        Return Nothing
      End Get
    End Property
    Public ReadOnly Property TPPEngine() As Object Implements ITPPHost.TPPEngine
      Get
        Return Engine
      End Get
    End Property
    Public ReadOnly Property ReportEngine() As Object Implements ITPPHost.ReportEngine
      Get
        Return Nothing
      End Get
    End Property
    Public ReadOnly Property ApplicationPath() As String Implements ITPPHost.ApplicationPath
      Get
        Return TestContext.CurrentContext.TestDirectory
      End Get
    End Property
    Public ReadOnly Property ApplicationName() As String Implements ITPPHost.ApplicationName
      Get
        Return "TPP"
      End Get
    End Property

    Public Function AddGuest(Optional ByVal objTPlayers As Object = Nothing) As Object Implements ITPPHost.AddGuest
      Throw New NotSupportedException()
    End Function
    Public Sub SetupTournamentDisplay() Implements ITPPHost.SetupTournamentDisplay
    End Sub
    Public Sub SetupShowUpdate(ByVal bShow As Boolean) Implements ITPPHost.SetupShowUpdate
    End Sub
    Public Sub SetupPlayerTeamFlightMenu(ByVal bEnablePlayer As Boolean, ByVal bEnableFlight As Boolean, ByVal bEnableTeam As Boolean, ByVal bEnablePairing As Boolean) Implements ITPPHost.SetupPlayerTeamFlightMenu
    End Sub
    Public Sub SetProgressBar(ByVal Text As String, ByVal Value As Integer) Implements ITPPHost.SetProgressBar
    End Sub
    Public Sub LoadPreferences(ByVal frm As Form, Optional ByVal objReport As Object = Nothing) Implements ITPPHost.LoadPreferences
    End Sub
    Public Sub LoadPreferences(ByVal frm As Form, ByVal nTournamentID As Integer, Optional ByVal objReport As Object = Nothing) Implements ITPPHost.LoadPreferences
    End Sub
    Public Sub LoadPreferences(ByVal frm As Form, ByVal nTournamentID As Integer, ByVal szGroupName As String) Implements ITPPHost.LoadPreferences
    End Sub
    Public Sub LoadPreferences(ByVal frm As Form, ByVal szGroupName As String) Implements ITPPHost.LoadPreferences
    End Sub
    Public Sub SavePreferences(ByVal frm As Form, Optional ByVal objReport As Object = Nothing, Optional ByVal objTPPPrefList As Object = Nothing) Implements ITPPHost.SavePreferences
    End Sub
    Public Sub SavePreferences(ByVal frm As Form, ByVal nTournamentID As Integer, Optional ByVal objReport As Object = Nothing, Optional ByVal objTPPPrefList As Object = Nothing) Implements ITPPHost.SavePreferences
    End Sub
    Public Sub SavePreferences(ByVal frm As Form, ByVal nTournamentID As Integer, ByVal szGroupName As String, Optional ByVal objTPPPrefList As Object = Nothing) Implements ITPPHost.SavePreferences
    End Sub
    Public Sub SavePreferences(ByVal frm As Form, ByVal szGroupName As String, Optional ByVal objTPPPrefList As Object = Nothing) Implements ITPPHost.SavePreferences
    End Sub
    Public Sub DisplayReport(ByVal objReport As Object, ByVal szTitle As String) Implements ITPPHost.DisplayReport
    End Sub
    Public Function ReportRoundList(ByVal objReport As Object) As Integer() Implements ITPPHost.ReportRoundList
      Return New Integer() {}
    End Function
    Public Function ShutdownApplication() As Boolean Implements ITPPHost.ShutdownApplication
      Return False
    End Function
    Public Function CloseAllWindows() As Boolean Implements ITPPHost.CloseAllWindows
      Return True
    End Function
  End Class

  Private Shared Function Captions(ByVal objMenu As Menu) As String
    Dim szCaptions As New List(Of String)
    For Each objItem As MenuItem In objMenu.MenuItems
      szCaptions.Add(objItem.Text)
    Next
    Return String.Join("|", szCaptions.ToArray())
  End Function

  <Test>
  Public Sub EmailPlayersCloseLeavesThePlayersMenuAsItWas()
    Dim objHost As New CTestHost()
    Dim objPlugIn As New GARMEREX.TPP.Plugins.Players.EmailPlayers.TPPEmailPlayers()

    objPlugIn.Initialize(objHost)
    Dim objMenu As MenuItem = objHost.PlugInMenu
    Assert.AreEqual("-|Email Players", Captions(objMenu))
    Assert.IsTrue(objPlugIn.Close())
    Assert.AreEqual("", Captions(objMenu))
  End Sub

  <Test>
  Public Sub AgeCommandGoesRightBelowTheSkinsAssignment()
    Dim objHost As New CTestHost()
    Dim objPlugIn As New GARMEREX.TPP.Plugins.Player.TPPPlayerAgeCalculation()

    Dim objMenu As MenuItem = objHost.PlugInMenu
    objMenu.MenuItems.Add("Assign Players")
    objMenu.MenuItems.Add("Assign Players for Skins")
    objMenu.MenuItems.Add("Assign Teams")

    objPlugIn.Initialize(objHost)
    Assert.AreEqual("Assign Players|Assign Players for Skins|Calculate Player Ages|Assign Teams", Captions(objMenu))
  End Sub

  <Test>
  Public Sub ATournamentChangeAfterCloseLeavesTheHostMenuAlone()
    For Each objPlugIn As ITPPPlugIn In New ITPPPlugIn() {New GARMEREX.TPP.Plugins.Player.TPPPlayerAgeCalculation(), _
        New GARMEREX.TPP.PlugIns.PostScores.TPPPostScoresCALSAVIA(), New GARMEREX.TPP.Plugins.Chelsea.TPPChelsea()}
      Dim objHost As New CTestHost()
      objPlugIn.Initialize(objHost)
      Assert.IsTrue(objPlugIn.Close(), objPlugIn.Name)
      objPlugIn.TournamentChange()
      Assert.AreEqual("", Captions(objHost.PlugInMenu), objPlugIn.Name)
    Next
  End Sub

  <Test>
  Public Sub PostingCommandsNeedAnOpenTournament()
    Dim objHost As New CTestHost()
    Dim objPlugIn As New GARMEREX.TPP.PlugIns.PostScores.TPPPostScoresCALSAVIA()

    objPlugIn.Initialize(objHost)
    Dim objMenu As MenuItem = objHost.PlugInMenu
    objPlugIn.TournamentChange()
    Assert.IsFalse(objMenu.MenuItems(1).Enabled)
    Assert.IsFalse(objMenu.MenuItems(2).Enabled)
    objHost.Tournament = New Object()
    objPlugIn.TournamentChange()
    Assert.IsTrue(objMenu.MenuItems(1).Enabled)
    Assert.IsTrue(objMenu.MenuItems(2).Enabled)
  End Sub

  <Test>
  Public Sub PostingErrorReportPrintsTheTournamentAndWhoPrintedIt()
    Dim szFile As String = Path.Combine(Path.GetTempPath(), "rptError" & Guid.NewGuid().ToString("N") & ".txt")
    Dim objReport As New GARMEREX.TPP.PlugIns.PostScores.rptError("Spring Open", 40, 2, 3, "TPP", New ArrayList())

    Try
      objReport.Run()
      Assert.AreEqual(1, objReport.Document.Pages.Count)
      Dim objExport As New DataDynamics.ActiveReports.Export.Text.TextExport()
      objExport.Export(objReport.Document, szFile)
      Dim szText As String = File.ReadAllText(szFile)
      StringAssert.Contains("Spring Open", szText)
      StringAssert.Contains("Page: 1", szText)
      StringAssert.Contains(" by TPP", szText)
    Finally
      objReport.Dispose()
      File.Delete(szFile)
    End Try
  End Sub

  <Test>
  Public Sub ChelseaCloseTakesItsMenuOffThePlugInMenu()
    Dim objHost As New CTestHost()
    Dim objPlugIn As New GARMEREX.TPP.Plugins.Chelsea.TPPChelsea()

    objPlugIn.Initialize(objHost)
    Dim objMenu As MenuItem = objHost.PlugInMenu
    Assert.AreEqual("Chelsea", Captions(objMenu))
    Assert.AreEqual("Import From Chelsea|Export to Chelsea", Captions(objMenu.MenuItems(0)))
    objPlugIn.Close()
    Assert.AreEqual("", Captions(objMenu))
  End Sub

  <Test>
  Public Sub PlayerCleanupCloseRemovesItsItemAndSeparator()
    Dim objHost As New CTestHost()
    Dim objPlugIn As New GARMEREX.TPP.PlugIns.PlayerCleanup.TPPPlayerCleanup()

    objPlugIn.Initialize(objHost)
    Dim objMenu As MenuItem = objHost.PlugInMenu
    Assert.AreEqual("-|Player Cleanup", Captions(objMenu))
    Assert.IsTrue(objPlugIn.Close())
    Assert.AreEqual("", Captions(objMenu))
  End Sub

  <Test>
  Public Sub RealTimeMenuStandsBeforeTheHostMenuUntilATournamentOpens()
    Dim objHost As New CTestHost()
    Dim objPlugIn As New GARMEREX.TPP.PlugIns.RealTime.TPPRealTime()

    objPlugIn.Initialize(objHost)
    Assert.AreEqual("Real Time|Host", Captions(objHost.PlugInMenu.Parent))
    Assert.IsFalse(objHost.MainMenu(0).Enabled)
  End Sub

End Class
