' Moves one tournament in and out of the program as a .trn file, either to a local path the user
' picks or by FTP to a server. Each import or export creates a business-layer
' CTournamentImportExport, attaches handlers for its progress and player-conflict events, calls
' Import or Export, then detaches the handlers. Server uploads first export into a temporary file.
' TournamentExportFTP then checks the internet connection, sends the file under the name built by
' TournamentExportFile, and deletes the local file in its Finally block. All members are Shared
' and work on the globals g_objTPP and g_objTournament.
Imports GARMEREX.TPP.BusinessLayer.CTournamentImportExport
Imports GARMEREX.TPP.BusinessLayer.DefaultProperties
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.TPPGlobalPreferences
Imports GARMEREX.Infrastructure.Utilities.General
Imports System.IO
Imports GARMEREX.Infrastructure.Internet
Public Class CTournamentImportExport
#Region "Trn File Import/Export"
#Region "Custom Variables"
    ''' <summary>
    ''' Default name offered in the open dialog when importing. Exports instead get a name derived
    ''' from the tournament.
    ''' </summary>
    Private Const mc_szTournamentImportFile As String = "TPPTournament.trn"
    ''' <summary>
    ''' Fallback connection values for TournamentExportToGARMEREX, used only when FTPSetting finds
    ''' no AppSettings entry of the same name.
    ''' </summary>
    Private Const mc_szFTPUser As String = "UploadDomain\uploader"
    Private Const mc_szFTPServer As String = "ftp.upload.example"
    Private Const mc_szFTPPassword As String = "<FTP_PASSWORD>"
    Private Const mc_szFTPPath As String = "TPP2004"
    Private Const mc_nFTPPort As Integer = 21
#End Region
    ''' <summary>
    ''' Chooses the destination in TournamentExport. File is 0, and the other two members follow as
    ''' 1 and 2.
    ''' </summary>
    Public Enum ExportMode
        File = 0
        ToGARMEREX
        ToServer
    End Enum
