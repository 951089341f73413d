Imports System.Configuration
Imports System.Reflection
Imports System.Security.Policy
Imports System.Windows.Forms
Imports System.Collections
Imports System.IO
Imports Microsoft.Win32
Imports System.Data

Module modSoftwareStarter

#Region "Module Level Variables"

  Dim m_szAppExePath As String
  Dim m_szConfigFile As String
  Dim m_szCommandLine As String()
  Dim m_objAppProcess As System.Diagnostics.Process
  Dim m_objConfigFile As CAppStartConfig
#End Region

#Region "Module Level Constants"

  Const mc_nCodeRestart As Integer = 2
  Const mc_szFolderUpdatesProcessed As String = "UpdatesProcessed"
  Const mc_szUpdatesFile As String = "updates.gus"
#End Region

#Region "Module Level Properties"
  Dim m_objConfig As CAppStartConfig

  Const mc_szRunOnceKey As String = "Software\Microsoft\Windows\CurrentVersion\RunOnce"

#End Region

#Region "Public Class Application Methods"
  <STAThread()> _
  Public Sub Main()
    Try
      Dim szArgs As String()
      Dim szConfigFile As String
      szArgs = Environment.GetCommandLineArgs
      If Not szArgs Is Nothing AndAlso szArgs.Length > 1 Then
        szConfigFile = szArgs(1)
      End If
      If szConfigFile Is Nothing OrElse Not File.Exists(szConfigFile) Then
        m_szConfigFile = CalcConfigFileLocation()
      Else
        m_szConfigFile = szConfigFile
      End If

      If File.Exists(m_szConfigFile) Then
        m_objConfig = New CAppStartConfig(m_szConfigFile)
        If ApplyUpdates() Then
          Select Case m_objConfig.AppLaunchMode
            Case CAppStartConfig.LaunchModes.AppDomain
              StartAndWait_Domain()
            Case Else
              StartAndWait_Process()
          End Select
        End If
      Else
        MessageBox.Show("The configuration file does not exist.  Please provide the configuration file and try again.")
      End If
    Catch ex As Exception
      Dim gehCurr As frmGARMEREXErrorHandler
      Dim szAppName As String = "GARMEREX Software Starter"
      If Not m_objConfig Is Nothing AndAlso Not m_objConfig.AppEXEName Is Nothing Then
        szAppName = m_objConfig.AppEXEName
      End If
      gehCurr = New frmGARMEREXErrorHandler(Nothing, szAppName, ex)
      gehCurr.ShowDialog()
      gehCurr.Close()
      gehCurr.Dispose()
      gehCurr = Nothing
    End Try
  End Sub

  Private Sub HandleAppStartConfigUpdate()
    Dim szConfigUpdate As String = m_objConfig.AppUpdatePath
    szConfigUpdate = Path.Combine(szConfigUpdate, Path.GetFileName(m_szConfigFile))
    If File.Exists(szConfigUpdate) Then
      Dim objConfigFile As New CAppStartConfig(szConfigUpdate)
      If objConfigFile.FileVersion > m_objConfig.FileVersion Then
        File.Delete(m_szConfigFile)
        File.Copy(szConfigUpdate, m_szConfigFile)
        m_objConfig = New CAppStartConfig(m_szConfigFile)
      End If
    End If
  End Sub

  Private Function GetPathInformation(ByRef objHashVariable As Hashtable, _
                                      ByVal szVariable As String, _
                                      ByVal szFile As String) As String
    If Not szVariable Is Nothing AndAlso szVariable.Length > 0 Then
      Dim szPath As String
      If objHashVariable.Contains(szVariable) Then
        szPath = Convert.ToString(objHashVariable(szVariable))
      Else
        szPath = m_objConfig.GetVariableValue(szVariable)
        objHashVariable.Add(szVariable, szPath)
      End If
      szPath = CombineWithinFolder(szPath, szFile)
      Return szPath
    End If
  End Function 'GetPathInformation

  Private Function CombineWithinFolder(ByVal szFolder As String, ByVal szFile As String) As String
    Dim szBase As String = Path.GetFullPath(If(String.IsNullOrEmpty(szFolder), ".", szFolder))
    Dim szCombined As String = Path.GetFullPath(Path.Combine(szBase, szFile))
    If Not szBase.EndsWith(Path.DirectorySeparatorChar.ToString) Then szBase &= Path.DirectorySeparatorChar
    If Not szCombined.StartsWith(szBase, StringComparison.OrdinalIgnoreCase) Then
      Throw New IOException(String.Format("The file ""{0}"" lies outside the folder ""{1}"".", szFile, szFolder))
    End If
    Return Path.Combine(szFolder, szFile)
  End Function 'CombineWithinFolder

  Public Function IsFileInUse( _
   ByVal szFile As String) As Boolean
    If File.Exists(szFile) Then
      Dim objAttributes As FileAttributes = File.GetAttributes(szFile)

      ' Is the read-only bit set?
      If Not ((objAttributes And FileAttributes.ReadOnly) = 0) Then
        ' Remove the read-only bit from the flag
        objAttributes = objAttributes Xor FileAttributes.ReadOnly

        ' Set the modified flags to the file
        File.SetAttributes(szFile, objAttributes)
      End If

      Dim objFileInfo As New FileInfo(szFile)

      Dim blnInUse As Boolean = True
      Try
        Dim objFileStream As FileStream = objFileInfo.Open( _
          FileMode.Open, FileAccess.ReadWrite, FileShare.None)
        objFileStream.Close()
        blnInUse = False
      Catch ex As Exception
        blnInUse = True
      End Try

      Return blnInUse
    Else
      Return False
    End If
  End Function 'IsFileInUse

  Public Function ApplyUpdates() As Boolean
    HandleAppStartConfigUpdate()
    Dim szAppUpdate As String = m_objConfig.AppUpdatePath
    Dim szCurrApp As String = Assembly.GetExecutingAssembly.Location
    If Directory.Exists(szAppUpdate) Then
      Dim szUpdateFile As String
      szUpdateFile = Path.Combine(szAppUpdate, mc_szUpdatesFile)
      If File.Exists(szUpdateFile) Then
        Dim datUpdate As New DataSet
        datUpdate.ReadXml(szUpdateFile)
        Dim dtbUpdateInformation As DataTable
        dtbUpdateInformation = datUpdate.Tables(UpdateFileTables.Information.ToString)
        Dim drwUpdateInformation As DataRow
        drwUpdateInformation = dtbUpdateInformation.Rows(0)

        Dim szVersion As String = drwUpdateInformation(1).ToString
        Dim objNewVersion As New Version(szVersion)
        Dim objAppVersion As New Version(m_objConfig.AppLastVersion)
        Dim objPaths As New Hashtable
        Dim arlMoveFilenow As New ArrayList()
        Dim arlMoveFileslater As New ArrayList()
        Dim blnModify As Boolean = False
        If dtbUpdateInformation.Columns.Contains("IgnoreAppVersion") Then
          blnModify = Convert.ToBoolean(drwUpdateInformation(2))
        End If
        If (blnModify = True OrElse (objNewVersion.CompareTo(objAppVersion) > 0)) Then
          Dim blnAppUpdate As Boolean = False
          Dim blnReboot As Boolean = True
          Dim dtbUpdates As DataTable
          dtbUpdates = datUpdate.Tables(UpdateFileTables.Files.ToString)
          Dim blnUsePathAlt As Boolean = dtbUpdates.Columns.Contains(FilesTableColumns.PathAlt.ToString)
          Dim blnOptionalUsed As Boolean = dtbUpdates.Columns.Contains(FilesTableColumns.OptionalUsed.ToString)
          Dim blnUseOptional As Boolean = dtbUpdates.Columns.Contains(FilesTableColumns.Optional.ToString)
          For Each drwUpdateFiles As DataRow In dtbUpdates.Rows
            Dim szPath As String
            Dim szPathAlt As String = Nothing
            Dim szFilename As String
            szPath = drwUpdateFiles.Item(FilesTableColumns.Path.ToString).ToString
            szFilename = drwUpdateFiles.Item(FilesTableColumns.File.ToString).ToString
            If blnUsePathAlt Then szPathAlt = drwUpdateFiles.Item(FilesTableColumns.PathAlt.ToString).ToString
            Dim szCurrPath As String
            Dim szCurrPathAlt As String
            szCurrPath = GetPathInformation(objPaths, szPath, szFilename)
            szCurrPathAlt = GetPathInformation(objPaths, szPathAlt, szFilename)
            Dim blnUseFile As Boolean = False
            Dim blnUsed As Boolean = False
            If blnUseOptional Then blnUseFile = Convert.ToBoolean(drwUpdateFiles.Item(FilesTableColumns.Optional.ToString))
            If blnOptionalUsed Then
              blnUsed = Convert.ToBoolean(drwUpdateFiles.Item(FilesTableColumns.OptionalUsed.ToString))
            Else
              If blnUseFile Then
                blnUsed = File.Exists(szCurrPath)
                If Not blnUsed AndAlso Not szCurrPathAlt Is Nothing Then
                  blnUsed = File.Exists(szCurrPathAlt)
                End If
              End If
            End If

            If Not blnUseFile OrElse blnUsed Then
              Dim szVersionFile As String
              Dim dtTime As DateTime
              Dim eExists As CheckFileStatus
              szVersionFile = drwUpdateFiles.Item(FilesTableColumns.Version.ToString).ToString
              dtTime = Convert.ToDateTime(drwUpdateFiles.Item(FilesTableColumns.DateModified.ToString).ToString)
              eExists = CheckFile(szCurrPath, szVersionFile, dtTime)
              If eExists = CheckFileStatus.NonExistant AndAlso Not szCurrPathAlt Is Nothing Then
                eExists = CheckFile(szCurrPathAlt, szVersionFile, dtTime)
              End If
              If Not eExists = CheckFileStatus.UpToDate Then
                If String.Compare(szCurrPath, szCurrApp, True) <> 0 Then
                  Dim szUpdateFileFrom As String
                  szUpdateFileFrom = CombineWithinFolder(szAppUpdate, szFilename)
                  If IsFileInUse(szCurrPath) Then
                    arlMoveFileslater.Add(New UpdateFileInformation(szUpdateFileFrom, szCurrPath))
                  Else
                    arlMoveFilenow.Add(New UpdateFileInformation(szUpdateFileFrom, szCurrPath))
                  End If
                Else
                  blnAppUpdate = True
                End If
              End If
            Else
              If Not IsFileInUse(szCurrPath) AndAlso File.Exists(szCurrPath) Then arlMoveFilenow.Add(New UpdateFileInformation(szCurrPath))
              If Not szCurrPathAlt Is Nothing AndAlso _
                Not IsFileInUse(szCurrPathAlt) AndAlso _
                File.Exists(szCurrPathAlt) Then
                arlMoveFilenow.Add(New UpdateFileInformation(szCurrPathAlt))
              End If
            End If
          Next
          If datUpdate.Tables.Contains(UpdateFileTables.Delete.ToString) Then
            Dim dtbUpdateDeleteFiles As DataTable
            dtbUpdateDeleteFiles = datUpdate.Tables(UpdateFileTables.Delete.ToString)
            For Each drwDeleteFiles As DataRow In dtbUpdateDeleteFiles.Rows
              Dim szPath As String
              Dim szFile As String
              Dim szCurrPath As String
              szPath = drwDeleteFiles.Item(FilesTableColumns.Path.ToString).ToString
              szFile = drwDeleteFiles.Item(FilesTableColumns.File.ToString).ToString
              szCurrPath = GetPathInformation(objPaths, szPath, szFile)
              If Not IsFileInUse(szCurrPath) AndAlso File.Exists(szCurrPath) Then
                arlMoveFilenow.Add(New UpdateFileInformation(szCurrPath))
              End If
            Next
          End If
          If blnAppUpdate Then
            Dim objMsgboxForm As New frmMessagebox(m_objConfig.MsgboxTimeout, blnAppUpdate, arlMoveFileslater, arlMoveFilenow)
            blnReboot = objMsgboxForm.ShowDialog = DialogResult.OK
            objMsgboxForm.Close()
            objMsgboxForm.Dispose()
          ElseIf arlMoveFileslater.Count > 0 Then
            If (m_objConfig.RebootAll) Then
              Dim objMsgboxForm As New frmMessagebox(m_objConfig.MsgboxTimeout, blnAppUpdate, arlMoveFileslater, arlMoveFilenow)
              blnReboot = objMsgboxForm.ShowDialog = DialogResult.OK AndAlso arlMoveFileslater.Count > 0
              objMsgboxForm.Close()
              objMsgboxForm.Dispose()
            Else
              blnReboot = False
            End If
          Else
            blnReboot = False
          End If
          If (Not blnAppUpdate AndAlso arlMoveFileslater.Count = 0) Then
            For Each objUpdate As UpdateFileInformation In arlMoveFilenow
              objUpdate.ProcessFile()
            Next
            m_objConfig.AppLastVersion = szVersion
            m_objConfig.Update()
          Else
            If (blnAppUpdate) Then
              Dim szUpdate As String
              Dim swrUpdateEXE As StreamWriter
              szUpdate = String.Format("{0}.bat", m_objConfig.AppEXEPath)
              swrUpdateEXE = New StreamWriter(szUpdate, False)
              swrUpdateEXE.WriteLine(String.Format("copy ""{0}"" ""{1}"" /Y", Path.Combine(szAppUpdate, Path.GetFileName(szCurrApp)), szCurrApp))
              swrUpdateEXE.Write(String.Format("del ""{0}""", szUpdate))
              swrUpdateEXE.Close()

              Dim szCommandLine As String
              Select Case System.Environment.OSVersion.Platform
                Case PlatformID.Win32NT
                  szCommandLine = String.Format("""{0}""", szUpdate)
                Case PlatformID.Win32Windows
                  szCommandLine = String.Format("command.com /c ""{0}""", szUpdate)
              End Select
              Dim rgkLocalMachine As RegistryKey
              rgkLocalMachine = Registry.LocalMachine.OpenSubKey(mc_szRunOnceKey, True)
              If Not rgkLocalMachine Is Nothing Then
                rgkLocalMachine.SetValue(Path.GetFileName(m_szConfigFile), szCommandLine)
                rgkLocalMachine.Close()
              Else
                MessageBox.Show(String.Format("In order to continue processing this update, the system attempted access the registry.  However, this process failed.  Please copy ""{0}"" to ""{1}"" to continue processing updates.", Path.Combine(szAppUpdate, Path.GetFileName(szCurrApp)), szCurrApp), "Update Required", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
              End If
            End If
            If blnReboot Then
              Reboot.RebootWindows(Reboot.RebootStyle.Reboot)
            Else
              Return Not blnReboot
            End If
          End If
        End If
      End If
    End If
    Return True
  End Function 'ApplyUpdates

  Public Sub StartAndWait_Domain()
    Dim blnStart As Boolean = True
    Dim nStatus As Integer = 0
    While blnStart
      Try
        nStatus = StartApp_Domain(False)
      Catch ex As Exception
        Throw ex
      End Try
      blnStart = (nStatus = mc_nCodeRestart)
      If blnStart Then
        m_objConfig.Refresh()
        If Not ApplyUpdates() Then
          Exit While
        End If
      End If
    End While
  End Sub

  Public Sub StartAndWait_Process()
    Dim blnStart As Boolean = True
    StartApp_Process(False)
    While blnStart
      Try
        m_objAppProcess.WaitForExit()
      Catch ex As Exception
        Throw ex
      End Try

      blnStart = (m_objAppProcess.ExitCode = mc_nCodeRestart)
      If blnStart Then
        m_objAppProcess = Nothing
        m_objConfig.Refresh()
        If ApplyUpdates() Then
          StartApp_Process(False)
        Else
          Exit While
        End If
      End If

    End While
  End Sub

  Public Function StartApp_Domain(ByVal bRestartApp As Boolean) As Integer
    m_szAppExePath = m_objConfig.AppEXEPath
    Dim objDestinationDomain As AppDomain
    Dim nStatus As Integer = 0
    Try
      objDestinationDomain = AppDomain.CreateDomain("New App Domain", AppDomain.CurrentDomain.Evidence, Path.GetDirectoryName(m_szAppExePath), Nothing, False)
      nStatus = objDestinationDomain.ExecuteAssembly(m_szAppExePath, AppDomain.CurrentDomain.Evidence, New String() {m_objConfig.AppCommandLine})
      AppDomain.Unload(objDestinationDomain)
    Catch ex As Exception
      Throw ex
    End Try
    Return nStatus
  End Function

  Public Sub StartApp_Process(ByVal bRestartApp As Boolean)
    m_szAppExePath = m_objConfig.AppEXEPath
    If Not m_objAppProcess Is Nothing AndAlso Not m_objAppProcess.HasExited Then
      'Nothing to do here
    Else
      'start process
      Dim processstartinfo As System.Diagnostics.ProcessStartInfo
      Try
        processstartinfo = New System.Diagnostics.ProcessStartInfo(m_szAppExePath)
        processstartinfo.WorkingDirectory = Path.GetDirectoryName(m_szAppExePath)
        processstartinfo.Arguments = m_objConfig.AppCommandLine
        m_objAppProcess = System.Diagnostics.Process.Start(processstartinfo)
      Catch ex As Exception
        Throw ex
      End Try
    End If
  End Sub

  Private Function CalcConfigFileLocation() As String
    Dim szApplicationPath As String = Assembly.GetEntryAssembly.Location
    Dim szFilePath As String
    szFilePath = Path.GetDirectoryName(szApplicationPath)
    szFilePath = Path.Combine(szFilePath, Path.GetFileNameWithoutExtension(szApplicationPath))
    szFilePath = String.Format("{0}.config", szFilePath)
    Return szFilePath
  End Function
#End Region

  Private Sub HandleTerminalError(ByVal ex As Exception)
    Environment.Exit(0)
  End Sub
End Module
