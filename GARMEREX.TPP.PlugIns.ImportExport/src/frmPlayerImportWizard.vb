' Runs a multi-step wizard that defines an import format for player data. The user names the
' format, picks a delimited or fixed-length layout and a sample file, sets column breaks for
' fixed-length files, and then maps each column of the parsed sample to a master field before
' saving. The sample's lines are read once into m_szFileLines and shared by the preview grid, the
' fixed-width splitter and the fields grid. Changing the file or format clears the later grids, so
' WizardSetup rebuilds them on the next visit. m_wsStep selects the visible panel, and m_bLoading
' stops reloads and selection syncing while controls are filled by code.
Imports System.Text
Imports System.IO
Imports C1.Win.C1FlexGrid
Imports GARMEREX.TPP.PlugIns.ImportExport.modPlayerImportExport
Imports GARMEREX.Infrastructure.FlexGrid

Public Class frmPlayerImportWizard
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    ''' <summary>
    ''' Import/export store that supplies the master field list, data path and file extensions,
    ''' checks whether a name exists, and saves or removes formats.
    ''' </summary>
    Private m_objIE As CImportExport
    Private m_objTPP As TPPPlayerImportExport
    ''' <summary>
    ''' Lines of the sample file, or Nothing when no path is set or the file does not exist; the
    ''' preview, splitter and fields grid are all built from it.
    ''' </summary>
    Private m_szFileLines() As String
    ''' <summary>
    ''' Guard flag. Callers save the old value and restore it afterwards, so nested loaders
    ''' (SetupForm calling SetFileName, LoadFieldGrid) do not clear it early.
    ''' </summary>
    Private m_bLoading As Boolean
    Private m_wsStep As WizardSteps
    ''' <summary>
    ''' Last format applied to the grids; cboFormat_SelectedIndexChanged compares against it so that
    ''' only a real change clears the grids.
    ''' </summary>
    Private m_nFormat As CImportExport.FormatTypes
    Private m_nFormatInital As CImportExport.FormatTypes
    ''' <summary>
    ''' Name of the format being edited, or Nothing for a new or template-based format; FormatNameOK
    ''' and the rename logic in Save depend on it.
    ''' </summary>
    Private m_szNameInitial As String
    Const mc_szNameDefault = "Import"
    ''' <summary>
    ''' Saved field definitions of the named format, used to seed the fixed-width breaks and the
    ''' column-to-field mapping.
    ''' </summary>
    Private m_objFields As ArrayList
    Private m_dtFieldList As DataTable
    ''' <summary>
    ''' Column breaks recorded when the Fixed step was last entered; WizardSetup compares them with
    ''' the splitter's current breaks to decide whether the fields grid must be rebuilt.
    ''' </summary>
    Private m_nColBreaks() As Integer
    Private Const mc_nPreviewGridCols As Integer = 2
    Private Const mc_nFieldsGridFixedRows As Integer = 1

