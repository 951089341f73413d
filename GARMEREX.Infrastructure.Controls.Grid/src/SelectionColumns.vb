' Keeps two FlexGrid controls, an available grid and a selected grid, with matching column
' layouts, and applies each column change to both at the same index. Index checks and key lookups
' are made only against the available grid, and the result is then used on both grids. Each
' key-based member turns the key into an index through GetIndexFromKey and calls the index-based
' version. The module supplies the range checks, key lookups and sorting helpers. Enumerating the
' collection yields one SelectionColumn wrapper for each non-fixed column.
Imports C1.Win.C1FlexGrid
Imports System.Reflection
#Region "selection columns collection"
Public Class SelectionColumns
    Implements IDisposable
    Implements IEnumerable
    ''' <summary>
    ''' Reference grid for every bounds check and key lookup; its column indices are used unchanged
    ''' on the selected grid, so both grids must keep the same column count and order.
    ''' </summary>
    Dim m_objGridAvail As C1FlexGrid
    Dim m_objGridSel As C1FlexGrid

#Region "properties"
    Friend ReadOnly Property AvailableGrid() As C1FlexGrid
        Get
            Return m_objGridAvail
        End Get
    End Property
    Friend ReadOnly Property SelectedGrid() As C1FlexGrid
        Get
            Return m_objGridSel
        End Get
    End Property
#End Region
#Region "constructors"
    ''' <summary>
    ''' The grids belong to the caller; this object only holds references to them.
    ''' </summary>
    Friend Sub New(ByVal objGA As C1FlexGrid, ByVal objGS As C1FlexGrid)
        m_objGridAvail = objGA
        m_objGridSel = objGS
    End Sub
#End Region
#Region "dispose"
    ''' <summary>
    ''' Only drops the two references without disposing the grids, so any later member call fails
    ''' with a NullReferenceException.
    ''' </summary>
    Friend Sub Dispose() Implements IDisposable.Dispose
        m_objGridAvail = Nothing
        m_objGridSel = Nothing
    End Sub
#End Region
#Region "add"
    ''' <summary>
    ''' These short overloads append after the last column of the available grid; when no key is
    ''' given the column name is left as Nothing.
    ''' </summary>
    Public Function Add() As SelectionColumn
        Return Add(Nothing, GetType(String), Nothing, m_objGridAvail.Cols.Count)
    End Function
    Public Function Add(ByVal DataType As Type) As SelectionColumn
        Return Add(Nothing, DataType, Nothing, m_objGridAvail.Cols.Count)
    End Function
    Public Function Add(ByVal DataType As Type, ByVal Caption As String) _
                        As SelectionColumn
        Return Add(Nothing, DataType, Caption, m_objGridAvail.Cols.Count)
    End Function
    Public Function Add(ByVal DataType As Type, ByVal ColumnIndex As Integer) _
                        As SelectionColumn
        Return Add(Nothing, DataType, Nothing, ColumnIndex)
    End Function
    Public Function Add(ByVal DataType As Type, ByVal Caption As String, _
                        ByVal ColumnIndex As Integer) As SelectionColumn
        Return Add(Nothing, DataType, Caption, ColumnIndex)
    End Function
    ''' <summary>
    ''' ColumnIndex may range from 0 to Cols.Count, where Cols.Count means append. For example, with
    ''' 3 columns, 3 appends, 1 inserts and shifts the old columns 1 and 2 to 2 and 3, and 4 changes
    ''' nothing and returns Nothing. ColumnWidth 0 keeps the grid's default width.
    ''' </summary>
    Public Function Add(ByVal Key As String, ByVal DataType As Type, _
                        ByVal Caption As String, ByVal ColumnIndex As Integer, Optional ByVal ColumnWidth As Integer = 0) As SelectionColumn

        If ColumnIndex >= 0 And ColumnIndex <= m_objGridAvail.Cols.Count Then
            Dim col As C1.Win.C1FlexGrid.Column
            ' Insert shifts later columns right; Add is used for the position just past the end,
            ' where Insert cannot be used.
            If ColumnIndex < m_objGridAvail.Cols.Count Then
                col = m_objGridAvail.Cols.Insert(ColumnIndex)
            Else
                col = m_objGridAvail.Cols.Add()
            End If
            With col
                .Name = Key
                .Caption = Caption
                .DataType = DataType
                ' Only the available grid lets the user resize this column; the selected copy
                ' below sets AllowResizing to False.
                .AllowResizing = True
                .AllowEditing = False
                .AllowDragging = False
                .AllowMerging = False
                .Style.WordWrap = True
                .StyleNew.WordWrap = True
                If ColumnWidth > 0 Then .Width = ColumnWidth
            End With
            ' The selected grid's own count is checked, so when both counts match the new column
            ' lands at the same position in both grids.
            If ColumnIndex < m_objGridSel.Cols.Count Then
                col = m_objGridSel.Cols.Insert(ColumnIndex)
            Else
                col = m_objGridSel.Cols.Add()
            End If
            With col
                .Name = Key
                .Caption = Caption
                .DataType = DataType
                .AllowResizing = False
                .AllowEditing = False
                .AllowDragging = False
                .AllowMerging = False
                .Style.WordWrap = True
                .StyleNew.WordWrap = True
                If ColumnWidth > 0 Then .Width = ColumnWidth
            End With
            ' col is now the selected-grid column. Column checks its index against the available
            ' grid's non-fixed range, so a column inserted among the fixed columns is still added
            ' but Nothing is returned.
            Return Column(col.Index)
        End If
    End Function
    Public Function Add(ByVal Key As String, ByVal DataType As Type, _
            ByVal Caption As String) As SelectionColumn
        Return Add(Key, DataType, Caption, m_objGridAvail.Cols.Count)
    End Function
