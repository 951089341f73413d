' Wraps a C1FlexGrid as a list of data rows and columns, addressed by zero-based indexes that skip
' the grid's fixed header rows. SelectionItems holds the grid and does the real work: it turns
' each public index into a grid row with RealRowIndex and back with RelativeRowIndex, and it keeps
' a hidden per-row ID in the row's UserData. SelectionItem and SelectionColumn are small handles
' that hold only an index and their parent collection and forward their properties to it, so they
' always show the grid's current contents. For Each over SelectionItems runs through
' SelectionItemIterator, which walks real grid rows and yields new SelectionItem handles. Adding
' rows to a destination list first asks the parent GARMEREXSelection whether the resulting total
' is allowed.
Imports GARMEREX.Infrastructure
Imports C1.Win.C1FlexGrid

''' <summary>
''' Handle for one data row. It stores a position, not a row object, so if rows are inserted or
''' removed above it, the same handle then reads and writes a different row's content.
''' </summary>
Public Class SelectionItem
    Implements IDisposable

    ''' <summary>
    ''' Data index, with fixed rows excluded. It is the form every SelectionItems member expects.
    ''' </summary>
    Private m_nIndex As Integer
    Private m_objSI As SelectionItems

    Friend Sub New(ByVal nRowIndex As Integer, ByVal objSI As SelectionItems)
        ' The constructor takes a real grid row index, which is what SelectionItems.Row and the
        ' iterator pass. For example, with one fixed row, grid row 3 becomes data index 2. Passing
        ' an already relative index would shift the handle up by the fixed-row count.
        m_nIndex = nRowIndex - objSI.Grid.Rows.Fixed
        m_objSI = objSI
    End Sub

    ''' <summary>
    ''' Drops only the parent reference and leaves the grid row untouched. Any later property access
    ''' on this handle raises NullReferenceException.
    ''' </summary>
    Friend Sub Dispose() Implements IDisposable.Dispose
        m_objSI = Nothing
    End Sub

    Public ReadOnly Property Index() As Integer
        Get
            Return m_nIndex
        End Get
    End Property
    ''' <summary>
    ''' The ID is the row's UserData, reached through SelectionItems.ID.
    ''' </summary>
    Public Property ID() As Object
        Get
            Return m_objSI.ID(m_nIndex)
        End Get
        Set(ByVal Value As Object)
            m_objSI.ID(m_nIndex) = Value
        End Set
    End Property

    Public Property Selected() As Boolean
        Get
            Return m_objSI.Selected(m_nIndex)
        End Get
        Set(ByVal Value As Boolean)
            m_objSI.Selected(m_nIndex) = Value
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return m_objSI.Visible(m_nIndex)
        End Get
        Set(ByVal Value As Boolean)
            m_objSI.Visible(m_nIndex) = Value
        End Set
    End Property

    Public Property BackColor() As System.Drawing.Color
        Get
            Return m_objSI.BackColor(m_nIndex)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_objSI.BackColor(m_nIndex) = Value
        End Set
    End Property

    Public Property ForeColor() As System.Drawing.Color
        Get
            Return m_objSI.ForeColor(m_nIndex)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_objSI.ForeColor(m_nIndex) = Value
        End Set
    End Property

    ''' <summary>
    ''' Forwards to the parent's two-argument indexer. A bad column index returns Nothing instead of
    ''' throwing, and a bad write is discarded.
    ''' </summary>
    Default Public Property Item(ByVal ColumnIndex As Integer) As Object
        Get
            Return m_objSI.Item(m_nIndex, ColumnIndex)
        End Get
        Set(ByVal Value As Object)
            m_objSI.Item(m_nIndex, ColumnIndex) = Value
        End Set
    End Property

    ''' <summary>
    ''' Looks the column up by its C1FlexGrid key, with the same silent handling of bad keys as the
    ''' index version.
    ''' </summary>
    Default Public Property Item(ByVal key As String) As Object
        Get
            Return m_objSI.Item(m_nIndex, key)
        End Get
        Set(ByVal Value As Object)
            m_objSI.Item(m_nIndex, key) = Value
        End Set
    End Property
