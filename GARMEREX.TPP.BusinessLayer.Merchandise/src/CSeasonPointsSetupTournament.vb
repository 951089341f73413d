' Holds one tournament's entry within a season points setup and saves it to the database.
' LoadValues fills it, either from raw database strings and IDs resolved through the parent
' setup's engine, or from typed values. Update then sends it through the
' SeasonPointsSettingsTournamentUpdate stored procedure. The parent CSeasonPointsSetup is shared
' state: Update reads its ID and compares its score type, gross flag, tie-break method and
' distribution against this entry's own values. A tournament and a rounds list must be present
' before Update runs.
Option Explicit On
Option Strict On

Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Utilities.GARMEREXDateTime
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.Interfaces
Imports GARMEREX.TPP.Scoring.PostProcess

Public Class CSeasonPointsSetupTournament
    ''' <summary>
    ''' Score type, gross flag, tie-break method and distribution can differ from the parent setup's
    ''' values; Update sends a null or zero whenever they match the parent.
    ''' </summary>
    Private m_nScoreType As TPPScoreType
    Private m_bGross As Boolean
    Private m_bManual As Boolean
    Private m_nTieBreakMethod As GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod
    Private m_objDist As CPrizeDistribution

    Private m_objParent As CSeasonPointsSetup
    Private m_objTournament As CTournament
    Private m_objRounds As GARMEREX.TPP.Infrastructure.CRounds
    Private m_nFlightID As Integer

    ''' <summary>
    ''' The parent must be set before Update or the string form of LoadValues runs. Update reads the
    ''' parent's ID and defaults, and LoadValues resolves the tournament and distribution through
    ''' the parent's engine.
    ''' </summary>
    Friend Sub New(ByVal objParent As CSeasonPointsSetup)
        m_objParent = objParent
    End Sub
    Friend Sub SetParent(ByVal objParent As CSeasonPointsSetup)
        m_objParent = objParent
    End Sub
    Public ReadOnly Property Setup() As CSeasonPointsSetup
        Get
            Return m_objParent
        End Get
    End Property
    Public Property ScoreType() As TPPScoreType
        Get
            Return m_nScoreType
        End Get
        Set(ByVal Value As TPPScoreType)
            m_nScoreType = Value
        End Set
    End Property
    Public Property FlightID() As Integer
        Get
            Return m_nFlightID
        End Get
        Set(ByVal Value As Integer)
            m_nFlightID = Value
        End Set
    End Property
    Public Property Manual() As Boolean
        Get
            Return m_bManual
        End Get
        Set(ByVal Value As Boolean)
            m_bManual = Value
        End Set
    End Property

    Public Property Gross() As Boolean
        Get
            Return m_bGross
        End Get
        Set(ByVal Value As Boolean)
            m_bGross = Value
        End Set
    End Property
    Public Property TieBreakMethod() As GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod
        Get
            Return m_nTieBreakMethod
        End Get
        Set(ByVal Value As GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod)
            m_nTieBreakMethod = Value
        End Set
    End Property

    Public Property Distribution() As CPrizeDistribution
        Get
            Return m_objDist
        End Get
        Set(ByVal Value As CPrizeDistribution)
            ' A Nothing value is ignored, so this property can never clear the distribution; only
            ' LoadValues can set it to Nothing.
            If (Value Is Nothing = False) Then
                m_objDist = Value
            End If
        End Set
    End Property

    Public Property Tournament() As CTournament
        Get
            Return m_objTournament
        End Get
        Set(ByVal Value As CTournament)
            If Not (Value Is Nothing) Then
                m_objTournament = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Falls through without a Return when no tournament is set, so Visual Basic returns the
    ''' Integer default, 0.
    ''' </summary>
    Public ReadOnly Property TournamentID() As Integer
        Get
            If Not (m_objTournament Is Nothing) Then
                Return m_objTournament.TournamentID
            End If
        End Get
    End Property

    Public Property Rounds() As GARMEREX.TPP.Infrastructure.CRounds
        Get
            Return m_objRounds
        End Get
        Set(ByVal Value As GARMEREX.TPP.Infrastructure.CRounds)
            If Not (Value Is Nothing) Then
                m_objRounds = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' nPosition is passed straight to the procedure as this entry's ordinal within the parent. The
    ''' tournament and rounds must be non-Nothing, or the property access throws and the outer Catch
    ''' rethrows it wrapped.
    ''' </summary>
    Friend Sub Update(ByVal nPosition As Integer)
        Dim cmd As SqlClient.SqlCommand

        Try
            cmd = New SqlClient.SqlCommand("SeasonPointsSettingsTournamentUpdate")
            With cmd
                With .Parameters
                    .Add("@nSeasonPointsID", m_objParent.ID)
                    .Add("@nTournamentID", m_objTournament.TournamentID)
                    .Add("@nPosition", nPosition)
                    .Add("@szScoreType", SqlDbType.VarChar, 50)
                    .Add("@bGross", SqlDbType.Bit)
                    .Add("@szTieBreakMethod", SqlDbType.VarChar, 50)
                    .Add("@bManual", m_bManual)
                    .Add("@nDistributionID", SqlDbType.Int)
                    ' A distribution ID of 0 is sent both when none is set and when it equals the
                    ' parent's. For example, if the parent uses distribution 7 and this entry also
                    ' holds 7, the procedure receives 0; if this entry holds 9, it receives 9.
                    If m_objDist Is Nothing = True Then
                        cmd.Parameters("@nDistributionID").Value = 0
                    ElseIf (Not (Setup.Distribution Is Nothing)) AndAlso (Setup.Distribution.PrizeDistributionID = m_objDist.PrizeDistributionID) Then
                        cmd.Parameters("@nDistributionID").Value = 0
                    Else
                        cmd.Parameters("@nDistributionID").Value = m_objDist.PrizeDistributionID
                    End If
                    .Add("@nFlightID", m_nFlightID)
                    .Add("@szRounds", SqlDbType.Text)
                End With
                ' The rounds list is stored as the text built by CRounds.InClause.
                .Parameters("@szRounds").Value = m_objRounds.InClause()

                ' Each override is sent as its enum name only when it differs from the parent
                ' setup; otherwise DBNull is sent.
                If m_nScoreType <> m_objParent.ScoreType Then
                    .Parameters("@szScoreType").Value = m_nScoreType.ToString()
                Else
                    .Parameters("@szScoreType").Value = DBNull.Value
                End If
                If m_bGross <> m_objParent.Gross Then
                    .Parameters("@bGross").Value = m_bGross
                Else
                    .Parameters("@bGross").Value = DBNull.Value
                End If
                If m_nTieBreakMethod <> m_objParent.TieBreakMethod Then
                    .Parameters("@szTieBreakMethod").Value = m_nTieBreakMethod.ToString
                Else
                    .Parameters("@szTieBreakMethod").Value = DBNull.Value
                End If

                .Parameters("@szRounds").Value = m_objRounds.InClause()

                ' The Finally block disposes the command whether or not the procedure succeeds.
                ' Failures are wrapped in TPPBusinessLayerException, and the outer Catch wraps
                ' them again.
                Try
                    TPPDatabase.ExecuteStoredProc(cmd)
                Catch e As Exception
                    Throw New TPPBusinessLayerException(e)
                Finally
                    .Dispose()
                End Try
            End With
            cmd = Nothing
        Catch e As Exception
            Throw New TPPBusinessLayerException(e)
        End Try
    End Sub

    ''' <summary>
    ''' Converts the stored forms into objects, then hands them to the typed overload. The
    ''' tournament is looked up by ID in the engine's tournaments, and the score type and tie-break
    ''' are parsed by name.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal nTournamentID As Integer, ByVal szScoreType As String, _
        ByVal bGross As Boolean, _
        ByVal szTieBreak As String, ByVal bManual As Boolean, ByVal nDistributionID As Integer, ByVal szRounds As String, ByVal nFlightID As Integer)
        Dim objTournament As CTournament
        Dim objRounds As GARMEREX.TPP.Infrastructure.CRounds
        Dim objTournRounds As CTournamentRounds
        Dim aRounds As String()
        Dim szRoundID As String
        Dim nTournRoundID As Integer
        Dim objTournRound As CTournamentRound

        objTournament = m_objParent.TPPPrizeEngine.TPPEngine.Tournaments.Find(nTournamentID)
        objRounds = New GARMEREX.TPP.Infrastructure.CRounds()
        objTournRounds = objTournament.Rounds

        ' For example, "3,5" yields IDs 3 and 5, and each is looked up by ID among the
        ' tournament's rounds. Every piece must convert to an integer or Convert.ToInt32 throws,
        ' and IDs with no matching round are skipped silently.
        aRounds = szRounds.Split(New Char() {","c})
        For Each szRoundID In aRounds
            nTournRoundID = Convert.ToInt32(szRoundID)
            objTournRound = objTournRounds.Find(nTournRoundID, TPPTournamentRoundFind.ID)
            If objTournRound Is Nothing = False Then
                objRounds.Add(objTournRound.TournamentRoundID)
            End If
        Next

        ' Enum.Parse throws if a stored name is not a member of its enum. The distribution is
        ' resolved by ID in the engine's distribution list.
        LoadValues(objTournament, CType([Enum].Parse(GetType(TPPScoreType), szScoreType), TPPScoreType), _
            bGross, CType([Enum].Parse(GetType(GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod), szTieBreak), GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod), bManual, _
            m_objParent.TPPPrizeEngine.Distributions.Find(nDistributionID), _
             objRounds, nFlightID)
    End Sub

    ''' <summary>
    ''' Assigns the fields directly, bypassing the property setters' Nothing checks, so a Nothing
    ''' tournament, distribution or rounds is stored as given.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal objTournament As CTournament, _
        ByVal nScoreType As TPPScoreType, _
        ByVal bGross As Boolean, _
        ByVal nTieBreak As GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod, ByVal bManual As Boolean, ByVal objDistribution As CPrizeDistribution, ByVal objRounds As GARMEREX.TPP.Infrastructure.CRounds, ByVal nFlightID As Integer)

        m_objTournament = objTournament
        m_nScoreType = nScoreType
        m_nTieBreakMethod = nTieBreak
        m_bGross = bGross
        m_bManual = bManual
        m_objDist = objDistribution
        m_nFlightID = nFlightID
        m_objRounds = objRounds
    End Sub
End Class
