''' <summary>
''' Windows form whose progress bar holds both the percentage and the status text. ProgressSet sets
''' both at once, and the upgrade routines update ProgressPct.
''' </summary>
Public Class frmProgress
  Inherits System.Windows.Forms.Form

  Public Property ProgressMessage() As String
    Get
      Return pbProgress.Text
    End Get
    Set(ByVal Value As String)
      pbProgress.Text = Value
    End Set
  End Property
  Public Property ProgressPct() As Integer
    Get
      Return pbProgress.Value
    End Get
    Set(ByVal Value As Integer)
      pbProgress.Value = Value
    End Set
  End Property
  Public Sub ProgressSet(ByVal szText As String, ByVal nValue As Integer)
    pbProgress.Value = nValue
    pbProgress.Text = szText
  End Sub
End Class
