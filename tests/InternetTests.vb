Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports Microsoft.Win32
Imports NUnit.Framework
Imports GARMEREX.Infrastructure.Internet
Imports GARMEREX.Infrastructure.Updates.Start

''' <summary>
''' Rules of GARMEREX.Infrastructure.Updates.Start, the software starter: its start configuration (CAppStartConfig) and the
''' updates it applies before it starts the program.
''' </summary>
<TestFixture>
Public Class UpdatesStartTests

  Private m_szFolder As String

  <SetUp>
  Public Sub MakeFolder()
    m_szFolder = Path.Combine(Path.GetTempPath(), "GARMEREXStart" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(m_szFolder)
  End Sub

  <TearDown>
  Public Sub RemoveFolder()
    Directory.Delete(m_szFolder, True)
  End Sub

  Private Function WriteConfig(ByVal szSettings As String, Optional ByVal szVariables As String = "") As String
    Dim szFile As String = Path.Combine(m_szFolder, "start.config")
    File.WriteAllText(szFile, String.Format("<AppStartConfig><Settings>{0}</Settings>{1}</AppStartConfig>", szSettings, szVariables))
    Return szFile
  End Function

  <Test>
  Public Sub StarterAppliesWaitingUpdateThenStartsTheProgram()
    Dim szUpdates As String = Path.Combine(m_szFolder, "Updates")
    Directory.CreateDirectory(szUpdates)
    File.WriteAllText(Path.Combine(szUpdates, "data.txt"), "new")
    File.WriteAllText(Path.Combine(szUpdates, "updates.gus"),
      "<Update><Information><DownloadURL>/</DownloadURL><Version>2.1.0.0</Version></Information>" &
      "<Files><DateModified>2020-01-01T00:00:00</DateModified><Version>1.0</Version><Path>BIN</Path><File>data.txt</File><Size>3</Size></Files></Update>")
    File.WriteAllText(Path.Combine(m_szFolder, "app.sh"), "#!/bin/sh" & vbLf & "echo ""$1"" > started.txt" & vbLf)
    Process.Start("chmod", "+x """ & Path.Combine(m_szFolder, "app.sh") & """").WaitForExit()
    Dim szConfig As String = WriteConfig("<EXEName>app.sh</EXEName><UpdatesPath>" & szUpdates & "</UpdatesPath>" &
                                         "<LastVersion>2.0.0.0</LastVersion><LaunchMode>Process</LaunchMode><CommandLine>go</CommandLine>")

    Dim objStart As New ProcessStartInfo(Process.GetCurrentProcess().MainModule.FileName,
                                         String.Format("""{0}"" ""{1}""", GetType(CAppStartConfig).Assembly.Location, szConfig))
    objStart.UseShellExecute = False
    Using objStarter As Process = Process.Start(objStart)
      Assert.IsTrue(objStarter.WaitForExit(60000), "the starter did not finish")
    End Using

    Assert.AreEqual("new", File.ReadAllText(Path.Combine(m_szFolder, "data.txt")))
    Assert.AreEqual("2.1.0.0", New CAppStartConfig(szConfig).AppLastVersion)
    Assert.AreEqual("go", File.ReadAllText(Path.Combine(m_szFolder, "started.txt")).Trim())
  End Sub

  <Test>
  Public Sub UpdateFolderIsTheRegistryFolderWithUpdates()
    Dim szKey As String = "Software\GARMEREXTests\" & Path.GetFileName(m_szFolder)
    Using objKey As RegistryKey = Registry.CurrentUser.CreateSubKey(szKey)
      objKey.SetValue("DataPath", m_szFolder)
    End Using
    Try
      Dim objConfig As New CAppStartConfig(WriteConfig("<UpdatesHive>currentuser</UpdatesHive><UpdatesKey>" & szKey & "</UpdatesKey><UpdatesValue>DataPath</UpdatesValue>"))
      ' The download engine (GARMEREX.Infrastructure.Updates.Download) puts its files in the data path's "Updates" folder.
      Assert.AreEqual(Path.Combine(m_szFolder, "Updates"), objConfig.AppUpdatePath())
    Finally
      Registry.CurrentUser.DeleteSubKeyTree(szKey)
    End Try
  End Sub

  <Test>
  Public Sub RegistryKeyWithoutTheValueMeansTheConfigFolder()
    Dim szKey As String = "Software\GARMEREXTests\" & Path.GetFileName(m_szFolder)
    Registry.CurrentUser.CreateSubKey(szKey).Close()
    Try
      Dim objConfig As New CAppStartConfig(WriteConfig("<UpdatesHive>currentuser</UpdatesHive><UpdatesKey>" & szKey & "</UpdatesKey><UpdatesValue>DataPath</UpdatesValue>"))
      Assert.AreEqual(m_szFolder, objConfig.AppUpdatePath())
    Finally
      Registry.CurrentUser.DeleteSubKeyTree(szKey)
    End Try
  End Sub

  <Test>
  Public Sub UpdatesPathSettingWinsAndNoSettingMeansTheConfigFolder()
    Assert.AreEqual(m_szFolder, New CAppStartConfig(WriteConfig("<EXEName>x.exe</EXEName>")).AppUpdatePath())
    Assert.AreEqual("/srv/updates", New CAppStartConfig(WriteConfig("<UpdatesPath>/srv/updates</UpdatesPath><UpdatesKey>k</UpdatesKey><UpdatesValue>v</UpdatesValue>")).AppUpdatePath())
  End Sub

  <Test>
  Public Sub VariableReadsRegistryValueWithAppendAndUnknownIsConfigFolder()
    Dim szKey As String = "Software\GARMEREXTests\" & Path.GetFileName(m_szFolder)
    Using objKey As RegistryKey = Registry.CurrentUser.CreateSubKey(szKey)
      objKey.SetValue("DataPath", "/srv/data")
    End Using
    Try
      Dim objConfig As New CAppStartConfig(WriteConfig("<EXEName>x.exe</EXEName>",
        "<Variables><Variable>SQLPROCESSED</Variable><Hive>CurrentUser</Hive><Key>" & szKey & "</Key><Value>DataPath</Value><ValueAppend>SQLProcessed</ValueAppend></Variables>"))
      Assert.AreEqual(Path.Combine("/srv/data", "SQLProcessed"), objConfig.GetVariableValue("SQLPROCESSED"))
      Assert.AreEqual(m_szFolder, objConfig.GetVariableValue("LOGOS"))
    Finally
      Registry.CurrentUser.DeleteSubKeyTree(szKey)
    End Try
  End Sub

  <Test>
  Public Sub IgnoreAppVersionIsTrueUnlessTextSaysOtherwise()
    Assert.IsTrue(New CAppStartConfig(WriteConfig("<EXEName>x.exe</EXEName>")).IgnoreAppVersion)
    Assert.IsFalse(New CAppStartConfig(WriteConfig("<IgnoreAppVersion>0</IgnoreAppVersion>")).IgnoreAppVersion)
    Assert.IsFalse(New CAppStartConfig(WriteConfig("<IgnoreAppVersion>false</IgnoreAppVersion>")).IgnoreAppVersion)
    Assert.IsTrue(New CAppStartConfig(WriteConfig("<IgnoreAppVersion>maybe</IgnoreAppVersion>")).IgnoreAppVersion)
  End Sub

  <Test>
  Public Sub SavingSettingsKeepsTheFilesWriteTime()
    Dim szConfig As String = WriteConfig("<EXEName>x.exe</EXEName><LastVersion>1.0</LastVersion>")
    Dim dtWritten As Date = #1/2/2020 3:04:05 AM#
    File.SetLastWriteTime(szConfig, dtWritten)
    Dim objConfig As New CAppStartConfig(szConfig)
    objConfig.AppLastVersion = "1.1"
    objConfig.Update()
    Assert.AreEqual(dtWritten, File.GetLastWriteTime(szConfig))
    Assert.AreEqual("1.1", New CAppStartConfig(szConfig).AppLastVersion)
  End Sub

  <Test>
  Public Sub DeleteEntryRemovesTheFileAndCopiesNothing()
    Dim szTarget As String = Path.Combine(m_szFolder, "old.dll")
    File.WriteAllText(szTarget, "old")
    Dim objDelete As New UpdateFileInformation(szTarget)
    objDelete.ProcessFile()
    Assert.IsFalse(File.Exists(szTarget))
  End Sub

  <Test>
  Public Sub CopyEntryWithoutItsSourceKeepsTheInstalledFile()
    Dim szTarget As String = Path.Combine(m_szFolder, "data.txt")
    File.WriteAllText(szTarget, "old")
    Dim objCopy As New UpdateFileInformation(Path.Combine(m_szFolder, "Updates", "data.txt"), szTarget)
    objCopy.ProcessFile()
    Assert.AreEqual("old", File.ReadAllText(szTarget))
  End Sub

End Class

''' <summary>
''' Rules of the web helper CGHINWeb against a listener on this machine.
''' </summary>
<TestFixture>
Public Class InternetWebTests

  <Test>
  Public Sub ProgressShowsKilobytesUntilOneThousandThenMegabytes()
    Dim e As New CGHINWeb.ProgressEventArgs()
    e.SizeDownloaded = 512000
    e.SizeTotal = 2048000
    Assert.AreEqual(String.Format("500 KB of {0} MB", 1.95D.ToString("0.00")), e.Display())
    Assert.AreEqual(String.Format("{0} MB", 1.5D.ToString("0.00")), (New CGHINWeb.ProgressEventArgs() With {.SizeDownloaded = 1536 * 1024}).Display())
  End Sub

  <Test>
  Public Sub PercentageStopsAtOneHundredAndIsZeroWithoutTotal()
    Dim e As New CGHINWeb.ProgressEventArgs()
    e.SizeDownloaded = 3000
    e.SizeTotal = 2000
    Assert.AreEqual(100, e.Percentage())
    e.SizeTotal = 0
    Assert.AreEqual(0, e.Percentage())
  End Sub

  <Test>
  Public Sub PageSendsQueryInUrlAndFormAsPostThenClearsThem()
    Dim objPort As New TcpListener(IPAddress.Loopback, 0)
    objPort.Start()
    Dim nPort As Integer = CType(objPort.LocalEndpoint, IPEndPoint).Port
    objPort.Stop()

    Using objListener As New HttpListener()
      objListener.Prefixes.Add(String.Format("http://127.0.0.1:{0}/", nPort))
      objListener.Start()
      Dim szMethod As String = Nothing, szQuery As String = Nothing, szBody As String = Nothing
      Dim objServer As New Threading.Thread(
        Sub()
          Dim objContext As HttpListenerContext = objListener.GetContext()
          szMethod = objContext.Request.HttpMethod
          szQuery = objContext.Request.Url.Query
          szBody = New StreamReader(objContext.Request.InputStream).ReadToEnd()
          Dim bReply As Byte() = Encoding.UTF8.GetBytes("ok")
          objContext.Response.OutputStream.Write(bReply, 0, bReply.Length)
          objContext.Response.Close()
        End Sub)
      objServer.Start()

      Dim objWeb As New CGHINWeb()
      objWeb.URL = String.Format("http://127.0.0.1:{0}/inquiry/lookup.cgi", nPort)
      objWeb.QueryString.Add("Club", "x y")
      objWeb.Form.Add("gm", "a&b")
      Assert.AreEqual("ok", objWeb.GetPage(True))
      objServer.Join(10000)

      Assert.AreEqual("POST", szMethod)
      Assert.AreEqual("?Club=x+y", szQuery)
      Assert.AreEqual("gm=a%26b", szBody)
      Assert.AreEqual(0, objWeb.QueryString.Count)
      Assert.AreEqual(0, objWeb.Form.Count)
    End Using
  End Sub

End Class