#End Region
#Region "remove"
    ''' <summary>
    ''' An index that is fixed or out of range is ignored. Otherwise the column at that index is
    ''' removed from both grids, and every later index shifts down by one.
    ''' </summary>
    Public Sub Remove(ByVal ColumnIndex As Integer)
        If ColumnIndexOK(m_objGridAvail, ColumnIndex) = True Then
            m_objGridAvail.Cols.Remove(ColumnIndex)
            m_objGridSel.Cols.Remove(ColumnIndex)
        End If
    End Sub
    ''' <summary>
    ''' Any exception from the lookup or from the removal is swallowed, so an unknown key leaves
    ''' both grids unchanged.
    ''' </summary>
    Public Sub Remove(ByVal Key As String)
        Try
            Dim col As C1.Win.C1FlexGrid.Column
            col = m_objGridAvail.Cols.Item(Key)
            Dim nIndex As Integer
            nIndex = col.Index
            Remove(nIndex)
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region "count"
    ''' <summary>
    ''' Includes fixed columns, so valid column indices run from Cols.Fixed to Count - 1.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Return m_objGridAvail.Cols.Count
        End Get
    End Property
#End Region
#Region "Key"
    ''' <summary>
    ''' For a fixed or out-of-range index no Return runs, so the property yields Nothing.
    ''' </summary>
    Default Public ReadOnly Property Key(ByVal ColumnIndex As Integer) As String
        Get
            Dim col As C1.Win.C1FlexGrid.Column
            col = GetColumn(m_objGridAvail, ColumnIndex)
            If col Is Nothing = False Then
                Return col.Name
            End If
        End Get
    End Property
#End Region
#Region "Index"
    ''' <summary>
    ''' An unknown key leaves the function without a Return, so it yields 0 and not the -1 that
    ''' GetIndexFromKey gives. Callers cannot tell that result apart from column 0.
    ''' </summary>
    Public ReadOnly Property Index(ByVal Key As String) As Integer
        Get
            Dim col As C1.Win.C1FlexGrid.Column
            col = GetColumn(m_objGridAvail, Key)
            If col Is Nothing = False Then
                Return col.Index
            End If
        End Get
    End Property
#End Region
#Region "visible"
    ''' <summary>
    ''' Returns False for an invalid index. The setter writes to both grids so the visible columns
    ''' stay aligned.
    ''' </summary>
    Public Property Visible(ByVal ColumnIndex As Integer) As Boolean
        Get
            If ColumnIndexOK(m_objGridAvail, ColumnIndex) = True Then
                Return m_objGridAvail.Cols(ColumnIndex).Visible
            End If
        End Get
        Set(ByVal Value As Boolean)
            If ColumnIndexOK(m_objGridAvail, ColumnIndex) = True Then
                m_objGridAvail.Cols(ColumnIndex).Visible = Value
                m_objGridSel.Cols(ColumnIndex).Visible = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' An unknown key becomes -1, which ColumnIndexOK rejects. The getter then returns the type's
    ''' default and the setter does nothing; the same holds for every key-based property pair below.
    ''' </summary>
    Public Property Visible(ByVal key As String) As Boolean
        Get
            Return Visible(GetIndexFromKey(m_objGridAvail, key))
        End Get
        Set(ByVal Value As Boolean)
            Visible(GetIndexFromKey(m_objGridAvail, key)) = Value
        End Set
    End Property
#End Region
#Region "textalign"
    Public Property TextAlign(ByVal key As String) As GARMEREXSelectionTextAlign
        Get
            Return TextAlign(GetIndexFromKey(m_objGridAvail, key))
        End Get
        Set(ByVal Value As GARMEREXSelectionTextAlign)
            TextAlign(GetIndexFromKey(m_objGridAvail, key)) = Value
        End Set
    End Property
    ''' <summary>
    ''' The value is converted by its numeric value between GARMEREXSelectionTextAlign and the
    ''' grid's own alignment type, so the two must share the same numbering.
    ''' </summary>
    Public Property TextAlign(ByVal ColumnIndex As Integer) As GARMEREXSelectionTextAlign
        Get
            If ColumnIndexOK(m_objGridAvail, ColumnIndex) = True Then
                Return m_objGridAvail.Cols(ColumnIndex).TextAlign
            End If
        End Get
        Set(ByVal Value As GARMEREXSelectionTextAlign)
            If ColumnIndexOK(m_objGridAvail, ColumnIndex) = True Then
                m_objGridAvail.Cols(ColumnIndex).TextAlign = Value
                m_objGridSel.Cols(ColumnIndex).TextAlign = Value
            End If
        End Set
    End Property
#End Region
#Region "caption"
    Public Property Caption(ByVal ColumnIndex As Integer) As String
        Get
            If ColumnIndexOK(m_objGridAvail, ColumnIndex) = True Then
                Return m_objGridAvail.Cols(ColumnIndex).Caption
            End If
        End Get
        Set(ByVal Value As String)
            If ColumnIndexOK(m_objGridAvail, ColumnIndex) = True Then
                m_objGridAvail.Cols(ColumnIndex).Caption = Value
                m_objGridSel.Cols(ColumnIndex).Caption = Value
            End If
        End Set
    End Property
    Public Property Caption(ByVal key As String) As String
        Get
            Return Caption(GetIndexFromKey(m_objGridAvail, key))
        End Get
        Set(ByVal Value As String)
            Caption(GetIndexFromKey(m_objGridAvail, key)) = Value
        End Set
    End Property
#End Region
#Region "width"
    ''' <summary>
    ''' Returns 0 for an invalid index. Setting it gives both grids the same width even if
    ''' AutoResize made them differ.
    ''' </summary>
    Public Property Width(ByVal ColumnIndex As Integer) As Integer
        Get
            If ColumnIndexOK(m_objGridAvail, ColumnIndex) = True Then
                Return m_objGridAvail.Cols(ColumnIndex).Width
            End If
        End Get
        Set(ByVal Value As Integer)
            If ColumnIndexOK(m_objGridAvail, ColumnIndex) = True Then
                m_objGridAvail.Cols(ColumnIndex).Width = Value
                m_objGridSel.Cols(ColumnIndex).Width = Value
            End If
        End Set
    End Property
    Public Property Width(ByVal key As String) As Integer
        Get
            Return Width(GetIndexFromKey(m_objGridAvail, key))
        End Get
        Set(ByVal Value As Integer)
            Width(GetIndexFromKey(m_objGridAvail, key)) = Value
        End Set
    End Property
#End Region
#Region "widthdisplay"
    ''' <summary>
    ''' Reads from the available grid only and writes the same value to both grids, as Width does.
    ''' </summary>
    Public Property WidthDisplay(ByVal ColumnIndex As Integer) As Integer
        Get
            If ColumnIndexOK(m_objGridAvail, ColumnIndex) = True Then
                Return m_objGridAvail.Cols(ColumnIndex).WidthDisplay
            End If
        End Get
        Set(ByVal Value As Integer)
            If ColumnIndexOK(m_objGridAvail, ColumnIndex) = True Then
                m_objGridAvail.Cols(ColumnIndex).WidthDisplay = Value
                m_objGridSel.Cols(ColumnIndex).WidthDisplay = Value
            End If
        End Set
    End Property
    Public Property WidthDisplay(ByVal key As String) As Integer
        Get
            Return WidthDisplay(GetIndexFromKey(m_objGridAvail, key))
        End Get
        Set(ByVal Value As Integer)
            WidthDisplay(GetIndexFromKey(m_objGridAvail, key)) = Value
        End Set
    End Property
