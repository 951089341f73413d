''' <summary>
''' Orders tournament players by gender, then age, then entry number, consulting each later key only
''' when all earlier keys tie.
''' </summary>
Friend Class CTournamentPlayersSort
    Implements IComparer
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim result As Integer
        Dim ptThis As GARMEREX.TPP.BusinessLayer.CTournamentPlayer
        Dim ptThat As GARMEREX.TPP.BusinessLayer.CTournamentPlayer
        ' CType throws InvalidCastException when either argument is not a CTournamentPlayer.
        ptThis = CType(x, GARMEREX.TPP.BusinessLayer.CTournamentPlayer)
        ptThat = CType(y, GARMEREX.TPP.BusinessLayer.CTournamentPlayer)

        result = ptThis.Player.Gender.CompareTo(ptThat.Player.Gender)
        If result = 0 Then
            result = ptThis.Age.CompareTo(ptThat.Age)
        End If
        If result = 0 Then
            ' This last key gives players of equal gender and age a definite order whenever their
            ' entry numbers differ.
            result = ptThis.EntryNumber.CompareTo(ptThat.EntryNumber)
        End If
        Return result
    End Function
End Class