#Region " Constructors "

    ''' <summary>
    ''' Starts a new format with the defaults: name "Import", comma delimited, and a file path
    ''' derived from the name.
    ''' </summary>
    Public Sub New(ByVal objTPP As TPPPlayerImportExport, ByVal objIE As CImportExport)

        MyBase.New()

        InitializeComponent()
        SetupForm(objTPP, objIE)

    End Sub


    ''' <summary>
    ''' Loads the fields of format szName. When bTemplateOnly is True the name is not kept as the
    ''' initial name, so it is checked with Exists like any new name and the template is never
    ''' removed on save.
    ''' </summary>
    Public Sub New(ByVal objTPP As TPPPlayerImportExport, ByVal objIE As CImportExport, ByVal szName As String, ByVal nFormat As CImportExport.FormatTypes, ByVal bTemplateOnly As Boolean)

        MyBase.New()

        InitializeComponent()
        SetupForm(objTPP, objIE, szName, nFormat, Nothing, bTemplateOnly)

    End Sub

    ''' <summary>
    ''' Same as the previous constructor but takes an explicit sample file instead of deriving one
    ''' from the name.
    ''' </summary>
    Public Sub New(ByVal objTPP As TPPPlayerImportExport, ByVal objIE As CImportExport, ByVal szName As String, ByVal nFormat As CImportExport.FormatTypes, ByVal szFile As String, ByVal bTemplateOnly As Boolean)
        MyBase.New()

        InitializeComponent()
        SetupForm(objTPP, objIE, szName, nFormat, szFile, bTemplateOnly)

    End Sub

#End Region

    Private Enum WizardSteps
        Name
        Fixed
        Fields
    End Enum

    Private Enum PreviewGridColumns
        Number = 0
        Text = 1
    End Enum

    Public ReadOnly Property FormatName() As String
        Get
            Return txtName.Text
        End Get
    End Property

    Public ReadOnly Property FileName() As String
        Get
            Return txtFile.Text
        End Get
    End Property

    Private Sub SetupForm(ByVal objTPP As TPPPlayerImportExport, _
                          ByVal objIE As CImportExport, _
                          Optional ByVal szName As String = Nothing, _
                          Optional ByVal nFormat As CImportExport.FormatTypes = CImportExport.FormatTypes.CommaDelimited, _
                          Optional ByVal szFile As String = Nothing, _
                          Optional ByVal bTemplateOnly As Boolean = False _
                          )

        SetWaitCursor(True)

        ' Keep the caller's loading state so that it can be restored at the end rather than forced
        ' to False.
        Dim bLoading As Boolean = m_bLoading

        m_bLoading = True

        ' XML is removed from the format combo below, so an XML format opens here as comma
        ' delimited.
        If nFormat = CImportExport.FormatTypes.XML Then
            nFormat = CImportExport.FormatTypes.CommaDelimited
        End If

        m_objTPP = objTPP
        m_objIE = objIE
        ' Only a real edit records the initial name; a template leaves it Nothing.
        If Not bTemplateOnly Then m_szNameInitial = szName

        If szName Is Nothing OrElse szName.Length = 0 Then
            txtName.Text = mc_szNameDefault
        Else
            txtName.Text = szName
        End If

        cboFormat.LoadFromEnum(GetType(CImportExport.FormatTypes), True)
        cboFormat.RemoveItem(CImportExport.FormatTypes.XML.ToString)
        m_nFormat = nFormat
        cboFormat.Value = nFormat.ToString

        ' Without an explicit file the path is derived from the name. SetFileName does not load
        ' the file here because m_bLoading is True; the load happens below.
        If Not szFile Is Nothing AndAlso szFile.Length > 0 Then
            txtFile.Text = szFile
        Else
            SetFileName()
        End If

        ' Saved fields are fetched before any grid is built so that LoadFixedGrid and
        ' LoadFieldGrid can seed from them.
        If Not szName Is Nothing AndAlso szName.Length > 0 Then
            m_objFields = m_objIE.PlayerImportExportFields(szName)
        End If

        ' Order matters: the field list first, then the preview setup, the file read and the
        ' preview fill. WizardSetup runs last so that EnableNext sees the filled preview.
        ClearGrids()
        LoadMasterFieldsList()
        SetupPreviewGrid()
        LoadTextFile()
        LoadPreviewGrid()
        WizardSetup(WizardSteps.Name)

        SetWaitCursor(False)

        m_bLoading = bLoading

    End Sub

    ''' <summary>
    ''' Derives the sample path as DataPath plus name plus format extension. For example, name
    ''' "Players", DataPath "C:\Data" and extension ".txt" give "C:\Data\Players.txt". The file is
    ''' reloaded only when the path actually changes and the form is not loading.
    ''' </summary>
    Private Sub SetFileName()

        Dim bChanged As Boolean

        If Not txtName.Text Is Nothing AndAlso txtName.Text.Length > 0 Then

            Dim szExt As String = m_objIE.GetFormatFileExtension(GetFileFormat)
            Dim szFile As String = txtName.Text

            szFile = String.Format("{0}{1}", Path.Combine(m_objIE.DataPath, szFile), szExt)

            ' The comparison ignores case, so a path differing only in case does not trigger a
            ' reload.
            bChanged = (String.Compare(txtFile.Text, szFile, True) <> 0)
            If bChanged Then
                txtFile.Text = szFile
            End If

        End If

        If bChanged AndAlso Not m_bLoading Then
            LoadTextFile()
            LoadPreviewGrid()
        End If

    End Sub

    ''' <summary>
    ''' Refills the field combo with "(Skip)" followed by the master field names in alphabetical
    ''' order. The previous selection is kept if it is still listed; otherwise the combo falls back
    ''' to "(Skip)".
    ''' </summary>
    Private Sub LoadMasterFieldsList()

        m_dtFieldList = m_objIE.MasterFieldList

        Dim szPreviousValue As String = cboField.Value

        cboField.BeginUpdate()
        cboField.Items.Clear()

        Dim dvFields As New DataView(m_dtFieldList)
        Dim objRow As DataRowView
        Dim szFieldName As String

        dvFields.Sort = "FieldName"
        cboField.AddItem("(Skip)", "(Skip)")

        For Each objRow In dvFields

            szFieldName = objRow("FieldName").ToString
            cboField.AddItem(szFieldName, szFieldName)

        Next

        If cboField.FindItem(szPreviousValue) Is Nothing Then
            cboField.Value = "(Skip)"
        Else
            cboField.Value = szPreviousValue
        End If

        cboField.EndUpdate()

    End Sub

    ''' <summary>
    ''' The mapped field of a fields-grid column is the text in header row 0. A column outside the
    ''' grid yields "(Skip)".
    ''' </summary>
    Private Function GetFieldName(ByVal nCol As Integer) As String

        GetFieldName = "(Skip)"

        With grdFields

            If nCol >= .Cols.Fixed AndAlso nCol < .Cols.Count Then
                GetFieldName = .Item(0, nCol).ToString
            End If

        End With

    End Function

    ''' <summary>
    ''' For delimited formats the size is the master list's DefaultSize, found with Rows.Find on the
    ''' table's primary key; a name that is not found, such as "(Skip)", gives 1. For fixed length
    ''' the size is the width of that splitter column.
    ''' </summary>
    Private Function GetFieldSize(ByVal nFormat As CImportExport.FormatTypes, ByVal nCol As Integer, ByVal szFieldName As String) As Integer

        Select Case nFormat

            Case CImportExport.FormatTypes.CommaDelimited, CImportExport.FormatTypes.TabDelimited

                Dim objRow As DataRow = m_dtFieldList.Rows.Find(szFieldName)

                If objRow Is Nothing Then
                    Return 1
                Else
                    Return Convert.ToInt32(objRow("DefaultSize"))
                End If

            Case CImportExport.FormatTypes.FixedLength
                Return Me.flsFixed.ColumnSize(nCol)

        End Select

    End Function

    ''' <summary>
    ''' Writes one FieldInfo row per fields-grid column, in column order. A "(Skip)" column is
    ''' stored with a null FieldName but keeps its size, so the positions of later columns are
    ''' preserved. For example, fixed widths 5 and 10 mapped to "(Skip)" and "LastName" give the
    ''' rows (null, 5) and (LastName, 10).
    ''' </summary>
    Private Function Save() As Boolean 'Save the field information

        Dim szName As String = txtName.Text
        Dim nFormat As CImportExport.FormatTypes = GetFileFormat()
        Dim szData As String
        Dim nLen As Integer
        Dim sb As New StringBuilder
        Dim ds As DataSet
        Dim dtFieldInfo As DataTable
        Dim drField As DataRow
        Dim c As Integer

        SetWaitCursor(True)
        ds = m_objIE.CreateNew(szName, nFormat)
        dtFieldInfo = ds.Tables("FieldInfo")

        With grdFields
            For c = .Cols.Fixed To .Cols.Count - 1

                szData = GetFieldName(c)
                nLen = GetFieldSize(nFormat, c, szData)

                drField = dtFieldInfo.NewRow

                drField("FreeText") = DBNull.Value
                drField("FieldSize") = nLen

                If String.Compare(szData, "(Skip)", True) = 0 Then
                    drField("FieldName") = DBNull.Value
                Else
                    drField("FieldName") = szData
                End If

                dtFieldInfo.Rows.Add(drField)

            Next
        End With

        Save = m_objIE.SaveFormat(szName, ds)

        ' When editing an existing format, its original entry is removed once the new one is
        ' saved, so a rename leaves no copy under the old name.
        If Save AndAlso Not m_szNameInitial Is Nothing AndAlso String.Compare(szName, m_szNameInitial, True) <> 0 Then
            'if renaming delete the original
            m_objIE.Remove(m_szNameInitial)
        End If

        SetWaitCursor(False)

    End Function

    ''' <summary>
    ''' On the Name step, Next needs at least one preview line and an acceptable name. The other
    ''' steps are always enabled.
    ''' </summary>
    Private Sub EnableNext()

        Dim bEnabled As Boolean

        Select Case m_wsStep
            Case WizardSteps.Name
                bEnabled = (grdPreview.Rows.Count > grdPreview.Rows.Fixed AndAlso FormatNameOK())
            Case WizardSteps.Fields, WizardSteps.Fixed
                bEnabled = True
        End Select

        cmdOK.Enabled = bEnabled

    End Sub

    ''' <summary>
    ''' An empty name fails. The initial name passes even though it already exists, matching without
    ''' regard to case. Any other name passes only if no format by that name exists.
    ''' </summary>
    Private Function FormatNameOK() As Boolean

        Dim szName As String = txtName.Text

        FormatNameOK = True

        If szName Is Nothing OrElse szName.Length = 0 Then
            FormatNameOK = False
        ElseIf String.Compare(szName, m_szNameInitial, True) = 0 Then
            FormatNameOK = True 'should match original name
        ElseIf m_objIE.Exists(szName) Then
            FormatNameOK = False
        End If

    End Function

    ''' <summary>
    ''' Forward from Name goes to Fields for delimited formats and to Fixed for fixed length.
    ''' Forward from Fields saves and closes with OK only if Save succeeds. Back from Fields returns
    ''' to the step the format came through. Back from Name does nothing, since that button is
    ''' disabled.
    ''' </summary>
    Private Sub WizardAdvance(ByVal bForward As Boolean)

        Select Case m_wsStep
            Case WizardSteps.Name
                If bForward Then
                    Dim nFormat As CImportExport.FormatTypes = GetFileFormat()
                    Select Case nFormat
                        Case CImportExport.FormatTypes.CommaDelimited, CImportExport.FormatTypes.TabDelimited
                            WizardSetup(WizardSteps.Fields)
                        Case CImportExport.FormatTypes.FixedLength
                            WizardSetup(WizardSteps.Fixed)
                    End Select
                End If

            Case WizardSteps.Fixed
                If bForward Then
                    WizardSetup(WizardSteps.Fields)
                Else
                    WizardSetup(WizardSteps.Name)
                End If

            Case WizardSteps.Fields
                If bForward Then
                    If Save() Then
                        DialogResult = DialogResult.OK
                    End If
                Else
                    Select Case GetFileFormat()
                        Case CImportExport.FormatTypes.CommaDelimited, CImportExport.FormatTypes.TabDelimited
                            WizardSetup(WizardSteps.Name)
                        Case CImportExport.FormatTypes.FixedLength
                            WizardSetup(WizardSteps.Fixed)
                    End Select
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Shows the panel for nStep and sets the button caption and state. Grids are built lazily on
    ''' entry, so a step left unchanged keeps the user's work.
    ''' </summary>
    Private Sub WizardSetup(ByVal nStep As WizardSteps)

        m_wsStep = nStep

        grpFields.Visible = (m_wsStep = WizardSteps.Fields)
        grpFixed.Visible = (m_wsStep = WizardSteps.Fixed)
        grpName.Visible = (m_wsStep = WizardSteps.Name)

        cmdBack.Enabled = Not (m_wsStep = WizardSteps.Name)

        If m_wsStep = WizardSteps.Fields Then
            cmdOK.Text = "Finish"
        Else
            cmdOK.Text = "Next >>"
        End If

        EnableNext()

        Select Case m_wsStep
            Case WizardSteps.Fields

                ' An empty fields grid is always built. For fixed length it is also rebuilt when
                ' exactly one side of the breaks is Nothing or the number of breaks differs.
                ' Otherwise the existing mapping is kept.
                If IsFieldsGridClear() Then
                    LoadFieldGrid()
                Else
                    If GetFileFormat() = CImportExport.FormatTypes.FixedLength Then
                        Dim nBreaks() As Integer = flsFixed.ColumnBreaks
                        'if one is null and the other not null or different lengths then reload
                        If (m_nColBreaks Is Nothing Xor nBreaks Is Nothing) Then
                            LoadFieldGrid()
                        ElseIf Not m_nColBreaks Is Nothing AndAlso Not nBreaks Is Nothing Then
                            If m_nColBreaks.Length <> nBreaks.Length Then
                                LoadFieldGrid()
                            End If
                        End If
                    End If
                End If

            ' The sample is loaded into the splitter only when it is empty. The breaks are
            ' recorded on entry so the Fields step can detect a change.
            Case wizardsteps.Fixed
                If flsFixed.IsClear Then
                    LoadFixedGrid()
                End If
                m_nColBreaks = flsFixed.ColumnBreaks
        End Select

    End Sub

    ''' <summary>
    ''' Reads every line of the sample file. The grids are cleared in every case because they were
    ''' built from the previous lines.
    ''' </summary>
    Private Sub LoadTextFile()

        If Not txtFile.Text Is Nothing AndAlso txtFile.Text.Length > 0 AndAlso File.Exists(txtFile.Text) Then
            Dim sr As New StreamReader(txtFile.Text)
            Dim al As New ArrayList
            Dim sz As String = sr.ReadLine

            While Not sz Is Nothing
                al.Add(sz)
                sz = sr.ReadLine
            End While

            sr.Close()

            m_szFileLines = DirectCast(al.ToArray(GetType(String)), String())
        Else
            m_szFileLines = Nothing
        End If

        ClearGrids()

    End Sub

    ''' <summary>
    ''' Fills one preview row per line, numbered from 1, and replaces tab characters with character
    ''' code 8 for display. EnableNext is called because the row count decides whether Next is
    ''' allowed.
    ''' </summary>
    Private Sub LoadPreviewGrid()

        With grdPreview

            .Redraw = True

            If m_szFileLines Is Nothing Then
                .Rows.Count = .Rows.Fixed
            Else

                .Rows.Count = .Rows.Fixed + m_szFileLines.Length
                Dim nRow As Integer = .Rows.Fixed
                Dim szLine As String

                For Each szLine In m_szFileLines
                    .Item(nRow, PreviewGridColumns.Number) = nRow - .Rows.Fixed + 1
                    .Item(nRow, PreviewGridColumns.Text) = szLine.Replace(Convert.ToChar(9), Convert.ToChar(8))
                    nRow += 1

                Next
            End If

            .AutoSizeCols()
            EnableNext()
            .Redraw = True


        End With

    End Sub

    ''' <summary>
    ''' Sets up a read-only two-column grid, with the line-number column fixed and the text column
    ''' sized to fill.
    ''' </summary>
    Private Sub SetupPreviewGrid()

        With grdPreview

            .Redraw = False

            .ExtendLastCol = True
            .SelectionMode = SelectionModeEnum.Cell
            .AutoSearch = AutoSearchEnum.FromTop
            .AllowEditing = False
            .AllowDragging = AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = AllowFreezingEnum.None
            .AllowMerging = AllowMergingEnum.None
            .AllowResizing = AllowResizingEnum.Both
            .AllowSorting = AllowSortingEnum.None
            .HighLight = HighLightEnum.Never
            .FocusRect = FocusRectEnum.None

            .Rows.Fixed = 0
            .Rows.Count = 0
            .Cols.Count = 2
            .Cols.Fixed = 1

            .Styles.Normal.BackColor = System.Drawing.Color.FromKnownColor(KnownColor.Control)

            Dim objColumn As Column

            objColumn = .Cols(PreviewGridColumns.Number)
            objColumn.DataType = GetType(Integer)
            objColumn.Width = 25
            objColumn.AllowEditing = False
            objColumn = Nothing

            objColumn = .Cols(PreviewGridColumns.Text)
            objColumn.DataType = GetType(String)
            objColumn.AllowEditing = False
            objColumn = Nothing

            GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(Me.grdPreview, PreviewGridColumns.Text)

            .Redraw = True

        End With

    End Sub

    ''' <summary>
    ''' Breaks are cumulative sums of the saved field sizes, excluding the last field, whose end is
    ''' the end of the line. For example, sizes 5, 10 and 3 give breaks 5 and 15. With fewer than
    ''' two saved fields no breaks are set.
    ''' </summary>
    Private Sub LoadFixedGrid()
        flsFixed.LoadText(m_szFileLines)
        'set column breaks

        If Not Me.m_objFields Is Nothing AndAlso Me.m_objFields.Count > 1 Then

            Dim nLast As Integer = 0
            Dim ar(Me.m_objFields.Count - 2) As Integer
            Dim objF As PlayerImportExportField
            Dim n As Integer

            For n = 0 To Me.m_objFields.Count - 2 'ignore last field
                objF = DirectCast(Me.m_objFields.Item(n), PlayerImportExportField)
                nLast += objF.Size
                ar(n) = nLast
            Next

            flsFixed.ColumnBreaks = ar
        Else
            flsFixed.ColumnBreaks = Nothing
        End If

    End Sub
