' Lets the user define or edit a named import/export layout: an ordered list of master fields or
' literal free-text pieces, each with a width, plus a file format type. SetupForm builds the grid
' from the master field list and, if the named format exists, loads its FormatInfo and FieldInfo
' tables into the grid through PopulateGridRow. Grid event handlers keep each row consistent while
' it is edited: the default size follows the chosen field, sizes must be positive, and only
' free-text rows take text. Save reads the rows back into a fresh DataSet from CImportExport,
' checks the name, writes it, and removes the old name after a rename.
Imports System.IO
Imports TPP2004BusinessLayer
Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.FlexGrid
Imports C1.Win.C1FlexGrid
Imports System.Text

Public Class frmImportExportFormat

    ''' <summary>
    ''' Grid column indices. IsFreeTextField, PopulateGridRow, GetFieldName and the other helpers
    ''' use the literals 0 to 3 rather than these members, so any renumbering here has to be matched
    ''' there.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        Number = 0
        ColumnName = 1
        ColumnSize = 2
        FreeText = 3
    End Enum

    ''' <summary>
    ''' Must equal the number of GARMEREXGridColumns members.
    ''' </summary>
    Private Const mc_nCols As Integer = 4
    ''' <summary>
    ''' Name the format was loaded under. It stays Nothing for a new format or one opened as a
    ''' template, and Save uses it to decide whether a duplicate-name check or a rename cleanup is
    ''' needed.
    ''' </summary>
    Private m_szFileName As String
    ''' <summary>
    ''' Created for one FormatMethods value in SetupForm; every later exists, load, create, save and
    ''' remove call goes through it.
    ''' </summary>
    Private m_objImportExport As CImportExport
    ''' <summary>
    ''' Master field list for the chosen method. It supplies the grid's Field drop-down and each
    ''' field's DefaultSize.
    ''' </summary>
    Private m_dtMasterList As DataTable
    ''' <summary>
    ''' True while SetupForm fills the grid, so that StartEditing does not open editors in response
    ''' to row and column changes caused by loading.
    ''' </summary>
    Private m_bLoading As Boolean
    ''' <summary>
    ''' Only used here for Host.ApplicationName as the caption of message boxes.
    ''' </summary>
    Private m_objTPP As TPPPlayerImportExport
    Public Sub New(ByVal objTPP As TPPPlayerImportExport, ByVal FormatMethod As CImportExport.FormatMethods, Optional ByVal FormatName As String = Nothing, Optional ByVal TemplateOnly As Boolean = False)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetupForm(objTPP, FormatMethod, FormatName, TemplateOnly)

    End Sub
    ''' <summary>
    ''' Returns the raw text box contents, which Save trims before using them as the format name.
    ''' </summary>
    Public ReadOnly Property FormatCreated() As String
        Get
            Return txtName.Text
        End Get
    End Property
    ''' <summary>
    ''' Order matters here: the master list must be loaded before SetupGrid builds the Field
    ''' drop-down from it. Loading an existing format only happens after the grid has its columns.
    ''' </summary>
    Private Sub SetupForm(ByVal objTPP As TPPPlayerImportExport, ByVal nMethod As CImportExport.FormatMethods, Optional ByVal szFormatName As String = Nothing, Optional ByVal TemplateOnly As Boolean = False)

        Dim dr As DataRow
        Dim dt As DataTable
        Dim eFormatType As CImportExport.FormatTypes

        m_objTPP = objTPP
        m_bLoading = True

        cboFormat.LoadFromEnum(GetType(CImportExport.FormatTypes), True)

        m_objImportExport = New CImportExport(nMethod)

        m_dtMasterList = m_objImportExport.MasterFieldList()

        Select Case nMethod
            Case CImportExport.FormatMethods.Players
                Me.Text = "Player Import/Export Format Definition"
            Case CImportExport.FormatMethods.Scoring
                Me.Text = "Score Export Format Definition"
        End Select

        SetupGrid()

        If m_objImportExport.Exists(szFormatName) Then

            Dim ds As DataSet = m_objImportExport.LoadFormat(szFormatName)

            If Not ds Is Nothing Then

                Dim dtFormat As DataTable = ds.Tables("FormatInfo")
                ' Only the first FormatInfo row is read; it holds the file format type of the
                ' whole layout.
                Dim drFormat As DataRow = dtFormat.Rows.Item(0)

                Dim dtFields As DataTable = ds.Tables("FieldInfo")

                If Not ds Is Nothing Then

                    txtName.Text = szFormatName

                    ' A stored FileFormat that does not parse as a FormatTypes name, for example
                    ' an empty value, falls back to CommaDelimited instead of failing the load.
                    Try
                        eFormatType = GetFormatType(drFormat("FileFormat").ToString)
                    Catch ex As Exception
                        eFormatType = CImportExport.FormatTypes.CommaDelimited
                    End Try

                    cboFormat.Value = eFormatType.ToString

                    With grdFormat
                        .Redraw = False

                        ' Sizes the grid to the fixed header row plus one row per stored field, so
                        ' PopulateGridRow can write to the rows by index, starting at Rows.Fixed.
                        .Rows.Count = dtFields.Rows.Count + .Rows.Fixed
                        Dim nRow As Integer = .Rows.Fixed
                        For Each dr In dtFields.Rows
                            PopulateGridRow(nRow, dr)
                            nRow = nRow + 1
                        Next

                        .Redraw = True
                    End With

                    ' When the form is opened as a template, m_szFileName stays Nothing. Save then
                    ' treats the layout as new and rejects the template's own name, because that
                    ' name already exists.
                    If TemplateOnly = False Then
                        m_szFileName = szFormatName
                    End If

                End If

            End If

        End If

        m_bLoading = False

    End Sub
    ''' <summary>
    ''' Free-text rows and unknown names get a width of 1. Rows.Find searches on the master table's
    ''' primary key, so the field name must be that key.
    ''' </summary>
    Private Function GetDefaultFieldSize(ByVal szFieldName As String) As Integer

        If szFieldName Is Nothing OrElse szFieldName.CompareTo("<Free Text>") = 0 Then
            Return 1
        End If
        Dim dr As DataRow = m_dtMasterList.Rows.Find(szFieldName)
        If dr Is Nothing Then
            Return 1
        Else
            Return Convert.ToInt32(dr("DefaultSize"))
        End If

    End Function
    ''' <summary>
    ''' Column 1 holds the field name. The comparison ignores case, so "&lt;free text&gt;" also
    ''' counts.
    ''' </summary>
    Private Function IsFreeTextField(ByVal nRow As Integer) As Boolean
        Dim szValue As String = Convert.ToString(grdFormat(nRow, 1))
        Return (szValue IsNot Nothing AndAlso szValue.Length <> 0 AndAlso _
            String.Compare(szValue, "<Free Text>", True) = 0)
    End Function
    ''' <summary>
    ''' Paints the Free Text cell with the normal background only on free-text rows, and with the
    ''' fixed-row colour on other rows so it looks read-only. BeforeEdit does the actual blocking.
    ''' </summary>
    Private Sub SetFreeTextStyle(ByVal nRow As Integer)
        Dim bFreeText As Boolean = IsFreeTextField(nRow)
        With grdFormat
            Dim cr As New CellRange
            cr = .GetCellRange(nRow, 3, nRow, 3)
            If bFreeText Then
                cr.StyleDisplay.BackColor = .Styles.Item(CellStyleEnum.Normal).BackColor
            Else
                cr.StyleDisplay.BackColor = .Styles.Item(CellStyleEnum.Fixed).BackColor
            End If
        End With

    End Sub
    ''' <summary>
    ''' Column 0 gets the grid row index as the displayed number; with one fixed row the first data
    ''' row shows 1. A free-text row needs an empty field name and non-Nothing text. Otherwise any
    ''' old free text is cleared, and a Nothing field name leaves the Field cell as it was.
    ''' </summary>
    Private Sub PopulateGridRow(ByVal nRow As Integer, ByVal szField As String, ByVal nSize As Integer, _
                                ByVal szFreeText As String)

        With grdFormat
            .Item(nRow, 0) = nRow       'increment the row number
            If String.IsNullOrEmpty(szField) AndAlso Not szFreeText Is Nothing Then
                .Item(nRow, 1) = "<Free Text>"
                .Item(nRow, 3) = szFreeText
            Else
                If Not szField Is Nothing Then
                    .Item(nRow, 1) = szField
                End If
                .Item(nRow, 3) = Nothing
            End If
            ' Runs after the Field cell is set, because the style depends on the value just
            ' written.
            SetFreeTextStyle(nRow)

            .Item(nRow, 2) = nSize
        End With

    End Sub
    ''' <summary>
    ''' Turns a stored FieldInfo row into grid values. DBNull becomes an empty string through
    ''' ToString, so a null FieldName marks a free-text row.
    ''' </summary>
    Private Sub PopulateGridRow(ByVal nRow As Integer, ByVal dr As DataRow)

        Dim szFieldName As String = dr("FieldName").ToString

        Dim szFreeText As String
        If szFieldName Is Nothing OrElse szFieldName.Length = 0 Then
            szFieldName = Nothing
            szFreeText = dr("FreeText").ToString
        Else
            szFreeText = Nothing
        End If

        Dim nSize As Integer
        Dim szSize As String = dr("FieldSize").ToString
        ' A missing stored size falls back to the master default. Example: a free-text row with no
        ' size gets 1, while a named field gets its DefaultSize from the master list.
        If szSize Is Nothing OrElse szSize.Length = 0 Then
            nSize = GetDefaultFieldSize(szFieldName)
        Else
            nSize = Convert.ToInt32(szSize)
        End If

        PopulateGridRow(nRow, szFieldName, nSize, szFreeText)

    End Sub
    ''' <summary>
    ''' Column 0 is fixed and serves as the row number. All columns are typed so the Size cells take
    ''' only integers.
    ''' </summary>
    Private Sub SetupGrid()
        Dim dt As DataTable
        Dim dv As DataView
        Dim lsField As Specialized.ListDictionary
        Dim dvr As DataRowView
        Dim szField As String

        With grdFormat
            .Redraw = False
            .ExtendLastCol = True
            .SelectionMode = SelectionModeEnum.Cell
            .AutoSearch = AutoSearchEnum.FromTop
            .AllowEditing = True
            .AllowDragging = AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = AllowFreezingEnum.None
            .AllowMerging = AllowMergingEnum.None
            .AllowResizing = AllowResizingEnum.Both
            .AllowSorting = AllowSortingEnum.None
            .HighLight = HighLightEnum.WithFocus
            .Rows.Fixed = 1
            .Rows.Count = 1
            .Cols.Count = mc_nCols
            .Cols.Fixed = 1

            With .Cols(GARMEREXGridColumns.Number)
                .DataType = GetType(Int32)
                .Caption = "#"
                .Width = 30
            End With

            With .Cols(GARMEREXGridColumns.ColumnSize)
                .DataType = GetType(Int32)
                .Caption = "Size"
                .Width = 80
            End With

            With .Cols(GARMEREXGridColumns.FreeText)
                .DataType = GetType(String)
                .Caption = "Free Text"
                .Width = 100
            End With

            With .Cols(GARMEREXGridColumns.ColumnName)
                .DataType = GetType(String)
                .Caption = "Field"
                lsField = New Specialized.ListDictionary
                dt = m_dtMasterList
                dv = New DataView(dt)
                dv.Sort = "FieldName"
                ' The drop-down lists master fields sorted by FieldName, with "<Free Text>" last.
                ' ListDictionary.Add throws on a duplicate key, so master field names must be
                ' unique and none may equal "<Free Text>".
                For Each dvr In dv
                    szField = dvr("FieldName").ToString
                    lsField.Add(szField, szField)
                Next
                lsField.Add("<Free Text>", "<Free Text>")
                .DataMap = lsField
                FlexGrid.Functions.SizeOneColumn(grdFormat, GARMEREXGridColumns.ColumnName)
            End With

            .Redraw = True
        End With

    End Sub
    ''' <summary>
    ''' An empty Size cell counts as 0. Save rejects 0, and StartEditing uses it to keep free-text
    ''' editing closed.
    ''' </summary>
    Private Function GetFieldColumnSize(ByVal nRow As Integer) As Integer

        Dim szSize As String = Convert.ToString(grdFormat(nRow, 2))
        Return If(szSize Is Nothing OrElse szSize.Length = 0, 0, Integer.Parse(szSize))

    End Function
    ''' <summary>
    ''' Free-text rows give Nothing so Save stores DBNull as their FieldName.
    ''' </summary>
    Private Function GetFieldName(ByVal nRow As Integer) As String

        Dim szValue As String = Convert.ToString(grdFormat(nRow, 1))
        If String.Compare(szValue, "<Free Text>", True) = 0 Then _
            Return Nothing

        Return szValue

    End Function
    Private Function GetFieldFreeText(ByVal nRow As Integer) As String

        If IsFreeTextField(nRow) Then _
            Return Convert.ToString(grdFormat(nRow, 3))

        Return Nothing

    End Function
    ''' <summary>
    ''' Enum.Parse matches names with case, and an unknown name throws. The caller in SetupForm
    ''' catches this; the call in Save relies on cboFormat holding a valid name.
    ''' </summary>
    Private Function GetFormatType(Optional ByVal szValue As String = Nothing) As CImportExport.FormatTypes

        If szValue Is Nothing Then _
            szValue = cboFormat.Value
        Return CType([Enum].Parse(GetType(CImportExport.FormatTypes), szValue), CImportExport.FormatTypes)

    End Function
    Private Function Save() As Boolean

        Dim bIsOK As Boolean = True
        Dim dr As DataRow
        Dim ds As DataSet
        Dim dt As DataTable
        Dim nSize As Integer
        Dim sbMessage As New StringBuilder
        Dim szField As String
        Dim szFreeText As String
        Dim szMessage As String
        Dim szName As String

        SetWaitCursor(True)

        szName = txtName.Text
        ' A name made only of spaces trims to an empty string and is rejected below like a blank
        ' name.
        If Not szName Is Nothing Then szName = szName.Trim
        If szName Is Nothing OrElse szName.Length = 0 Then
            MessageBox.Show("Please enter a name for this format and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            bIsOK = False
        ElseIf String.Compare(szName, m_szFileName, True) <> 0 Then
            If m_objImportExport.Exists(szName) Then
                MessageBox.Show("A format with this name already exists.  Please enter a new name and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                bIsOK = False
            End If
        End If

        If bIsOK Then
            With grdFormat
                ' This early return must restore the cursor itself, since it skips the reset at
                ' the end.
                If .Rows.Count = .Rows.Fixed Then
                    MessageBox.Show("Please enter at least one field and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    SetWaitCursor(False)
                    Return False
                End If

                ' Starts from a new DataSet for the name and format type and adds every row again.
                ' The field order saved is the grid's row order.
                ds = m_objImportExport.CreateNew(szName, GetFormatType)

                dt = ds.Tables("FieldInfo")

                Dim nRow As Integer
                For nRow = .Rows.Fixed To .Rows.Count - 1
                    szField = GetFieldName(nRow)
                    szFreeText = GetFieldFreeText(nRow)
                    nSize = GetFieldColumnSize(nRow)

                    ' One row without a valid size stops the whole save, and nothing is written.
                    ' The empty FieldInfo rows built so far are discarded with the DataSet.
                    If nSize = 0 Then
                        MessageBox.Show("Please enter a field size greater than 0 for each field and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        bIsOK = False
                        Exit For
                    End If
                    dr = dt.NewRow
                    If szField Is Nothing Then
                        dr("FieldName") = DBNull.Value
                    Else
                        dr("FieldName") = szField
                    End If
                    If szFreeText Is Nothing Then
                        dr("FreeText") = DBNull.Value
                    Else
                        dr("FreeText") = szFreeText
                    End If
                    dr("FieldSize") = nSize
                    dt.Rows.Add(dr)
                Next
                If bIsOK Then
                    bIsOK = m_objImportExport.SaveFormat(szName, ds)
                    ' Removes the layout under its previous name once the new one is saved, so a
                    ' rename replaces it instead of leaving both.
                    If bIsOK AndAlso m_szFileName IsNot Nothing AndAlso String.Compare(szName, m_szFileName, True) <> 0 Then
                        m_objImportExport.Remove(m_szFileName)
                    End If
                End If
            End With
        End If
        SetWaitCursor(False)
        Return bIsOK
    End Function
    ''' <summary>
    ''' Opens the editor as soon as a Size cell gets focus. A Free Text cell only opens when the row
    ''' is free text and already has a positive size, since that size becomes the text limit in
    ''' SetupEditor.
    ''' </summary>
    Private Sub StartEditing()

        If m_bLoading = False Then
            With grdFormat
                Select Case .Col
                    Case GARMEREXGridColumns.ColumnSize
                        .StartEditing(.Row, .Col)
                    Case GARMEREXGridColumns.FreeText
                        If IsFreeTextField(.Row) AndAlso GetFieldColumnSize(.Row) > 0 Then
                            .StartEditing(.Row, .Col)
                        End If
                End Select
            End With
        End If

    End Sub
    Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.Click

        Dim dr As DataRow
        Dim nNewRow As Integer
        Dim szField As String

        With grdFormat
            nNewRow = .Rows.Count
            .Rows.Count += 1
            ' A new row defaults to the first master row in table order, not the sorted drop-down
            ' order, and takes that field's default size.
            dr = m_dtMasterList.Rows(0)
            szField = dr("FieldName").ToString
            PopulateGridRow(nNewRow, szField, GetDefaultFieldSize(szField), Nothing)
            .Row = nNewRow
        End With
    End Sub

    Private Sub cmdRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemove.Click

        With grdFormat
            ' Only a data row can be removed, and only after the user confirms. The order of the
            ' AndAlso tests means no prompt appears when the grid has no data rows.
            If .Rows.Count > .Rows.Fixed AndAlso .Row >= .Rows.Fixed AndAlso _
                    MessageBox.Show("Would you like to remove this item from the format?", m_objTPP.Host.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                .RemoveItem(.Row)
            End If

        End With

    End Sub

    Private Sub cmdUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUp.Click

        FlexGrid.Functions.MoveItemsUpDown(grdFormat, True)

    End Sub

    Private Sub cmdDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDown.Click

        FlexGrid.Functions.MoveItemsUpDown(grdFormat, False)

    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' The dialog closes with OK only after a successful save; on failure the message box has
        ' already explained why and the form stays open.
        If Save() Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub grdFormat_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdFormat.AfterEdit
        Select Case CType(e.Col, GARMEREXGridColumns)
            Case GARMEREXGridColumns.ColumnName
                ' Repaints the Free Text cell after the field choice changes, so moving to or from
                ' "<Free Text>" shows at once whether it can be typed in.
                SetFreeTextStyle(e.Row)
        End Select

    End Sub
    Private Sub grdFormat_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdFormat.BeforeEdit
        Select Case e.Col
            Case GARMEREXGridColumns.FreeText
                'only allow editing on free text fields
                e.Cancel = Not IsFreeTextField(e.Row)
            Case GARMEREXGridColumns.ColumnSize
                ' A Size cell stays editable even when it is empty or 0, so a size can be entered.
                e.Cancel = False
        End Select

    End Sub
    Private Sub grdFormat_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) _
            Handles grdFormat.ValidateEdit
        Select Case CType(e.Col, GARMEREXGridColumns)
            Case GARMEREXGridColumns.ColumnSize
                ' Empty input is accepted here and shows up later as size 0 in Save. Text that is
                ' not an integer, or is 0 or less, keeps the editor open; with MaxLength 3 the
                ' largest width is 999.
                Dim szValue As String = grdFormat.Editor.Text
                Dim dblValue As Double
                If Not szValue Is Nothing AndAlso szValue.Length > 0 Then
                    If Double.TryParse(szValue, _
                            Globalization.NumberStyles.Integer, _
                            Globalization.NumberFormatInfo.CurrentInfo, dblValue) Then
                        e.Cancel = dblValue <= 0
                    Else
                        e.Cancel = True
                    End If
                End If
            Case GARMEREXGridColumns.ColumnName
                ' Picking a field always replaces the row's size with that field's default, and
                ' any width typed earlier for the row is lost.
                grdFormat(e.Row, GARMEREXGridColumns.ColumnSize) = GetDefaultFieldSize(grdFormat.Editor.Text)
        End Select

    End Sub
    Private Sub grdFormat_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdFormat.SetupEditor
        Select Case e.Col
            Case GARMEREXGridColumns.ColumnSize
                DirectCast(grdFormat.Editor, TextBox).MaxLength = 3
            Case GARMEREXGridColumns.FreeText
                ' The free text can be no longer than the row's declared width, so the text always
                ' fits its column.
                Dim nMaxLen As Integer = GetFieldColumnSize(e.Row)
                DirectCast(grdFormat.Editor, TextBox).MaxLength = nMaxLen
        End Select
    End Sub
    Private Sub grdFormat_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdFormat.RowColChange
        StartEditing()
    End Sub

    Private Sub txtName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtName.KeyPress

        Dim nIndex As Integer

        ' Keeps the format name free of characters that Path treats as separators or invalid in
        ' paths.
        Select Case e.KeyChar()
            Case Path.AltDirectorySeparatorChar, Path.DirectorySeparatorChar, Path.PathSeparator, Path.VolumeSeparatorChar
                'reject path separator characters
                e.Handled = True
            ' Backspace is checked before the Case Else because Path.InvalidPathChars includes
            ' control characters, and would otherwise block deleting.
            Case Convert.ToChar(Keys.Back)
                'allow the backspace key to work normally
                e.Handled = False
            Case Else
                nIndex = Array.IndexOf(Path.InvalidPathChars, e.KeyChar)
                If nIndex >= 0 Then
                    e.Handled = True
                End If

        End Select

    End Sub

End Class