#End Region
#Region "editmask"
    ''' <summary>
    ''' The mask is copied to both grids, although Add makes every column non-editable in both.
    ''' </summary>
    Public Property EditMask(ByVal ColumnIndex As Integer) As String
        Get
            If ColumnIndexOK(m_objGridAvail, ColumnIndex) = True Then
                Return m_objGridAvail.Cols(ColumnIndex).EditMask
            End If
        End Get
        Set(ByVal Value As String)
            If ColumnIndexOK(m_objGridAvail, ColumnIndex) = True Then
                m_objGridAvail.Cols(ColumnIndex).EditMask = Value
                m_objGridSel.Cols(ColumnIndex).EditMask = Value
            End If
        End Set
    End Property
    Public Property EditMask(ByVal key As String) As String
        Get
            Return EditMask(GetIndexFromKey(m_objGridAvail, key))
        End Get
        Set(ByVal Value As String)
            EditMask(GetIndexFromKey(m_objGridAvail, key)) = Value
        End Set
    End Property

#End Region
#Region "format"
    Public Property Format(ByVal ColumnIndex As Integer) As String
        Get
            If ColumnIndexOK(m_objGridAvail, ColumnIndex) = True Then
                Return m_objGridAvail.Cols(ColumnIndex).Format
            End If
        End Get
        Set(ByVal Value As String)
            If ColumnIndexOK(m_objGridAvail, ColumnIndex) = True Then
                m_objGridAvail.Cols(ColumnIndex).Format = Value
                m_objGridSel.Cols(ColumnIndex).Format = Value
            End If
        End Set
    End Property
    Public Property Format(ByVal key As String) As String
        Get
            Return Format(GetIndexFromKey(m_objGridAvail, key))
        End Get
        Set(ByVal Value As String)
            Format(GetIndexFromKey(m_objGridAvail, key)) = Value
        End Set
    End Property
#End Region
#Region "datatype"
    ''' <summary>
    ''' Changing the type here affects how both grids store and sort the values in that column.
    ''' </summary>
    Public Property DataType(ByVal ColumnIndex As Integer) As Type
        Get
            If ColumnIndexOK(m_objGridAvail, ColumnIndex) = True Then
                Return m_objGridAvail.Cols(ColumnIndex).DataType
            End If
        End Get
        Set(ByVal Value As Type)
            If ColumnIndexOK(m_objGridAvail, ColumnIndex) = True Then
                m_objGridAvail.Cols(ColumnIndex).DataType = Value
                m_objGridSel.Cols(ColumnIndex).DataType = Value
            End If
        End Set
    End Property
    Public Property DataType(ByVal key As String) As Type
        Get
            Return DataType(GetIndexFromKey(m_objGridAvail, key))
        End Get
        Set(ByVal Value As Type)
            DataType(GetIndexFromKey(m_objGridAvail, key)) = Value
        End Set
    End Property