#Region " Fields Grid "

    Private Enum FieldsGridRows
        FieldDisplay = 0
    End Enum

    ''' <summary>
    ''' The label shows the current column as 1-based, and the combo is synced to that column's
    ''' header.
    ''' </summary>
    Private Sub SetupFieldsDisplay()

        lblColumn.Text = (grdFields.Col + 1).ToString

        With grdFields
            If .Col >= .Cols.Fixed AndAlso .Col < .Cols.Count AndAlso .Rows.Count >= 1 Then
                cboField.Value = .Item(0, grdFields.Col).ToString
            End If
        End With

    End Sub

    ''' <summary>
    ''' The grid counts as clear only when it has no non-fixed rows and no non-fixed columns, the
    ''' state set by ClearFieldsGrid.
    ''' </summary>
    Private Function IsFieldsGridClear() As Boolean
        With grdFields
            IsFieldsGridClear = (.Rows.Count = .Rows.Fixed And .Cols.Count = .Cols.Fixed)
        End With
    End Function

    ''' <summary>
    ''' Resets both derived grids so the next visit to their steps rebuilds them from m_szFileLines.
    ''' </summary>
    Private Sub ClearGrids()
        ClearFieldsGrid()
        flsFixed.Clear()
        EnableNext()
    End Sub

    Private Sub ClearFieldsGrid()
        With grdFields
            .Rows.Count = .Rows.Fixed
            .Cols.Count = .Cols.Fixed
        End With
        EnableNext()
    End Sub

    ''' <summary>
    ''' Splits each sample line into columns and seeds the header row with the saved mapping.
    ''' m_bLoading suppresses the RowColChange sync during the rebuild, and SetupFieldsDisplay is
    ''' called once at the end.
    ''' </summary>
    Private Sub LoadFieldGrid()

        Dim bLoading As Boolean = m_bLoading

        m_bLoading = True

        Dim nDelim As Char
        Dim nFormat As CImportExport.FormatTypes
        Dim ar As New ArrayList
        Dim nCols As Integer
        Dim szValue As String
        Dim arFields() As String
        Dim nWidths() As Integer
        Dim nRow As Integer
        Dim nCol As Integer

        nFormat = GetFileFormat()

        Select Case nFormat

            Case CImportExport.FormatTypes.CommaDelimited, CImportExport.FormatTypes.TabDelimited
                If nFormat = CImportExport.FormatTypes.CommaDelimited Then
                    nDelim = ","c
                Else
                    nDelim = Convert.ToChar(9)
                End If

                ' The column count is the widest line. For example, "a,b" and "c,d,e" give 3
                ' columns, and the first row's third cell is left empty.
                For Each szValue In m_szFileLines

                    arFields = DelimitText(szValue, nDelim)

                    If arFields.Length > nCols Then
                        nCols = arFields.Length
                    End If

                    ar.Add(arFields)

                Next
            ' For fixed length, the column count and breaks come from the splitter.
            Case CImportExport.FormatTypes.FixedLength
                nCols = flsFixed.ColumnCount
                nWidths = flsFixed.ColumnBreaks

                For Each szValue In m_szFileLines
                    arFields = FixedLengthText(szValue, nWidths, nCols)
                    ar.Add(arFields)
                Next
        End Select

        With grdFields

            .Redraw = False
            SetupFieldGrid(nCols)
            .Rows.Count = .Rows.Fixed + ar.Count

            ' Every column starts as "(Skip)", so columns beyond the saved fields stay unmapped.
            For nCol = .Cols.Fixed To .Cols.Count - 1
                .Item(FieldsGridRows.FieldDisplay, nCol) = "(Skip)"
            Next

            If Not m_objFields Is Nothing Then
                nCol = grdFields.Cols.Fixed
                Dim o As PlayerImportExportField

                ' Saved fields map to columns in order. A free-text field leaves its column as
                ' "(Skip)" but still uses up one column.
                For Each o In m_objFields
                    If nCol >= .Cols.Count Then Exit For
                    If Not o.IsFreeText Then .Item(FieldsGridRows.FieldDisplay, nCol) = o.Fieldname
                    nCol += 1
                Next

            End If

            nRow = .Rows.Fixed

            Dim szFields() As String
            Dim nCo As Integer

            For Each szFields In ar

                For nCo = .Cols.Fixed To .Cols.Count - 1
                    If szFields.Length > nCo - .Cols.Fixed Then
                        .Item(nRow, nCo) = szFields(nCo - .Cols.Fixed)
                    Else
                        .Item(nRow, nCo) = Nothing
                    End If
                Next
                nRow += 1
            Next
            .AutoSizeCols()

            .Redraw = True

        End With

        SetupFieldsDisplay()

        m_bLoading = bLoading

    End Sub

    ''' <summary>
    ''' Header row 0 (FieldDisplay) holds the mapping and has no fixed columns. Column selection
    ''' mode lets a whole column be chosen for mapping.
    ''' </summary>
    Private Sub SetupFieldGrid(ByVal nCols As Integer)

        With grdFields

            .Redraw = False

            .ExtendLastCol = True
            .SelectionMode = SelectionModeEnum.Column
            .AutoSearch = AutoSearchEnum.FromTop
            .AllowEditing = False
            .AllowDragging = AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = AllowFreezingEnum.None
            .AllowMerging = AllowMergingEnum.None
            .AllowResizing = AllowResizingEnum.Both
            .AllowSorting = AllowSortingEnum.None
            .HighLight = HighLightEnum.Always
            .Styles.Normal.Border.Direction = BorderDirEnum.Vertical
            .Styles.Highlight.Border.Direction = BorderDirEnum.Vertical
            .FocusRect = FocusRectEnum.None
            .Cols.Count = nCols
            .Cols.Fixed = 0
            .Rows.Count = 1
            .Rows.Fixed = 1

            Dim nCol As Integer
            Dim objColumn As Column

            For nCol = 0 To nCols - 1
                objColumn = .Cols(nCol)
                objColumn.DataType = GetType(String)
                objColumn.AllowEditing = False
                objColumn = Nothing
            Next

            .Redraw = True

        End With

    End Sub