#Region "Private File Import/Export Functions"
    ''' <summary>
    ''' Import and export run on the UI thread, so DoEvents lets the bar repaint between reports.
    ''' </summary>
    Private Shared Sub ImportExportProgress(ByVal sender As Object, ByVal e As GARMEREX.TPP.BusinessLayer.CTournamentImportExport.TournamentImportExportProgress)
        SetProgressBar(e.Text, e.Value)
        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Attached to both ProgressStarted and ProgressEnded, so the bar is reset to 0 at both ends of
    ''' the operation.
    ''' </summary>
    Private Shared Sub ImportExportProgressStarted(ByVal sender As Object, ByVal e As System.EventArgs)
        SetProgressBar(, 0)
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Shows the existing and the incoming player side by side. Cancel sets AddAsNew. When the
    ''' form's ForAll option is set, the choice is also recorded in e.Method: GARMEREX when adding
    ''' as new, GARMEREXAndName otherwise.
    ''' </summary>
    Private Shared Sub ImportExportResolvePlayer(ByVal sender As Object, ByVal e As GARMEREX.TPP.BusinessLayer.CTournamentImportExport.TournamentImportPlayerResolution)
        Dim frm As New frmTournamentImportResolve(e.MasterPlayer, e.NewPlayer)
        Dim r As DialogResult = GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frm)
        e.AddAsNew = (r = DialogResult.Cancel)
        If frm.ForAll Then
            If e.AddAsNew Then
                e.Method = GARMEREX.TPP.BusinessLayer.TPPTournamentImportResolution.GARMEREX
            Else
                e.Method = GARMEREX.TPP.BusinessLayer.TPPTournamentImportResolution.GARMEREXAndName
            End If
        End If

        frm.Dispose()
        frm.Close()
    End Sub

    ''' <summary>
    ''' Returns the chosen path. When the dialog is dismissed, the function's return value is never
    ''' assigned, so the caller gets Nothing.
    ''' </summary>
    Private Shared Function TournamentImportExportFile(ByVal bImport As Boolean, ByVal szCurrent As String) As String
        Dim dlg As FileDialog

        If bImport Then
            dlg = New OpenFileDialog
        Else
            dlg = New SaveFileDialog
        End If

        With dlg
            'True if the dialog box name an existing file; false otherwise.

            .CheckFileExists = bImport
            .CheckPathExists = True
            .DefaultExt = "trn"
            .DereferenceLinks = True
            .FileName = szCurrent
            .Filter = "TPP Tournament Files (*.trn)|*.trn|ZIP Files (*.zip)|*.zip|All Files (*.*)|*.*"
            .FilterIndex = 0
            .Title = "Select Tournament Import/Export File"
            .ValidateNames = True
            If Not bImport Then
                ' OverwritePrompt exists only on SaveFileDialog, hence the cast. It is applied
                ' only in export mode, where dlg is a SaveFileDialog.
                CType(dlg, SaveFileDialog).OverwritePrompt = True
            End If

            ' Yes is accepted as well as OK. Any other result leaves the return value unset.
            Select Case .ShowDialog()
                Case DialogResult.OK, DialogResult.Yes
                    System.Windows.Forms.Application.DoEvents()
                    TournamentImportExportFile = .FileName
                Case Else
                    dlg = Nothing
            End Select
        End With
    End Function
    ''' <summary>
    ''' Picks the suggested name. Exports get the name derived from the current tournament; imports
    ''' get the fixed TPPTournament.trn.
    ''' </summary>
    Private Shared Function TournamentImportExportFile(ByVal bImport As Boolean) As String
        Dim szCurrent As String

        If Not bImport Then
            szCurrent = TournamentExportFile()
        Else
            szCurrent = mc_szTournamentImportFile
        End If

        TournamentImportExportFile = TournamentImportExportFile(bImport, szCurrent)
    End Function
    Private Shared Function TournamentExportFile() As String
        Dim club As GARMEREX.TPP.BusinessLayer.CClubNumber
        Dim szFile As String
        Dim szTournament As String
        Dim szTemplate As String
        Dim szResult As String
        Dim chBadChar As Char
        Dim nCount As Integer
        Dim chBadChars() As Char

        ' build the TPP base filename
        club = g_objTPP.ClubNumber

        ' build the base Tournament export filename
        szTournament = g_objTournament.Name
        ' Worked example: association 5, club 42, tournament ID 17 and the name "Spring Open"
        ' become "05042_17_Spring Open". After the space is replaced, the result is
        ' "05042_17_Spring_Open.trn".
        szTemplate = "{0:00}{1:#000}_{2}_{3}"
        szFile = String.Format(szTemplate, club.AssociationNumber1, club.ClubNumber1, g_objTournament.TournamentID, g_objTournament.Name)

        ' test the filename for parts
        If Not StringEmpty(szFile) Then
            ' replace all characters that can't be part of the filename
            chBadChars = System.IO.Path.InvalidPathChars
            ' InvalidPathChars does not cover the directory, path and volume separators, so those
            ' are replaced separately below.
            For nCount = 0 To chBadChars.Length - 1
                chBadChar = chBadChars(nCount)
                szFile = szFile.Replace(chBadChar, "_"c)
            Next

            ' replace the AltDir, Dir, Path, and Volume separators as well
            szFile = szFile.Replace(System.IO.Path.AltDirectorySeparatorChar, "_"c)
            szFile = szFile.Replace(System.IO.Path.DirectorySeparatorChar, "_"c)
            szFile = szFile.Replace(System.IO.Path.PathSeparator, "_"c)
            szFile = szFile.Replace(System.IO.Path.VolumeSeparatorChar, "_"c)
            'replace blanks with underscores
            szFile = szFile.Replace(" ", "_")

            ' truncate the file name to a reasonable length and preserve the current file format
            If Not szFile Is Nothing AndAlso szFile.Length > 28 Then
                szFile = szFile.Substring(0, 28)
            End If
            ' this will limit the string to 32 characters
            szResult = String.Format("{0}.trn", szFile)
        End If

        Return szResult
    End Function
