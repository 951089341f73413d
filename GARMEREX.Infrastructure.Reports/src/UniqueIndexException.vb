Public Class UniqueIndexException
    Inherits System.ApplicationException

    Private m_szTable As String
    Private m_szMessage As String = "Saving this record would violate unique constraints on the database."

    Public Sub New(ByVal Message As String, ByVal Table As String)
        m_szTable = Table
        m_szMessage = Message
    End Sub

    ''' <summary>
    ''' Keeps the default unique-constraint message.
    ''' </summary>
    Public Sub New(ByVal Table As String)
        m_szTable = Table
    End Sub

    ''' <summary>
    ''' This overrides the base property, so code reading Message through an Exception reference gets
    ''' this text as well.
    ''' </summary>
    Public Overrides ReadOnly Property Message() As String
        Get
            Return m_szMessage
        End Get
    End Property
End Class
