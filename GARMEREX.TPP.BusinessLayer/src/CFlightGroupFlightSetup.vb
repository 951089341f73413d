' Holds one entry of a flight group's per-flight setup, a flight method and a size, together with
' a link to the owning group.
Option Strict On
Option Explicit On
Imports GARMEREX.TPP.Infrastructure
Public Class CFlightGroupFlightSetup

    Private m_nMethod As TPPFlightMethod
    Private m_nSize As Integer
    Private m_objFlightGroup As CFlightGroup

    Friend Sub SetFlightGroup(ByVal obj As CFlightGroup)
        m_objFlightGroup = obj
    End Sub

    Public Function FlightGroup() As CFlightGroup
        Return m_objFlightGroup
    End Function


#Region "Properties"
    Public Property Size() As Integer
        Get
            Return m_nSize
        End Get
        Set(ByVal Value As Integer)
            m_nSize = Value
        End Set
    End Property

    Public Property Method() As TPPFlightMethod
        Get
            Return m_nMethod
        End Get
        Set(ByVal Value As TPPFlightMethod)
            m_nMethod = Value
        End Set
    End Property
#End Region


#Region "Constructor / Destructor"

    Friend Sub New(ByVal objFlightGroup As CFlightGroup)
        m_objFlightGroup = objFlightGroup
    End Sub

    ''' <summary>
    ''' Only drops the group link.
    ''' </summary>
    Public Shadows Sub Dispose()
        m_objFlightGroup = Nothing
    End Sub
#End Region

#Region "LoadValues"

    ''' <summary>
    ''' Sets method and size in memory. This class has no database access of its own;
    ''' CFlightGroupFlightSetups.Update writes these values.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal Method As TPPFlightMethod, ByVal Size As Integer)
        m_nMethod = Method
        m_nSize = Size
    End Sub
#End Region


End Class
