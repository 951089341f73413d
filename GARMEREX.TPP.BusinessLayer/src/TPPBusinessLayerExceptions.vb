''' <summary>
''' Message overrides the base property, so code holding this object as an Exception sees
''' m_szMessage as well.
''' </summary>
Public Class UniqueIndexException
    Inherits ApplicationException

    Private m_szTable As String
    ''' <summary>
    ''' Default text used when only the table constructor runs; the Message override returns this
    ''' field instead of the base message.
    ''' </summary>
    Private m_szMessage As String = "Saving this record would violate unique constraints on the database."

    Public Sub New(ByVal Message As String, ByVal Table As String)
        MyBase.New()
        m_szTable = Table
        m_szMessage = Message
    End Sub

    Public Sub New(ByVal Table As String)
        MyBase.New()
        m_szTable = Table
    End Sub

    Public Overrides ReadOnly Property Message() As String
        Get
            Return m_szMessage
        End Get
    End Property

End Class
Public Class TPPBusinessLayerException
    Inherits ApplicationException

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Message As String)
        MyBase.New(Message)
    End Sub

    Public Sub New(ByVal Message As String, ByVal ex As Exception)
        ' Wraps the inner exception when there is one, so the outer wrapper is dropped; ex must
        ' not be Nothing, since its InnerException is read.
        MyBase.New(Message, If(ex.InnerException, ex))
    End Sub

    Public Sub New(ByVal ex As Exception)
        ' Passing Nothing as the message makes ApplicationException use its default text.
        MyBase.New(Nothing, If(ex.InnerException, ex))
    End Sub

#End Region

End Class
