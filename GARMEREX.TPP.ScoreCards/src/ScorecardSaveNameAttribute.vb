' Gives a property a save name that can be read by reflection. Only one is allowed per property,
' and overriding properties inherit it.
Imports System

<AttributeUsage(AttributeTargets.Property, Inherited:=True, AllowMultiple:=False)> _
    Friend Class ScorecardSaveNameAttribute
    Inherits Attribute

    Private m_szName As String

    Public Sub New(ByVal SaveName As String)
        m_szName = SaveName
    End Sub

    Public Property [SaveName]() As String
        Get
            Return m_szName
        End Get
        Set(ByVal Value As String)
            m_szName = Value
        End Set
    End Property

End Class
