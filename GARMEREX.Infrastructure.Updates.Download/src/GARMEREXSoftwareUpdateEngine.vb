Imports System.IO
Imports System.Xml
Imports GARMEREX.Infrastructure.Utilities
Imports System.Windows.Forms
Imports GARMEREX.Infrastructure.Internet
Imports GARMEREX.Infrastructure.Utilities.Forms
Imports GARMEREX.Infrastructure.ADO

''' <summary>
''' Fetches an XML manifest of update files from a web page and checks that it has the required
''' tables and columns. It then places every needed file in a local Updates folder and saves the
''' manifest there as updates.gus. PerformUpdate drives the sequence: GetXMLUpdateStream downloads
''' the manifest, XMLToDataset validates it, OptionalAddColumns and OptionalSetDefaultValues mark
''' which optional files are already present, and DownloadFiles copies or downloads each file.
''' Throughout, nStatus stays UpToDate only while no stage has failed or been cancelled, and its
''' final value is reported to the server in a Finally block. Progress forms reach the web progress
''' handlers through fields that are set just before each download. Manifest paths are expanded
''' through the m_objPaths variable table, which callers fill with PathVariablesAdd.
''' </summary>
Public Enum UpdateFileTables
    Information
    Files
    Delete
End Enum
Public Enum InformationTableColumns
    DownloadURL
    Version
    IgnoreAppVersion
End Enum
''' <summary>
''' Member names are used through ToString as the manifest's column names. XMLToDataset requires
''' every one of them except OptionalUsed, which is added locally by OptionalAddColumns.
''' </summary>
Public Enum FilesTableColumns
    DateModified
    Version
    Path
    PathAlt
    File
    Size
    [Optional]
    OptionalName
    OptionalDescription
    OptionalUsed
End Enum
''' <summary>
''' XMLToDataset does not require a Delete table, so a manifest without one still passes validation.
''' </summary>
Public Enum DeleteTableColumns
    Path
    File
End Enum
''' <summary>
''' PerformUpdate returns this value, and UpdateStatusOnServer sends it as its integer position.
''' Reordering the members therefore changes the numbers the server receives.
''' </summary>
Public Enum UpdateStatus
    UpToDate
    UpdateDownloaded
    UpdateDownloadedReboot
    UpdateWebsiteNotAvailable
    UpdateXMLInvalid
    UpdateDownloadNotCompleted
    UpdateUserCancelled
    UpdateNoOptionalComponents
End Enum
''' <summary>
''' DownloadFiles treats every value other than UpToDate as needing a file. NonExistant has one
''' extra role: it makes DownloadFiles try the PathAlt location.
''' </summary>
Public Enum CheckFileStatus
    UpToDate
    Outdated
    NonExistant
End Enum
Public Structure UpdateFileInformation
    Dim Message As String
    Dim Percentage As Integer
End Structure
Public Class CGHINSoftwareUpdateEngine

#Region "Internal Data Storage"

    ''' <summary>
    ''' The constructor adds a trailing "/" so page names can be appended directly, for example
    ''' ".../upd" becomes ".../upd/updates.asp". The URL setter stores its value unchanged.
    ''' </summary>
    Private m_szURL As String
    Private m_szApplicationPath As String
    ''' <summary>
    ''' This is UpdatePath, or the entry assembly's folder when none is given, with an "Updates"
    ''' subfolder. GetUpdatePath creates the folder when it is needed.
    ''' </summary>
    Private m_szUpdatePath As String
    Private m_szApplicationName As String
    Private m_szPassword As String
    Private m_nAssociation As Integer
    Private m_nClub As Integer
    Private m_bShowDefaultUI As Boolean
    ''' <summary>
    ''' Maps path variable names to folders. It is passed to modUpdateFiles for adding, removing and
    ''' resolving manifest paths.
    ''' </summary>
    Private m_objPaths As New Hashtable

#End Region

#Region "Software Update Constants"

    Private Const mc_szFolderUpdates As String = "Updates"
    Private Const mc_szUpdatesFile As String = "updates.gus"
    Private Const mc_szWebpageUpdate As String = "updates.asp"
    Private Const mc_szWebpageUpdateStatus As String = "updatestatus.asp"
    Private Const mc_szPayloadPassword As String = "Password"
    Private Const mc_szPayloadAssociation As String = "Assoc"
    Private Const mc_szPayloadClub As String = "Club"
    Private Const mc_szPayloadIsGARMEREX As String = "ISGHIN"
    Private Const mc_szPayloadStatus As String = "Status"
    Private Const mc_szPayloadVersion As String = "Version"
    Private Const mc_szPayloadSuccessful As String = "Success"

