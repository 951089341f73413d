''' <summary>
''' Orders posting errors by error type, then player full name, then date played, so errors of one
''' type stay together for the report.
''' </summary>
Class SortErrorReport
  Implements System.Collections.IComparer

  Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
    Dim Error1 As frmScoringPost.PostError = DirectCast(x, frmScoringPost.PostError)
    Dim Error2 As frmScoringPost.PostError = DirectCast(y, frmScoringPost.PostError)

    ' Nothing sorts after every real error.
    If Error1 Is Nothing Then Return 1
    If Error2 Is Nothing Then Return -1

    ' First compare by error type
    Dim n As Integer = CType(Error1.ErrorType, System.Enum).CompareTo(Error2.ErrorType)

    If n = 0 Then
      ' Then compare by player name
      n = Error1.Player.NameFull.CompareTo(Error2.Player.NameFull)

      If n = 0 Then
        ' Still equal? Then go with the date
        n = Error1.DatePlayed.CompareTo(Error2.DatePlayed)
      End If
    End If

    Return n

  End Function ' CompareTo
End Class
