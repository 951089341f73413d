' Describes one tie-break rule: the finishing positions from StartPosition to EndPosition, the
' TPPTieBreakMethod to use for them, and an optional FlightID. All fields stay settable after
' construction. CTieBreakRanges checks for overlap only when a range is added.
Option Strict On
Option Explicit On 

Imports GARMEREX.TPP.Infrastructure

Public Class CTieBreakRange

    Private m_nStartPosition As Integer
    ''' <summary>
    ''' CTieBreakRanges reads 0 here as no upper limit.
    ''' </summary>
    Private m_nEndPosition As Integer
    Private m_nTieBreakMethod As TPPTieBreakMethod
    ''' <summary>
    ''' The three-argument constructor leaves this at 0, so all such ranges share flight 0 in
    ''' overlap checks.
    ''' </summary>
    Private m_nFlightID As Integer

    'PROPERTIES
    Public Property StartPosition() As Integer
        Get
            Return m_nStartPosition
        End Get
        Set(ByVal Value As Integer)
            m_nStartPosition = Value
        End Set
    End Property

    Public Property EndPosition() As Integer
        Get
            Return m_nEndPosition
        End Get
        Set(ByVal Value As Integer)
            m_nEndPosition = Value
        End Set
    End Property

    Public Property TieBreakMethod() As TPPTieBreakMethod
        Get
            Return m_nTieBreakMethod
        End Get
        Set(ByVal Value As TPPTieBreakMethod)
            m_nTieBreakMethod = Value
        End Set
    End Property

    Public Property FlightID() As Integer
        Get
            Return m_nFlightID
        End Get
        Set(ByVal Value As Integer)
            ' Changing the positions or the flight after the range is in a CTieBreakRanges is not
            ' checked again against the other ranges.
            m_nFlightID = Value
        End Set
    End Property

    'CONSTRUCTORS
    Public Sub New(ByVal nStartPosition As Integer, ByVal nEndPosition As Integer, _
        ByVal nTieBreakMethod As TPPTieBreakMethod)

        m_nStartPosition = nStartPosition
        m_nEndPosition = nEndPosition
        m_nTieBreakMethod = nTieBreakMethod

    End Sub

    Public Sub New(ByVal nStartPosition As Integer, ByVal nEndPosition As Integer, _
        ByVal nTieBreakMethod As TPPTieBreakMethod, ByVal nFlightID As Integer)

        m_nStartPosition = nStartPosition
        m_nEndPosition = nEndPosition
        m_nTieBreakMethod = nTieBreakMethod
        m_nFlightID = nFlightID

    End Sub

End Class
