''' <summary>
''' Serializable ApplicationException that only forwards its message and inner exception to the base
''' class.
''' </summary>
<Serializable()> _
 Public Class ConfigFileMissingException
    Inherits ApplicationException
    Public Sub New(ByVal Message As String, ByVal InnerException As Exception)
        MyBase.New(Message, InnerException)
    End Sub
End Class
