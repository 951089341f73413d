' Provides a base dialog for picking a player import or export format and a file path. SetupForm
' must run first: it stores the mode and host object, creates the CImportExport helper for player
' formats, and fills the format combo, preferring a global format for the mode. Choosing a format
' rebuilds the path from the format name and extension while keeping the directory. Every change
' to the format or the path re-evaluates the buttons. Design, edit and delete work through the
' helper and then reload or trim the combo.
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure

Public Class frmTemplateImportExport

#Region "Constants"

    Protected Enum ImportExportMode
        Import
        Export
    End Enum

#End Region

#Region "Class Data"

    Private m_nMode As ImportExportMode
    ''' <summary>
    ''' Stays Nothing until SetupForm runs, so every handler that reads it depends on SetupForm
    ''' having been called.
    ''' </summary>
    Private m_objImpExp As CImportExport
    Private m_objTPP As TPPPlayerImportExport

#End Region

#Region " Constructor "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

#Region "Properties"

    Protected ReadOnly Property TPP() As TPPPlayerImportExport
        Get
            Return m_objTPP
        End Get
    End Property

    Protected Property Mode() As ImportExportMode
        Get
            Return m_nMode
        End Get
        Set(ByVal Value As ImportExportMode)
            m_nMode = Value
        End Set
    End Property

    Protected ReadOnly Property ImportExportObject() As CImportExport
        Get
            Return m_objImpExp
        End Get
    End Property

#End Region

