''' <summary>
''' Holds one hole number with a name; the owning collection fills both through LoadValues, and
''' Compare orders two entries by name alone, ignoring the hole number.
''' </summary>
Public Class CCourseHoleName
    Private m_nHole As Integer
    Private m_szName As String

    Public Property Name() As String
        Get
            Return m_szName
        End Get
        Set(ByVal Value As String)
            m_szName = Value
        End Set
    End Property

    Public Property Hole() As Integer
        Get
            Return m_nHole
        End Get
        Set(ByVal Value As Integer)
            m_nHole = Value
        End Set
    End Property

    Friend Sub New()
        MyBase.New()
    End Sub

    Public Sub Dispose()
    End Sub

    Protected Friend Sub LoadValues(ByVal szName As String, ByVal nHole As Integer)
        m_nHole = nHole
        m_szName = szName
    End Sub

    ''' <summary>
    ''' Returns the culture-sensitive String.Compare result on the two names (negative, zero or
    ''' positive); a Nothing name sorts first, and a Nothing argument throws when its Name is read.
    ''' </summary>
    Public Function Compare(ByVal objCourseNameOther As CCourseHoleName) As Integer
        Dim nRetVal As Integer

        nRetVal = String.Compare(m_szName, objCourseNameOther.Name)
        Compare = nRetVal
    End Function
End Class
