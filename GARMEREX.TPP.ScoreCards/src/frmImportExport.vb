' Moves scorecard type definitions between the engine's scorecard folder and a ZIP archive, or
' pulls them from a web server. The mode passed to the constructor decides what fills the
' two-column selection grid. For export, the grid gets the engine's writable types. For import, it
' gets the types read from the archive's "Scorecards.xml" entry or from the server's list page.
' The OK button is enabled only while something is selected, and it runs Export or Import, both of
' which report through the engine's progress bar. Import looks up selected names in the list that
' was loaded when the grid was filled, so that list must exist before OK is pressed.
Option Strict On
Imports System.IO
Imports GARMEREX.Infrastructure.Utilities.Forms
Imports GARMEREX.Infrastructure.Utilities.IO
Imports GARMEREX.TPP.COMScoring
Imports GARMEREX.Infrastructure.Controls.Grid
Imports C1.C1Zip
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Internet

Public Class frmImportExport
	Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

	' to use this class
    ' Dim report as new frmImportExport(m_objEngine,m_nMode) 'm_nMode is defined as ImportExportModes

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' InitializeComponent must run before SetupForm, because SetupForm writes to the
    ''' designer-created controls and the grid.
    ''' </summary>
    Public Sub New(ByVal objEngine As CTppScoreCardEngine, ByVal nMode As ImportExportModes)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objEngine, nMode)

    End Sub

