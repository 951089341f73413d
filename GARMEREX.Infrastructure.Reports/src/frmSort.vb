' Lets the user edit a report's sort order in a grid, one row per criterion holding the chosen
' field, its pivot detail name, an optional pivot value and an ascending flag. The constructor
' stores the report, builds the grid columns and then fills rows from the report's current sort
' fields. Cell events keep each row consistent with its field: the Value cell is shaded, cleared
' and locked unless the field takes a pivot value, and typed values are checked by
' DatabaseFieldValid. OK validates every row, builds a fresh CSortFields and hands it to the
' report only if all rows pass, then sets DialogResult.OK.
Option Strict On
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports GARMEREX.Infrastructure

Public Class frmSort

    ''' <summary>
    ''' Report being edited; its Parent supplies the available fields and its Parent.Parent supplies
    ''' the application name used as the message box caption.
    ''' </summary>
    Private m_objReport As CReport

    Public Sub New(ByVal objRpt As CReport)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Must follow InitializeComponent, because SetupForm configures grdSort, which the
        ' designer code creates.
        Call SetupForm(objRpt)

    End Sub

    ''' <summary>
    ''' Grid column positions, used both as column indexes and as cell coordinates; cmdAdd_Click
    ''' writes columns 0 and 3 by number, so these values must not be reordered.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        SortColumn = 0
        PivotName = 1
        PivotValue = 2
        Direction = 3
    End Enum

    ''' <summary>
    ''' The report must be stored before SetupGrid runs, because the sort column's data map is built
    ''' from m_objReport.Parent.AvailableFields.
    ''' </summary>
    Private Sub SetupForm(ByVal objRpt As CReport)

        m_objReport = objRpt

        ' Initialize the grid
        Call SetupGrid()

        With grdSort
            .Redraw = False
            ' Row 0 holds the column captions, so the first sort field goes into row 1.
            Dim nRow As Integer = 1
            For Each objSortField As CSortField In m_objReport.SortFields
                .Rows.Add()
                Dim objAvailableField As CAvailableField = objSortField.AvailableField()
                ' Stores the field's position in AvailableFields, which matches the data map keys
                ' built in SetupGrid; for example the third available field is stored as 2 and
                ' displays as its name.
                .Item(nRow, GARMEREXGridColumns.SortColumn) = m_objReport.Parent.AvailableFields.IndexOf(objAvailableField.ID)
                .Item(nRow, GARMEREXGridColumns.PivotName) = objAvailableField.PivotColumnName
                .Item(nRow, GARMEREXGridColumns.PivotValue) = objSortField.PivotValue
                .Item(nRow, GARMEREXGridColumns.Direction) = objSortField.SortAscending
                nRow += 1
            Next
            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' The sort column shows field names through a data map while its cells hold integer positions,
    ''' with -1 meaning no field chosen yet.
    ''' </summary>
    Private Sub SetupGrid()

        Dim objColumn As Column
        Dim nSortColumnIndex As Integer
        Dim sText As String
        Dim oStyle As CellStyle

        Dim objSortColNames As System.Collections.SortedList = New System.Collections.SortedList

        With grdSort
            .SelectionMode = SelectionModeEnum.Row
            .ShowButtons = ShowButtonsEnum.WhenEditing
            .ExtendLastCol = True

            ' Setup the column count
            .Cols.Count = 4
            .Cols.Fixed = 0 ' Not fixed

            '** Setup the columns individually

            ' Sort column
            objColumn = .Cols(GARMEREXGridColumns.SortColumn)
            With objColumn
                SetDefaultColumnProperties(objColumn)
                .Caption = "Sort Field"
                ' Key -1 is the "<None>" placeholder that cmdAdd_Click writes into new rows and
                ' that cmdOK_Click searches for to reject incomplete rows.
                objSortColNames.Add(-1, "<None>")
                ' Add the available fields
                For Each objAvailableField As CAvailableField In m_objReport.Parent.AvailableFields
                    sText = objAvailableField.Name()
                    ' The " (+)" suffix marks fields whose rows need a value in the Value column.
                    If objAvailableField.PivotValue() Then sText &= " (+)"
                    ' nSortColumnIndex starts at 0 and increases once per field in enumeration
                    ' order, so each key equals the field's position in AvailableFields.
                    objSortColNames.Add(nSortColumnIndex, sText)
                    nSortColumnIndex += 1
                Next
                .DataMap = objSortColNames
                .Width = 250
            End With
            objColumn = Nothing

            ' Detail column
            objColumn = .Cols(GARMEREXGridColumns.PivotName)
            With objColumn
                .Caption = "Detail"
                .Width = 100
                SetDefaultColumnProperties(objColumn)
                oStyle = .StyleNew()
                ' Giving the Detail column the header background signals that it is read-only; it
                ' is filled by grdSort_CellChanged rather than typed.
                oStyle.BackColor = grdSort.Styles.Fixed.BackColor
                .Style = oStyle
                .AllowEditing = False
                .DataType = GetType(String)
            End With
            objColumn = Nothing

            ' Value column
            objColumn = .Cols(GARMEREXGridColumns.PivotValue)
            With objColumn
                .Caption = "Value"
                .Width = 70
                SetDefaultColumnProperties(objColumn)
                .DataType = GetType(String)
            End With
            objColumn = Nothing

            ' Ascending column
            objColumn = .Cols(GARMEREXGridColumns.Direction)
            With objColumn
                .Caption = "Ascending"
                .Width = 50
                SetDefaultColumnProperties(objColumn)
                .DataType = GetType(Boolean)
            End With
            objColumn = Nothing

            ' No rows to start with
            .Rows.Count = 1
        End With
    End Sub

    Private Sub SetDefaultColumnProperties(ByVal objCol As Column)
        With objCol
            .AllowDragging = False
            .AllowEditing = True
            .AllowMerging = False
            .AllowResizing = False
            .AllowSorting = False
        End With
    End Sub

    ''' <summary>
    ''' Reads the integer position stored in the sort column of the given row and returns the
    ''' matching entry of AvailableFields.
    ''' </summary>
    Private Function GetAvailableFieldFromGrid(ByVal nRow As Integer) As CAvailableField
        With grdSort
            Dim nColumnIndex As Integer = Convert.ToInt32(.Item(nRow, 0))
            Return (m_objReport.Parent.AvailableFields.Item(nColumnIndex))
        End With
    End Function

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim objSortFields As CSortFields = New CSortFields(m_objReport)
        Dim nSearchRow As Integer
        Dim nRow As Integer
        Dim bValid As Boolean
        Dim sValue As String
        Dim objAvailableField As CAvailableField

        With grdSort

            ' Get all of the sort fields
            nSearchRow = .FindRow((-1).ToString(), .Rows.Fixed, 0, True, True, True)
            If (nSearchRow >= .Rows.Fixed) Then
                ' The reported row is the grid row index; because row 0 is the caption row, it
                ' equals the row's one-based position among the criteria.
                MessageBox.Show(String.Format("Please select a column to sort by in row {0} and try again.", _
                                              nSearchRow), _
                                                m_objReport.Parent.Parent.ApplicationName(), _
                                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                .Row = nSearchRow
                .Focus()
                Exit Sub
            End If

            ' Examine each of the defined rows (other than the headings...)
            For nRow = .Rows.Fixed To .Rows.Count - 1
                objAvailableField = GetAvailableFieldFromGrid(nRow)
                If objAvailableField IsNot Nothing Then
                    ' Fields marked " (+)" require a non-empty Value cell; rows for other fields
                    ' are added with a Nothing value.
                    If objAvailableField.PivotValue() Then
                        bValid = (.Item(nRow, GARMEREXGridColumns.PivotValue) IsNot Nothing)
                        If bValid Then
                            sValue = .Item(nRow, GARMEREXGridColumns.PivotValue).ToString()
                            bValid = Not (sValue Is Nothing OrElse sValue.Length <= 0)
                        End If
                        If Not bValid Then
                            MessageBox.Show(String.Format("Please enter a value for the {0} " & _
                                                          "property in row {1} and try again.", _
                                                          objAvailableField.PivotColumnName(), nRow), _
                                                            m_objReport.Parent.Parent.ApplicationName(), _
                                                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        End If
                    Else
                        sValue = Nothing
                    End If
                Else
                    MessageBox.Show("Please select a field for each sort criteria entered and try again.", _
                                                            m_objReport.Parent.Parent.ApplicationName(), _
                                                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                ' Fields are added in grid row order, so the top row becomes the primary sort key.
                objSortFields.Add(objAvailableField, _
                    Convert.ToBoolean(.Item(nRow, GARMEREXGridColumns.Direction)), sValue)
            Next
        End With

        ' Finally, set the new sort order into the report
        m_objReport.SetSortFields(objSortFields)

        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Runs whenever the sort field of a data row changes, bringing that row's Detail and Value
    ''' cells into line with the new field.
    ''' </summary>
    Private Sub grdSort_CellChanged(ByVal sender As Object, _
                                    ByVal e As RowColEventArgs) Handles grdSort.CellChanged
        With grdSort
            If e.Row >= .Rows.Fixed AndAlso _
                CType(e.Col, GARMEREXGridColumns) = GARMEREXGridColumns.SortColumn Then
                Dim objAvailableField As CAvailableField = _
                    GetAvailableFieldFromGrid(e.Row)
                Dim objRange As CellRange = _
                    .GetCellRange(e.Row, GARMEREXGridColumns.PivotValue, _
                        e.Row, GARMEREXGridColumns.PivotValue)
                ' Takes a style owned by this single Value cell, so shading one row does not
                ' recolour the whole column.
                Dim objStyle As CellStyle = _
                    objRange.StyleNew

                ' Switching to "<None>" or to a field without a pivot value clears any previously
                ' typed value, so a stale value never reaches cmdOK_Click.
                If objAvailableField Is Nothing OrElse _
                    Not objAvailableField.PivotValue() Then
                    ' Text cannot be entered in the PIVOT VALUE column
                    If .Item(e.Row, GARMEREXGridColumns.PivotValue) IsNot Nothing Then
                        .Item(e.Row, GARMEREXGridColumns.PivotValue) = Nothing
                    End If
                    objStyle.BackColor = grdSort.Styles.Fixed.BackColor
                Else
                    objStyle.BackColor = grdSort.Styles.Normal.BackColor
                End If
                If objAvailableField IsNot Nothing Then
                    .Item(e.Row, GARMEREXGridColumns.PivotName) = objAvailableField.PivotColumnName()
                Else
                    .Item(e.Row, GARMEREXGridColumns.PivotName) = Nothing
                End If
                objRange.Style = objStyle
            End If

        End With
    End Sub

    ''' <summary>
    ''' Blocks editing of the Value cell unless the row's field takes a pivot value; other columns
    ''' stay editable.
    ''' </summary>
    Private Sub grdSort_BeforeEdit(ByVal sender As Object, _
                                   ByVal e As RowColEventArgs) Handles grdSort.BeforeEdit
        With grdSort
            If e.Row >= .Rows.Fixed Then
                Dim objAvailableField As CAvailableField = _
                    GetAvailableFieldFromGrid(e.Row)
                Dim nColumn As GARMEREXGridColumns = _
                    CType(e.Col, GARMEREXGridColumns)

                If nColumn = GARMEREXGridColumns.PivotValue Then
                    ' Cancel is True when no field is resolved or the field has no pivot value.
                    e.Cancel = Not (Not (objAvailableField Is Nothing) AndAlso _
                        objAvailableField.PivotValue())
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Keeps at most one "&lt;None&gt;" row in the grid by selecting an existing one instead of
    ''' adding another.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Dim nSearchRow As Integer

        With grdSort
            nSearchRow = .FindRow((-1).ToString(), .Rows.Fixed, 0, True, True, True)
            If (nSearchRow >= .Rows.Fixed) Then
                ' Better reuse the existing empty row than add another one
                .Row = nSearchRow
            Else
                ' Add a row
                .Rows.Add()
                .Row = .Rows.Count - 1
                ' A new row starts as "<None>" and ascending, so the user only has to pick a
                ' field.
                .Item(.Row, 0) = -1
                .Item(.Row, 3) = True
            End If
            .Focus()
        End With
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        ' Guards against removing the caption row when no data row is selected.
        If (grdSort.Row >= grdSort.Rows.Fixed) Then
            grdSort.Rows.Remove(grdSort.Row)
            grdSort.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Checks text typed into the Value cell before it is committed.
    ''' </summary>
    Private Sub grdSort_ValidateEdit(ByVal sender As Object, _
                                     ByVal e As ValidateEditEventArgs) Handles grdSort.ValidateEdit
        With grdSort
            If e.Row >= .Rows.Fixed Then
                Dim objAvailableField As CAvailableField = _
                    GetAvailableFieldFromGrid(e.Row)
                Dim nColumn As GARMEREXGridColumns = _
                    CType(e.Col, GARMEREXGridColumns)
                Dim sValue As String

                Select Case nColumn
                    Case GARMEREXGridColumns.PivotValue
                        sValue = .Editor.Text
                        ' The edit is rejected unless DatabaseFieldValid reports Valid for the
                        ' row's field; the False argument is passed as is.
                        e.Cancel = Not (DatabaseFieldValid(objAvailableField, sValue, False) = GARMEREXDatabaseFieldValidConstants.Valid)
                End Select
            End If
        End With
    End Sub

End Class