End Class

''' <summary>
''' Every public row index here is relative to the first non-fixed row, and every member converts it
''' to a grid row before touching m_objGrid.
''' </summary>
Public Class SelectionItems
    Implements IDisposable   'As a result of the Dispose()
    Implements IEnumerable  'Implement this to return the custom iterator SelectionItemIterator class using the GetEnumerator() function

    Friend ReadOnly Property Grid() As C1FlexGrid
        Get
            Return m_objGrid
        End Get
    End Property
    Private m_objGrid As C1FlexGrid
    ''' <summary>
    ''' Only when this is True do the Add overloads check the parent's selection limit. Remove,
    ''' Clear and the Count setter never check it.
    ''' </summary>
    Private m_bDestination As Boolean
    Private m_objParent As GARMEREXSelection

    ''' <summary>
    ''' The grid's ExtendLastCol and AutoSearch settings are overwritten whenever an instance is
    ''' created, replacing whatever the grid had before.
    ''' </summary>
    Friend Sub New(ByVal objGrid As C1FlexGrid, ByVal bDest As Boolean, ByVal Parent As GARMEREXSelection)
        m_objGrid = objGrid
        m_bDestination = bDest
        m_objParent = Parent
        'Restore these by default.
        With m_objGrid
            .ExtendLastCol = True
            .AutoSearch = AutoSearchEnum.FromTop
            .AutoSearchDelay = 500
        End With
    End Sub

    Friend Sub Dispose() Implements IDisposable.Dispose
        m_objGrid = Nothing
        m_objParent = Nothing
    End Sub

    Private Function RealRowIndex(ByVal RowIndex As Integer) As Integer
        ' Data index to grid row. For example, with 1 fixed row, data index 0 is grid row 1.
        Return m_objGrid.Rows.Fixed + RowIndex
    End Function

    Private Function RelativeRowIndex(ByVal RowIndex As Integer) As Integer
        ' Grid row to data index, the inverse of RealRowIndex. For example, with 1 fixed row, grid
        ' row 1 is data index 0.
        Return RowIndex - m_objGrid.Rows.Fixed
    End Function

    Private Function CheckSelectionLimit(ByVal nCount As Integer) As Boolean
        ' The parent is asked about the total after the addition. For example, with Fixed=1 and
        ' Rows.Count=6 (5 data rows), adding 3 checks 8. Lists that are not destinations always
        ' pass.
        If m_bDestination Then Return m_objParent.CheckSelectionLimit(m_objGrid.Rows.Count - m_objGrid.Rows.Fixed + nCount)
        Return True
    End Function

    ''' <summary>
    ''' Appends a blank row. When the limit check fails, the function ends without a Return, so it
    ''' yields Nothing. This holds for every Add overload, so callers must test the result.
    ''' </summary>
    Public Function Add() As SelectionItem
        If Me.CheckSelectionLimit(1) Then
            m_objGrid.Rows.Count += 1
            Return Me.Row(Me.RelativeRowIndex(m_objGrid.Rows.Count - 1))
        End If
    End Function

    Public Function Add(ByVal RowIndex As Integer) As SelectionItem
        If Me.CheckSelectionLimit(1) Then
            RowIndex = RealRowIndex(RowIndex)
            ' Rows.Insert is called without the RowIndexOK test used by the other insert
            ' overloads.
            Dim r As Row = m_objGrid.Rows.Insert(RowIndex)
            Return Me.Row(Me.RelativeRowIndex(r.Index))
        End If
    End Function

    Public Function Add(ByVal item As String) As SelectionItem
        If Me.CheckSelectionLimit(1) Then
            Dim nIndex As Integer = m_objGrid.Rows.Count
            m_objGrid.Rows.Count += 1
            ' The text always goes into grid column 0; columns get no fixed-column offset.
            m_objGrid.Item(nIndex, 0) = item
            Return Me.Row(Me.RelativeRowIndex(nIndex))
        End If
    End Function

    Public Function Add(ByVal item As String, ByVal RowIndex As Integer) As SelectionItem
        If Me.CheckSelectionLimit(1) Then
            RowIndex = RealRowIndex(RowIndex)
            If RowIndexOK(m_objGrid, RowIndex) Then
                ' When the position is out of range, the row is appended instead through
                ' Add(item), which runs the limit check a second time.
                m_objGrid.AddItem(item, RowIndex)
                Return Me.Row(Me.RelativeRowIndex(RowIndex))
            Else
                Return Me.Add(item)
            End If
        End If
    End Function

    ''' <summary>
    ''' The array is laid out as (column, row): dimension 1 is the row count checked against the
    ''' limit, and dimension 0 holds the cells.
    ''' </summary>
    Public Function Add(ByVal Items(,) As Object, ByVal FirstItemIsID As Boolean) As SelectionItem
        If Me.CheckSelectionLimit(Items.GetLength(1)) Then
            With m_objGrid
                ' Redraw and AutoResize are switched off so the bulk fill does not repaint or
                ' resize per cell. The saved values are restored below.
                Dim bRedraw As Boolean = .Redraw
                Dim bAutoResize As Boolean = .AutoResize
                .Redraw = False
                .AutoResize = False

                Dim nRow As Integer = .Rows.Count
                ' The grid grows by all new rows at once before any cell is written.
                .Rows.Count += Items.GetLength(1)
                Dim nCol As Integer
                Dim nStartCol As Integer
                ' With an ID column, array column 0 is kept out of the grid cells and every other
                ' array column moves one grid column to the left.
                If FirstItemIsID Then nStartCol = 1 Else nStartCol = 0
                Dim nRowItem As Integer
                Dim nColItem As Integer = Items.GetUpperBound(0)
                Dim nRowCount As Integer = Items.GetUpperBound(1)
                For nRowItem = 0 To nRowCount
                    For nCol = nStartCol To nColItem
                        ' For example, with FirstItemIsID and Items(2, 1), grid row nRow gets
                        ' Items(1,0) in column 0 and Items(2,0) in column 1, and row nRow+1 is
                        ' filled the same way from row 1 of the array.
                        Me.m_objGrid.Item(nRow + nRowItem, nCol - nStartCol) = Items(nCol, nRowItem)
                    Next nCol
                    If FirstItemIsID Then
                        ' The skipped array column 0 becomes the row's ID.
                        CType(Me.m_objGrid.Rows(nRow + nRowItem), RowCol).UserData = Items(0, nRowItem)
                    End If
                Next nRowItem
                .Redraw = bRedraw
                .AutoResize = bAutoResize
                ' Returns a handle to the first of the new rows.
                Return Me.Row(Me.RelativeRowIndex(nRow))
            End With
        End If
    End Function

    Public Function Add(ByVal items() As Object) As SelectionItem
        If Me.CheckSelectionLimit(1) Then
            With m_objGrid
                Dim nRow As Integer
                Dim nCol As Integer
                ' A row is appended only when the array has at least as many elements as the grid
                ' has columns. Extra elements are ignored. A shorter array adds nothing, and the
                ' return then refers to whatever row is last.
                If items.Length >= m_objGrid.Cols.Count Then
                    nRow = .Rows.Count
                    .Rows.Count += 1
                    For nCol = 0 To m_objGrid.Cols.Count - 1
                        Me.m_objGrid.Item(nRow, nCol) = items(nCol)
                    Next nCol
                End If
                Return Me.Row(Me.RelativeRowIndex(.Rows.Count - 1))
            End With
        End If
    End Function

    Public Function Add(ByVal items() As Object, ByVal RowIndex As Integer) As SelectionItem
        If Me.CheckSelectionLimit(1) Then
            RowIndex = Me.RealRowIndex(RowIndex)
            If RowIndexOK(m_objGrid, RowIndex) Then
                ' AddItem places the array's elements from column 0 onward in a new row at the
                ' grid position.
                m_objGrid.AddItem(items, RowIndex, 0)
                Return Me.Row(Me.RelativeRowIndex(RowIndex))
            Else
                Return Me.Add(items)
            End If
        End If
    End Function

    Public Sub Remove(ByVal RowIndex As Integer)
        ' An out-of-range index is ignored without error.
        RowIndex = RealRowIndex(RowIndex)
        If RowIndexOK(m_objGrid, RowIndex) Then
            m_objGrid.Rows.Remove(RowIndex)
        End If
    End Sub

    Public Sub Clear()
        ' Removes all data rows and keeps the fixed header rows.
        m_objGrid.Rows.Count = m_objGrid.Rows.Fixed
    End Sub

    Default Public Property Item(ByVal rowindex As Integer, ByVal ColumnIndex As Integer) As Object
        Get
            'Just return the text in this grid cell
            'Invalid indices will safely return nothing
            rowindex = RealRowIndex(rowindex)
            ' The getter and setter both swallow any exception, so a write to an invalid cell is
            ' lost without notice.
            Dim Result As Object = Nothing
            Try
                Result = m_objGrid.Item(rowindex, ColumnIndex)
            Catch
            End Try
            Return Result
        End Get
        Set(ByVal Value As Object)
            rowindex = RealRowIndex(rowindex)
            Try
                m_objGrid.Item(rowindex, ColumnIndex) = Value
            Catch
                'Should consider throwing some other exception here
            End Try
        End Set
    End Property

    Default Public Property Item(ByVal RowIndex As Integer) As Object()
        Get
            RowIndex = RealRowIndex(RowIndex)
            Dim Result() As Object = Nothing
            Dim objCol As Column
            Try
                ' The returned array has one slot per grid column, including any fixed columns. If
                ' reading fails, the result is Nothing instead of a partial array.
                Dim values(m_objGrid.Cols.Count - 1) As Object
                For Each objCol In m_objGrid.Cols
                    values(objCol.Index) = m_objGrid.Item(RowIndex, objCol.Index)
                Next
                Result = values
            Catch
                'Should consider throwing some other exception here
            End Try
            Return Result
        End Get
        Set(ByVal Value() As Object)
            RowIndex = RealRowIndex(RowIndex)
            Try
                If Value IsNot Nothing Then
                    Dim i As Integer
                    ' The setter writes the smaller of the array length and the column count. A
                    ' shorter array leaves the remaining columns unchanged, and a Nothing array
                    ' changes nothing.
                    For i = 0 To Value.Length - 1
                        If i >= m_objGrid.Cols.Count Then Exit For
                        m_objGrid.Item(RowIndex, i) = Value(i)
                    Next
                End If
            Catch
                'Should consider throwing some other exception here
            End Try
        End Set
    End Property

    Default Public Property Item(ByVal rowindex As Integer, ByVal key As String) As Object
        Get
            rowindex = RealRowIndex(rowindex)
            Dim Result As Object = Nothing
            Try
                ' The string overload uses C1FlexGrid's column-key lookup, and its errors are
                ' swallowed the same way.
                Result = Me.Grid.Item(rowindex, key)
            Catch
                'Should consider throwing some other exception here
            End Try
            Return Result
        End Get
        Set(ByVal Value As Object)
            rowindex = RealRowIndex(rowindex)
            Try
                Me.Grid.Item(rowindex, key) = Value
            Catch
                'Should consider throwing some other exception here
            End Try
        End Set
    End Property

    Public ReadOnly Property Row(ByVal RowIndex As Integer) As SelectionItem
        Get
            RowIndex = RealRowIndex(RowIndex)
            ' The real index is passed because SelectionItem subtracts the fixed rows itself. An
            ' invalid index returns Nothing.
            If RowIndexOK(m_objGrid, RowIndex) Then Return New SelectionItem(RowIndex, Me)
        End Get
    End Property

    Public Property ID(ByVal RowIndex As Integer) As Object
        Get
            RowIndex = RealRowIndex(RowIndex)
            ' When the index is out of range, the getter returns Nothing and the setter does
            ' nothing.
            If RowIndexOK(m_objGrid, RowIndex) Then Return CType(m_objGrid.Rows(RowIndex), RowCol).UserData
        End Get
        Set(ByVal Value As Object)
            RowIndex = RealRowIndex(RowIndex)
            If RowIndexOK(m_objGrid, RowIndex) Then CType(m_objGrid.Rows(RowIndex), RowCol).UserData = Value
        End Set
    End Property

    Public Property Selected(ByVal RowIndex As Integer) As Boolean
        Get
            RowIndex = RealRowIndex(RowIndex)
            ' Out-of-range rows read as False.
            If RowIndexOK(m_objGrid, RowIndex) Then Return m_objGrid.Rows(RowIndex).Selected
        End Get
        Set(ByVal Value As Boolean)
            RowIndex = RealRowIndex(RowIndex)
            If RowIndexOK(m_objGrid, RowIndex) Then m_objGrid.Rows(RowIndex).Selected = Value
        End Set
    End Property

    Public Property Visible(ByVal RowIndex As Integer) As Boolean
        Get
            RowIndex = RealRowIndex(RowIndex)
            ' Hiding a row does not remove it: it still counts in Count and appears in
            ' enumeration, ToArray and InClause.
            If RowIndexOK(m_objGrid, RowIndex) Then Return CType(m_objGrid.Rows(RowIndex), RowCol).Visible
        End Get
        Set(ByVal Value As Boolean)
            RowIndex = RealRowIndex(RowIndex)
            If RowIndexOK(m_objGrid, RowIndex) Then CType(m_objGrid.Rows(RowIndex), RowCol).Visible = Value
        End Set
    End Property

    Public Property ForeColor(ByVal RowIndex As Integer) As System.Drawing.Color
        Get
            RowIndex = RealRowIndex(RowIndex)
            ' The getter reads StyleDisplay, the style the row actually shows. The setter writes
            ' StyleNew, the row's own style. An out-of-range getter returns the default Color.
            If RowIndexOK(m_objGrid, RowIndex) Then Return CType(m_objGrid.Rows(RowIndex), RowCol).StyleDisplay.ForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            RowIndex = RealRowIndex(RowIndex)
            If RowIndexOK(m_objGrid, RowIndex) Then CType(m_objGrid.Rows(RowIndex), RowCol).StyleNew.ForeColor = Value
        End Set
    End Property

    Public Property BackColor(ByVal RowIndex As Integer) As System.Drawing.Color
        Get
            RowIndex = RealRowIndex(RowIndex)
            If RowIndexOK(m_objGrid, RowIndex) Then Return CType(m_objGrid.Rows(RowIndex), RowCol).StyleDisplay.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            RowIndex = RealRowIndex(RowIndex)
            If RowIndexOK(m_objGrid, RowIndex) Then CType(m_objGrid.Rows(RowIndex), RowCol).StyleNew.BackColor = Value
        End Set
    End Property

    ''' <summary>
    ''' Makes a cell range from column 0 to the last column of the row the grid's current selection.
    ''' </summary>
    Public Sub SelectRow(ByVal RowIndex As Integer)
        RowIndex = RealRowIndex(RowIndex)
        If RowIndexOK(m_objGrid, RowIndex) Then
            m_objGrid.Select(RowIndex, 0, RowIndex, m_objGrid.Cols.Count - 1)
        End If
    End Sub

    Public Property Count() As Integer
        Get
            ' Number of data rows.
            Return m_objGrid.Rows.Count - m_objGrid.Rows.Fixed
        End Get
        Set(ByVal Value As Integer)
            ' Setting the count adds blank rows or cuts rows from the bottom, with no limit check.
            ' For example, Count=5 with one fixed row gives Rows.Count=6.
            m_objGrid.Rows.Count = Value + m_objGrid.Rows.Fixed
        End Set
    End Property

    ''' <summary>
    ''' Builds a (column, row) array in the same layout that Add(Items(,), False) accepts, covering
    ''' every column and every data row, hidden ones included. For example, with Fixed=1, 4 grid
    ''' rows and 3 columns, the result is result(2, 2).
    ''' </summary>
    Public Function ToArray() As Object(,)
        With m_objGrid
            Dim nRow As Integer
            Dim nRows As Integer = .Rows.Fixed
            Dim result(.Cols.Count - 1, .Rows.Count - nRows - 1) As Object
            Dim objCol As Column
            For nRow = nRows To .Rows.Count - 1
                For Each objCol In .Cols
                    result(objCol.Index, nRow - nRows) = .Item(nRow, objCol.Index)
                Next
            Next nRow
            Return result
        End With
    End Function

    Public Overloads Function ToArrayID() As Object()
        With m_objGrid
            Dim nRow As Integer
            Dim nRows As Integer = .Rows.Fixed
            Dim result(.Rows.Count - nRows - 1) As Object
            For nRow = nRows To .Rows.Count - 1
                ' Convert.ToInt32 turns a Nothing UserData into 0 and throws on IDs that are not
                ' numeric. The elements come back as boxed Integers.
                result(nRow - nRows) = Convert.ToInt32(CType(.Rows(nRow), RowCol).UserData)
            Next nRow
            Return result
        End With
    End Function

    Public Overloads Function ToArrayID(ByVal ColumnKey As String) As Object()
        ' Resolves the key with GetIndexFromKey, then reads that column like the index overload.
        Return ToArrayID(modGARMEREXSelection.GetIndexFromKey(m_objGrid, ColumnKey))
    End Function

    Public Overloads Function ToArrayID(ByVal ColumnIndex As Integer) As Object()
        With m_objGrid
            Dim nRow As Integer
            Dim nRows As Integer = .Rows.Fixed
            Dim result(.Rows.Count - nRows - 1) As Object
            ' For an invalid column, the result is still one slot per data row, all Nothing.
            If ColumnIndexOK(m_objGrid, ColumnIndex) Then
                For nRow = nRows To .Rows.Count - 1
                    result(nRow - nRows) = .Item(nRow, ColumnIndex)
                Next nRow
            End If
            Return result
        End With
    End Function

    ''' <summary>
    ''' Joins each row's ID with commas, without quotes or parentheses. For example, IDs 4 and 7
    ''' give "4,7". A row with no ID adds an empty entry, and an empty list gives "".
    ''' </summary>
    Public Overloads Function InClause() As String
        Dim sb As New System.Text.StringBuilder
        Dim nRow As Integer
        With m_objGrid.Rows
            For nRow = .Fixed To .Count - 1
                If sb.Length > 0 Then sb.Append(",")
                sb.Append(Convert.ToString(CType(m_objGrid.Rows(nRow), RowCol).UserData))
            Next
        End With
        Return sb.ToString
    End Function

    Public Overloads Function InClause(ByVal ColumnIndex As Integer, Optional ByVal bNumeric As Boolean = True) As String
        'Create a string to be used in a "SQL in" clause using the given column index or key.  If bNumeric
        'is true, no single quotes will be inserted around the values. E.g (1,2,3)  If it is False, all
        'values will be surrounded by single quotes.  E.g. ('a','b','c')
        Dim sb As New System.Text.StringBuilder
        ' An invalid column gives "". The output has no surrounding parentheses, so the caller
        ' must supply them.
        If ColumnIndexOK(m_objGrid, ColumnIndex) Then
            Dim nRow As Integer
            With m_objGrid.Rows
                For nRow = .Fixed To .Count - 1
                    If sb.Length > 0 Then sb.Append(",")
                    If Not bNumeric Then sb.Append("'")
                    Dim szValue As String = Convert.ToString(m_objGrid.Item(nRow, ColumnIndex))
                    ' Quotes are doubled in text mode only. For example, O'Neil becomes 'O''Neil'.
                    ' Numeric mode appends the raw text.
                    If Not bNumeric Then szValue = szValue.Replace("'", "''")
                    sb.Append(szValue)
                    If Not bNumeric Then sb.Append("'")
                Next
            End With
        End If
        Return sb.ToString
    End Function

    Public Overloads Function InClause(ByVal ColumnKey As String, Optional ByVal bNumeric As Boolean = True) As String
        'Works the same as the above function, but accepts a column
        'key instead of an index
        Return InClause(GetIndexFromKey(m_objGrid, ColumnKey), bNumeric)
    End Function

    ''' <summary>
    ''' Returns the data index of the first row whose ID equals the argument, or -1. Every data row
    ''' reached before a match must have a UserData, since Equals is called on it. Equals is
    ''' type-sensitive: a boxed Integer 5 does not match a Long 5.
    ''' </summary>
    Public Overloads Function Find(ByVal objUserData As Object) As Integer
        With m_objGrid
            Dim nRow As Integer
            For nRow = .Rows.Fixed To .Rows.Count - 1
                If CType(.Rows(nRow), RowCol).UserData.Equals(objUserData) Then Return RelativeRowIndex(nRow)
            Next
        End With
        Return -1
    End Function

    Public Overloads Function Find(ByVal szItem As String, ByVal ColumnIndex As Integer) As Integer
        'Returns into Me
        ' (1) Index (zero based) if found
        ' (2) -1 if not found
        Dim nRowIndex As Integer = m_objGrid.FindRow(szItem, m_objGrid.Rows.Fixed, ColumnIndex, False, True, False)
        If nRowIndex < 0 Then Return -1
        Return RelativeRowIndex(nRowIndex)
    End Function

    Public Overloads Function Find(ByVal szItem As String, ByVal ColumnKey As String) As Integer
        'Returns into Me
        ' (1) Index (zero based) if found
        ' (2) -1 if not found
        Dim objColumn As Column = GetColumn(m_objGrid, ColumnKey)
        If Not objColumn Is Nothing Then
            Dim nRowIndex As Integer = m_objGrid.FindRow(szItem, m_objGrid.Rows.Fixed, objColumn.Index, False, True, False)
            If nRowIndex < 0 Then Return -1
            Return RelativeRowIndex(nRowIndex)
        End If
        Return -1
    End Function

    Public Sub AutoResize()
        Dim nColVisible As Integer = -1
        Dim nCol As Integer
        ' Scans from the rightmost column to find the last visible one. Only that column is passed
        ' to SizeOneColumn.
        For nCol = m_objGrid.Cols.Count - 1 To 0 Step -1
            If CType(m_objGrid.Cols(nCol), RowCol).Visible Then
                nColVisible = nCol
                Exit For
            End If
        Next nCol
        If nColVisible >= 0 Then
            FlexGrid.Functions.SizeOneColumn(m_objGrid, nColVisible)
        End If
        ' Row heights are always recalculated, even when no column is visible.
        m_objGrid.AutoSizeRows()
    End Sub

#Region "SelectionItemIterator class"
    ''' <summary>
    ''' Works in real grid indexes, unlike the rest of the public API.
    ''' </summary>
    Public Class SelectionItemIterator
        Implements System.Collections.IEnumerator

        Private m_nIndex As Integer = 0
        Private m_objSelectionItem As SelectionItems

        Sub New(ByVal obj As SelectionItems)
            'Parent object -- this really should be an interface and not the class
            m_objSelectionItem = obj
            ' The enumerator starts one row before the first data row, so the first MoveNext lands
            ' on it.
            m_nIndex = obj.Grid.Rows.Fixed - 1
        End Sub

        Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
            'Advance to the next row
            'If we've passed the last row then we've reached the end of the collection and thus return FALSE
            m_nIndex += 1
            ' Rows.Count is read on each step, so rows appended during the loop are visited, and
            ' removals shift which rows come next.
            If m_nIndex < m_objSelectionItem.Grid.Rows.Count Then
                Return True
            Else
                ' At the end the position rewinds, so Current then throws and a further MoveNext
                ' starts over from the first data row.
                m_nIndex = m_objSelectionItem.Grid.Rows.Fixed - 1
                Return False
            End If
        End Function

        Public ReadOnly Property Current() As Object Implements System.Collections.IEnumerator.Current
            'This is the primary reason we create the iterator class
            Get
                'The index should be the same as what is currently set in the MoveNext call so return the object using the same index
                If m_nIndex < m_objSelectionItem.Grid.Rows.Fixed Then Throw New InvalidOperationException
                ' Passes the real index, which the SelectionItem constructor converts to a data
                ' index.
                Return New SelectionItem(m_nIndex, m_objSelectionItem)
            End Get
        End Property

        Public Sub Reset() Implements System.Collections.IEnumerator.Reset
            'Set the position before the first item
            m_nIndex = m_objSelectionItem.Grid.Rows.Fixed - 1
        End Sub
    End Class