#End Region
#Region "column"
    ''' <summary>
    ''' Builds a new wrapper on each call, so two reads of the same column give different objects. A
    ''' fixed or invalid index gives Nothing.
    ''' </summary>
    Public ReadOnly Property Column(ByVal ColumnIndex As Integer) As SelectionColumn
        Get
            If ColumnIndexOK(m_objGridAvail, ColumnIndex) = True Then
                Return New SelectionColumn(ColumnIndex, Me)
            End If
        End Get
    End Property
    Public ReadOnly Property Column(ByVal Key As String) As SelectionColumn
        Get
            Return Column(GetIndexFromKey(m_objGridAvail, Key))
        End Get
    End Property
#End Region
#Region "sort"
    ''' <summary>
    ''' Each grid is sorted on its own rows with the same flags and column. The flags value is
    ''' passed on to the grid's own sort flags type by its numeric value.
    ''' </summary>
    Public Sub Sort(ByVal SortFlags As GARMEREXSelectionSortFlags, ByVal ColumnIndex As Integer)
        If ColumnIndexOK(m_objGridAvail, ColumnIndex) = True Then
            SortGrid(m_objGridAvail, SortFlags, ColumnIndex)
            SortGrid(m_objGridSel, SortFlags, ColumnIndex)
        End If
    End Sub
    Public Sub Sort(ByVal SortFlags As GARMEREXSelectionSortFlags, ByVal ColumnKey As String)
        Sort(SortFlags, GetIndexFromKey(m_objGridAvail, ColumnKey))
    End Sub
    ''' <summary>
    ''' One comparer instance serves both grids; SortGrid attaches each grid to it in turn, so
    ''' Compare always reads the grid that is being sorted.
    ''' </summary>
    Public Sub Sort(ByVal compare As GARMEREXSelectionSort)
        SortGrid(m_objGridAvail, compare)
        SortGrid(m_objGridSel, compare)
    End Sub
