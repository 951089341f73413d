' Sorts a C1FlexGrid with the HandicapIndexSort comparer, built from the grid, the direction, the
' display column and the raw column, then shows the matching ascending or descending sort glyph on
' the display column.
Option Strict On
Option Explicit On
Option Compare Binary

Imports C1.Win.C1FlexGrid
Friend Module modFlexGridSort

    Public Sub FlexGridSortByIndex(ByVal objGrid As C1FlexGrid, ByVal nColIndex As Integer, ByVal nColHoles As Integer, ByVal nColRaw As Integer, ByVal bAscending As Boolean)

        Dim compare As New GARMEREX.Infrastructure.FlexGrid.HandicapIndexSort(objGrid, bAscending, nColIndex, nColRaw)
        objGrid.Sort(compare)

        If bAscending Then
            objGrid.ShowSortAt(SortFlags.Ascending, nColIndex)
        Else
            objGrid.ShowSortAt(SortFlags.Descending, nColIndex)
        End If

    End Sub

End Module
