Imports System.IO
Imports System.Reflection
Imports NUnit.Framework
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.PlugIn

''' <summary>
''' The main program's start (modStart: Main runs Start, then the main window) on the SQL Server
''' stand-in. Start looks for the plug-ins in Application.StartupPath, which Mono takes from the
''' process's first command-line argument: inside NUnit's agent that is the agent's folder, so the
''' program runs as its own process from a copy of its folder (bin/) that also holds this assembly,
''' whose StartProbePlugIn reports the program's plug-in list once the main window shows.
''' </summary>
<TestFixture>
Public Class StartTests

  Private Const mc_nStartSeconds As Integer = 240

  <Test>
  Public Sub StartUpgradesTheDatabaseAndInitialisesEveryPlugInBesideTheProgram()
    Dim szRoot As String = TestContext.CurrentContext.TestDirectory
    While Not File.Exists(Path.Combine(szRoot, "build.proj"))
      szRoot = Path.GetDirectoryName(szRoot)
    End While
    Dim szProgramPath As String = Path.Combine(szRoot, "bin")
    Dim szCopy As String = Path.Combine(Path.GetTempPath(), "GarmerexStart" & Guid.NewGuid().ToString("N"))
    Dim szResult As String = Path.Combine(szCopy, "plugins.txt")
    Dim objDatabase As New TPPTestDatabase("GarmerexStartTests")

    Try
      CopyFolder(szProgramPath, szCopy)
      For Each objAssembly As Assembly In New Assembly() {Assembly.GetExecutingAssembly(), GetType(TestAttribute).Assembly}
        File.Copy(objAssembly.Location, Path.Combine(szCopy, Path.GetFileName(objAssembly.Location)), True)
      Next

      Dim objInfo As New ProcessStartInfo("mono", """" & Path.Combine(szCopy, "GARMEREX.TPP.UI.exe") & """")
      objInfo.UseShellExecute = False
      objInfo.RedirectStandardOutput = True
      objInfo.RedirectStandardError = True
      objInfo.WorkingDirectory = szCopy
      objInfo.EnvironmentVariables("GARMEREX_START_PROBE") = szResult
      Using objProgram As Process = Process.Start(objInfo)
        Dim objErrors = objProgram.StandardError.ReadToEndAsync()
        Dim objOutput = objProgram.StandardOutput.ReadToEndAsync()
        If Not objProgram.WaitForExit(mc_nStartSeconds * 1000) Then objProgram.Kill()
        objProgram.WaitForExit()
        Assert.IsTrue(File.Exists(szResult), "the program gave no plug-in list once its main window showed:" & vbLf & objOutput.Result & objErrors.Result)
      End Using

      ' The engine upgraded the empty database through the stand-in to the last script's version.
      Assert.AreEqual(objDatabase.ScriptsVersion(), Convert.ToDecimal(SQLServer.ExecuteScalar("SELECT MAX(Version) FROM Version", TPPGenericFunctions.ConnectionString(), Nothing)))

      Dim objStarted As New Dictionary(Of String, Boolean)
      For Each szLine As String In File.ReadAllLines(szResult)
        objStarted(szLine.Split(ControlChars.Tab)(0)) = Boolean.Parse(szLine.Split(ControlChars.Tab)(1))
      Next
      Dim objFound() As TPPPlugInServices.AvailablePlugin = TPPPlugInServices.FindPlugins(szProgramPath)
      Assert.IsNotNull(objFound, "no plug-ins beside the program")
      For Each objPlugIn As TPPPlugInServices.AvailablePlugin In objFound
        Assert.IsTrue(objStarted.ContainsKey(objPlugIn.ClassName), objPlugIn.ClassName & " was not found at start")
        Assert.IsTrue(objStarted(objPlugIn.ClassName), objPlugIn.ClassName & " was not initialised")
      Next
    Finally
      objDatabase.Restore()
      If Directory.Exists(szCopy) Then Directory.Delete(szCopy, True)
    End Try
  End Sub

  Private Shared Sub CopyFolder(ByVal szFrom As String, ByVal szTo As String)
    Directory.CreateDirectory(szTo)
    For Each szFile As String In Directory.GetFiles(szFrom)
      File.Copy(szFile, Path.Combine(szTo, Path.GetFileName(szFile)))
    Next
    For Each szFolder As String In Directory.GetDirectories(szFrom)
      CopyFolder(szFolder, Path.Combine(szTo, Path.GetFileName(szFolder)))
    Next
  End Sub

End Class

''' <summary>
''' A plug-in only for StartTests: when the program was started with GARMEREX_START_PROBE naming a
''' file, it writes there, once the main window shows, each entry of the program's plug-in list
''' (modGlobals.g_objPlugInList) with whether it holds an initialised instance, and ends the program.
''' </summary>
Public Class StartProbePlugIn
  Implements ITPPPlugIn

  Private m_szResultFile As String

  Public ReadOnly Property Name() As String Implements ITPPPlugIn.Name
    Get
      Return "Start probe"
    End Get
  End Property

  Public Sub Initialize(ByVal objHost As ITPPHost) Implements ITPPPlugIn.Initialize
    m_szResultFile = Environment.GetEnvironmentVariable("GARMEREX_START_PROBE")
    If m_szResultFile IsNot Nothing Then AddHandler objHost.MainForm.Shown, AddressOf MainFormShown
  End Sub

  Private Sub MainFormShown(ByVal sender As Object, ByVal e As EventArgs)
    Dim tpGlobals As Type = Assembly.GetEntryAssembly().GetType("GARMEREX.TPP.UI.modGlobals", True)
    Dim objList() As TPPPlugInServices.AvailablePlugin = CType(tpGlobals.GetField("g_objPlugInList").GetValue(Nothing), TPPPlugInServices.AvailablePlugin())

    ' FindPlugins gives Nothing when it finds no plug-in: the file then stays empty.
    Using objWriter As New StreamWriter(m_szResultFile)
      If objList IsNot Nothing Then
        For Each objPlugIn As TPPPlugInServices.AvailablePlugin In objList
          objWriter.WriteLine(objPlugIn.ClassName & ControlChars.Tab & (objPlugIn.Plugin IsNot Nothing).ToString())
        Next
      End If
    End Using
    Environment.Exit(0)
  End Sub

  Public Function Close() As Boolean Implements ITPPPlugIn.Close
    Return True
  End Function

  Public Function Show() As DialogResult Implements ITPPPlugIn.Show
    Return DialogResult.None
  End Function

  Public Sub TournamentChange() Implements ITPPPlugIn.TournamentChange
    ' The probe adds no menu, so a change of tournament leaves it as it is.
  End Sub

End Class
