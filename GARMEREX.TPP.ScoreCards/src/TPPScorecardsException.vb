' Exception for scorecard errors. When it wraps another exception, it stores that exception's
' InnerException if there is one, and the exception itself if not.
Imports System

Public Class TPPScorecardsException
    Inherits ApplicationException

    Public Sub New()

    End Sub

    Public Sub New(ByVal Message As String)
        MyBase.New(Message)
    End Sub

    Public Sub New(ByVal Message As String, ByVal ex As Exception)

        ' IIf evaluates both of its branches, so ex must not be Nothing.
        MyBase.New(Message, IIf(ex.InnerException Is Nothing, ex, ex.InnerException))

    End Sub

    Public Sub New(ByVal ex As Exception)

        ' The message is passed as Nothing, so the base exception supplies its own default
        ' message.
        MyBase.New(Nothing, IIf(ex.InnerException Is Nothing, ex, ex.InnerException))

    End Sub

End Class