#End Region
#Region "TPP File export/import"
    ''' <summary>
    ''' Returns whatever Import returns. If the file dialog is cancelled, nothing is imported and
    ''' the Integer default 0 is returned.
    ''' </summary>
    Public Shared Function TournamentImport(ByVal nMethod As GARMEREX.TPP.BusinessLayer.TPPTournamentImportResolution, ByVal bOverwrite As Boolean) As Integer
        Dim szFile As String
        szFile = TournamentImportExportFile(True)
        If Not szFile Is Nothing AndAlso szFile.Length > 0 Then
            SetWaitCursor(True)
            Dim nImport As Integer
            Dim objTran As GARMEREX.TPP.BusinessLayer.CTournamentImportExport
            objTran = New GARMEREX.TPP.BusinessLayer.CTournamentImportExport(g_objTPP)
            With objTran

                ' Handlers are attached only for the duration of the Import call and removed right
                ' after, so the transfer object holds no UI references afterward.
                AddHandler .ProgressEnded, AddressOf ImportExportProgressStarted
                AddHandler .ProgressStarted, AddressOf ImportExportProgressStarted
                AddHandler .Progress, AddressOf ImportExportProgress
                AddHandler .ResolvePlayer, AddressOf ImportExportResolvePlayer

                ' nMethod and bOverwrite pass straight through to the business layer.
                ' ResolvePlayer handling may change the method mid-import through the event
                ' arguments.
                nImport = .Import(szFile, nMethod, bOverwrite)

                RemoveHandler .ProgressEnded, AddressOf ImportExportProgressStarted
                RemoveHandler .ProgressStarted, AddressOf ImportExportProgressStarted
                RemoveHandler .Progress, AddressOf ImportExportProgress
                RemoveHandler .ResolvePlayer, AddressOf ImportExportResolvePlayer

            End With
            SetWaitCursor(False)
            Return nImport
        End If
    End Function
