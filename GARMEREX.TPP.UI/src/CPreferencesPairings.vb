' Starting-time settings for pairings, kept separately for each round type. The form key is fixed
' and the control key is the round type's name, so stroke, match, round robin and league play each
' load and save their own set through the base class. The tournament, round and group keys are
' left at their defaults.
Imports GARMEREX.Infrastructure.Utilities

Public Class CPreferencesPairings
    Inherits CPreferencesBase
    ''' <summary>
    ''' Only the time of day survives a save and reload, because the base class stores minutes since
    ''' midnight; 8:00 is stored as 480.
    ''' </summary>
    Private m_dtStartingTime As Date = #8:00:00 AM# ' 08:00 AM
    Private m_nStartingTee As BusinessLayer.TPPPairingWaveTee = BusinessLayer.TPPPairingWaveTee.Tee1
    Private m_nStartingTeeMethod As BusinessLayer.TPPPairingWaveMethod = BusinessLayer.TPPPairingWaveMethod.Alternate
    Private m_nInterval1 As Integer = 10
    Private m_nInterval2 As Integer = 10
    Private m_nStartersTime As Integer = 0
    Private m_bReverse As Boolean = False
    ''' <summary>
    ''' Kept in a field with no property, so it is not among the saved values.
    ''' </summary>
    Private m_nRoundType As RoundType

    ''' <summary>
    ''' The Description attributes carry display text for each mode. The member names themselves
    ''' become the control key, for example RoundRobin.
    ''' </summary>
    Public Enum RoundType
        <System.ComponentModel.Description("Stroke Play")> _
        Stroke

        <System.ComponentModel.Description("Match Play")> _
        Match

        <System.ComponentModel.Description("Round Robin")> _
        RoundRobin

        <System.ComponentModel.Description("League Play")> _
        LeaguePlay
    End Enum

    Private Const mc_szFormNamePairingsStartingTIme As String = "PairingsStartingTIme"

    Public Property StartingTime() As Date
        ' Return Starting Time. Time component controls the time of day
        Get
            Return m_dtStartingTime
        End Get
        Set(ByVal Value As Date)
            m_dtStartingTime = Value
        End Set
    End Property
    ''' <summary>
    ''' Enum properties are saved by member name and parsed back on load.
    ''' </summary>
    Public Property StartingTee() As BusinessLayer.TPPPairingWaveTee
        ' Return Starting tee.
        Get
            Return m_nStartingTee
        End Get
        Set(ByVal Value As BusinessLayer.TPPPairingWaveTee)
            m_nStartingTee = Value
        End Set
    End Property
    Public Property StartingTeeMethod() As BusinessLayer.TPPPairingWaveMethod
        ' Return Starting tee method.
        Get
            Return m_nStartingTeeMethod
        End Get
        Set(ByVal Value As BusinessLayer.TPPPairingWaveMethod)
            m_nStartingTeeMethod = Value
        End Set
    End Property
    Public Property Reverse() As Boolean
        ' Reverse order of pairing.
        Get
            Return m_bReverse
        End Get
        Set(ByVal Value As Boolean)
            m_bReverse = Value
        End Set
    End Property
    Public Property Interval1() As Integer
        ' Interval in minutes between first set of groups.
        Get
            Return m_nInterval1
        End Get
        Set(ByVal Value As Integer)
            ' Zero or negative intervals are ignored, so a stored 0 leaves the default of 10.
            If Value > 0 Then
                m_nInterval1 = Value
            End If
        End Set
    End Property
    Public Property Interval2() As Integer
        ' Interval in minutes between second set of groups.
        Get
            Return m_nInterval2
        End Get
        Set(ByVal Value As Integer)
            If Value > 0 Then
                m_nInterval2 = Value
            End If
        End Set
    End Property
    Public Property StartersTime() As Integer
        ' Starters Time in minutes to be ADDED to the Starting time each group.
        Get
            Return m_nStartersTime
        End Get
        Set(ByVal Value As Integer)
            ' Negative values are ignored; 0 is accepted and is the default.
            If Value >= 0 Then
                m_nStartersTime = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The keys must be set before Refresh, which reads them to select the stored set.
    ''' </summary>
    Public Sub New(ByVal nMode As RoundType)
        MyBase.New()
        formName = mc_szFormNamePairingsStartingTIme
        controlName = nMode.ToString
        m_nRoundType = nMode
        Refresh()
    End Sub
End Class
