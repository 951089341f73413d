''' <summary>
''' Counts nested wait-cursor requests and restores the default cursor only once every
''' SetWaitCursor(True) has been matched by a False call; the count never goes below zero.
''' </summary>
Module Functions
    Private m_nWaitCursor As Integer

    Public Sub SetWaitCursor(ByVal bOn As Boolean)
        If bOn Then
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor()
            m_nWaitCursor += 1
        Else
            m_nWaitCursor -= 1
            If m_nWaitCursor <= 0 Then
                m_nWaitCursor = 0
                System.Windows.Forms.Cursor.Current = Cursors.Default()
            End If
        End If
    End Sub

End Module