#End Region

    ''' <summary>
    ''' Each call creates a new iterator, so nested or repeated For Each loops do not share a
    ''' position.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        'This is what we want to have called when a programmer tries to loop the SelectionItems object with a FOR EACH block.
        '*classname*.SelectionItemIterator is the name of the inner class we use to traverse the list. But now it uses the iterator NOT the indexer.
        Return New SelectionItemIterator(Me)
    End Function
End Class

''' <summary>
''' Handle for one column. Unlike SelectionItem, it stores the index exactly as given, with no
''' fixed-column offset, and forwards every property to SelectionColumns.
''' </summary>
Public Class SelectionColumn
    Implements IDisposable

    Private m_nIndex As Integer
    Private m_objCol As SelectionColumns

    Friend Sub New(ByVal ColIndex As Integer, ByVal objCol As SelectionColumns)
        m_nIndex = ColIndex
        m_objCol = objCol
    End Sub

    Friend Sub Dispose() Implements IDisposable.Dispose
        m_objCol = Nothing
    End Sub

    Public ReadOnly Property Index() As Integer
        Get
            Return m_nIndex
        End Get
    End Property

    ''' <summary>
    ''' The key can only be read through this handle.
    ''' </summary>
    Public ReadOnly Property Key() As String
        Get
            Return m_objCol.Key(m_nIndex)
        End Get
    End Property

    Public Property Visible() As Boolean
        Get
            Return m_objCol.Visible(m_nIndex)
        End Get
        Set(ByVal Value As Boolean)
            m_objCol.Visible(m_nIndex) = Value
        End Set
    End Property

    Public Property TextAlign() As GARMEREXSelectionTextAlign
        Get
            Return m_objCol.TextAlign(m_nIndex)
        End Get
        Set(ByVal Value As GARMEREXSelectionTextAlign)
            m_objCol.TextAlign(m_nIndex) = Value
        End Set
    End Property

    Public Property Caption() As String
        Get
            Return m_objCol.Caption(m_nIndex)
        End Get
        Set(ByVal Value As String)
            m_objCol.Caption(m_nIndex) = Value
        End Set
    End Property

    Public Property Width() As Integer
        Get
            Return m_objCol.Width(m_nIndex)

        End Get
        Set(ByVal Value As Integer)
            m_objCol.Width(m_nIndex) = Value
        End Set
    End Property

    Public Property WidthDisplay() As Integer
        Get
            Return m_objCol.WidthDisplay(m_nIndex)
        End Get
        Set(ByVal Value As Integer)
            m_objCol.WidthDisplay(m_nIndex) = Value
        End Set
    End Property

    Public Property EditMask() As String
        Get
            Return m_objCol.EditMask(m_nIndex)
        End Get
        Set(ByVal Value As String)
            m_objCol.EditMask(m_nIndex) = Value
        End Set
    End Property

    Public Property Format() As String
        Get
            Return m_objCol.Format(m_nIndex)
        End Get
        Set(ByVal Value As String)
            m_objCol.Format(m_nIndex) = Value
        End Set
    End Property

    Public Property DataType() As System.Type
        Get
            Return m_objCol.DataType(m_nIndex)
        End Get
        Set(ByVal Value As System.Type)
            m_objCol.DataType(m_nIndex) = Value
        End Set
    End Property

    Public Sub Sort(ByVal SortFlags As GARMEREXSelectionSortFlags)
        ' Sorting goes through the parent collection with this handle's column index.
        m_objCol.Sort(SortFlags, m_nIndex)
    End Sub

    Public Sub ShowSort(ByVal bAscending As Boolean)
        m_objCol.ShowSort(bAscending, m_nIndex)
    End Sub

End Class
