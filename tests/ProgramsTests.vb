Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports Microsoft.Win32
Imports NUnit.Framework
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.Updates.Start
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.UI.DataPath
Imports GARMEREX.TPP.UI.TPPCopy

''' <summary>
''' Keeps the machine's own settings (TPPGenericFunctions, the registry) and puts them back
''' after each test; the two profiles the tests may add are removed. Also finds and starts the
''' build's programs (bin/) as the README's start command does.
''' </summary>
Public MustInherit Class ProgramSettingsFixture

  Protected Const mc_szProfileA As String = "NUnit DataPath A"
  Protected Const mc_szProfileB As String = "NUnit DataPath B"

  Private m_objSaved As Hashtable
  Private m_objSavedCurrent As Object

  <SetUp>
  Public Sub KeepSettings()
    Dim objKey As RegistryKey = Registry.LocalMachine.CreateSubKey(TPPGenericFunctions.SettingsKey)
    m_objSaved = New Hashtable
    For Each szName As String In objKey.GetValueNames()
      m_objSaved(szName) = objKey.GetValue(szName)
    Next
    objKey.Close()
    objKey = Registry.LocalMachine.CreateSubKey(TPPGenericFunctions.SettingsDataPathKey)
    m_objSavedCurrent = objKey.GetValue("CurrentDataPath")
    objKey.Close()
  End Sub

  <TearDown>
  Public Sub RestoreSettings()
    Dim objKey As RegistryKey = Registry.LocalMachine.CreateSubKey(TPPGenericFunctions.SettingsKey)
    For Each szName As String In objKey.GetValueNames()
      If Not m_objSaved.ContainsKey(szName) Then objKey.DeleteValue(szName)
    Next
    For Each szName As String In m_objSaved.Keys
      objKey.SetValue(szName, m_objSaved(szName))
    Next
    objKey.Close()
    objKey = Registry.LocalMachine.CreateSubKey(TPPGenericFunctions.SettingsDataPathKey)
    objKey.DeleteSubKeyTree(mc_szProfileA, False)
    objKey.DeleteSubKeyTree(mc_szProfileB, False)
    If m_objSavedCurrent Is Nothing Then
      objKey.DeleteValue("CurrentDataPath", False)
    Else
      objKey.SetValue("CurrentDataPath", m_objSavedCurrent)
    End If
    objKey.Close()
  End Sub

  Friend Shared Function ProgramFolder() As String
    Dim szRoot As String = TestContext.CurrentContext.TestDirectory
    While Not File.Exists(Path.Combine(szRoot, "bin/GARMEREXTPPInstaller.exe"))
      szRoot = Path.GetDirectoryName(szRoot)
    End While
    Return Path.Combine(szRoot, "bin")
  End Function

  Friend Shared Function StartProgram(ByVal szExe As String, ByVal szArgs As String) As Process
    Dim objStart As New ProcessStartInfo(Process.GetCurrentProcess().MainModule.FileName, String.Format("""{0}"" {1}", Path.Combine(ProgramFolder(), szExe), szArgs))
    objStart.UseShellExecute = False
    Return Process.Start(objStart)
  End Function

  Friend Shared Function NewFolder(ByVal szName As String) As String
    Dim szFolder As String = Path.Combine(Path.GetTempPath(), szName & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(szFolder)
    Return szFolder
  End Function

  Friend Shared Function FormControl(ByVal frm As Form, ByVal szControl As String) As Control
    Return CType(frm.GetType().GetProperty(szControl, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm, Nothing), Control)
  End Function

End Class

''' <summary>
''' GARMEREX.TPP.UI.DataPath: what frmDataPath saves is what the main program reads through
''' TPPGenericFunctions.
''' </summary>
<TestFixture>
Public Class DataPathTests
  Inherits ProgramSettingsFixture

  Private Shared Sub EnterProfile(ByVal frm As frmDataPath, ByVal szName As String, ByVal szServer As String, ByVal szInstance As String)
    FormControl(frm, "txtName").Text = szName
    FormControl(frm, "txtServer").Text = szServer
    FormControl(frm, "txtInstance").Text = szInstance
    FormControl(frm, "txtUsername").Text = "tpp"
    FormControl(frm, "txtPW").Text = "secret"
    FormControl(frm, "txtDataPath").Text = "/srv/" & szInstance
    FormControl(frm, "txtReports").Text = "/srv/" & szInstance & "/reports"
  End Sub

  <Test>
  Public Sub SavedSettingIsWhatTheProgramReads()
    Using frm As New frmDataPath
      EnterProfile(frm, mc_szProfileA, "127.0.0.1,1433", "TPPNUnitA")
      Assert.IsTrue(CBool(CallPrivate(frm, "Save")))
    End Using

    Assert.AreEqual("127.0.0.1,1433", TPPGenericFunctions.DatabaseServer)
    Assert.AreEqual("TPPNUnitA", TPPGenericFunctions.DatabaseInstance)
    Assert.AreEqual("tpp", TPPGenericFunctions.DatabaseUser)
    Assert.AreEqual("secret", TPPGenericFunctions.DatabasePW)
    Assert.AreEqual("/srv/TPPNUnitA", TPPGenericFunctions.DatabasePath)
    Assert.AreEqual("/srv/TPPNUnitA/reports", TPPGenericFunctions.ReportDatabasePath)
    ' The named profile is kept too, under the key the program's functions read with a key given.
    Dim objKey As RegistryKey = Registry.LocalMachine.OpenSubKey(TPPGenericFunctions.SettingsDataPathKey & "\" & mc_szProfileA)
    Assert.AreEqual("TPPNUnitA", TPPGenericFunctions.DatabaseInstance(objKey))
    objKey.Close()
  End Sub

  <Test>
  Public Sub ChoosingASavedSettingAndSavingMakesItCurrent()
    Using frm As New frmDataPath
      EnterProfile(frm, mc_szProfileA, "127.0.0.1", "TPPNUnitA")
      Assert.IsTrue(CBool(CallPrivate(frm, "Save")))
      EnterProfile(frm, mc_szProfileB, "127.0.0.2", "TPPNUnitB")
      Assert.IsTrue(CBool(CallPrivate(frm, "Save")))
    End Using
    Assert.AreEqual("TPPNUnitB", TPPGenericFunctions.DatabaseInstance)

    ' A new form opens on the current one (B); picking A fills the boxes with A's values.
    Using frm As New frmDataPath
      Dim lstPath As GARMEREX.Infrastructure.Controls.GARMEREXListbox = CType(FormControl(frm, "lstPath"), GARMEREX.Infrastructure.Controls.GARMEREXListbox)
      ' Mono's registry gives key names back in lower case, so the name is compared ignoring case.
      Assert.That(lstPath.Value, [Is].EqualTo(mc_szProfileB).IgnoreCase)
      lstPath.Value = mc_szProfileA
      Assert.IsTrue(CBool(CallPrivate(frm, "Save")))
    End Using
    Assert.AreEqual("TPPNUnitA", TPPGenericFunctions.DatabaseInstance)
    Assert.AreEqual("127.0.0.1", TPPGenericFunctions.DatabaseServer)
  End Sub

End Class

''' <summary>
''' GARMEREX.TPP.Installer: bin/GARMEREXTPPInstaller.exe copies the scripts beside it into the current data
''' path and into the data path of each saved profile.
''' </summary>
<TestFixture>
Public Class InstallerTests
  Inherits ProgramSettingsFixture

  <Test>
  Public Sub ScriptsGoIntoEveryDataPath()
    Dim szCurrent As String = NewFolder("Installer")
    Dim szProfile As String = NewFolder("Installer")
    Try
      TPPGenericFunctions.DatabasePath = szCurrent
      Using objKey As RegistryKey = Registry.LocalMachine.CreateSubKey(TPPGenericFunctions.SettingsDataPathKey & "\" & mc_szProfileA)
        TPPGenericFunctions.DatabasePath(objKey) = szProfile
      End Using

      Using objRun As Process = StartProgram("GARMEREXTPPInstaller.exe", "")
        Assert.IsTrue(objRun.WaitForExit(60000), "the installer did not finish")
      End Using

      Dim aszScripts() As String = Directory.GetFiles(ProgramFolder(), "*.sql")
      Assert.That(aszScripts.Length, [Is].GreaterThan(0))
      For Each szScript As String In aszScripts
        For Each szFolder As String In New String() {szCurrent, szProfile}
          FileAssert.AreEqual(szScript, Path.Combine(szFolder, Path.GetFileName(szScript)))
        Next
      Next
    Finally
      Directory.Delete(szCurrent, True)
      Directory.Delete(szProfile, True)
    End Try
  End Sub

  <Test>
  Public Sub RunningAgainReplacesTheScripts()
    Dim szCurrent As String = NewFolder("Installer")
    Try
      TPPGenericFunctions.DatabasePath = szCurrent
      Dim szScript As String = Directory.GetFiles(ProgramFolder(), "*.sql")(0)
      File.WriteAllText(Path.Combine(szCurrent, Path.GetFileName(szScript)), "-- an older script")

      Using objRun As Process = StartProgram("GARMEREXTPPInstaller.exe", """" & Path.GetFileName(szScript) & """")
        Assert.IsTrue(objRun.WaitForExit(60000), "the installer did not finish")
      End Using

      FileAssert.AreEqual(szScript, Path.Combine(szCurrent, Path.GetFileName(szScript)))
    Finally
      Directory.Delete(szCurrent, True)
    End Try
  End Sub

  ''' <summary>start.sh copies the score card files (GARMEREX.TPP.ScoreCards) as it copies the scripts; the engine then lists the Standard card.</summary>
  <Test>
  Public Sub ScoreCardFilesGoIntoTheDataPath()
    Dim szCurrent As String = NewFolder("Installer")
    Try
      TPPGenericFunctions.DatabasePath = szCurrent
      TPPGenericFunctions.ReportDatabasePath = szCurrent
      Using objRun As Process = StartProgram("GARMEREXTPPInstaller.exe", """*corecard*.xml""")
        Assert.IsTrue(objRun.WaitForExit(60000), "the installer did not finish")
      End Using

      Dim objEngine As New GARMEREX.TPP.ScoreCards.CTppScoreCardEngine(Nothing)
      Dim objTypes As Object = objEngine.GetType().GetProperty("ScorecardTypes", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(objEngine, Nothing)
      Assert.IsNotNull(objTypes.Item("Standard"))
    Finally
      Directory.Delete(szCurrent, True)
    End Try
  End Sub

End Class

''' <summary>
''' GARMEREX.Infrastructure.Updates.Start: started from bin/ with no arguments, it reads the configuration shipped beside
''' it and starts the program that the configuration names (how it applies updates is in
''' InternetTests), and the configuration's folders send an update's data files into the data path
''' setting and its logos into the program's Logos folder. The program it starts is stopped again at once.
''' </summary>
<TestFixture>
Public Class StarterProgramTests
  Inherits ProgramSettingsFixture

  ''' <summary>The process that nParent started with szExe on its command line, or 0.</summary>
  Private Shared Function Child(ByVal nParent As Integer, ByVal szExe As String) As Integer
    For Each szProc As String In Directory.GetDirectories("/proc")
      Dim nPid As Integer
      If Integer.TryParse(Path.GetFileName(szProc), nPid) Then
        Try
          Dim szStat As String = File.ReadAllText(szProc & "/stat")
          If szStat.Substring(szStat.LastIndexOf(")"c) + 2).Split(" "c)(1) = nParent.ToString() AndAlso File.ReadAllText(szProc & "/cmdline").Contains(szExe) Then
            Return nPid
          End If
        Catch ex As IOException
        End Try
      End If
    Next
    Return 0
  End Function

  <Test>
  Public Sub StartsTheProgramItsShippedConfigurationNames()
    Dim objConfig As New CAppStartConfig(Path.Combine(ProgramSettingsFixture.ProgramFolder(), "GARMEREXInfrastructureUpdatesSta.config"))
    Dim szProgram As String = objConfig.AppEXEPath()
    Dim nChild As Integer

    Assert.AreEqual("GARMEREX.TPP.UI.exe", Path.GetFileName(szProgram))
    Assert.IsTrue(File.Exists(szProgram), szProgram)
    ' The program's settings point at a database of its own, should it get as far as opening one.
    Dim objDatabase As New TPPTestDatabase("GarmerexStarterTests")
    Using objStarter As Process = ProgramSettingsFixture.StartProgram("GARMEREXInfrastructureUpdatesSta.exe", "")
      Try
        For nTry As Integer = 1 To 300
          nChild = Child(objStarter.Id, Path.DirectorySeparatorChar & Path.GetFileName(szProgram))
          If nChild <> 0 OrElse objStarter.HasExited Then Exit For
          Threading.Thread.Sleep(100)
        Next
        If nChild <> 0 Then Process.GetProcessById(nChild).Kill()
        Assert.AreNotEqual(0, nChild, "the starter did not start " & szProgram)
        ' The starter waits for the program and ends with it.
        Assert.IsTrue(objStarter.WaitForExit(30000), "the starter did not end with the program")
      Finally
        If Not objStarter.HasExited Then objStarter.Kill()
        objDatabase.Restore()
      End Try
    End Using
  End Sub

  <Test>
  Public Sub ShippedConfigurationPutsDataFilesIntoTheDataPath()
    Dim objKey As RegistryKey = Registry.LocalMachine.CreateSubKey(TPPGenericFunctions.SettingsKey)
    objKey.SetValue(TPPGenericFunctions.DataPath, "/srv/TPPNUnitStarter")
    objKey.Close()
    Dim objConfig As New CAppStartConfig(Path.Combine(ProgramFolder(), "GARMEREXInfrastructureUpdatesSta.config"))

    Assert.AreEqual("/srv/TPPNUnitStarter", objConfig.GetVariableValue("DATA"))
    Assert.AreEqual(Path.Combine("/srv/TPPNUnitStarter", "SQLProcessed"), objConfig.GetVariableValue("SQLPROCESSED"))
    Assert.AreEqual(ProgramFolder(), objConfig.GetVariableValue("BIN"))
    Assert.AreEqual(Path.Combine(ProgramFolder(), "Logos"), objConfig.GetVariableValue("LOGOS"))
  End Sub

End Class

''' <summary>
''' GARMEREX.Infrastructure.Compact: bin/GARMEREXInfrastructureCompact.exe FILE compacts a report database (here one made
''' from the build's template, with the free pages of a dropped table) and keeps the original as
''' FILE_archive.
''' </summary>
<TestFixture>
Public Class CompactProgramTests

  <Test>
  Public Sub CompactsTheFileAndKeepsTheOriginal()
    Dim szFolder As String = ProgramSettingsFixture.NewFolder("Compact")
    Dim szFile As String = Path.Combine(szFolder, "Reports.mdb")
    Dim szConnect As String = OLEDB.BuildAccessConnectString(szFile, "", "Admin", "")
    Try
      File.Copy(Path.Combine(ProgramSettingsFixture.ProgramFolder(), "Reports_Template.mdb"), szFile)
      OLEDB.ExecuteSQL("CREATE TABLE Filler (Body TEXT(255))", szConnect)
      For nRow As Integer = 1 To 200
        OLEDB.ExecuteSQL("INSERT INTO Filler (Body) VALUES ('" & New String("x"c, 255) & "')", szConnect)
      Next
      OLEDB.ExecuteSQL("DROP TABLE Filler", szConnect)
      Dim abOriginal() As Byte = File.ReadAllBytes(szFile)
      Dim objVersions As Object = OLEDB.ExecuteScalar("SELECT COUNT(*) FROM Version", szConnect)

      Using objRun As Process = ProgramSettingsFixture.StartProgram("GARMEREXInfrastructureCompact.exe", """" & szFile & """")
        Assert.IsTrue(objRun.WaitForExit(60000), "the compact did not finish")
      End Using

      Assert.AreEqual(abOriginal, File.ReadAllBytes(szFile & "_archive"))
      Assert.That(New FileInfo(szFile).Length, [Is].LessThan(abOriginal.Length))
      Assert.AreEqual(objVersions, OLEDB.ExecuteScalar("SELECT COUNT(*) FROM Version", szConnect))
    Finally
      Directory.Delete(szFolder, True)
    End Try
  End Sub

End Class

''' <summary>
''' GARMEREX.TPP.UI.TPPCopy: the copy choices are kept between runs by DBCopySettings, and frmTPPDBCopy runs
''' them on the database of the program's settings (through the SQL Server stand-in) as its Run
''' button does: backup to a file, restore from it, and backup with upload to an FTP server
''' (Debian's python3-pyftpdlib, started here on 127.0.0.1).
''' </summary>
<TestFixture>
Public Class TPPCopyTests

  Private m_objSaved As DBCopySettings
  Private m_objDatabase As TPPTestDatabase
  Private m_szFolder As String

  <OneTimeSetUp>
  Public Sub MakeDatabase()
    m_objDatabase = New TPPTestDatabase("GarmerexCopyTests")
    Execute("CREATE TABLE CopyCheck (CopyCheckID serial PRIMARY KEY, Name varchar(50))")
    Execute("INSERT INTO CopyCheck (Name) VALUES ('before')")
    m_szFolder = ProgramSettingsFixture.NewFolder("TPPCopy")
  End Sub

  <OneTimeTearDown>
  Public Sub RestoreDatabaseSettings()
    m_objDatabase.Restore()
    Directory.Delete(m_szFolder, True)
  End Sub

  <SetUp>
  Public Sub KeepSettings()
    m_objSaved = DBCopySettings.Load()
  End Sub

  <TearDown>
  Public Sub RestoreSettings()
    If m_objSaved Is Nothing Then
      m_objSaved = New DBCopySettings
    End If
    m_objSaved.Save()
  End Sub

  ''' <summary>SQL on the settings' database, not pooled: a pooled connection would keep the database in use for a restore.</summary>
  Private Shared Function Execute(ByVal szSQL As String) As Object
    Return SQLServer.ExecuteScalar(szSQL, SQLServer.BuildConnectionString(TPPGenericFunctions.DatabaseUser, TPPGenericFunctions.DatabasePW, _
      TPPGenericFunctions.DatabaseServer, TPPGenericFunctions.DatabaseInstance, False), 0)
  End Function

  ''' <summary>What the Run button does, without its closing message box.</summary>
  Private Shared Function Run(ByVal frm As frmTPPDBCopy, ByVal nMode As CopyOptions, ByVal szFile As String) As Boolean
    CType(ProgramSettingsFixture.FormControl(frm, "cboCopyMode"), GARMEREX.Infrastructure.Controls.GARMEREXComboBox).Value = nMode.ToString()
    ProgramSettingsFixture.FormControl(frm, "txtFile").Text = szFile
    CallPrivate(frm, "KeepSettings")
    Return CBool(CallPrivate(frm, "RunCopy"))
  End Function

  <Test>
  Public Sub SavedChoicesLoadBack()
    Dim objSettings As New DBCopySettings
    With objSettings
      .CopyMode = CopyOptions.FTPOther
      .FileNameCopy = "/tmp/tpp-backup.zip"
      .FTPAddress = "127.0.0.1"
      .FTPUser = "tpp"
      .FTPPassword = "secret"
      .FTPFolder = "backups"
      .FTPPort = 2121
      .FTPMode = GARMEREX.Infrastructure.Internet.CGHINFTPWindows.GHINFTPPassiveType.Active
    End With
    objSettings.Save()

    Dim objLoaded As DBCopySettings = DBCopySettings.Load()
    Assert.IsNotNull(objLoaded)
    Assert.AreEqual(CopyOptions.FTPOther, objLoaded.CopyMode)
    Assert.AreEqual("/tmp/tpp-backup.zip", objLoaded.FileNameCopy)
    Assert.IsNull(objLoaded.FileNameRestore)
    Assert.AreEqual("127.0.0.1", objLoaded.FTPAddress)
    Assert.AreEqual("tpp", objLoaded.FTPUser)
    Assert.AreEqual("secret", objLoaded.FTPPassword)
    Assert.AreEqual("backups", objLoaded.FTPFolder)
    Assert.AreEqual(2121, objLoaded.FTPPort)
    Assert.AreEqual(GARMEREX.Infrastructure.Internet.CGHINFTPWindows.GHINFTPPassiveType.Active, objLoaded.FTPMode)
  End Sub

  <Test>
  Public Sub RestoreFromTheBackupGivesTheDataBack()
    Dim szBackup As String = Path.Combine(m_szFolder, "restore.zip")
    Using frm As New frmTPPDBCopy
      Assert.IsTrue(Run(frm, CopyOptions.Copy, szBackup))
      Execute("UPDATE CopyCheck SET Name = 'after'")
      Assert.IsTrue(Run(frm, CopyOptions.Restore, szBackup))
    End Using
    Assert.AreEqual("before", Execute("SELECT Name FROM CopyCheck"))
  End Sub

  <Test>
  Public Sub BackupGoesUpToTheFTPServer()
    Dim szRoot As String = ProgramSettingsFixture.NewFolder("TPPCopyFtp")
    Dim szBackup As String = Path.Combine(m_szFolder, "upload.zip")
    Dim objPort As TcpListener
    Dim nPort As Integer
    Dim objServer As Process

    ' A free port.
    Do
      nPort = 20000 + New Random().Next(10000)
      objPort = New TcpListener(IPAddress.Loopback, nPort)
      Try
        objPort.Start()
        objPort.Stop()
        Exit Do
      Catch ex As SocketException
      End Try
    Loop
    Directory.CreateDirectory(Path.Combine(szRoot, "backups"))
    Dim objStart As New ProcessStartInfo("/usr/bin/python3", String.Format("-m pyftpdlib -i 127.0.0.1 -p {0} -w -d ""{1}"" -u tpp -P secret", nPort, szRoot))
    objStart.UseShellExecute = False
    objStart.RedirectStandardError = True
    objServer = Process.Start(objStart)
    objServer.BeginErrorReadLine()
    Try
      For nTry As Integer = 1 To 50
        Try
          Using objProbe As New TcpClient("127.0.0.1", nPort)
          End Using
          Exit For
        Catch ex As SocketException
          Threading.Thread.Sleep(100)
        End Try
      Next
      Using frm As New frmTPPDBCopy
        ProgramSettingsFixture.FormControl(frm, "txtFTPAddress").Text = "127.0.0.1"
        ProgramSettingsFixture.FormControl(frm, "txtFTPUser").Text = "tpp"
        ProgramSettingsFixture.FormControl(frm, "txtFTPPassword").Text = "secret"
        ProgramSettingsFixture.FormControl(frm, "txtFTPFolder").Text = "backups"
        ProgramSettingsFixture.FormControl(frm, "txtFTPPort").Text = nPort.ToString()
        Assert.IsTrue(Run(frm, CopyOptions.FTPOther, szBackup))
      End Using
      FileAssert.AreEqual(szBackup, Path.Combine(szRoot, "backups/upload.zip"))
    Finally
      If Not objServer.HasExited Then objServer.Kill()
      Directory.Delete(szRoot, True)
    End Try
  End Sub

End Class
