' Shared helpers reshape ADO.NET DataTables in memory: a pivot that turns the distinct values of
' one column into new columns, key-based joins of two tables, and a trim of a DataView to its
' first rows. Each public method that takes single columns wraps them in one-element arrays and
' calls the array overload. Both join paths build their output schema through
' BuildJoinedDataTable, so every joined row holds the left columns first and the right columns
' after them, and the copy loops depend on that layout. The join first tries a keyed lookup and
' falls back to a linear scan through FindRow that compares values as text when that attempt
' throws. Full outer joins finish by appending unmatched right rows.
Imports System.Data
Imports Microsoft.VisualBasic
Imports System.Text

Public Class DataTableFunctions

    ''' <summary>
    ''' Wraps the single row-heading and value columns in arrays; the next two overloads do the same
    ''' for whichever argument is still a single column.
    ''' </summary>
    Public Shared Function CreatePivotTable(ByVal dtSource As DataTable, ByVal dcColumnHeading As DataColumn, ByVal dcRowHeading As DataColumn, ByVal dcValue As DataColumn) As DataTable
        Return CreatePivotTable(dtSource, dcColumnHeading, New DataColumn() {dcRowHeading}, New DataColumn() {dcValue})
    End Function

    Public Shared Function CreatePivotTable(ByVal dtSource As DataTable, ByVal dcColumnHeading As DataColumn, ByVal dcRowHeading As DataColumn(), ByVal dcValue As DataColumn) As DataTable
        Return CreatePivotTable(dtSource, dcColumnHeading, dcRowHeading, New DataColumn() {dcValue})
    End Function

    Public Shared Function CreatePivotTable(ByVal dtSource As DataTable, ByVal dcColumnHeading As DataColumn, ByVal dcRowHeading As DataColumn, ByVal dcValue As DataColumn()) As DataTable
        Return CreatePivotTable(dtSource, dcColumnHeading, New DataColumn() {dcRowHeading}, dcValue)
    End Function

    ''' <summary>
    ''' The result has one row per distinct combination of row-heading values. For each value column
    ''' and each distinct column-heading value it adds a column named after the value column
    ''' followed by the heading text, e.g. value column Qty and heading value Jan give QtyJan.
    ''' Row-heading columns come first, and pivot columns follow in the order their names are first
    ''' met in the sorted view. When two source rows of one group share a heading value, only the
    ''' later value is kept.
    ''' </summary>
    Public Shared Function CreatePivotTable(ByVal dtSource As DataTable, ByVal dcColumnHeading As DataColumn, ByVal dcRowHeading As DataColumn(), ByVal dcValue As DataColumn()) As DataTable
        Dim dtPivot As New DataTable
        Dim dc, dcNew As DataColumn
        Dim dr As DataRow
        Dim drLast As DataRow
        Dim vaGrouping(dcRowHeading.Length - 1) As Object
        Dim sbSortBy As New StringBuilder
        Dim sColName As String

        For Each dc In dcRowHeading
            dcNew = New DataColumn(dc.ColumnName, dc.DataType)
            dtPivot.Columns.Add(dcNew)

            ' Builds a comma-separated sort expression from the row-heading column names, so that
            ' rows of one group are adjacent in the view below.
            If (sbSortBy.Length > 0) Then sbSortBy.Append(",")
            sbSortBy.Append(dcNew.ColumnName)
        Next

        Dim dv As DataView = New DataView(dtSource)
        ' Sorting lets the loop close a group as soon as its heading values change; unsorted input
        ' could split one group into several output rows.
        dv.Sort = sbSortBy.ToString

        For Each drv As DataRowView In dv
            dr = drv.Row

            ' A new output row starts at the first source row, or when any row-heading value
            ' differs as text from the open row, as checked by ValuesMatch.
            If drLast Is Nothing OrElse _
            Not ValuesMatch(drLast, dr, dcRowHeading) Then
                ' The previous row is added only now, after all of its pivot cells have been
                ' filled.
                If Not drLast Is Nothing Then _
                dtPivot.Rows.Add(drLast)

                ' The open row takes its group's heading values from the first source row of that
                ' group.
                drLast = dtPivot.NewRow()
                For Each dc In dcRowHeading
                    drLast(dc.ColumnName) = dr(dc.ColumnName)
                Next dc
            End If

            For Each dc In dcValue
                ' The column is created the first time its name is met and is typed like the value
                ' column.
                sColName = dc.ColumnName & dr(dcColumnHeading.ColumnName).ToString
                dcNew = dtPivot.Columns(sColName)
                If dcNew Is Nothing Then
                    dcNew = New DataColumn(sColName, dc.DataType)
                    dtPivot.Columns.Add(dcNew)
                End If
                drLast(dcNew.ColumnName) = dr(dc.ColumnName)
            Next dc
        Next drv

        ' Adds the last open group, which the loop never flushes. With an empty source no row is
        ' added, and the result has only the row-heading columns.
        If Not drLast Is Nothing Then dtPivot.Rows.Add(drLast)

        Return dtPivot
    End Function

    ''' <summary>
    ''' Returns True only when every listed column has the same string form in both rows. The flag
    ''' starts True and turns False at the first column that differs, so an empty column list gives
    ''' True.
    ''' </summary>
    Private Shared Function ValuesMatch(ByVal dr1 As DataRow, ByVal dr2 As DataRow, ByVal dcCols As DataColumn()) As Boolean
        Dim diffrent_record As Boolean = True
        For Each dc As DataColumn In dcCols
            If dr1(dc.ColumnName).ToString = dr2(dc.ColumnName).ToString Then
            Else
                diffrent_record = False
                Exit For
            End If
        Next
        Return diffrent_record
    End Function

    ''' <summary>
    ''' InnerJoin keeps only left rows that have a match. LeftJoin also keeps unmatched left rows
    ''' and leaves their right columns empty. FullOuterJoin adds to that each right row that no left
    ''' row matched.
    ''' </summary>
    Public Enum JoinDataTablesType
        InnerJoin = 0
        LeftJoin = 1
        FullOuterJoin = 2
    End Enum

    Public Shared Function JoinDataTables(ByVal dtLeft As DataTable, ByVal dtRight As DataTable, ByVal dcColLeft As DataColumn, ByVal dcColRight As DataColumn, ByVal nJoinType As JoinDataTablesType, ByVal bAppendTableToColumnNameLeft As Boolean, ByVal bAppendTableToColumnNameRight As Boolean) As DataTable
        Return JoinDataTables(dtLeft, dtRight, New DataColumn() {dcColLeft}, New DataColumn() {dcColRight}, nJoinType, bAppendTableToColumnNameLeft, bAppendTableToColumnNameRight)
    End Function

    ''' <summary>
    ''' Output schema: a clone of the left table, optionally renamed to TableName_Column, followed
    ''' by one plain column per right column with only its name and type copied.
    ''' </summary>
    Private Shared Function BuildJoinedDataTable(ByVal dtLeft As DataTable, ByVal dtRight As DataTable, ByVal bAppendTableToColumnNameLeft As Boolean, ByVal bAppendTableToColumnNameRight As Boolean) As DataTable
        Dim dtJoined As DataTable
        Dim dcCopy, dcAdd As DataColumn
        Dim sColName As String
        Dim nCount As Integer

        dtJoined = dtLeft.Clone
        If bAppendTableToColumnNameLeft Then
            For Each dcCopy In dtJoined.Columns
                dcCopy.ColumnName = dtLeft.TableName & "_" & dcCopy.ColumnName
            Next
        End If

        For Each dcCopy In dtRight.Columns
            If bAppendTableToColumnNameRight Then
                sColName = dtRight.TableName & "_" & dcCopy.ColumnName
            Else
                sColName = dcCopy.ColumnName
            End If
            ' A right name that clashes is replaced by the bare column name plus a counter
            ' starting at 2. For example, a second ID becomes ID2, or ID3 if ID2 also exists; the
            ' table prefix is dropped in that case.
            nCount = 2
            While dtJoined.Columns.Contains(sColName)
                sColName = dcCopy.ColumnName & nCount
                nCount += 1
            End While

            dcAdd = New DataColumn(sColName, dcCopy.DataType)

            dtJoined.Columns.Add(dcAdd)
        Next

        Return dtJoined
    End Function

    Public Shared Function JoinDataTables(ByVal dtLeft As DataTable, ByVal dtRight As DataTable, ByVal dcColLeft As DataColumn(), ByVal dcColRight As DataColumn(), ByVal nJoinType As JoinDataTablesType, ByVal bAppendTableToColumnNameLeft As Boolean, ByVal bAppendTableToColumnNameRight As Boolean) As DataTable
        Dim dtJoined As DataTable
        Dim drLeft, drJoined, drRight As DataRow
        Dim nRowLeft, nRowRight, nRowJoined As Integer

        Try
            ' Setting the key fails when the right key columns hold repeated values or nulls,
            ' which sends the work to the catch block. On success the caller's right table keeps
            ' this primary key. Any other exception raised inside JoinDataTablesNTo1 also ends in
            ' the fallback.
            dtRight.PrimaryKey = dcColRight
            dtJoined = JoinDataTablesNTo1(dtLeft, dtRight, dcColLeft, dcColRight, nJoinType, bAppendTableToColumnNameLeft, bAppendTableToColumnNameRight)
        Catch e As Exception
            'Some kind of error happened possibly because the join did not support a 1 to 1 join (probably
            'because of duplicate values in the right table); therefore, do it this way which support N to N


            dtJoined = BuildJoinedDataTable(dtLeft, dtRight, bAppendTableToColumnNameLeft, bAppendTableToColumnNameRight)
            ' The clone carries the left table's primary key; clearing it lets one left row appear
            ' once per matching right row without a constraint error.
            dtJoined.PrimaryKey = Nothing

            ' nRowRight = -1 means no right match is pending for the current left row; nRowLeft
            ' starts at 0 by default.
            nRowRight = -1
            ' Each pass emits at most one joined row, and the left row stays current while further
            ' right matches exist. For example, with left key 5 against right rows 1 and 4 that
            ' hold key 5, row 1 is joined first. The search then resumes at 2 and finds row 4,
            ' resumes at 5 and finds none, and only then does nRowLeft advance.
            While nRowLeft < dtLeft.Rows.Count
                drLeft = dtLeft.Rows(nRowLeft)
                drJoined = Nothing
                If nRowRight = -1 Then nRowRight = FindRow(dtRight, drLeft, dcColRight, dcColLeft, 0)
                If nRowRight > -1 Then
                    drRight = dtRight.Rows(nRowRight)
                Else
                    drRight = Nothing
                End If

                Select Case nJoinType
                    Case JoinDataTablesType.LeftJoin, JoinDataTablesType.FullOuterJoin
                        drJoined = dtJoined.NewRow
                    Case JoinDataTablesType.InnerJoin
                        If Not drRight Is Nothing Then
                            drJoined = dtJoined.NewRow
                        End If
                End Select

                If Not drJoined Is Nothing Then
                    For nRowJoined = 0 To dtLeft.Columns.Count - 1
                        drJoined.Item(nRowJoined) = drLeft.Item(nRowJoined)
                    Next
                    If Not drRight Is Nothing Then
                        For nRowJoined = 0 To dtRight.Columns.Count - 1
                            drJoined.Item(dtLeft.Columns.Count + nRowJoined) = drRight.Item(nRowJoined)
                        Next
                    End If
                    dtJoined.Rows.Add(drJoined)

                    ' For an unmatched row in a left or full outer join, nRowRight is -1, so the
                    ' search restarts at 0 and again finds nothing, which ends that left row.
                    nRowRight = FindRow(dtRight, drLeft, dcColRight, dcColLeft, nRowRight + 1)
                End If

                If nRowRight < 0 Then nRowLeft += 1
            End While
            If nJoinType = JoinDataTablesType.FullOuterJoin Then AddRightOnlyRows(dtJoined, dtLeft, dtRight, dcColLeft, dcColRight)
        End Try

        Return dtJoined
    End Function

    ''' <summary>
    ''' Scans rows linearly from nStartSpot and returns the index of the first row whose dcColsTable
    ''' columns equal, as text, the dcColsValues columns of drFindValues at the same position, or
    ''' -1. Both arrays are read at the same index, so dcColsValues needs at least as many entries
    ''' as dcColsTable. Because ToString results are compared, integer 5 matches string 5.
    ''' </summary>
    Private Shared Function FindRow(ByVal dtTable As DataTable, ByVal drFindValues As DataRow, ByVal dcColsTable As DataColumn(), ByVal dcColsValues As DataColumn(), ByVal nStartSpot As Integer) As Integer
        Dim nRow As Integer = nStartSpot
        While nRow <= dtTable.Rows.Count - 1
            Dim bMatchedRows As Boolean = True, nCol As Integer
            Dim drCheck As DataRow = dtTable.Rows(nRow)
            For nCol = 0 To dcColsTable.Length - 1
                If drCheck.Item(dcColsTable(nCol).ColumnName).ToString <> drFindValues.Item(dcColsValues(nCol).ColumnName).ToString Then
                    bMatchedRows = False
                    Exit For
                End If
            Next
            If bMatchedRows Then Return nRow
            nRow += 1
        End While
        Return -1
    End Function

    ''' <summary>
    ''' Assumes each left row matches at most one right row. The right key columns become dtRight's
    ''' primary key, and Rows.Find looks up the match by comparing typed values rather than text as
    ''' FindRow does.
    ''' </summary>
    Public Shared Function JoinDataTablesNTo1(ByVal dtLeft As DataTable, ByVal dtRight As DataTable, ByVal dcColLeft As DataColumn(), ByVal dcColRight As DataColumn(), ByVal nJoinType As JoinDataTablesType, ByVal bAppendTableToColumnNameLeft As Boolean, ByVal bAppendTableToColumnNameRight As Boolean) As DataTable
        Dim dtJoined As DataTable
        Dim dcLeft As DataColumn
        Dim drLeft, drJoined, drRight As DataRow
        Dim nRowRight As Integer = -1
        Dim nCol, nColLeft, nColRight As Integer
        ' One lookup buffer, refilled for each left row in the order of dcColLeft; that order must
        ' follow dcColRight.
        Dim vaFind(dcColLeft.Length - 1) As Object

        dtJoined = BuildJoinedDataTable(dtLeft, dtRight, bAppendTableToColumnNameLeft, bAppendTableToColumnNameRight)

        dtRight.PrimaryKey = dcColRight
        For Each drLeft In dtLeft.Rows
            drJoined = Nothing
            nCol = 0
            For Each dcLeft In dcColLeft
                vaFind(nCol) = drLeft.Item(dcLeft.ColumnName)
                nCol += 1
            Next
            drRight = Nothing
            drRight = dtRight.Rows.Find(vaFind)
            Select Case nJoinType
                Case JoinDataTablesType.LeftJoin, JoinDataTablesType.FullOuterJoin
                    drJoined = dtJoined.NewRow
                Case JoinDataTablesType.InnerJoin
                    If Not drRight Is Nothing Then
                        drJoined = dtJoined.NewRow
                    End If
            End Select

            If Not drJoined Is Nothing Then
                ' Left values go to the same ordinals, and right values go to ordinals shifted by
                ' the left column count, following the layout from BuildJoinedDataTable.
                For nColLeft = 0 To dtLeft.Columns.Count - 1
                    drJoined.Item(nColLeft) = drLeft.Item(nColLeft)
                Next
                If Not drRight Is Nothing Then
                    For nColRight = 0 To dtRight.Columns.Count - 1
                        drJoined.Item(dtLeft.Columns.Count + nColRight) = drRight.Item(nColRight)
                    Next
                End If
                dtJoined.Rows.Add(drJoined)
            End If
        Next

        If nJoinType = JoinDataTablesType.FullOuterJoin Then AddRightOnlyRows(dtJoined, dtLeft, dtRight, dcColLeft, dcColRight)

        Return dtJoined
    End Function

    ''' <summary>
    ''' Full outer join: adds each right row that no left row matched, with the right key values
    ''' also written into the left key columns.
    ''' </summary>
    Private Shared Sub AddRightOnlyRows(ByVal dtJoined As DataTable, ByVal dtLeft As DataTable, ByVal dtRight As DataTable, ByVal dcColLeft As DataColumn(), ByVal dcColRight As DataColumn())
        Dim nCol As Integer
        For Each drRight As DataRow In dtRight.Rows
            ' A right row counts as unmatched when a full text-comparing scan of the left table
            ' finds no row with equal keys.
            If FindRow(dtLeft, drRight, dcColLeft, dcColRight, 0) < 0 Then
                Dim drJoined As DataRow = dtJoined.NewRow
                For nCol = 0 To dtRight.Columns.Count - 1
                    drJoined.Item(dtLeft.Columns.Count + nCol) = drRight.Item(nCol)
                Next
                ' The left key columns receive the right key values so the key reads the same in
                ' both halves, while other left columns keep their defaults. The left ordinal is
                ' valid here because the clone keeps the left column order.
                For nCol = 0 To dcColLeft.Length - 1
                    drJoined.Item(dcColLeft(nCol).Ordinal) = drRight.Item(dcColRight(nCol).ColumnName)
                Next
                dtJoined.Rows.Add(drJoined)
            End If
        Next
    End Sub

    Public Shared Function JoinDataTablesNTo1(ByVal dtLeft As DataTable, ByVal dtRight As DataTable, ByVal dcColLeft As DataColumn, ByVal dcColRight As DataColumn, ByVal nJoinType As JoinDataTablesType, ByVal bAppendTableToColumnNameLeft As Boolean, ByVal bAppendTableToColumnNameRight As Boolean) As DataTable
        Return JoinDataTablesNTo1(dtLeft, dtRight, New DataColumn() {dcColLeft}, New DataColumn() {dcColRight}, nJoinType, bAppendTableToColumnNameLeft, bAppendTableToColumnNameRight)
    End Function

    ''**************************************************************************
    '' <summary>
    ''** This function returns a DataView that is composed of only the top X rows
    ''** from the passed in DataView.
    ''**
    ''** @param    DataView        dv              The dataview whose top rows are to
    ''**                                            be grabbed
    ''** @param    int             nRows           The maximum number of rows to be
    ''**                                            returned.
    ''** @return   DataView                        The top X rows.
    ''**************************************************************************
    ''</summary>
    Public Shared Function TopX(ByVal dv As DataView, ByVal nRows As Integer, ByVal dcSortFields() As DataColumn, Optional ByVal bCreateCopy As Boolean = False) As DataView
        ' A count of zero or less returns the passed view itself, with nothing removed.
        If nRows > 0 Then
            Dim dvRet As DataView

            If bCreateCopy Then
                ' With bCreateCopy, rows are deleted from a copied table viewed with the same
                ' filter, sort and row state. Otherwise the deletions act on the caller's table.
                Dim dt As DataTable = dv.Table.Copy
                dvRet = New DataView(dt, dv.RowFilter, dv.Sort, dv.RowStateFilter)
            Else
                dvRet = dv
            End If

            'Grab the first row of the next value.  Grab this row until the
            'sort fields no longer match
            Dim nRow As Integer = nRows
            ' With sort fields, the cut moves past ties: nRow grows while the row at nRow matches
            ' the row before it on every sort field, and two DBNulls count as equal. For example,
            ' with nRows 3 over scores 10, 9, 8, 8, 7, the rows at 2 and 3 tie at 8, so nRow
            ' becomes 4. The 7 differs, so four rows remain.
            If Not dcSortFields Is Nothing AndAlso dcSortFields.Length > 0 Then
                While nRow < dvRet.Count
                    Dim dr As DataRowView = dvRet.Item(nRow - 1)
                    Dim drNew As DataRowView = dvRet.Item(nRow)
                    Dim dc As DataColumn
                    Dim vaNew, vaOld As Object

                    For Each dc In dcSortFields
                        vaOld = dr.Item(dc.ColumnName)
                        vaNew = drNew.Item(dc.ColumnName)
                        If vaOld Is DBNull.Value AndAlso vaNew Is DBNull.Value Then
                            'Values have not changed in this field, check the next one
                        ElseIf (vaOld Is DBNull.Value AndAlso vaNew IsNot DBNull.Value) OrElse (vaNew Is DBNull.Value AndAlso vaOld IsNot DBNull.Value) OrElse String.Compare(vaOld.ToString, vaNew.ToString) <> 0 Then
                            Exit While
                        End If
                    Next

                    'Move onto the next record
                    nRow += 1
                End While
            End If

            'This will remove any rows greater then the value nRow.  nRow will equal nRows if
            'there are no rows which match the sort fields, otherwise
            'it will grab the first row which does not match.
            While dvRet.Count > nRow
                ' Under the default current-rows state filter, each Delete removes the row at
                ' index nRow from the view, so Count shrinks until nRow rows are left. If nRows
                ' exceeds the count, nothing is deleted.
                dvRet.Delete(nRow)
            End While

            Return dvRet
        End If

        'Return an empty data view
        Return dv
    End Function
End Class