#End Region

    Public Const ExitCodeRestart As Integer = 2

#Region "Login Screen Constructor"

    '
    'Summary:
    '   Constructor for downloading and applying software updates from within a login screen
    '   or during application startup.
    '
    Public Sub New( _
    ByVal UpdateURL As String, _
    ByVal Association As Integer, _
    ByVal Club As Integer, _
    ByVal Password As String, _
    Optional ByVal UpdatePath As String = Nothing, _
    Optional ByVal ShowDefaultUI As Boolean = True, _
    Optional ByVal ApplicationName As String = Nothing)
        m_szURL = UpdateURL
        If Not m_szURL.EndsWith("/") Then
            m_szURL = String.Format("{0}/", m_szURL)
        End If
        m_bShowDefaultUI = ShowDefaultUI
        m_szApplicationName = ApplicationName
        m_szApplicationPath = System.Reflection.Assembly.GetEntryAssembly.Location
        m_szApplicationPath = Path.GetDirectoryName(m_szApplicationPath)

        If UpdatePath Is Nothing Then
            m_szUpdatePath = m_szApplicationPath
        Else
            m_szUpdatePath = UpdatePath
        End If
        ' The Updates subfolder is appended even when the caller supplies UpdatePath, so staged
        ' files never go directly into that folder.
        m_szUpdatePath = Path.Combine(m_szUpdatePath, mc_szFolderUpdates)
        m_nAssociation = Association
        m_nClub = Club
        m_szPassword = Password
    End Sub

#End Region

