' Counts nested wait-cursor requests in a static counter, so the default cursor returns only after
' the matching off calls.
Option Explicit On
Option Strict On

Module modGeneral
  Public Sub SetWaitCursor(ByVal bOn As Boolean)
    Static nCount As Integer
    If (bOn) Then
      Cursor.Current = Cursors.WaitCursor
      nCount += 1
    Else
      nCount -= 1
      If (nCount <= 0) Then
        nCount = 0
        Cursor.Current = Cursors.Default
      End If
    End If
  End Sub
End Module
