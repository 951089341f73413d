''' <summary>
''' Report engine exception whose wrapping constructors store the given exception's InnerException
''' when it has one, else the exception itself, so one wrapping level is skipped.
''' </summary>
Public Class ReportEngineException
    Inherits System.ApplicationException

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