#Region "Software Update History"
    '
    'Summary:
    '   Set the "Default" values for the optional components.  This should only be set
    '   if the file does not exist or if the file does exist and the current version checks
    '   out.
    '
    Private Sub OptionalSetDefaultValues(ByRef dsInfo As DataSet)
        Dim dtFiles As DataTable
        Dim drFile As DataRow
        Dim bDefaultUsed As Boolean
        Dim bColumnExists As Boolean
        Dim szFile As String
        Dim szFilePath As String
        Dim szFilePathAlt As String
        Dim szOptionalAlt As String
        Dim szPathResolved As String

        'Loop Through the Entire Update File and Allow the User to Determine which files they want
        dtFiles = dsInfo.Tables(UpdateFileTables.Files.ToString)

        ' The PathAlt check is made once before the loop instead of once for every row.
        bColumnExists = dtFiles.Columns.Contains(FilesTableColumns.PathAlt.ToString)
        For Each drFile In dtFiles.Rows
            bDefaultUsed = False
            If CBool(drFile(FilesTableColumns.Optional.ToString)) Then
                szFile = drFile(FilesTableColumns.File.ToString).ToString
                szPathResolved = ResolvePath(drFile(FilesTableColumns.Path.ToString).ToString)
                szFilePath = Path.Combine(szPathResolved, szFile)
                szOptionalAlt = Nothing
                szFilePathAlt = Nothing
                If bColumnExists Then
                    szOptionalAlt = drFile(FilesTableColumns.PathAlt.ToString).ToString
                End If
                ' An empty PathAlt (a DBNull value gives an empty string through ToString) leaves
                ' szFilePathAlt as Nothing. Only the primary location is then checked.
                If szOptionalAlt IsNot Nothing AndAlso _
                   szOptionalAlt.Length > 0 Then
                    szOptionalAlt = ResolvePath(szOptionalAlt)
                    szFilePathAlt = Path.Combine(szOptionalAlt, szFile)
                End If
                bDefaultUsed = File.Exists(szFilePath)
                If Not bDefaultUsed AndAlso Not szFilePathAlt Is Nothing Then
                    bDefaultUsed = File.Exists(szFilePathAlt)
                End If
            End If
            drFile(FilesTableColumns.OptionalUsed.ToString) = bDefaultUsed
        Next
        dsInfo.AcceptChanges()
    End Sub

    '
    'Summary:
    '   Adds/Updates custom columns to this update file so that it can be processed correctly
    '   by this module
    '
    Private Sub OptionalAddColumns(ByRef dsInfo As DataSet)
        Dim dtFiles As DataTable
        dtFiles = dsInfo.Tables(UpdateFileTables.Files.ToString)
        If Not dtFiles.Columns.Contains(FilesTableColumns.OptionalUsed.ToString) Then
            dtFiles.Columns.Add(FilesTableColumns.OptionalUsed.ToString, GetType(Boolean))
        End If
    End Sub

    ''' <summary>
    ''' Returns the first Information row's value for nField as a string, with Nothing passed as the
    ''' fallback for null. It returns Nothing when the DataSet is Nothing, the table is missing, or
    ''' the table has no rows.
    ''' </summary>
    Private Function InformationTableValue(ByVal dsInfo As DataSet, ByVal nField As InformationTableColumns) As String
        Dim dtInfo As DataTable
        If dsInfo Is Nothing Then Return Nothing
        dtInfo = dsInfo.Tables(UpdateFileTables.Information.ToString)
        If Not dtInfo Is Nothing AndAlso dtInfo.Rows.Count > 0 Then
            Return Convert.ToString(SQLServer.NullToValue(dtInfo.Rows(0)(nField.ToString), Nothing))
        End If
    End Function

    ''' <summary>
    ''' Sends the same identifying query values as the manifest request, plus the status as an
    ''' integer, the manifest Version and a 1/0 success flag. dsInfo may be Nothing, and then
    ''' Version is sent as Nothing. The response is ignored.
    ''' </summary>
    Private Sub UpdateStatusOnServer(ByVal dsInfo As DataSet, ByVal nStatus As UpdateStatus, ByVal bSuccessful As Boolean)
        Dim objWeb As New CGHINWeb
        objWeb.URL = String.Format("{0}{1}", m_szURL, mc_szWebpageUpdateStatus)
        With objWeb.QueryString
            .Add(mc_szPayloadAssociation, m_nAssociation.ToString)
            .Add(mc_szPayloadClub, m_nClub.ToString)
            .Add(mc_szPayloadPassword, m_szPassword)
            .Add(mc_szPayloadIsGARMEREX, "1")
            .Add(mc_szPayloadStatus, Convert.ToInt32(nStatus).ToString)
            .Add(mc_szPayloadVersion, InformationTableValue(dsInfo, InformationTableColumns.Version))
            If bSuccessful Then
                .Add(mc_szPayloadSuccessful, 1.ToString)
            Else
                .Add(mc_szPayloadSuccessful, 0.ToString)
            End If
        End With
        objWeb.GetPageAPIToStream(True, 60000)
    End Sub

    ''' <summary>
    ''' Each stage runs only while nStatus is still UpToDate, so the first failure or cancellation
    ''' skips every later stage. The overall bar moves through 0–50 during the manifest download,
    ''' then 70, 80, 90 and 100 during preparation. DownloadFiles then restarts it for the
    ''' downloads.
    ''' </summary>
    Private Function PerformUpdate(ByVal bOptional As Boolean) As UpdateStatus
        Dim dsInfo As DataSet
        Dim nStatus As UpdateStatus
        Dim frmProgress As frmProgress
        Dim bSuccessful As Boolean

        nStatus = UpdateStatus.UpToDate
        Try
            frmProgress = New frmProgress
            ' The progress form is owned by whichever form is active, which may be none.
            frmProgress.Owner = System.Windows.Forms.Form.ActiveForm
            frmProgress.Show()
            Application.DoEvents()

            'Get List of Updates
            frmProgress.SetProgressOverall("Checking Updates", 0)
            Dim stmUpdate As Stream = GetXMLUpdateStream(frmProgress)
            frmProgress.SetProgressFile(Nothing, 0)
            frmProgress.SetProgressOverallValue(50)

            ' A missing or empty manifest stream becomes UpdateWebsiteNotAvailable. This is also
            ' the one status the Finally block does not report to the server.
            If stmUpdate Is Nothing OrElse _
               stmUpdate.Length = 0 Then
                nStatus = UpdateStatus.UpdateWebsiteNotAvailable
            End If

            'Convert the XML to a DataSet
            If nStatus = UpdateStatus.UpToDate Then
                ' Parse exceptions are swallowed here. Because XMLToDataset also returns Nothing
                ' for a manifest that fails validation, both cases become UpdateXMLInvalid.
                Try
                    dsInfo = XMLToDataset(stmUpdate)
                    frmProgress.SetProgressOverallValue(70)
                Catch
                    'Do Nothing
                End Try
                If dsInfo Is Nothing Then
                    nStatus = UpdateStatus.UpdateXMLInvalid
                End If

                'Prepare to Download the Files
                If nStatus = UpdateStatus.UpToDate Then
                    Dim szPath As String
                    Dim szUpdateFile As String

                    szPath = GetUpdatePath()
                    szUpdateFile = Path.Combine(szPath, mc_szUpdatesFile)

                    frmProgress.SetProgressOverallValue(80)

                    'Prepare to download the update
                    OptionalAddColumns(dsInfo)
                    frmProgress.SetProgressOverallValue(90)

                    OptionalSetDefaultValues(dsInfo)
                    dsInfo.AcceptChanges()
                    frmProgress.SetProgressOverallValue(100)
                    frmProgress.SetProgressOverall(Nothing, 0)

                    'Process Optional Components
                    Dim bForceDownload As Boolean = False
                    ' In optional mode the progress form is hidden and the cursor reset to the
                    ' default while the chooser is modal. The cursor is restored afterwards, and
                    ' the progress form comes back only if the update continues.
                    If bOptional Then
                        frmProgress.Hide()
                        Application.DoEvents()
                        Dim cCurrent As Cursor
                        cCurrent = Cursor.Current
                        Cursor.Current = Cursors.Default
                        Dim dtOptional As DataTable = dsInfo.Tables(UpdateFileTables.Files.ToString)
                        Dim frmChooser As New frmOptionalItems(dtOptional)
                        ' With no optional components the update stops as
                        ' UpdateNoOptionalComponents. Nothing is downloaded, and the message box
                        ' appears only when default UI is on.
                        If Not frmChooser.NoOptionalComponents Then
                            Dim nResult As DialogResult = SetupModalDialog(frmChooser, False, Nothing)
                            If nResult = DialogResult.Cancel Then
                                nStatus = UpdateStatus.UpdateUserCancelled
                            Else
                                ' When the chooser reports changes, the final status becomes
                                ' UpdateDownloaded even if every file was already up to date.
                                bForceDownload = frmChooser.Changes
                            End If
                        Else
                            If m_bShowDefaultUI Then
                                MessageBox.Show("There are no optional components available at this time.", m_szApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                            nStatus = UpdateStatus.UpdateNoOptionalComponents
                        End If
                        Cursor.Current = cCurrent
                        frmChooser.Close()
                        frmChooser.Dispose()
                        If nStatus = UpdateStatus.UpToDate Then
                            frmProgress.Show()
                            Application.DoEvents()
                        End If
                    End If

                    'Download the Updates
                    If nStatus = UpdateStatus.UpToDate Then
                        Dim bDownloaded As Boolean

                        ' The manifest, including OptionalUsed, is written to updates.gus after
                        ' every download pass, whether or not all files arrived.
                        bDownloaded = DownloadFiles(frmProgress, szUpdateFile, dsInfo)
                        'Save the Updates File
                        dsInfo.WriteXml(szUpdateFile)
                        ' An incomplete download takes precedence over everything else. Otherwise
                        ' UpToDate needs every processed file to be current and no chooser
                        ' changes. For example, one outdated file makes bDownloaded False, which
                        ' gives UpdateDownloaded.
                        If m_bDownloadIncomplete Then
                            nStatus = UpdateStatus.UpdateDownloadNotCompleted
                        ElseIf bDownloaded AndAlso Not bForceDownload Then
                            nStatus = UpdateStatus.UpToDate
                        Else
                            nStatus = UpdateStatus.UpdateDownloaded
                        End If

                        ' Only UpdateDownloaded with default UI shown prompts the user. Yes
                        ' upgrades the status to UpdateDownloadedReboot; No keeps
                        ' UpdateDownloaded.
                        If nStatus = UpdateStatus.UpdateDownloaded And _
                           m_bShowDefaultUI Then
                            frmProgress.Hide()
                            Application.DoEvents()
                            If MessageBox.Show(String.Format("A new update was detected and downloaded.  Would you like to restart {0} to apply the update now?  (If you select No, the update will be applied the next time you start {0}.)", m_szApplicationName), m_szApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                nStatus = UpdateStatus.UpdateDownloadedReboot
                            End If
                            frmProgress.Show()
                            Application.DoEvents()
                        End If

                        ' bSuccessful is set only here. Invalid XML, cancellation, no optional
                        ' components or an exception are therefore reported with Success=0.
                        bSuccessful = (nStatus <> UpdateStatus.UpdateDownloadNotCompleted)
                    End If
                End If
            End If
            ' The result is assigned before Finally runs. If an exception escapes, it propagates
            ' after the server has been notified and the form closed.
            PerformUpdate = nStatus
        Finally
            'Free Resources
            If nStatus <> UpdateStatus.UpdateWebsiteNotAvailable Then
                If frmProgress IsNot Nothing Then
                    frmProgress.SetProgressFile(Nothing, 0)
                    frmProgress.SetProgressOverall("Notifying Server of Status...", 1)
                End If

                'Notify the Server Once the Task Has Completed
                UpdateStatusOnServer(dsInfo, nStatus, bSuccessful)
                If frmProgress IsNot Nothing Then
                    frmProgress.SetProgressOverall("Notifying Server of Status...", 100)
                End If
            End If

            If frmProgress IsNot Nothing Then
                frmProgress.Close()
                frmProgress = Nothing
                Application.DoEvents()
            End If
        End Try
    End Function

    '
    'Summary:
    '   Updates the GARMEREX software and applies new updates
    '
    Public Function UpdateSoftware() As UpdateStatus
        Return PerformUpdate(False)
    End Function

    '
    'Summary:
    '   Updates the GARMEREX software and shows the user any optional components they want to
    '   download and applies new updates
    '
    Public Function UpdateSoftwareWithOptional() As UpdateStatus
        ' Passing True shows the optional-items chooser between preparing the manifest and
        ' downloading the files.
        Return PerformUpdate(True)
    End Function

    '
    'Summary:
    '   Gets or sets the URL to the Software Update website
    '
    Public Property URL() As String
        Get
            URL = m_szURL
        End Get
        Set(ByVal Value As String)
            m_szURL = Value
        End Set
    End Property

    '
    'Summary:
    '   Set to True to display messages and prompt the user while downloading updates
    '
    Public Property ShowDefaultUI() As Boolean
        Get
            ShowDefaultUI = m_bShowDefaultUI
        End Get
        Set(ByVal Value As Boolean)
            m_bShowDefaultUI = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the same Hashtable instance used by ResolvePath, so changes made through it affect
    ''' how manifest paths resolve.
    ''' </summary>
    Public ReadOnly Property PathVariables() As Hashtable
        Get
            PathVariables = m_objPaths
        End Get
    End Property

#End Region

#Region "Shared GARMEREX Software Update Code"

    ''' <summary>
    ''' Delegates to modUpdateFiles using this instance's variable table.
    ''' </summary>
    Public Sub PathVariablesAdd(ByVal Variable As String, ByVal Path As String)
        modUpdateFiles.PathVariablesAdd(m_objPaths, Variable, Path)
    End Sub

    Public Sub PathVariableRemove(ByVal Variable As String)
        modUpdateFiles.PathVariableRemove(m_objPaths, Variable)
    End Sub

    '
    'Summary:
    '   Get the XML file from the server
    '
    Private m_frmProgressGetXMLUpdateStream As frmProgress
    ''' <summary>
    ''' Maps manifest download progress onto the first half of the overall bar. For example, 60% for
    ''' the file gives 60 \ 2 = 30 overall.
    ''' </summary>
    Private Sub GetXMLUpdateStreamProgress(ByVal sender As Object, ByVal e As CGHINWeb.ProgressEventArgs)
        Dim szMessage As String
        szMessage = String.Format("Manifest File ({0})", e.Display)
        m_frmProgressGetXMLUpdateStream.SetProgressFile(szMessage, e.Percentage)
        m_frmProgressGetXMLUpdateStream.SetProgressOverallValue(e.Percentage \ 2)
    End Sub
    ''' <summary>
    ''' Requests updates.asp with the identifying query values and a 60-second timeout. The progress
    ''' handler is attached only for the duration of this call. The returned stream may be Nothing.
    ''' </summary>
    Private Function GetXMLUpdateStream(ByVal frm As frmProgress) As Stream
        Dim objWeb As New CGHINWeb
        Dim stmPage As MemoryStream

        objWeb.URL = String.Format("{0}{1}", m_szURL, mc_szWebpageUpdate)
        With objWeb.QueryString
            .Add(mc_szPayloadAssociation, m_nAssociation.ToString)
            .Add(mc_szPayloadClub, m_nClub.ToString)
            .Add(mc_szPayloadPassword, m_szPassword)
            .Add(mc_szPayloadIsGARMEREX, "1")
        End With
        ' The field must be set before the handler is attached, because the handler dereferences
        ' it on every progress event.
        m_frmProgressGetXMLUpdateStream = frm
        AddHandler objWeb.DownloadProgress, AddressOf GetXMLUpdateStreamProgress
        stmPage = objWeb.GetPageAPIToStream(True, 60000)
        RemoveHandler objWeb.DownloadProgress, AddressOf GetXMLUpdateStreamProgress
        m_frmProgressGetXMLUpdateStream = Nothing
        Return stmPage
    End Function

    '
    'Summary:
    '   Converts the XML Stream to a DataSet
    '
    Private Function XMLToDataset(ByVal objXMLStream As Stream) As DataSet
        ' Returns the parsed DataSet only if it has Information and Files tables, every
        ' FilesTableColumns column except OptionalUsed, and an Information Version column.
        ' Otherwise it returns Nothing. The stream is rewound first so ReadXml starts at the
        ' beginning.
        Dim dsInfo As New DataSet
        Try
            objXMLStream.Position = 0
            dsInfo.ReadXml(objXMLStream)

            'Check the Dataset to Make Sure It Is Valid
            Dim bVerified As Boolean = True
            'Check For Required Tables
            For Each nTable As UpdateFileTables In System.Enum.GetValues(GetType(UpdateFileTables))
                ' Delete is skipped, so only Information and Files are required tables.
                If nTable <> UpdateFileTables.Delete Then _
                    bVerified = bVerified AndAlso dsInfo.Tables.Contains(nTable.ToString)
                If Not bVerified Then Exit For
            Next
            'Check For Required Fields
            If bVerified Then
                Dim dtFiles As DataTable = dsInfo.Tables(UpdateFileTables.Files.ToString)
                For Each nField As FilesTableColumns In System.Enum.GetValues(GetType(FilesTableColumns))
                    If nField <> FilesTableColumns.OptionalUsed Then _
                        bVerified = bVerified AndAlso dtFiles.Columns.Contains(nField.ToString)
                    If Not bVerified Then Exit For
                Next
            End If
            If bVerified Then
                Dim dtInformation As DataTable = dsInfo.Tables(UpdateFileTables.Information.ToString)
                bVerified = dtInformation.Columns.Contains(InformationTableColumns.Version.ToString)
            End If

            'Return the Dataset If Everything Checks Out
            If bVerified Then
                XMLToDataset = dsInfo
            End If
        Catch ex As Exception
            ' Exceptions propagate to PerformUpdate, which swallows them and reports
            ' UpdateXMLInvalid.
            Throw ex
        End Try
    End Function

    '
    'Summary:
    '   Get the Absolute Path to the Folder Where the Updates Are Stored
    '
    Private Function GetUpdatePath() As String
        Dim diPath As DirectoryInfo

        If Not Directory.Exists(m_szUpdatePath) Then
            diPath = Directory.CreateDirectory(m_szUpdatePath)
        Else
            diPath = New DirectoryInfo(m_szUpdatePath)
        End If
        diPath.Attributes = FileAttributes.Normal
        GetUpdatePath = m_szUpdatePath
    End Function

    '
    'Summary:
    '   Resolves the given variable path to an absolute path
    '   ($VariableName$ -> Absolute Path)
    '
    Private Function ResolvePath(ByVal szPath As String) As String
        Return modUpdateFiles.ResolvePath(m_objPaths, szPath)
    End Function

    '
    'Summary:
    '   Download the files that are needed from the server
    '
    Private m_objFileUpdate As UpdateFileCheckInformation
    Private m_frmProgressDownloadFiles As frmProgress
    ''' <summary>
    ''' Reset to False at the start of DownloadFiles and set to True when any file's zip cannot be
    ''' fetched after three attempts. PerformUpdate reads it right after DownloadFiles returns.
    ''' </summary>
    Private m_bDownloadIncomplete As Boolean
    ''' <summary>
    ''' Uses the file name that DownloadFiles stores in m_objFileUpdate just before each file is
    ''' checked and downloaded.
    ''' </summary>
    Private Sub DownloadFilesProgress(ByVal sender As Object, ByVal e As CGHINWeb.ProgressEventArgs)
        Dim szMessage As String
        szMessage = String.Format("{0} ({1})", m_objFileUpdate.File, e.Display)
        m_frmProgressDownloadFiles.SetProgressFile(szMessage, e.Percentage)
    End Sub
    ''' <summary>
    ''' Joins the base URL with the manifest's DownloadURL, dropping one leading "/" so there is no
    ''' double slash. For example, base ".../upd/" with "/files" gives ".../upd/files/". A null
    ''' DownloadURL yields just the base URL. The trailing "/" lets zip names be appended directly.
    ''' </summary>
    Private Function DownloadURL(ByVal ds As DataSet) As String
        Dim dtInfo As DataTable
        Dim szURL As String

        dtInfo = ds.Tables(UpdateFileTables.Information.ToString)
        szURL = m_szURL
        If Not szURL.EndsWith("/") Then
            szURL = String.Format("{0}/", szURL)
        End If
        If dtInfo.Rows.Count > 0 Then
            Dim szDownloadPath As String = Convert.ToString(SQLServer.NullToValue(dtInfo.Rows(0)(InformationTableColumns.DownloadURL.ToString), Nothing))
            If szDownloadPath IsNot Nothing Then
                If szDownloadPath.StartsWith("/") Then szDownloadPath = szDownloadPath.Substring(1)
            End If
            szURL = String.Format("{0}{1}", szURL, szDownloadPath)
        End If
        If Not szURL.EndsWith("/") Then
            szURL = String.Format("{0}/", szURL)
        End If
        Return szURL
    End Function
    ''' <summary>
    ''' Returns True only when szFile resolves to a path inside szFolder. With folder
    ''' C:\App\Updates, "bin\a.dll" passes, while "..\a.dll" (which resolves to C:\App\a.dll) fails.
    ''' The added separator stops C:\App\UpdatesOld from matching. A rooted szFile replaces szFolder
    ''' in Path.Combine, so it usually fails. Invalid paths return False.
    ''' </summary>
    Private Function IsWithinFolder(ByVal szFolder As String, ByVal szFile As String) As Boolean
        Try
            Dim szBase As String = Path.GetFullPath(szFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar
            Dim szTarget As String = Path.GetFullPath(Path.Combine(szFolder, szFile))
            Return szTarget.StartsWith(szBase, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sums Size over every Files row, including optional rows that will be skipped. DownloadFiles
    ''' adds each row's Size as it passes, so the total is still reached.
    ''' </summary>
    Private Function DownloadTotalSize(ByVal ds As DataSet) As Integer
        Dim dtFiles As DataTable
        Dim nTotal As Integer
        Dim drFile As DataRow

        dtFiles = ds.Tables(UpdateFileTables.Files.ToString)
        For Each drFile In dtFiles.Rows
            nTotal += Convert.ToInt32(drFile(FilesTableColumns.Size.ToString))
        Next
        Return nTotal
    End Function
    ''' <summary>
    ''' For each eligible row, checks the installed copy (Path, then PathAlt) against Version and
    ''' DateModified. When the installed copy is current, it is copied into the update folder.
    ''' Otherwise an already-current staged copy is kept, or one is downloaded. The function returns
    ''' True only if no eligible file needed updating.
    ''' </summary>
    Private Function DownloadFiles(ByVal frm As frmProgress, ByVal szUpdatesFile As String, ByRef ds As DataSet) As Boolean
        Dim bDownloadOptional As Boolean
        Dim bDownloaded, bColumnAlt As Boolean
        Dim dtFiles As DataTable
        Dim drFile As DataRow
        Dim nCheck As CheckFileStatus
        Dim szFile, szVersion, szPath, szFilePath, szFilePathAlt, szPathValue, szZipFile As String
        Dim szZipFilePath As String
        Dim szPathResolved As String
        Dim dtFileDate As Date
        Dim objWeb As New CGHINWeb
        Dim stmZip As MemoryStream
        Dim stmFile As FileStream
        Dim nAttempt As Integer
        Dim objZip As C1.C1Zip.C1ZipFile
        Dim szPathUpdate As String
        Dim bFileCopied, bFileExists As Boolean
        Dim szURL As String
        Dim objFileUpdate As UpdateFileCheckInformation

        frm.SetProgressOverall("Downloading Updates", 0)
        bDownloaded = True
        m_bDownloadIncomplete = False

        szPath = GetUpdatePath()
        dtFiles = ds.Tables(UpdateFileTables.Files.ToString)
        bColumnAlt = dtFiles.Columns.Contains(FilesTableColumns.PathAlt.ToString)
        szURL = DownloadURL(ds)
        objFileUpdate = New UpdateFileCheckInformation
        m_frmProgressDownloadFiles = frm
        objFileUpdate.TotalSize = DownloadTotalSize(ds)
        AddHandler objWeb.DownloadProgress, AddressOf DownloadFilesProgress
        For Each drFile In dtFiles.Rows
            bDownloadOptional = Convert.ToBoolean(drFile(FilesTableColumns.Optional.ToString))
            bFileCopied = Convert.ToBoolean(drFile(FilesTableColumns.OptionalUsed.ToString))
            ' Rows are processed when they are non-optional or marked OptionalUsed, and their File
            ' stays inside the update folder. Skipped rows still advance the progress bar.
            If (Not bDownloadOptional OrElse bFileCopied) AndAlso _
               IsWithinFolder(szPath, drFile(FilesTableColumns.File.ToString).ToString) Then
                szFile = drFile(FilesTableColumns.File.ToString).ToString
                szVersion = drFile(FilesTableColumns.Version.ToString).ToString
                ' DateModified is converted from its text form and later stamped on the extracted
                ' file as its UTC last write time.
                dtFileDate = Convert.ToDateTime(drFile(FilesTableColumns.DateModified.ToString).ToString)
                szPathResolved = ResolvePath(drFile(FilesTableColumns.Path.ToString).ToString)
                szFilePath = Path.Combine(szPathResolved, szFile)
                If bColumnAlt Then
                    szPathValue = drFile(FilesTableColumns.PathAlt.ToString).ToString
                End If
                szFilePathAlt = Nothing
                If szPathValue IsNot Nothing AndAlso szPathValue.Length > 0 Then
                    szPathValue = ResolvePath(szPathValue)
                    szFilePathAlt = Path.Combine(szPathValue, szFile)
                End If
                ' The staged copy sits in the update folder under the manifest's File name. Its
                ' attributes are reset to Normal so it can be deleted or overwritten below.
                szPathUpdate = Path.Combine(szPath, szFile)
                bFileExists = File.Exists(szPathUpdate)
                If bFileExists Then
                    File.SetAttributes(szPathUpdate, FileAttributes.Normal)
                End If

                'Check the status of the file
                objFileUpdate.File = szFile
                m_objFileUpdate = objFileUpdate
                frm.SetProgressFile(objFileUpdate.File, 0)
                frm.SetProgressOverallValue(objFileUpdate.Percentage)

                ' PathAlt is consulted only when the file is absent from the primary location, not
                ' when the primary copy is outdated.
                nCheck = modUpdateFiles.CheckFile(szFilePath, szVersion, dtFileDate)
                If nCheck = CheckFileStatus.NonExistant AndAlso szFilePathAlt IsNot Nothing Then _
                    nCheck = modUpdateFiles.CheckFile(szFilePathAlt, szVersion, dtFileDate)
                If nCheck <> CheckFileStatus.UpToDate Then
                    bDownloaded = False
                    ' A staged copy that is already current is kept as it is, so a second run does
                    ' not download the file again.
                    If modUpdateFiles.CheckFile(szPathUpdate, szVersion, dtFileDate) <> CheckFileStatus.UpToDate Then
                        'Download the file from the server
                        '(Since these can be fairly large files, we downloaded them as .zips and then extract)
                        szZipFile = String.Format("{0}.zip", szFile)
                        szZipFilePath = Path.Combine(szPath, szZipFile)
                        objWeb.URL = String.Format("{0}{1}", szURL, szZipFile)
                        ' Up to three attempts are made, 0 to 2, and the loop stops at the first
                        ' non-empty response.
                        For nAttempt = 0 To 2
                            stmZip = objWeb.GetPageAPIToStream(False, 60000)
                            If stmZip IsNot Nothing AndAlso _
                               stmZip.Length > 0 Then
                                stmZip.Position = 0
                                Exit For
                            End If
                        Next

                        'If we successfully downloaded, unzip it...
                        If stmZip IsNot Nothing AndAlso _
                           stmZip.Length > 0 Then
                            ' The zip is written to the update folder and entry 0 of the archive
                            ' is extracted over the staged path. The file is then stamped with
                            ' DateModified, and the zip itself is deleted.
                            stmFile = New FileStream(szZipFilePath, FileMode.Create)
                            StreamCopy(stmFile, stmZip)
                            stmFile.Flush()
                            stmFile.Close()
                            stmFile = Nothing

                            objZip = New C1.C1Zip.C1ZipFile
                            objZip.Open(szZipFilePath)
                            If bFileExists Then
                                File.Delete(szPathUpdate)
                            End If
                            objZip.Entries.Extract(0, szPathUpdate)

                            File.SetLastWriteTimeUtc(szPathUpdate, dtFileDate)

                            If File.Exists(szZipFilePath) Then
                                File.Delete(szZipFilePath)
                            End If
                        Else
                            ' Only this file is marked as missing; the loop carries on with the
                            ' remaining rows.
                            m_bDownloadIncomplete = True
                        End If
                    End If
                Else
                    ' When the installed copy is current, it is copied into the update folder from
                    ' Path if it exists there, otherwise from PathAlt.
                    If bFileExists Then
                        File.Delete(szPathUpdate)
                    End If
                    If File.Exists(szFilePath) Then
                        File.Copy(szFilePath, szPathUpdate)
                    Else
                        File.Copy(szFilePathAlt, szPathUpdate)
                    End If
                End If
            End If

            'Update the current progress
            objFileUpdate.DownloadedSize += Convert.ToInt32(drFile(FilesTableColumns.Size.ToString))
            frm.SetProgressOverallValue(objFileUpdate.Percentage)
        Next
        DownloadFiles = bDownloaded

        ' Forces the file counter to the total and the overall bar to 100 once every row has been
        ' visited.
        objFileUpdate.DownloadedSize = objFileUpdate.TotalSize
        frm.SetProgressOverallValue(100)
        objFileUpdate.File = Nothing
        RemoveHandler objWeb.DownloadProgress, AddressOf DownloadFilesProgress
    End Function

#End Region

End Class
