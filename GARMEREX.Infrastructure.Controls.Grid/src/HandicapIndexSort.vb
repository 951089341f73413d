Imports C1.Win.C1FlexGrid

Namespace Global.GARMEREX.Infrastructure.FlexGrid

    ''' <summary>
    ''' Orders grid rows by the number in the raw column (the handicap index behind the formatted
    ''' text of the text column). Rows without a number go last in either direction, and equal
    ''' numbers fall back to the text, ignoring case. Pass it to C1FlexGrid.Sort.
    ''' </summary>
    Public Class HandicapIndexSort
        Implements IComparer

        Private m_objGrid As C1FlexGrid
        Private m_bAscending As Boolean
        Private m_nColText As Integer
        Private m_nColRaw As Integer

        Public Sub New(ByVal objGrid As C1FlexGrid, ByVal bAscending As Boolean, ByVal nColText As Integer, ByVal nColRaw As Integer)
            m_objGrid = objGrid
            m_bAscending = bAscending
            m_nColText = nColText
            m_nColRaw = nColRaw
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim nRowX As Integer = CType(x, Row).Index
            Dim nRowY As Integer = CType(y, Row).Index
            Dim objX As Object = m_objGrid(nRowX, m_nColRaw)
            Dim objY As Object = m_objGrid(nRowY, m_nColRaw)
            Dim bNoX As Boolean = (objX Is Nothing OrElse IsDBNull(objX))
            Dim bNoY As Boolean = (objY Is Nothing OrElse IsDBNull(objY))
            Dim nResult As Integer

            If bNoX <> bNoY Then
                Return If(bNoX, 1, -1)
            End If
            If Not bNoX Then
                nResult = Decimal.Compare(Convert.ToDecimal(objX), Convert.ToDecimal(objY))
            End If
            If nResult = 0 Then
                nResult = String.Compare(Convert.ToString(m_objGrid(nRowX, m_nColText)), Convert.ToString(m_objGrid(nRowY, m_nColText)), True)
            End If
            Return If(m_bAscending, nResult, -nResult)
        End Function

    End Class

End Namespace
