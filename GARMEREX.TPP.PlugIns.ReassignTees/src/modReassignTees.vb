Imports GARMEREX.Infrastructure
Imports GARMEREX.TPP.BusinessLayer

Module modReassignTees
  ''' <summary>
  ''' Calls nest: each True must be paired with a False, and the cursor is restored only when the
  ''' outermost call ends. Extra False calls leave the count at zero.
  ''' </summary>
  Public Sub SetWaitCursor(ByVal bOn As Boolean)
    ' bOn indicates if the hourglass should be displayed (otherwise, restored to normal)

    Static nLevel As Integer ' keep track of depth of nested calls (so can't restore too early)

    If bOn Then
      System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
      nLevel += 1
    Else
      nLevel -= 1
      If nLevel <= 0 Then
        nLevel = 0
        System.Windows.Forms.Cursor.Current = Cursors.Default
      End If
    End If
  End Sub

  Public Function FormatTimeString(ByVal dtTime As Date) As String
    ' For example, 2:05 PM becomes "2:05 pm". The hour is not zero-padded.
    Return dtTime.ToString("h:mm tt").ToLower
  End Function

  Public Function RoundDescription(ByVal objTR As CTournamentRound) As String
    Dim szLeg As String
    szLeg = objTR.Description
    ' Uses the computed description when none is set, whether Nothing or empty.
    If szLeg Is Nothing OrElse szLeg.Length = 0 Then
      szLeg = objTR.DescriptionComputed
    End If
    Return szLeg
  End Function

End Module
