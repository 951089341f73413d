Public Class CFlightMemberSort : Implements IComparer

#Region "Public methods and properties."
    ' Public methods and properties.


    Public Overridable Overloads Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

        Dim A As CFlightMember = CType(x, CFlightMember)
        Dim B As CFlightMember = CType(y, CFlightMember)

        ' Nothing sorts after every member. The others go by ascending Position.
        If (A Is Nothing AndAlso B Is Nothing) Then
            Return 0 ' equal
        ElseIf (A Is Nothing) Then
            Return 1 ' B is higher in the sort
        ElseIf (B Is Nothing) Then
            Return -1 ' A is higher in the sort
        End If

        ' Equal positions compare as 0, so their relative order after sorting is not fixed.
        Return A.Position.CompareTo(B.Position)

    End Function


#End Region

End Class
