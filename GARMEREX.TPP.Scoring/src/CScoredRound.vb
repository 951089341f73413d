' Records which of six scoring views apply to one tournament round: player, team-player and team,
' each in an HBH form and a total form. The values are fixed by the Friend constructor, so only
' code in this assembly, such as CScoredRounds.Add, creates rounds, and all other code reads them
' through read-only properties.
Option Strict On
Option Explicit On 

Public Class CScoredRound

    Private m_nTournamentRoundID As Integer
    ''' <summary>
    ''' The False defaults are always replaced, because the only constructor assigns every field.
    ''' </summary>
    Private m_bPlayerHBH As Boolean = False
    Private m_bPlayerTotal As Boolean = False
    Private m_bTeamPlayerHBH As Boolean = False
    Private m_bTeamPlayerTotal As Boolean = False
    Private m_bTeamHBH As Boolean = False
    Private m_bTeamTotal As Boolean = False

    'PROPERTIES
    Public ReadOnly Property TournamentRoundID() As Integer
        Get
            ' CScoredRounds also uses this value as the round's key.
            Return m_nTournamentRoundID
        End Get
    End Property

    Public ReadOnly Property PlayerTotal() As Boolean
        Get
            Return m_bPlayerTotal
        End Get
    End Property

    Public ReadOnly Property PlayerHBH() As Boolean
        Get
            Return m_bPlayerHBH
        End Get
    End Property

    Public ReadOnly Property TeamPlayerTotal() As Boolean
        Get
            Return m_bTeamPlayerTotal
        End Get
    End Property

    Public ReadOnly Property TeamPlayerHBH() As Boolean
        Get
            Return m_bTeamPlayerHBH
        End Get
    End Property

    Public ReadOnly Property TeamTotal() As Boolean
        Get
            Return m_bTeamTotal
        End Get
    End Property

    Public ReadOnly Property TeamHBH() As Boolean
        Get
            Return m_bTeamHBH
        End Get
    End Property

    'METHODS
    'CONSTRUCTOR
    Friend Sub New(ByVal TournamentRoundID As Integer, ByVal PlayerTotal As Boolean, _
        ByVal PlayerHBH As Boolean, ByVal TeamPlayerTotal As Boolean, _
        ByVal TeamPlayerHBH As Boolean, ByVal TeamTotal As Boolean, _
        ByVal TeamHBH As Boolean)

        ' The arguments arrive as PlayerTotal then PlayerHBH, which is not the order the fields
        ' are declared in, so swapping two arguments would silently cross the two flags.
        m_nTournamentRoundID = TournamentRoundID
        m_bPlayerTotal = PlayerTotal
        m_bPlayerHBH = PlayerHBH
        m_bTeamPlayerTotal = TeamPlayerTotal
        m_bTeamPlayerHBH = TeamPlayerHBH
        m_bTeamTotal = TeamTotal
        m_bTeamHBH = TeamHBH

    End Sub

    'CODE

End Class