#End Region

	Dim m_objEngine As CTppScoreCardEngine

	Dim m_nMode As ImportExportModes
	''' <summary>
	''' Types read from the archive or server by ImportPopulateReports. Import clones entries from
	''' this list by name, and it stays Nothing when nothing could be read.
	''' </summary>
	Dim m_objImportTypes As CScorecardTypes

	''' <summary>
	''' Created only in web-import mode, by SetupForm or Import, and disposed when the form closes.
	''' </summary>
	Dim m_objConnect As CInternetConnection

	''' <summary>
	''' False when web mode has no connection or the server list could not be read. For a file
	''' import it stays True even when the default archive is missing, because the user can still
	''' pick another file.
	''' </summary>
	Dim m_bLoadedOK As Boolean


	Private m_objClub As CClubNumber

    ''' <summary>
    ''' Lets the caller decide after construction whether the dialog is worth showing.
    ''' </summary>
    Public ReadOnly Property LoadedOK() As Boolean
        Get
            Return m_bLoadedOK
        End Get
    End Property

    Private Sub SetupForm(ByVal objEngine As CTppScoreCardEngine, ByVal nMode As ImportExportModes)
        Try
            SetWaitCursor(True)

            m_objEngine = objEngine
            m_nMode = nMode
            ' The same default name serves as the export target and the import source, in the
            ' engine's own folder.
            txtFile.Text = IO.Path.Combine(m_objEngine.Path, "GARMEREX_Scorecard_Export.ZIP")

            ' Stays disabled until gsReport_Change sees at least one selected row.
            cmdOK.Enabled = False

            m_bLoadedOK = True
            m_objClub = m_objEngine.TppEngine.ClubNumber

            SetupGridColumns()
            Select Case m_nMode
                Case ImportExportModes.Export
                    ExportPopulateReports()
                    lblFile.Text = "Export Filename:"
                    Me.Text = "Export Score Cards"
                    pnlUnique.Visible = False
                Case ImportExportModes.Import, ImportExportModes.ImportFromWeb
                    lblFile.Text = "Import Filename:"
                    If m_nMode = ImportExportModes.Import Then
                        Me.Text = "Import Score Cards"
                    Else
                        pnlFile.Visible = False
                        Me.Text = "Import Score Cards from GARMEREX Server"
                    End If
                    If m_nMode = ImportExportModes.ImportFromWeb Then
                        m_objConnect = New CInternetConnection(ConnectMethod, TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetDUNConnection))
                        m_bLoadedOK = m_objConnect.CheckConnection
                    End If
                    If m_bLoadedOK Then
                        ' For a file import the populate result is ignored through OrElse, so an
                        ' absent default archive gives an empty grid but LoadedOK stays True. For
                        ' a web import, a Nothing list makes LoadedOK False.
                        m_bLoadedOK = ImportPopulateReports() OrElse m_nMode = ImportExportModes.Import
                    End If
            End Select

            SetWaitCursor(False)

        Catch ex As Exception
            Throw New TPPScorecardsException(ex)
        End Try

	End Sub
	''' <summary>
	''' Rebuilds the columns from scratch: column 0 holds the name, which Export and Import read
	''' back as the lookup key, and column 1 holds the description.
	''' </summary>
	Private Sub SetupGridColumns()
		With gsReport.Columns
			Do While .Count <> 0
				.Remove(0)
			Loop
			If .Count = 0 Then
				With .Add(GetType(String))
					.Caption = "Score Cards"
					.Width = 150
				End With

                With .Add(GetType(String))
                    .Caption = "Description"
                End With

            End If
		End With
	End Sub
	''' <summary>
	''' Fills the available list with every type that is not ReadOnly. The array is sized for all
	''' types and then trimmed. Only the last dimension of an array can change under ReDim Preserve,
	''' which is why rows are the second index. For example, 5 types with 2 read-only give
	''' objData(1,4), nIndex ends at 3, and the array is trimmed to (1,2).
	''' </summary>
	Private Sub ExportPopulateReports()
		Dim nIndex As Integer
		Dim objData(,) As Object
		Try
            With gsReport
                .Redraw = False
                .Available.Clear()
                .Selected.Clear()

                ' A Nothing or empty collection leaves the grid empty, but the columns are still
                ' sorted and redraw is restored.
                If Not m_objEngine.ScorecardTypes Is Nothing AndAlso m_objEngine.ScorecardTypes.Count > 0 Then
                    ReDim objData(1, m_objEngine.ScorecardTypes.Count - 1)

                    Dim objScorecard As CScorecardType
                    For Each objScorecard In m_objEngine.ScorecardTypes
                        If Not objScorecard.ReadOnly Then
                            objData(1, nIndex) = objScorecard.Description
                            objData(0, nIndex) = objScorecard.Name
                            nIndex += 1
                        End If
                    Next
                    If nIndex > 0 Then
                        ReDim Preserve objData(1, nIndex - 1)
                        .Available.Add(objData, False)
                        .Available.AutoResize()
                    End If
                End If
                .Columns.Sort(GARMEREXSelectionSortFlags.Ascending, 0)
                .Redraw = True
            End With

        Catch ex As Exception
            Throw New TPPScorecardsException(ex)
        End Try

	End Sub
	''' <summary>
	''' Creates the archive at the chosen path and adds the file of each selected type found in the
	''' engine. Clones of those types are collected and serialized last as "Scorecards.xml", the
	''' manifest that GetTypesFromZIPFile reads back. Always returns True.
	''' </summary>
	Private Function Export() As Boolean

		SetWaitCursor(True)
		m_objEngine.SetProgressBar("Exporting...", 0)

        ' Never zero here, because cmdOK_Click only calls Export when something is selected.
        Dim nTotal As Integer = gsReport.Selected.Count
		Dim nCount As Integer


		Dim objScorecardsInclude As New CScorecardTypes
		Dim objScorecards As CScorecardTypes = m_objEngine.ScorecardTypes
		Dim objSelection As SelectionItem

		Dim objZip As New C1ZipFile()
		objZip.Create(txtFile.Text)

		For Each objSelection In gsReport.Selected
			Dim szName As String = objSelection.Item(0).ToString
			Dim objType As CScorecardType = objScorecards.Item(szName)
            If Not objType Is Nothing Then
                m_objEngine.SetProgressBar(String.Format("Exporting {0}...", szName), -1)
				Dim objExportType As CScorecardType = CType(objType.Clone, CScorecardType)
				objScorecardsInclude.Add(objExportType)
                objZip.Entries.Add(IO.Path.Combine(objType.Path, objType.File))
			End If
            ' The count rises even when a name is not found, so the bar still ends at 100. For
            ' example, with 3 selected, the second item gives CInt(100*2/3) = 67.
            nCount += 1
            m_objEngine.SetProgressBar(String.Format("Exporting {0}...", szName), CInt(100 * nCount / nTotal))
        Next
		' The serialized list is rewound so the whole of it goes into the manifest entry.
		Dim objStream As MemoryStream = objScorecardsInclude.UpdateStream
		objStream.Position = 0
		objZip.Entries.Add(objStream, "Scorecards.xml")
		objStream.Close()
        objZip.Close()
        objZip = Nothing

        m_objEngine.SetProgressBar(Nothing, 0)
        SetWaitCursor(False)

        Return True
	End Function
    ''' <summary>
    ''' Requests the type list, identifying the club by association number, club number and password
    ''' query values.
    ''' </summary>
    Private Function GetMemoryStreamFromWeb(ByVal szURL As String) As MemoryStream
        Dim objWeb As New CGHINWeb
        objWeb.URL = szURL
        With objWeb.QueryString
            .Add("Assoc", m_objClub.AssociationNumber1.ToString)
            .Add("Club", m_objClub.ClubNumber1.ToString)
            .Add("Password", m_objClub.Password)
        End With
        Return GetMemoryStreamFromWeb(objWeb)
    End Function
    ''' <summary>
    ''' Shared by both request overloads. It fetches the page text with a 60-second timeout and
    ''' writes it into a memory stream, which is rewound for the reader. The writer is flushed
    ''' rather than closed, because closing a StreamWriter also closes the stream beneath it.
    ''' </summary>
    Private Function GetMemoryStreamFromWeb(ByVal objWeb As CGHINWeb) As MemoryStream
        Dim szPage As String = objWeb.GetPageAPI(True, 60000)
        Dim objStream As New MemoryStream
        Dim objWriter As New StreamWriter(objStream)
        objWriter.Write(szPage)
        objWriter.Flush()
        objStream.Position = 0
        Return objStream
    End Function
    ''' <summary>
    ''' Requests a single scorecard file by name, sending the File value in place of the password.
    ''' </summary>
    Private Function GetMemoryStreamFromWeb(ByVal szURL As String, ByVal szEntry As String) As MemoryStream
        Dim objWeb As New CGHINWeb
        objWeb.URL = szURL
        With objWeb.QueryString
            .Add("Assoc", m_objClub.AssociationNumber1.ToString)
            .Add("Club", m_objClub.ClubNumber1.ToString)
            .Add("File", szEntry)
        End With
        Return GetMemoryStreamFromWeb(objWeb)
    End Function
    ''' <summary>
    ''' Returns Nothing when there is no connection or when downloading or parsing getlist.asp
    ''' throws, because the exception is swallowed. Callers treat Nothing as "no list".
    ''' </summary>
    Private Function GetTypesFromWeb() As CScorecardTypes
        If Not m_objConnect Is Nothing AndAlso m_objConnect.CheckConnection Then
            Try
                Dim szURL As String = m_objEngine.UpdatePath & "getlist.asp"
                Dim objStream As MemoryStream = GetMemoryStreamFromWeb(szURL)
                Dim objTypes As New CScorecardTypes(objStream)
                objStream.Close()
                Return objTypes

            Catch ex As Exception

            End Try
        End If
    End Function
    ''' <summary>
    ''' Returns Nothing when the file does not exist or has no manifest entry. The archive is closed
    ''' in Finally even if parsing throws, which is possible because GetStreamFromZip has already
    ''' copied the entry into memory.
    ''' </summary>
    Private Function GetTypesFromZIPFile() As CScorecardTypes
        If IO.File.Exists(txtFile.Text) Then
            Dim objZip As New C1ZipFile()
            objZip.Open(txtFile.Text)

            Try
                Dim objStream As MemoryStream = GetStreamFromZip(objZip, "Scorecards.xml")
                If Not objStream Is Nothing Then
                    Return New CScorecardTypes(objStream)
                End If
            Finally
                objZip.Close()
            End Try
        End If
    End Function

	''' <summary>
	''' The return value says whether a list was obtained, not whether any rows were added, so an
	''' empty manifest still returns True. In web mode, types whose names already exist in the
	''' engine are left out. In file mode objExistingScorecards stays Nothing, so every listed type
	''' is shown and name clashes are handled later in Import.
	''' </summary>
	Private Function ImportPopulateReports() As Boolean
		Dim nIndex As Integer
		Dim objData(,) As Object

		Try
            With gsReport
                .Redraw = False
                .Available.Clear()
                .Selected.Clear()

                Dim objExistingScorecards As CScorecardTypes
                If m_nMode = ImportExportModes.Import Then
                    m_objImportTypes = GetTypesFromZIPFile()
                Else
                    m_objImportTypes = GetTypesFromWeb()
                    objExistingScorecards = m_objEngine.ScorecardTypes

                End If
                ImportPopulateReports = Not m_objImportTypes Is Nothing
                If Not m_objImportTypes Is Nothing AndAlso m_objImportTypes.Count > 0 Then
                    ReDim objData(1, m_objImportTypes.Count - 1)
                    Dim objScorecard As CScorecardType
                    For Each objScorecard In m_objImportTypes
                        If objExistingScorecards Is Nothing OrElse objExistingScorecards(objScorecard.Name) Is Nothing Then
                            objData(1, nIndex) = objScorecard.Description
                            objData(0, nIndex) = objScorecard.Name
                            nIndex += 1
                        End If
                    Next
                    If nIndex > 0 Then
                        ReDim Preserve objData(1, nIndex - 1)
                        .Available.Add(objData, False)
                        .Available.AutoResize()
                    End If
                End If
                .Columns.Sort(GARMEREXSelectionSortFlags.Ascending, 0)
                .Redraw = True
            End With


        Catch ex As Exception
            ' Redraw is restored before rethrowing so the grid is not left frozen.
            gsReport.Redraw = True
            Throw New TPPScorecardsException(ex)
        End Try
    End Function
	''' <summary>
	''' Copies each selected type's file into the engine's scorecard folder and adds a clone of the
	''' type to the engine collection. A file import opens the archive once for the whole loop,
	''' while a web import reconnects if needed. Returns True once the loop has run, and the default
	''' False when there is no list or no connection.
	''' </summary>
	Private Function Import() As Boolean
		Dim objZip As C1ZipFile
		Dim bOK As Boolean
		If Not m_objImportTypes Is Nothing Then
			m_objEngine.SetProgressBar("Importing...", 0)

            If m_nMode = ImportExportModes.Import Then
                objZip = New C1ZipFile()
				objZip.Open(txtFile.Text)
				bOK = True
			Else
				If m_objConnect Is Nothing Then
					m_objConnect = New CInternetConnection(ConnectMethod, TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetDUNConnection))
                End If
                bOK = m_objConnect.CheckConnection
			End If

			If bOK Then
				Try
					Dim objStreamTo As New MemoryStream
					Dim objScorecardsUpdate As CScorecardTypes = m_objEngine.ScorecardTypes
                    Dim nTotal As Integer = gsReport.Selected.Count
                    Dim nCount As Integer
					Dim objSelection As SelectionItem
                    For Each objSelection In gsReport.Selected
                        Dim szName As String = objSelection.Item(0).ToString
                        m_objEngine.SetProgressBar(String.Format("Importing {0}...", szName), -1)

                        Dim objImportType As CScorecardType = m_objImportTypes.Item(szName)
						If Not objImportType Is Nothing Then
							Dim objScorecardUpdate As CScorecardType = CType(objImportType.Clone, CScorecardType)
							' Re-pointing the clone at the engine's folder makes its File resolve
							' there when it is written and checked.
							objScorecardUpdate.SetPath(objScorecardsUpdate.Path)
							Dim szName2 As String = objScorecardUpdate.Name
							Dim nNumber As Integer = 2
							' True when no existing type has this name; a clash is resolved below
							' or the type is skipped.
							Dim bUpdate As Boolean = objScorecardsUpdate.Item(szName2) Is Nothing
							If Not bUpdate Then
                                If chkImportName.Checked Then
                                    bUpdate = True
                                    ' Unique-name option: a counter starting at 2 is appended
                                    ' until the name is free. For example, if "Stroke" and "Stroke
                                    ' - 2" both exist, the result is "Stroke - 3". Each candidate
                                    ' is built from the original name, so suffixes never stack.
                                    While Not objScorecardsUpdate.Item(objScorecardUpdate.Name) Is Nothing
                                        objScorecardUpdate.Name = String.Format("{0} - {1}", szName2, nNumber)
                                        nNumber += 1
                                    End While
                                Else
                                    ' Without the option, the user is asked for a new name, and
                                    ' cancelling skips this scorecard.
                                    Dim objDlg As New frmScorecardName(objScorecardsUpdate, objScorecardUpdate.Name)
                                    bUpdate = (SetupModalDialog(objDlg, False, Me) = DialogResult.OK)
                                    If bUpdate Then
                                        objScorecardUpdate.Name = objDlg.ReportName
                                    End If
                                    objDlg.Close()
                                    objDlg.Dispose()
                                End If
                            End If

                            ' The file is written only when its target resolves inside the
                            ' scorecard folder, so a File value such as "..\x" that leads outside
                            ' it is skipped.
                            If bUpdate AndAlso IsPathInFolder(objScorecardsUpdate.Path, IO.Path.Combine(objScorecardsUpdate.Path, objScorecardUpdate.File)) Then
                                If m_nMode = ImportExportModes.Import Then
                                    objStreamTo = GetStreamFromZip(objZip, objImportType.File)
                                Else
                                    objStreamTo = GetStreamFromWeb(objImportType.File)
                                End If

                                ' A missing archive entry or failed download skips both the write
                                ' and the Add for this type.
                                If Not objStreamTo Is Nothing Then
                                    ' Append is False, so an existing file is truncated. Copying
                                    ' straight into BaseStream writes the bytes unchanged, with no
                                    ' text encoding applied.
                                    Dim objWrite As New StreamWriter(IO.Path.Combine(objScorecardsUpdate.Path, objScorecardUpdate.File), False)
                                    Try
                                        StreamCopy(objWrite.BaseStream, objStreamTo)
                                    Finally
                                        objWrite.Close()
                                        objStreamTo.Close()
                                    End Try
                                    objScorecardsUpdate.Add(objScorecardUpdate)
                                End If
                            End If
                        End If
                        nCount += 1
                        m_objEngine.SetProgressBar(String.Format("Importing {0}...", szName), CInt(100 * nCount / nTotal))
                    Next
					' The collection is saved once after the loop, even when no type was added.
					objScorecardsUpdate.Update()
				Finally
					' In web mode no archive was opened, so objZip is still Nothing.
					If Not objZip Is Nothing Then
						objZip.Close()
					End If
				End Try
                m_objEngine.SetProgressBar(Nothing, 0)

                Return True
            End If
		End If
	End Function

    ''' <summary>
    ''' Returns Nothing when the entry is absent. Otherwise it returns an in-memory, rewound copy of
    ''' the decompressed entry, so the archive can be closed while the data is still in use.
    ''' </summary>
    Private Function GetStreamFromZip(ByVal objZip As C1ZipFile, ByVal szEntry As String) As MemoryStream
        Dim objEntry As C1.C1Zip.C1ZipEntry = objZip.Entries.Item(szEntry)
        If objEntry Is Nothing Then
            Return Nothing
        End If
        Dim objStreamTo As New MemoryStream
        Dim objStreamFrom As Stream = objEntry.OpenReader
        StreamCopy(objStreamTo, objStreamFrom)
        objStreamFrom.Close()
        objStreamFrom = Nothing
        objStreamTo.Position = 0
        Return objStreamTo
    End Function
    ''' <summary>
    ''' Both paths are expanded with GetFullPath, which resolves ".." segments. A separator is
    ''' appended to the base so that, for example, "C:\Cards" does not match "C:\CardsOld\x". An
    ''' empty folder means the current directory, and the comparison ignores case.
    ''' </summary>
    Private Function IsPathInFolder(ByVal szFolder As String, ByVal szPath As String) As Boolean
        Dim szBase As String = szFolder
        If szBase Is Nothing OrElse szBase.Length = 0 Then
            szBase = "."
        End If
        szBase = IO.Path.GetFullPath(szBase)
        If Not szBase.EndsWith(IO.Path.DirectorySeparatorChar.ToString) Then
            szBase &= IO.Path.DirectorySeparatorChar.ToString
        End If
        Return IO.Path.GetFullPath(szPath).StartsWith(szBase, StringComparison.OrdinalIgnoreCase)
    End Function
    ''' <summary>
    ''' Downloads one named scorecard file from getfile.asp under the engine's update path.
    ''' </summary>
    Private Function GetStreamFromWeb(ByVal szEntry As String) As MemoryStream
        Dim szURL As String = m_objEngine.UpdatePath & "getfile.asp"
        Return GetMemoryStreamFromWeb(szURL, szEntry)
    End Function
    ''' <summary>
    ''' Mirrors the order of the columns added in SetupGridColumns.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        Name
        Description
    End Enum
    ''' <summary>
    ''' Keeps OK usable only while at least one row is selected.
    ''' </summary>
    Private Sub gsReport_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles gsReport.Change
        cmdOK.Enabled = gsReport.Selected.Count > 0
    End Sub
    ''' <summary>
    ''' Uses the save dialog for export and the open dialog for import. The dialog's own overwrite
    ''' prompt is turned off because cmdOK_Click asks about overwriting itself. In file-import mode,
    ''' picking a file reloads the grid right away; its result is not stored, so LoadedOK does not
    ''' change.
    ''' </summary>
    Private Sub cmdFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFile.Click

        Dim objDlg As FileDialog
        If m_nMode = ImportExportModes.Export Then
            objDlg = dlgSave
        Else
            objDlg = dlgOpen
        End If
        With objDlg
            .AddExtension = True
            .CheckPathExists = True
            .CheckFileExists = False
            .DefaultExt = "ZIP"
            .FileName = txtFile.Text
            .Filter = "ZIP Files (*.ZIP)|*.ZIP|All Files (*.*)|*.*"
            .FilterIndex = 1
            .InitialDirectory = IO.Path.GetDirectoryName(txtFile.Text)
            If m_nMode = ImportExportModes.Export Then
                dlgSave.OverwritePrompt = False
                .Title = "Select Export File"
            Else
                .Title = "Select Import File"
            End If
            If .ShowDialog = DialogResult.OK Then
                txtFile.Text = .FileName
                If m_nMode = ImportExportModes.Import Then
                    ImportPopulateReports()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Export asks before replacing an existing archive. In both modes, setting DialogResult closes
    ''' the form. The file-name check also applies in web mode, where it is met by the default name
    ''' set in SetupForm.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Select Case m_nMode
            Case ImportExportModes.Export
                If gsReport.Selected.Count > 0 AndAlso Not txtFile.Text Is Nothing AndAlso txtFile.Text.Length > 0 Then
                    Dim bOK As Boolean = Not IO.File.Exists(txtFile.Text)
                    If Not bOK Then
                        bOK = (MessageBox.Show("Would you like to overwrite the existing file?", "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)
                    End If
                    If bOK Then
                        EnablePanels(False)
                        Export()
                        EnablePanels(True)
                        MessageBox.Show(String.Format("The selected reports have been exported to: {0}", txtFile.Text), "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Me.DialogResult = DialogResult.OK
                    End If
                End If
            Case ImportExportModes.Import, ImportExportModes.ImportFromWeb
                If gsReport.Selected.Count > 0 AndAlso Not txtFile.Text Is Nothing AndAlso txtFile.Text.Length > 0 Then
                    EnablePanels(False)
                    Import()
                    EnablePanels(True)
                    Me.DialogResult = DialogResult.OK
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Blocks input while a long export or import runs.
    ''' </summary>
    Private Sub EnablePanels(ByVal bEnable As Boolean)
        pnlButtons.Enabled = bEnable
        pnlFile.Enabled = bEnable
        gsReport.Enabled = bEnable
        pnlUnique.Enabled = bEnable
    End Sub

    ''' <summary>
    ''' Releases the connection that web mode may have opened.
    ''' </summary>
    Private Sub frmImportExport_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If Not m_objConnect Is Nothing Then
            m_objConnect.Dispose()
        End If
        m_objConnect = Nothing
    End Sub

End Class
