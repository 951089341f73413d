''' <summary>
''' Application exception for FTP failures; constructors taking an exception store its inner
''' exception as InnerException when one exists, otherwise the exception itself.
''' </summary>
Public Class GHINFTPException : Inherits ApplicationException

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Message As String)
        MyBase.New(Message)
    End Sub

    Public Sub New(ByVal Message As String, ByVal ex As Exception)
        MyBase.New(Message, IIf(ex.InnerException Is Nothing, ex, ex.InnerException))
    End Sub

    Public Sub New(ByVal ex As Exception)
        MyBase.New(Nothing, IIf(ex.InnerException Is Nothing, ex, ex.InnerException))
    End Sub

End Class
