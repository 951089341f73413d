''' <summary>
''' Two IComparer implementations that order CTournamentPlayer objects for non-generic sorts such as
''' ArrayList.Sort. Both put Nothing entries after real players and treat two Nothing entries as
''' equal. The first orders by handicap index alone. The second picks its key from the TPPTeamMethod
''' given to its constructor, and for any method it does not handle it returns 0, treating all
''' players as equal.
''' </summary>
Public Class CTournamentPlayerHandicapIndexSort
    Implements System.Collections.IComparer
  '*******************************************************************************
  'Player sort class for generic comparer (DEPRECATED)
  '*******************************************************************************
  Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
    Dim objP1 As CTournamentPlayer
    Dim objP2 As CTournamentPlayer

    ' CType throws InvalidCastException for any element that is not a CTournamentPlayer.
    objP1 = CType(x, CTournamentPlayer)
    objP2 = CType(y, CTournamentPlayer)
    If objP1 Is Nothing Then
      If objP2 Is Nothing Then
        Return 0
      Else
        Return 1
      End If
    Else
      If objP2 Is Nothing Then
        Return -1
      End If
    End If

    ' Ascending handicap index, lowest first.
    Return objP1.HandicapIndex.CompareTo(objP2.HandicapIndex)
  End Function

End Class

Public Class CTournamentPlayerSort
  Implements System.Collections.IComparer
  '*******************************************************************************
  'Player sort class for generic comparer
  '*******************************************************************************
  Private m_nMethod As TPPTeamMethod
  Public Sub New(ByVal nMethod As TPPTeamMethod)
    m_nMethod = nMethod
  End Sub
  '*******************************************************************************
  'Compare to method
  '*******************************************************************************
  Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
    Dim objP1 As CTournamentPlayer
    Dim objP2 As CTournamentPlayer

    ' CType throws InvalidCastException for any element that is not a CTournamentPlayer.
    objP1 = CType(x, CTournamentPlayer)
    objP2 = CType(y, CTournamentPlayer)
    If objP1 Is Nothing Then
      If objP2 Is Nothing Then
        Return 0
      Else
        Return 1
      End If
    Else
      If objP2 Is Nothing Then
        Return -1
      End If
    End If

    Select Case m_nMethod
      Case TPPTeamMethod.Age
        ' An age of 0 sorts after every real age. Example: ages 30, 0 and 25 sort as 25, 30, 0.
        If (objP1.Age = 0) Then
          If (objP2.Age = 0) Then
            Return 0
          Else
            Return 1
          End If
        Else
          If (objP2.Age = 0) Then
            Return -1
          Else
            Return objP1.Age.CompareTo(objP2.Age)
          End If
        End If
      Case TPPTeamMethod.Club
        ' Compares the resolved club names. This String.Compare overload is case-sensitive and
        ' culture-aware, and a Nothing name sorts before any other string.
        Return String.Compare(objP1.ClubName, objP2.ClubName)
      Case TPPTeamMethod.EntryNumber
        Return objP1.EntryNumber.CompareTo(objP2.EntryNumber)
      Case TPPTeamMethod.HandicapIndex
        Dim decHI As Decimal = objP1.HandicapIndex
        Return decHI.CompareTo(objP2.HandicapIndex)
      Case TPPTeamMethod.School
        Return String.Compare(objP1.School, objP2.School)
      Case TPPTeamMethod.SortSequence1
        ' Uses the 1-based SortSequence indexer, so methods 1 to 4 read slots 1 to 4.
        Return (objP1.SortSequence(1)).CompareTo(objP2.SortSequence(1))
      Case TPPTeamMethod.SortSequence2
        Return (objP1.SortSequence(2)).CompareTo(objP2.SortSequence(2))
      Case TPPTeamMethod.SortSequence3
        Return (objP1.SortSequence(3)).CompareTo(objP2.SortSequence(3))
      Case TPPTeamMethod.SortSequence4
        Return (objP1.SortSequence(4)).CompareTo(objP2.SortSequence(4))
      Case TPPTeamMethod.SortSequenceAlpha1
        Return String.Compare(objP1.SortSequenceAlpha(1), objP2.SortSequenceAlpha(1))
      Case TPPTeamMethod.SortSequenceAlpha2
        Return String.Compare(objP1.SortSequenceAlpha(2), objP2.SortSequenceAlpha(2))
      Case Else
        Return 0
    End Select
  End Function

End Class