#End Region
#Region "showsort"
    ''' <summary>
    ''' Only moves the sort indicator in both grids to the column; the rows keep their current
    ''' order.
    ''' </summary>
    Public Sub ShowSort(ByVal bAscending As Boolean, ByVal ColumnIndex As Integer)
        Dim order As C1.Win.C1FlexGrid.SortFlags
        If bAscending = True Then
            order = C1.Win.C1FlexGrid.SortFlags.Ascending
        Else
            order = C1.Win.C1FlexGrid.SortFlags.Descending
        End If
        If ColumnIndexOK(m_objGridAvail, ColumnIndex) = True Then
            m_objGridAvail.ShowSortAt(order, ColumnIndex)
            m_objGridSel.ShowSortAt(order, ColumnIndex)
        End If
    End Sub
    Public Sub ShowSort(ByVal bAscending As Boolean, ByVal ColumnKey As String)
        ShowSort(bAscending, GetIndexFromKey(m_objGridAvail, ColumnKey))
    End Sub
#End Region
#Region "autoresize"
    ''' <summary>
    ''' Each grid fits its widths to its own contents, so afterwards the two grids can have
    ''' different widths for the same column.
    ''' </summary>
    Public Sub AutoResize()
        m_objGridAvail.AutoSizeCols()
        m_objGridSel.AutoSizeCols()
    End Sub
    ''' <summary>
    ''' Scans from the rightmost column to the left, fixed columns included, and sizes the first
    ''' visible one in both grids. For example, with 5 columns where 3 and 4 are hidden, column 2 is
    ''' sized; if none is visible nothing happens.
    ''' </summary>
    Public Sub AutoResizeLast()
        If m_objGridAvail.Cols.Count > 0 Then
            Dim nFirst As Integer = -1
            For nCount As Integer = m_objGridAvail.Cols.Count - 1 To 0 Step -1
                If m_objGridAvail.Cols(nCount).Visible = True Then
                    nFirst = nCount
                    Exit For
                End If
            Next nCount
            If nFirst >= 0 Then
                GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(m_objGridAvail, nFirst)
                GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(m_objGridSel, nFirst)
            End If
        End If
    End Sub
#End Region
#Region "getenumerator"
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator

        Return New SelectionColumnIterator(Me)

    End Function

    ''' <summary>
    ''' Starts one before the first non-fixed column, so the first MoveNext lands on it. For
    ''' example, Fixed = 1 and Count = 4 yields columns 1, 2 and 3, and the fourth MoveNext returns
    ''' False.
    ''' </summary>
    Public Class SelectionColumnIterator
        Implements IEnumerator
        Dim m_nIndex As Integer = 0
        Dim m_objCol As SelectionColumns

        Public Sub New(ByVal obj As SelectionColumns)

            m_objCol = obj
            Me.m_nIndex = obj.AvailableGrid.Cols.Fixed - 1

        End Sub

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            Me.m_nIndex += 1
            If Me.m_nIndex < m_objCol.AvailableGrid.Cols.Count Then
                Return True
            Else
                ' Resetting after the end makes Current throw again, and a further MoveNext starts
                ' the pass over from the first non-fixed column.
                Me.m_nIndex = m_objCol.AvailableGrid.Cols.Fixed - 1
                Return False
            End If
        End Function

        Public ReadOnly Property Current() As Object Implements IEnumerator.Current
            Get
                ' Before the first MoveNext, or after the end, the index is still on the fixed
                ' area, so reading Current there throws.
                If Me.m_nIndex < m_objCol.AvailableGrid.Cols.Fixed Then
                    Throw New InvalidOperationException
                End If
                Return New SelectionColumn(Me.m_nIndex, m_objCol)
            End Get
        End Property

        Public Sub Reset() Implements IEnumerator.Reset
            Me.m_nIndex = m_objCol.AvailableGrid.Cols.Fixed - 1
        End Sub

    End Class

#End Region


End Class
#End Region

