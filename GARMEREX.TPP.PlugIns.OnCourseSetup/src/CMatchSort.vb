' Compares CMatch objects by ascending MatchNumber for non-generic sorting, ranking Nothing before
' any match and treating two Nothing entries as equal.
Imports System.Collections
Imports GARMEREX.TPP.BusinessLayer

Public Class CMatchSort : Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

        ' CType throws InvalidCastException for any argument that is not a CMatch.
        Dim M1 As CMatch = CType(x, CMatch)
        Dim M2 As CMatch = CType(y, CMatch)

        If M1 Is Nothing AndAlso M2 Is Nothing Then
            Return 0
        ElseIf M2 Is Nothing Then
            Return 1
        ElseIf M1 Is Nothing Then
            Return -1
        Else
            Return M1.MatchNumber.CompareTo(CObj(M2.MatchNumber))
        End If

    End Function

End Class
