' Holds one decimal distribution value that a team group assigns to a position for a given
' tournament round and gender, and saves it with the TeamGroupDistributionUpdate stored procedure.
' LoadValues fills it either from a round object or from a bare round ID. With only the ID,
' TournamentRound looks the round up from the group's tournament on first access and caches it.
' Update sends the group ID, round ID, position, gender code and value together.
Option Explicit On 
Option Strict On

Imports System.Data.sqlClient
Imports GARMEREX.Infrastructure.ADO.SQLServer
Imports GARMEREX.TPP.Infrastructure

Public Class CTeamGroupDistribution

    ''' <summary>
    ''' Cached round object; it is Nothing after loading by ID until TournamentRound resolves it.
    ''' </summary>
    Private m_objTR As CTournamentRound
    Private m_objTG As CTeamGroup
    'make sure anything added here is also added to the LoadValues methods
    Private m_nPosition As Integer
    Private m_nRoundID As Integer
    Private m_decDistribution As Decimal
    Private m_nGender As TPPGender
    '=================================================================

    Public Function TeamGroup() As CTeamGroup
        '=================================================================
        Return m_objTG
    End Function
    Friend Sub SetTeamGroup(ByVal Value As CTeamGroup)
        '=================================================================
        m_objTG = Value
    End Sub

    Public ReadOnly Property Gender() As TPPGender
        '=================================================================
        Get
            Return m_nGender
        End Get
    End Property

    Public ReadOnly Property TournamentRound() As CTournamentRound
        '=================================================================
        Get
            ' The lookup runs only for a positive round ID and needs the group reference to be
            ' set; once the round is found it is cached for later calls.
            If m_objTR Is Nothing AndAlso m_nRoundID > 0 Then
                m_objTR = m_objTG.Tournament().Rounds.Find(m_nRoundID, TPPTournamentRoundFind.ID)
            End If
            Return m_objTR
        End Get
    End Property

    Public ReadOnly Property TournamentRoundID() As Integer
        '=================================================================
        Get
            ' Prefers the loaded round's ID over the stored one.
            If m_objTR Is Nothing Then
                Return m_nRoundID
            Else
                Return m_objTR.ID
            End If
        End Get
    End Property

    ''' <summary>
    ''' Position can be set only inside the assembly; outside code sees it through the read-only
    ''' Position.
    ''' </summary>
    Friend Property PositionValue() As Integer
        '=================================================================
        Get
            Return m_nPosition
        End Get
        Set(ByVal Value As Integer)
            m_nPosition = Value
        End Set
    End Property

    Public ReadOnly Property Position() As Integer
        '=================================================================
        Get
            Return m_nPosition
        End Get
    End Property

    Public Property Distribution() As Decimal
        '=================================================================
        Get
            Return m_decDistribution
        End Get
        Set(ByVal Value As Decimal)
            m_decDistribution = Value
        End Set
    End Property


    Friend Sub New(ByVal objTG As CTeamGroup)
        '=================================================================
        m_objTG = objTG
    End Sub

    Public Overloads Sub Dispose()
        '=================================================================
        m_objTR = Nothing
        m_objTG = Nothing
    End Sub

    ''' <summary>
    ''' Gender passes through TranslateGender into a one-character code. The command is disposed in
    ''' Finally whether or not the call succeeds, and errors arrive wrapped in
    ''' TPPBusinessLayerException.
    ''' </summary>
    Public Sub Update()
        '=================================================================
        Dim objCmd As SqlCommand
        Try
            objCmd = New SqlCommand("TeamGroupDistributionUpdate")
            With objCmd
                .Parameters.Add("@nTeamGroupID", m_objTG.ID)
                .Parameters.Add("@nTournamentRoundID", m_nRoundID)
                .Parameters.Add("@nPosition", m_nPosition)
                .Parameters.Add("@szGender", SqlDbType.Char, 1)
                .Parameters.Add("@sDistribution", m_decDistribution)
                .Parameters("@szGender").Value = TranslateGender(Me.m_nGender)
                Try
                    TPPDatabase.ExecuteStoredProc(objCmd)
                Catch ex As Exception
                    Throw New TPPBusinessLayerException(ex)
                Finally
                    .Dispose()
                End Try
            End With
            objCmd = Nothing
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub

    Protected Friend Sub LoadValues(ByVal objRound As CTournamentRound, _
                                    ByVal nPosition As Integer, _
                                    ByVal nGender As TPPGender, _
                                    ByVal decDistribution As Decimal)
        '=================================================================

        m_nPosition = nPosition
        m_decDistribution = decDistribution
        m_objTR = objRound

        ' Copying the ID keeps Update and TournamentRoundID working; objRound must not be Nothing.
        m_nRoundID = objRound.ID
        m_nGender = nGender
    End Sub

    ''' <summary>
    ''' Leaves the round object unset, so TournamentRound resolves it later from the ID.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal nRoundID As Integer, _
                                    ByVal nPosition As Integer, _
                                    ByVal nGender As TPPGender, _
                                    ByVal decDistribution As Decimal)
        '=================================================================

        m_nPosition = nPosition
        m_decDistribution = decDistribution
        m_nRoundID = nRoundID
        m_nGender = nGender
    End Sub

End Class