#Region "sort"
''' <summary>
''' Base for custom row comparers used by Sort. Derived classes implement Compare and can read cells
''' through Item, which works only while SortGrid has a grid attached.
''' </summary>
Public MustInherit Class GARMEREXSelectionSort
    Implements IComparer
    Dim m_objGrid As C1.Win.C1FlexGrid.C1FlexGrid

    Public Sub New()
    End Sub

    Friend WriteOnly Property GridObject() As C1.Win.C1FlexGrid.C1FlexGrid
        Set(ByVal Value As C1.Win.C1FlexGrid.C1FlexGrid)
            m_objGrid = Value
        End Set
    End Property
    ''' <summary>
    ''' Outside a SortGrid call the grid reference is Nothing, so this call throws a
    ''' NullReferenceException.
    ''' </summary>
    Public Function Item(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As Object
        Return m_objGrid.Item(RowIndex, ColumnIndex)
    End Function
    Public MustOverride Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare


End Class
#End Region

#Region "module"
Friend Module modGARMEREXSelection
    ''' <summary>
    ''' A grid with only fixed rows gets one hidden row for the length of the sort, and that row is
    ''' removed afterwards. For example, Fixed = 1 and Count = 1 adds row 1, sorts, then removes row
    ''' 1; a grid with data rows is sorted directly.
    ''' </summary>
    Public Sub SortGrid(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nOrder As C1.Win.C1FlexGrid.SortFlags, ByVal nCol As Integer)
        Dim bAdded As Boolean

        If grd.Rows.Count <= grd.Rows.Fixed Then
            grd.Rows.Add()
            grd.Rows(grd.Rows.Count - 1).Visible = False
            bAdded = True
        End If
        grd.Sort(nOrder, nCol)
        If bAdded = True Then
            grd.Rows.Remove(grd.Rows.Count - 1)
        End If

    End Sub
    Public Sub SortGrid(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal compare As GARMEREXSelectionSort)
        Dim bAdded As Boolean

        If grd.Rows.Count <= grd.Rows.Fixed Then
            grd.Rows.Add()
            grd.Rows(grd.Rows.Count - 1).Visible = False
            bAdded = True
        End If
        ' The grid is attached only for the length of the sort and cleared afterwards, so the
        ' comparer keeps no reference between sorts.
        compare.GridObject = grd
        grd.Sort(compare)
        compare.GridObject = Nothing

        If bAdded = True Then
            grd.Rows.Remove(grd.Rows.Count - 1)
        End If

    End Sub
    ''' <summary>
    ''' Accepts only data rows, from Rows.Fixed through Count - 1.
    ''' </summary>
    Public Function RowIndexOK(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nIndex As Integer) As Boolean
        Dim rows As C1.Win.C1FlexGrid.RowCollection
        rows = grd.Rows
        Return nIndex >= rows.Fixed And nIndex < rows.Count
    End Function
    ''' <summary>
    ''' Accepts only non-fixed columns, so every index-based member of SelectionColumns ignores
    ''' fixed columns.
    ''' </summary>
    Public Function ColumnIndexOK(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nIndex As Integer) As Boolean
        Dim cols As C1.Win.C1FlexGrid.ColumnCollection
        cols = grd.Cols
        Return nIndex >= cols.Fixed And nIndex < cols.Count
    End Function
    ''' <summary>
    ''' A key counts as valid when the collection lookup does not throw.
    ''' </summary>
    Public Function ColumnKeyOK(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal szKey As String) As Boolean
        Try
            Dim col As C1.Win.C1FlexGrid.Column
            col = grd.Cols.Item(szKey)
            Return True
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns -1 for an unknown key. Because ColumnIndexOK rejects -1, key-based calls with a bad
    ''' key fall through as invalid indices.
    ''' </summary>
    Public Function GetIndexFromKey(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal szKey As String) As Integer
        Dim col As C1.Win.C1FlexGrid.Column
        col = GetColumn(grd, szKey)
        If col Is Nothing = False Then
            Return col.Index
        Else
            Return -1
        End If
    End Function
    ''' <summary>
    ''' Returns Nothing for a fixed or out-of-range index, because no Return runs.
    ''' </summary>
    Public Function GetColumn(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nIndex As Integer) As C1.Win.C1FlexGrid.Column
        If ColumnIndexOK(grd, nIndex) = True Then
            Return grd.Cols(nIndex)
        End If
    End Function
    ''' <summary>
    ''' Any exception from the lookup is swallowed, and the function then returns Nothing.
    ''' </summary>
    Public Function GetColumn(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal szKey As String) As C1.Win.C1FlexGrid.Column
        Try
            Return grd.Cols.Item(szKey)
        Catch
        End Try
    End Function
End Module
#End Region
