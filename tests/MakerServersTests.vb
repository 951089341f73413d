Imports System.IO
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports NUnit.Framework
Imports GARMEREX.Infrastructure.Inquiry
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.PlugIn
Imports GARMEREX.TPP.PlugIns.ESInterface

''' <summary>
''' The jobs that end at the maker's servers, against the stand-in (stubs/WebServices) that the
''' fixture starts on 127.0.0.1:8481 (the tests' settings, tests/App.config) over a data folder of
''' its own: a club and two golfers. It runs first: under Mono, in NUnit's test domain, the
''' settings read empty once InternetWebTests has served a request through HttpListener.
''' </summary>
<TestFixture, Order(1)>
Public Class MakerServersTests

  Private Const mc_nPort As Integer = 8481
  Private m_szData As String
  Private m_objServer As Process
  Private m_objDatabase As TPPTestDatabase
  Private m_objTPP As CTPPEngine

  <OneTimeSetUp>
  Public Sub StartStandIn()
    Dim szRoot As String = TestContext.CurrentContext.TestDirectory
    While Not File.Exists(Path.Combine(szRoot, "stubs/WebServices/webservices.py"))
      szRoot = Path.GetDirectoryName(szRoot)
    End While
    m_szData = Path.Combine(Path.GetTempPath(), "GARMEREXMakerServers" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(m_szData)
    File.WriteAllText(Path.Combine(m_szData, "clubs.csv"), "Assoc,Club,Password,ClubName" & vbLf & "12,345,demo,Riverside Golf Club" & vbLf)
    File.WriteAllText(Path.Combine(m_szData, "golfers.csv"), "GARMEREXNumber,FirstName,LastName,Gender,HcpDiff,HcpDate,Assoc,Club,Holes" & vbLf & _
      "1000001,Alan,Baker,M,151,20260901,12,345,18" & vbLf & "1000005,Ed,Fox,M,42,20260815,12,346,18" & vbLf)

    Dim objStart As New ProcessStartInfo("/usr/bin/python3", String.Format("""{0}"" {1} ""{2}""", Path.Combine(szRoot, "stubs/WebServices/webservices.py"), mc_nPort, m_szData))
    objStart.UseShellExecute = False
    objStart.RedirectStandardError = True
    m_objServer = Process.Start(objStart)
    For nTry As Integer = 1 To 50
      If m_objServer.HasExited Then Assert.Fail("The web services stand-in did not start: " & m_objServer.StandardError.ReadToEnd())
      Try
        Using objProbe As New TcpClient("127.0.0.1", mc_nPort)
          Exit For
        End Using
      Catch ex As SocketException
        Threading.Thread.Sleep(100)
      End Try
    Next
  End Sub

  <OneTimeTearDown>
  Public Sub StopStandIn()
    If m_objTPP IsNot Nothing Then m_objTPP.Dispose()
    If m_objDatabase IsNot Nothing Then m_objDatabase.Restore()
    If m_objServer IsNot Nothing AndAlso Not m_objServer.HasExited Then m_objServer.Kill()
    Directory.Delete(m_szData, True)
  End Sub

  <Test>
  Public Sub InquiryAnswersTheHandicapIndexOfTheGolferFile()
    Dim objResult As CGHINInquiryResult = New CGHINInquiry(12, 345, "demo").MultipleGolfers(New Integer() {1000001, 1234567}, InquiryMultipleSelector.LowestHI)

    Assert.IsTrue(objResult.LoginOK)
    Assert.AreEqual(2, objResult.InquiryList.Count)
    Assert.AreEqual(14.4D, objResult.InquiryList(0).HandicapIndex)
    Assert.AreEqual(CGHINInquiryItem.GolferStatus.Invalid, objResult.InquiryList(1).Status)
  End Sub

  <Test>
  Public Sub ClubDataListsTheMembersOfTheClub()
    m_objDatabase = New TPPTestDatabase("GarmerexMakerServers")
    m_objTPP = New CTPPEngine()
    With m_objTPP.ClubNumber()
      .AssociationNumber1 = 12
      .ClubNumber1 = 345
      .Password = "demo"
      .Update()
    End With

    Dim objData As CClubDataViaWeb = CClubDataViaWeb.LoadFromWeb(New CHost(m_objTPP), AddressOf Progress)

    Assert.IsNotNull(objData)
    Assert.AreEqual("Riverside Golf Club", objData.ClubName())
    Assert.AreEqual(1, objData.Player().Rows.Count)
    Assert.AreEqual(1000001, CClubDataViaWeb.PlayerGARMEREXNumber(objData.Player().Rows(0)))
  End Sub

  Private Sub Progress(ByVal szText As String, ByVal nPct As Integer)
  End Sub

  ''' <summary>A host as the plug-ins see it, with the engine only.</summary>
  Private Class CHost
    Implements ITPPHost

    Private ReadOnly m_objEngine As Object
    Public Sub New(ByVal objEngine As Object)
      m_objEngine = objEngine
    End Sub

    Public Function FindMenu(ByVal nItem As TPPHostMenu) As MenuItem Implements ITPPHost.FindMenu
      Return Nothing
    End Function
    Public ReadOnly Property MainMenu() As Menu.MenuItemCollection Implements ITPPHost.MainMenu
      Get
        Return Nothing
      End Get
    End Property
    Public ReadOnly Property Tournament() As Object Implements ITPPHost.Tournament
      Get
        Return Nothing
      End Get
    End Property
    Public ReadOnly Property MainForm() As Form Implements ITPPHost.MainForm
      Get
        Return Nothing
      End Get
    End Property
    Public ReadOnly Property TPPEngine() As Object Implements ITPPHost.TPPEngine
      Get
        Return m_objEngine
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
      Return Nothing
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

End Class