#Region " TournamentExport "
    ''' <summary>
    ''' Returns True once Export has run. A Nothing or empty path returns the default False, which
    ''' TournamentExport uses to skip the confirmation message after a cancelled dialog.
    ''' </summary>
    Private Shared Function TournamentExportToFile(ByVal szFile As String) As Boolean

        If Not szFile Is Nothing AndAlso szFile.Length > 0 Then
            SetWaitCursor(True)

            Dim objTran As GARMEREX.TPP.BusinessLayer.CTournamentImportExport
            objTran = New GARMEREX.TPP.BusinessLayer.CTournamentImportExport(g_objTPP)
            With objTran

                AddHandler .ProgressEnded, AddressOf ImportExportProgressStarted
                AddHandler .ProgressStarted, AddressOf ImportExportProgressStarted
                AddHandler .Progress, AddressOf ImportExportProgress

                ' Always exports the tournament currently held in g_objTournament, identified by
                ' its ID.
                .Export(szFile, g_objTournament.TournamentID)

                RemoveHandler .ProgressEnded, AddressOf ImportExportProgressStarted
                RemoveHandler .ProgressStarted, AddressOf ImportExportProgressStarted
                RemoveHandler .Progress, AddressOf ImportExportProgress

            End With
            SetWaitCursor(False)
            Return True
        End If
    End Function
    Public Shared Sub TournamentExport(ByVal nMethod As ExportMode)
        Dim szFile As String


        Select Case nMethod
            Case ExportMode.File
                szFile = TournamentImportExportFile(False)

                ' A cancelled save dialog yields Nothing, so TournamentExportToFile returns False
                ' and no message is shown.
                If TournamentExportToFile(szFile) Then
                    MessageBox.Show(String.Format("The tournament has been exported to: {0}", szFile), "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            Case ExportMode.ToGARMEREX
                TournamentExportToGARMEREX()
            Case ExportMode.ToServer
                TournamentExportToServer()
        End Select
    End Sub
    ''' <summary>
    ''' Connection details come from the user's dialog rather than from the built-in defaults.
    ''' Nothing is sent unless the dialog returns OK.
    ''' </summary>
    Private Shared Sub TournamentExportToServer()
        Dim frm As frmTournamentExportFTP
        Dim rslt As DialogResult
        Dim bSend As Boolean

        frm = New frmTournamentExportFTP
        rslt = GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frm, , g_frmMain)
        bSend = (rslt = DialogResult.OK)
        Dim szServer As String
        Dim szPath As String
        Dim szUser As String
        Dim szPassword As String
        Dim nPort As Integer
        Dim nMode As CGHINFTPWindows.GHINFTPPassiveType
        ' The values are copied out before the form is closed and disposed below. After that point
        ' the form can no longer be read.
        If bSend Then
            szServer = frm.IPAddress
            szUser = frm.Username
            szPassword = frm.Password
            szPath = frm.FTPPath
            nPort = frm.Port
            nMode = frm.FTPMode
        End If
        frm.Close()
        frm.Dispose()
        Application.DoEvents()

        If bSend Then
            Try
                SetWaitCursor(True)
                Dim szTemp As String
                Dim szFile As String

                ' GetTempFileName creates an empty file and returns its path. The export
                ' overwrites that file, and TournamentExportFTP deletes it in its Finally block.
                szTemp = System.IO.Path.GetTempFileName
                TournamentExportToFile(szTemp)

                ' Returns the remote short name, or Nothing when no internet connection could be
                ' made. In that case the success message is skipped.
                szFile = TournamentExportFTP(szTemp, szServer, szUser, szPassword, nPort, nMode, szPath)

                If Not StringEmpty(szFile) Then
                    MessageBox.Show(String.Format("The tournament has been sent to the specified serverr under the name: {0}", szFile), "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            Finally
                SetWaitCursor(False)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Sends the export, after a confirmation prompt, to the server described by the FTPSetting
    ''' values. It always uses passive FTP mode, and the port text is converted with CInt.
    ''' </summary>
    Private Shared Sub TournamentExportToGARMEREX()
        Dim szTemp As String
        Dim szFile As String

        SetWaitCursor(True)
        Try
            Dim sbMessage As New System.Text.StringBuilder
            With sbMessage
                .Append("Sending the Tournament Export File to GARMEREX should be utilized ONLY when authorized by your state or regional golf association.  Select OK to proceed and send the Export File to the GARMEREX server as authorized, otherwise press Cancel to return to ")
                .Append("Tournament Pairing Program")
                .Append(".")
            End With

            If MessageBox.Show(sbMessage.ToString(), "Tournament Pairing Program", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = DialogResult.OK Then
                Application.DoEvents()

                'write tournament to temporary file
                szTemp = System.IO.Path.GetTempFileName
                TournamentExportToFile(szTemp)

                'send the temporary file to the FTP server
                szFile = TournamentExportFTP(szTemp, FTPSetting("Server", mc_szFTPServer), FTPSetting("User", mc_szFTPUser), FTPSetting("Password", mc_szFTPPassword), CInt(FTPSetting("Port", mc_nFTPPort.ToString)), CGHINFTPWindows.GHINFTPPassiveType.Passive, FTPSetting("Path", mc_szFTPPath))

                If Not StringEmpty(szFile) Then
                    MessageBox.Show(String.Format("The tournament has been sent to the GARMEREX Server under the name: {0}", szFile), "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

        Finally
            SetWaitCursor(False)
        End Try
    End Sub
    ''' <summary>
    ''' An AppSettings entry GARMEREX.TPP.UI.ExportFTP.szName overrides the constant szDefault.
    ''' </summary>
    Private Shared Function FTPSetting(ByVal szName As String, ByVal szDefault As String) As String
        ' Worked example: for szName "Port" the key read is "GARMEREX.TPP.UI.ExportFTP.Port". If
        ' StringEmpty reports that value empty, "21" from mc_nFTPPort is returned and the caller
        ' converts it with CInt.
        Dim szValue As String = System.Configuration.ConfigurationSettings.AppSettings("GARMEREX.TPP.UI.ExportFTP." & szName)
        If StringEmpty(szValue) Then szValue = szDefault
        Return szValue
    End Function
    ''' <summary>
    ''' Uploads the local file szFile and returns the short remote name. It returns Nothing when the
    ''' connection check fails. Whatever the outcome, the Finally block closes FTP, disposes the
    ''' connection, deletes szFile and resets the bar.
    ''' </summary>
    Private Shared Function TournamentExportFTP(ByVal szFile As String, ByVal szServer As String, ByVal szUser As String, ByVal szPassword As String, ByVal nPort As Integer, ByVal nMode As GARMEREX.Infrastructure.Internet.CGHINFTPWindows.GHINFTPPassiveType, ByVal szPath As String) As String
        Dim ftp As CGHINFTPWindows
        Dim objConnectInternet As CInternetConnection
        Dim szResult As String

        objConnectInternet = New CInternetConnection(GARMEREXConnectionMethod.ATT)

        Try
            SetWaitCursor(False)

            Dim szName As String

            SetProgressBar("Sending File", 0)
            ' The connection that is actually checked is built from ConnectMethod and from the
            ' dial-up connection name stored in the global string preferences.
            objConnectInternet = New CInternetConnection(ConnectMethod, PreferenceGlobal(TPPGlobalStringPreferences.InternetDUNConnection))

            If objConnectInternet.CheckConnection() Then
                ftp = New CGHINFTPWindows

                ftp.PassiveMode = nMode
                AddHandler ftp.TransferProgress, AddressOf TournamentExportFTPProgress
                ftp.OpenConnection(szServer, szUser, szPassword, nPort)
                ' Worked example: path " TPP2004 " is trimmed, so the remote name becomes
                ' "TPP2004/05042_17_Spring_Open.trn". An empty path sends the bare short name.
                If Not szPath Is Nothing Then
                    szPath = szPath.Trim
                End If
                Dim szShortName As String
                szShortName = TournamentExportFile()

                szName = szShortName
                If Not StringEmpty(szPath) Then
                    szName = String.Format("{0}/{1}", szPath, szName)
                End If

                ftp.PutFile(szFile, szName)
                szResult = szShortName
            Else
                MessageBox.Show("An internet connection could not be established.  Please contact your association.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Finally
            If Not objConnectInternet Is Nothing Then
                objConnectInternet.Dispose()
            End If

            ' Each cleanup step has its own Try so that a failure while closing FTP or disposing
            ' the connection still lets the local file be deleted and the bar be reset.
            Try
                If Not ftp Is Nothing Then
                    RemoveHandler ftp.TransferProgress, AddressOf TournamentExportFTPProgress
                    ftp.CloseConnection()
                End If
            Catch ex As Exception
            End Try

            Try
                If Not objConnectInternet Is Nothing Then
                    objConnectInternet.Dispose()
                End If
            Catch ex As Exception
            End Try

            Try
                ' szFile is the temporary export written by each caller, so the local copy is
                ' always removed after an upload attempt.
                If IO.File.Exists(szFile) Then
                    IO.File.Delete(szFile)
                End If
            Catch ex As Exception
            End Try

            SetProgressBar(, 0)
            SetWaitCursor(False)
        End Try

        Return szResult
    End Function
    ''' <summary>
    ''' Worked example: 512 of 2048 bytes completed gives 25. A zero TotalSize reports 0 instead of
    ''' dividing by zero.
    ''' </summary>
    Private Shared Sub TournamentExportFTPProgress(ByVal sender As Object, ByVal e As GARMEREX.Infrastructure.Internet.GHINFTPTransferProgressArgs)
        Dim nPercent As Integer
        If e.TotalSize > 0 Then
            nPercent = Convert.ToInt32((e.CompletedSize / e.TotalSize) * 100)
        Else
            nPercent = 0
        End If
        SetProgressBar("Sending Export File...", nPercent)
    End Sub
#End Region
#End Region
#End Region
End Class
