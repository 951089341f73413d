' Marks a property with a Save flag that can be read by reflection. Only one is allowed per
' property, and overriding properties inherit it.
Imports System

<AttributeUsage(AttributeTargets.Property, Inherited:=True, AllowMultiple:=False)> _
Friend Class ScorecardSaveAttribute
    Inherits Attribute

    Private m_bSave As Boolean

    Public Sub New(ByVal Save As Boolean)
        m_bSave = Save
    End Sub

    Public Property Save() As Boolean
        Get
            Return m_bSave
        End Get
        Set(ByVal Value As Boolean)
            m_bSave = Value
        End Set
    End Property
End Class
