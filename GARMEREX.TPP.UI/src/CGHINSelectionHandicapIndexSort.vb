' Compares two C1FlexGrid rows by a decimal handicap value read from a raw column, for the
' inherited selection sort. A row whose 9-hole column is True has its value passed through
' HandicapIndex9to18 before the comparison.
Imports C1.Win.C1FlexGrid
Public Class CGHINSelectionHandicapIndexSort
    Inherits GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionSort

    Private m_bAscending As Boolean
    Private m_nColIndexRaw As Integer
    Private m_nCol9Holes As Integer

    Public Sub New(ByVal bAscending As Boolean, ByVal nColIndexRaw As Integer, ByVal nCol9Holes As Integer)
        m_bAscending = bAscending
        m_nCol9Holes = nCol9Holes
        m_nColIndexRaw = nColIndexRaw
    End Sub

    Public Overrides Function Compare(ByVal x As Object, ByVal y As Object) As Integer

        Dim row1 As Row = CType(x, Row)
        Dim row2 As Row = CType(y, Row)

        Dim dec1, dec2 As Decimal

        With Me
            dec1 = CType(.Item(row1.Index, Me.m_nColIndexRaw), Decimal)
            dec2 = CType(.Item(row2.Index, Me.m_nColIndexRaw), Decimal)

            If CType(.Item(row1.Index, Me.m_nCol9Holes), Boolean) = True Then
                dec1 = GARMEREX.Infrastructure.Utilities.General.HandicapIndex9to18(dec1)
            End If
            If CType(.Item(row2.Index, Me.m_nCol9Holes), Boolean) = True Then
                dec2 = GARMEREX.Infrastructure.Utilities.General.HandicapIndex9to18(dec2)
            End If
        End With

        ' Descending swaps the arguments; 5.2 against 7.0 gives a negative result ascending,
        ' putting the 5.2 row first, and a positive one descending.
        If Me.m_bAscending Then
            Return Decimal.Compare(dec1, dec2)            'Ascending
        Else
            Return Decimal.Compare(dec2, dec1)            'Descending
        End If


    End Function

End Class