#Region "Procedures"

    ''' <summary>
    ''' Order matters here: m_objTPP must be set before its Host is read, and the helper must exist
    ''' before LoadFormats reads its FormatList.
    ''' </summary>
    Protected Overridable Sub SetupForm(ByVal objTPP As TPPPlayerImportExport, ByVal nMode As ImportExportMode)
        Dim szSelect As String

        SetWaitCursor(True)

        Mode = nMode
        m_objTPP = objTPP
        m_objImpExp = New CImportExport(CImportExport.FormatMethods.Players)

        ' Is there a Global selection for this type?
        szSelect = modPlayerImportExport.GlobalExportFormat(m_objTPP.Host, m_nMode = ImportExportMode.Export)
        LoadFormats(szSelect)

    End Sub

    ''' <summary>
    ''' Rebuilds the combo and chooses the selection in this order: the requested name, then the
    ''' previous value, then the first item. For example, with formats {B, A} and a request for "C",
    ''' nothing matches, so the sorted first item "A" is selected.
    ''' </summary>
    Protected Sub LoadFormats(Optional ByVal szSelect As String = Nothing)
        Dim aFormatList() As String = m_objImpExp.FormatList
        Dim szFormat As String

        With cboFormat

            .BeginUpdate()
            ' The current value is captured before Items.Clear, which would discard it.
            If szSelect Is Nothing Then szSelect = .Value

            .Items.Clear()
            .Sorted = True

            ' If FormatList is Nothing, the combo is left empty with no selection.
            If aFormatList IsNot Nothing Then
                For Each szFormat In aFormatList
                    .AddItem(szFormat, szFormat)
                Next
                If .FindItem(szSelect) IsNot Nothing Then
                    .Value = szSelect
                ElseIf .Items.Count > 0 Then
                    .SelectedIndex = 0
                End If
            End If
            .EndUpdate()

        End With

    End Sub

    ''' <summary>
    ''' Edit and Delete need a selected format that is not read-only. OK needs a selection and an
    ''' existing parent directory, not an existing file.
    ''' </summary>
    Protected Overridable Sub EnableButtons()
        Dim bSelected As Boolean
        Dim bDirExists As Boolean
        Dim szDirectory As String
        Dim bFile As Boolean
        Dim bOK As Boolean

        bSelected = cboFormat.SelectedIndex > -1
        bFile = bSelected AndAlso Not m_objImpExp.FormatReadOnly(cboFormat.Value)
        szDirectory = txtFile.Text
        bOK = (szDirectory IsNot Nothing AndAlso szDirectory.Length > 0)
        ' For example, "C:\Out\p.csv" passes when C:\Out exists. A bare "p.csv" yields an empty
        ' directory name, which Directory.Exists rejects.
        If bOK Then bOK = System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(szDirectory))
        bDirExists = bSelected AndAlso bOK

        cmdEdit.Enabled = bFile
        cmdOK.Enabled = bDirExists
        cmdOK.Tag = bDirExists
        cmdDelete.Enabled = bFile

    End Sub

    ''' <summary>
    ''' With nothing selected, no prompt appears and design starts blank. Yes uses the selected
    ''' format as a template, No starts blank, and Cancel aborts. A non-Nothing result is reloaded
    ''' and selected.
    ''' </summary>
    Protected Overridable Sub DesignFormat()
        Dim szNewForm As String
        Dim szTemplate As String = Nothing

        If cboFormat.SelectedIndex > -1 Then
            Select Case MessageBox.Show("Would you like to use the selected format as a template?", m_objTPP.Host.ApplicationName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case System.Windows.Forms.DialogResult.Yes
                    szTemplate = cboFormat.Value
                Case System.Windows.Forms.DialogResult.No
                    szTemplate = Nothing
                Case System.Windows.Forms.DialogResult.Cancel
                    Exit Sub
            End Select
        End If
        szNewForm = PlayerDisplayImportExportFormat(m_objTPP, szTemplate, Not szTemplate Is Nothing)

        If szNewForm IsNot Nothing Then
            LoadFormats(szNewForm)
        End If

    End Sub

    Protected Overridable Sub EditFormat()
        Dim szNewForm As String

        szNewForm = PlayerDisplayImportExportFormat(m_objTPP, cboFormat.Value, False)

        ' The comparison ignores case, so only a real rename reloads the list. A Nothing result
        ' also counts as different, and LoadFormats then keeps the current value.
        If String.Compare(szNewForm, cboFormat.Value, True) <> 0 Then
            LoadFormats(szNewForm)
            SetFileName()
        End If

    End Sub

    ''' <summary>
    ''' Replaces the file name with the format name plus its extension and keeps the existing
    ''' directory. For example, "C:\Data\old.txt" with format "Roster" and extension ".csv" becomes
    ''' "C:\Data\Roster.csv". An empty path falls back to the helper's DataPath.
    ''' </summary>
    Protected Sub SetFileName()
        Dim szFileName As String
        Dim szDirectory As String

        szDirectory = txtFile.Text

        szFileName = cboFormat.Value
        szFileName = szFileName & m_objImpExp.GetFormatFileExtension(szFileName)
        If szDirectory Is Nothing OrElse szDirectory.Length = 0 Then
            szDirectory = m_objImpExp.DataPath
        Else
            szDirectory = System.IO.Path.GetDirectoryName(szDirectory)
        End If
        szDirectory = System.IO.Path.Combine(szDirectory, szFileName)
        txtFile.Text = szDirectory

    End Sub

#End Region

#Region "Events"

    Private Sub cboFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFormat.SelectedIndexChanged

        ' The path is rebuilt only when a format is selected, because delete briefly sets the
        ' index to -1.
        If cboFormat.SelectedIndex > -1 Then
            SetFileName()
        End If

        EnableButtons()

    End Sub

    Private Sub txtFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFile.TextChanged
        EnableButtons()
    End Sub


    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDesign.Click
        DesignFormat()
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        EditFormat()
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click

        If MessageBox.Show("Would you like to delete this format?", m_objTPP.Host.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' The format is removed from the helper's storage before its combo entry is removed.
            m_objImpExp.Remove(cboFormat.Value)

            cboFormat.Items.RemoveAt(cboFormat.SelectedIndex)
            ' Resetting to -1 first means that choosing index 0 is still a change when the removed
            ' item was also at index 0, so the path gets rebuilt.
            cboFormat.SelectedIndex = -1
            If cboFormat.Items.Count > 0 Then cboFormat.SelectedIndex = 0

            EnableButtons()

        End If

    End Sub

    Private Sub cmdDataPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDataPath.Click
        Dim objDlg As System.Windows.Forms.FileDialog
        Dim nFormat As CImportExport.FormatTypes
        Dim szDefaultExt As String
        Dim sbFileFilter As System.Text.StringBuilder

        szDefaultExt = m_objImpExp.GetFormatFileExtension(cboFormat.Value)

        ' Export uses the save dialog, which only requires the folder to exist. Import uses the
        ' open dialog, which requires the file itself to exist.
        If m_nMode = ImportExportMode.Export Then
            objDlg = dlgSave
        Else
            objDlg = dlgOpen
        End If

        With objDlg
            .CheckFileExists = m_nMode = ImportExportMode.Import
            .CheckPathExists = m_nMode = ImportExportMode.Export
            ' Substring(1) drops the extension's leading dot, because DefaultExt expects the
            ' extension without it.
            .DefaultExt = szDefaultExt.Substring(1)

            If Not (txtFile.Text Is Nothing OrElse txtFile.Text.Length = 0) Then
                .FileName = System.IO.Path.GetFileName(txtFile.Text)
                .InitialDirectory = System.IO.Path.GetDirectoryName(txtFile.Text)
            End If

            nFormat = m_objImpExp.GetFormatFileFormat(cboFormat.Value)

            sbFileFilter = New System.Text.StringBuilder
            With sbFileFilter
                ' For example, a comma-delimited format with ".csv" produces "Comma Delimited
                ' Files (*.csv)|*.csv|All Files (*.*)|*.*". A format type not listed gets no
                ' description prefix.
                Select Case nFormat
                    Case CImportExport.FormatTypes.CommaDelimited
                        .Append("Comma Delimited Files (*")
                    Case CImportExport.FormatTypes.FixedLength
                        .Append("Fixed Length Files (*")
                    Case CImportExport.FormatTypes.TabDelimited
                        .Append("Tab Delimited Files (*")
                    Case CImportExport.FormatTypes.XML
                        .Append("XML Files (*")
                End Select
                .Append(szDefaultExt)
                .Append(")|*")
                .Append(szDefaultExt)
                .Append("|")
                .Append("All Files (*.*)|*.*")
            End With

            .Filter = sbFileFilter.ToString
            .FilterIndex = 0

            If m_nMode = ImportExportMode.Import Then
                .Title = "Select File to Import..."
            Else
                .Title = "Select Export File..."
            End If

            ' Only an OK or Yes result copies the chosen name back. Setting the text raises
            ' txtFile_TextChanged, which re-evaluates the buttons.
            Select Case .ShowDialog()
                Case DialogResult.OK, DialogResult.Yes
                    txtFile.Text = .FileName

            End Select

        End With

    End Sub

    Private Sub frmTemplateImportExport_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Keeps the browse button attached to the right edge of the text box when the form is
        ' resized.
        cmdDataPath.Left = txtFile.Right
    End Sub

#End Region

End Class