#End Region

    ''' <summary>
    ''' Parses the combo's enum name back to the enum value. With nothing selected it returns comma
    ''' delimited.
    ''' </summary>
    Private Function GetFileFormat() As CImportExport.FormatTypes

        If cboFormat.SelectedIndex >= 0 Then
            Return CType(System.Enum.Parse(GetType(CImportExport.FormatTypes), cboFormat.Value), CImportExport.FormatTypes)
        Else
            Return CImportExport.FormatTypes.CommaDelimited
        End If

    End Function

    ''' <summary>
    ''' Opens the file dialog at the current path. The filter is built from the format's extension;
    ''' for an extension of ".txt" it reads "Comma Delimited Files (*.txt)|*.txt|All Files
    ''' (*.*)|*.*". DefaultExt drops the extension's first character.
    ''' </summary>
    Private Sub PromptForFile()

        Dim nFormat As CImportExport.FormatTypes = GetFileFormat()
        Dim sExt As String = m_objIE.GetFormatFileExtension(nFormat)
        Dim szFilter As String
        Dim szFile As String = txtFile.Text

        With dlgOpen

            .CheckFileExists = True
            .DefaultExt = sExt.Substring(1)
            .FileName = Path.GetFileName(szFile)
            .InitialDirectory = Path.GetDirectoryName(szFile)
            Const KSTAR As String = "*"
            With New StringBuilder
                Select Case nFormat
                    Case CImportExport.FormatTypes.CommaDelimited
                        .Append("Comma Delimited Files (" & KSTAR)
                    Case CImportExport.FormatTypes.FixedLength
                        .Append("Fixed Length Files (" & KSTAR)
                    Case CImportExport.FormatTypes.TabDelimited
                        .Append("Tab Delimited Files (" & KSTAR)
                    Case CImportExport.FormatTypes.XML
                        .Append("XML Files (" & KSTAR)
                End Select

                .Append(sExt)
                .Append(")|")
                .Append(KSTAR)
                .Append(sExt)
                .Append("|")
                .Append("All Files (" & KSTAR & ".*)|" & KSTAR & ".*")
                szFilter = .ToString
            End With
            .Filter = szFilter
            .FilterIndex = 0
            .Title = "Select File to Import..."

            Select Case .ShowDialog()

                Case DialogResult.OK, DialogResult.Yes
                    ' Only a different path reloads the sample, so the grids are not cleared
                    ' needlessly.
                    If String.Compare(.FileName, szFile, True) <> 0 Then
                        txtFile.Text = .FileName
                        LoadTextFile()
                        LoadPreviewGrid()
                    End If
            End Select

        End With

    End Sub

    ''' <summary>
    ''' The preview is display only, so selection changes, edits and cursor moves are all cancelled.
    ''' </summary>
    Private Sub grdPreview_BeforeSelChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdPreview.BeforeSelChange
        e.Cancel = True
    End Sub

    Private Sub grdPreview_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPreview.BeforeEdit
        e.Cancel = True
    End Sub

    Private Sub cmdDataPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDataPath.Click
        PromptForFile()
    End Sub

    Private Sub grdPreview_BeforeRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdPreview.BeforeRowColChange
        e.Cancel = True
    End Sub
    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        WizardAdvance(False)
    End Sub
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        WizardAdvance(True)
    End Sub

    Private Sub grdFields_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdFields.RowColChange
        ' Skipped while loading, because LoadFieldGrid syncs the display itself when it finishes.
        If Not m_bLoading Then
            SetupFieldsDisplay()
        End If
    End Sub

    Private Sub cboField_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboField.SelectedIndexChanged
        ' The combo is also set by code during loading on other steps. The chosen field is written
        ' to the current column's header only on the Fields step.
        If m_wsStep = WizardSteps.Fields Then
            With grdFields
                .Item(0, .Col) = cboField.Text
                .AutoSizeCol(.Col)
            End With
        End If
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        EnableNext()
    End Sub

    Private Sub cboFormat_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFormat.SelectedIndexChanged
        Dim nFormat As CImportExport.FormatTypes = GetFileFormat()
        ' Acting only on a real change avoids clearing the grids when the same value is
        ' reselected. SetFileName then swaps the extension and reloads the sample if the path
        ' changes.
        If nFormat <> m_nFormat Then

            ClearGrids()

            m_nFormat = nFormat
            SetFileName()

        End If

        EnableNext()

    End Sub

    ''' <summary>
    ''' The name becomes part of the file name in SetFileName, so path separators and invalid path
    ''' characters are blocked. Backspace is always let through.
    ''' </summary>
    Private Sub txtName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtName.KeyPress

        Dim n As Char = e.KeyChar
        Dim i As Integer

        If n = Path.AltDirectorySeparatorChar OrElse _
           n = Path.DirectorySeparatorChar OrElse _
           n = Path.PathSeparator OrElse _
           n = Path.VolumeSeparatorChar Then

            e.Handled = True

        ElseIf n = Convert.ToChar(8) Then
            e.Handled = False
        Else
            i = Array.IndexOf(Path.GetInvalidPathChars, e.KeyChar)
            If i >= 0 Then e.Handled = True
        End If

    End Sub
End Class
