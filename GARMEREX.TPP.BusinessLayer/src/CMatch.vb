' Models one match between contestants A and B within a match group round, and writes it back
' through the "MatchUpdate" stored procedure. Whether the contestants are tournament players or
' teams is decided on every access by the round's MatchGroup.Players(). Each side keeps both a
' player ID and a team ID, and the player-or-team properties expose only the one for the current
' mode. Contestant objects are looked up lazily from the tournament and cached until LoadValues or
' Dispose clears them. The value 9999 marks a missing score on load and is sent back as DBNull.
' CHoleScores holds per-hole gross and net scores with an X flag, keyed by hole number.
Option Strict On
Option Explicit On

Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.ADO
Imports System.Data
Imports System.Data.SqlClient
Imports GARMEREX.TPP.Infrastructure

Public Class CMatch

    ''' <summary>
    ''' Owning round. PlayerMatches, GetSeed and the lazy contestant lookups all dereference it, so
    ''' it must be set before any of them run.
    ''' </summary>
    Private m_objMatchGroupRound As CMatchGroupRound

    ''' <summary>
    ''' Only swaps the owner. Cached contestant objects are left in place, so they still come from
    ''' the previous round's tournament until LoadValues clears them.
    ''' </summary>
    Friend Sub SetMatchGroupRound(ByVal objMGR As CMatchGroupRound)
        m_objMatchGroupRound = objMGR
    End Sub

    Public ReadOnly Property MatchGroupRound() As CMatchGroupRound
        Get
            Return m_objMatchGroupRound
        End Get
    End Property

    Private m_nID As Integer
    Friend Property ID() As Integer
        Get
            Return m_nID
        End Get
        Set(ByVal Value As Integer)
            m_nID = Value
        End Set
    End Property

    ''' <summary>
    ''' Public read-only view of the same field that the Friend ID property can change.
    ''' </summary>
    Public ReadOnly Property MatchID() As Integer
        Get
            Return m_nID
        End Get
    End Property

    Private m_nMatchNumber As Integer
    Public ReadOnly Property MatchNumber() As Integer
        Get
            Return m_nMatchNumber
        End Get
    End Property

    ''' <summary>
    ''' Finds the flight member whose member ID equals nID and returns its Position. For nID of 0 or
    ''' less, or when no member matches, the function ends without a Return and yields the Integer
    ''' default 0.
    ''' </summary>
    Private Function GetSeed(ByVal nID As Integer) As Integer
        Dim objMember As CFlightMember
        If nID > 0 Then
            Dim objMembers As CFlightMembers = m_objMatchGroupRound.MatchGroup.Flight.Members()
            objMember = objMembers.Find(nID, TPPFlightMemberFind.MemberID)
            If (Not objMember Is Nothing) Then
                Return objMember.Position
            End If
        End If
    End Function

    ''' <summary>
    ''' AMemberID is a player ID or a team ID depending on the mode, so the seed comes from the
    ''' matching flight member either way.
    ''' </summary>
    Public ReadOnly Property ASeed() As Integer
        Get
            Return GetSeed(AMemberID)
        End Get
    End Property

    Public ReadOnly Property BSeed() As Integer
        Get
            Return GetSeed(BMemberID)
        End Get
    End Property

    Private m_nWinner As TPPMatchWinner
    Public Property Winner() As TPPMatchWinner
        Get
            Return m_nWinner
        End Get
        Set(ByVal Value As TPPMatchWinner)
            m_nWinner = Value
        End Set
    End Property

#Region "    Contestant A"

    Private m_nATournamentPlayerID As Integer
    ''' <summary>
    ''' Returns the player ID in player matches and the team ID otherwise. The other field keeps
    ''' whatever LoadValues gave it, but it is not exposed here.
    ''' </summary>
    Public ReadOnly Property AMemberID() As Integer
        Get
            If PlayerMatches() Then
                Return m_nATournamentPlayerID
            Else
                Return m_nATeamID
            End If
        End Get
    End Property

    Private m_objATP As CTournamentPlayer
    ''' <summary>
    ''' The getter resolves the player from the tournament's Players by ID on first use and caches
    ''' it. An ID of 0 means none and returns Nothing without a lookup, and a failed lookup is
    ''' retried on the next call. Both getter and setter do nothing outside player matches. Setting
    ''' a player with ID 42 makes AMemberID 42; setting Nothing resets it to 0.
    ''' </summary>
    Public Property ATournamentPlayer() As CTournamentPlayer
        Get
            If PlayerMatches() Then
                If m_objATP Is Nothing And m_nATournamentPlayerID > 0 Then
                    m_objATP = m_objMatchGroupRound.MatchGroup.Tournament.Players.Find(m_nATournamentPlayerID, TPPTournamentPlayerFind.ID)
                End If
                Return m_objATP
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As CTournamentPlayer)
            If PlayerMatches() Then
                m_objATP = Value
                If (Value Is Nothing) Then
                    m_nATournamentPlayerID = 0
                Else
                    m_nATournamentPlayerID = Value.ID
                End If
            End If
        End Set
    End Property

    Private m_nATeamID As Integer
    Private m_objAT As CTeam
    ''' <summary>
    ''' Team counterpart of ATournamentPlayer. It is resolved through FindTeam over the tournament's
    ''' TeamGroups, and is active only when the group is not playing player matches.
    ''' </summary>
    Public Property ATeam() As CTeam
        Get
            If (Not PlayerMatches()) Then
                If m_objAT Is Nothing And m_nATeamID > 0 Then
                    m_objAT = FindTeam(m_objMatchGroupRound.MatchGroup.Tournament.TeamGroups, m_nATeamID)
                End If
                Return m_objAT
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As CTeam)
            If (Not PlayerMatches()) Then
                m_objAT = Value
                If (Value Is Nothing) Then
                    m_nATeamID = 0
                Else
                    m_nATeamID = Value.ID
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Two flags are kept to match the ABye and ATBD columns. If both are set, which only
    ''' LoadValues can do, the getter reports Bye.
    ''' </summary>
    Private m_bABye As Boolean
    Private m_bATBD As Boolean
    Public Property AStatus() As TPPMatchContestantStatus
        Get
            If m_bABye Then
                Return TPPMatchContestantStatus.Bye
            ElseIf m_bATBD Then
                Return TPPMatchContestantStatus.TBD
            Else
                Return TPPMatchContestantStatus.Active
            End If
        End Get
        Set(ByVal Value As TPPMatchContestantStatus)
            ' Each flag becomes True only for its own status. So assigning Active clears both
            ' flags, and assigning Bye clears TBD.
            m_bABye = Value = TPPMatchContestantStatus.Bye
            m_bATBD = Value = TPPMatchContestantStatus.TBD
        End Set
    End Property

    ''' <summary>
    ''' Holds 9999 when there is no qualifying score. Update turns that value into DBNull.
    ''' </summary>
    Private m_nAQualify As Integer
    Public Property AQualifyingScore() As Integer
        Get
            Return m_nAQualify
        End Get
        Set(ByVal Value As Integer)
            m_nAQualify = Value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same 9999 "no score" convention as the qualifying score, and is stored as Decimal.
    ''' </summary>
    Private m_decAScore As Decimal
    Public Property AMatchScore() As Decimal
        Get
            Return m_decAScore
        End Get
        Set(ByVal Value As Decimal)
            m_decAScore = Value
        End Set
    End Property

#End Region

#Region "    Contestant B"

    Private m_nBTournamentPlayerID As Integer
    ''' <summary>
    ''' Mirror of AMemberID for contestant B.
    ''' </summary>
    Public ReadOnly Property BMemberID() As Integer
        Get
            If PlayerMatches() Then
                Return m_nBTournamentPlayerID
            Else
                Return m_nBTeamID
            End If
        End Get
    End Property

    Private m_objBTP As CTournamentPlayer

    ''' <summary>
    ''' Mirror of ATournamentPlayer for contestant B, with the same caching, mode check and
    ''' 0-means-none rule.
    ''' </summary>
    Public Property BTournamentPlayer() As CTournamentPlayer
        Get
            If (PlayerMatches()) Then
                If m_objBTP Is Nothing And m_nBTournamentPlayerID > 0 Then
                    m_objBTP = m_objMatchGroupRound.MatchGroup.Tournament.Players.Find(m_nBTournamentPlayerID, TPPTournamentPlayerFind.ID)
                End If
                Return m_objBTP
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As CTournamentPlayer)
            If PlayerMatches() Then
                m_objBTP = Value
                If (Value Is Nothing) Then
                    m_nBTournamentPlayerID = 0
                Else
                    m_nBTournamentPlayerID = Value.ID
                End If
            End If
        End Set
    End Property

    Private m_nBTeamID As Integer
    Private m_objBT As CTeam
    ''' <summary>
    ''' Mirror of ATeam for contestant B.
    ''' </summary>
    Public Property BTeam() As CTeam
        Get
            If (Not PlayerMatches()) Then
                If m_objBT Is Nothing And m_nBTeamID > 0 Then
                    m_objBT = FindTeam(m_objMatchGroupRound.MatchGroup.Tournament.TeamGroups, m_nBTeamID)
                End If
                Return m_objBT
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As CTeam)
            If (Not PlayerMatches()) Then
                m_objBT = Value
                If (Value Is Nothing) Then
                    m_nBTeamID = 0
                Else
                    m_nBTeamID = Value.ID
                End If
            End If
        End Set
    End Property

    Private m_bBBye As Boolean
    Private m_bBTBD As Boolean
    ''' <summary>
    ''' Same precedence as AStatus: Bye wins over TBD. Setting Active clears both flags.
    ''' </summary>
    Public Property BStatus() As TPPMatchContestantStatus
        Get
            If m_bBBye Then
                Return TPPMatchContestantStatus.Bye
            ElseIf m_bBTBD Then
                Return TPPMatchContestantStatus.TBD
            Else
                Return TPPMatchContestantStatus.Active
            End If
        End Get
        Set(ByVal Value As TPPMatchContestantStatus)
            m_bBBye = Value = TPPMatchContestantStatus.Bye
            m_bBTBD = Value = TPPMatchContestantStatus.TBD
        End Set
    End Property

    Private m_nBQualify As Integer
    ''' <summary>
    ''' Holds 9999 when there is no qualifying score, which Update sends as DBNull.
    ''' </summary>
    Public Property BQualifyingScore() As Integer
        Get
            Return m_nBQualify
        End Get
        Set(ByVal Value As Integer)
            m_nBQualify = Value
        End Set
    End Property

    Private m_decBScore As Decimal
    Public Property BMatchScore() As Decimal
        Get
            Return m_decBScore
        End Get
        Set(ByVal Value As Decimal)
            m_decBScore = Value
        End Set
    End Property

#End Region

    Private m_nHolesPlayed As Integer
    Public Property HolesPlayed() As Integer
        Get
            Return m_nHolesPlayed
        End Get
        Set(ByVal Value As Integer)
            m_nHolesPlayed = Value
        End Set
    End Property

    ''' <summary>
    ''' Can be Nothing when the loaded Result column held no value.
    ''' </summary>
    Private m_szResult As String
    Public Property Result() As String
        Get
            Return m_szResult
        End Get
        Set(ByVal Value As String)
            m_szResult = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs the "MatchTournamentTeeID" procedure for this match and reads the tee ID back from an
    ''' InputOutput parameter. A NULL result becomes 0.
    ''' </summary>
    Public Function MatchTournamentTeeID() As Integer
        Dim nTournamentTeeID As Integer
        Dim cmdSQL As New SqlCommand("MatchTournamentTeeID")
        With cmdSQL
            With .Parameters
                .Add("@nMatchID", m_nID)
                .Add("@nTournamentTeeID", SqlDbType.Int)
            End With
            ' The procedure can only write a value back if the parameter is marked InputOutput;
            ' the Int parameter starts with no value.
            .Parameters("@nTournamentTeeID").Direction = ParameterDirection.InputOutput
            TPPDatabase.ExecuteStoredProc(cmdSQL)
            nTournamentTeeID = Convert.ToInt32(SQLServer.NullToValue(.Parameters("@nTournamentTeeID").Value, 0))
            .Dispose()
        End With
        Return nTournamentTeeID
    End Function
    ''' <summary>
    ''' Evaluated on every contestant access rather than cached. Changing the group's mode switches
    ''' which stored IDs and objects are visible, without copying anything.
    ''' </summary>
    Private Function PlayerMatches() As Boolean
        Return m_objMatchGroupRound.MatchGroup.Players()
    End Function

#Region "   Friend Methods    "

    ''' <summary>
    ''' Replaces the whole state from one database row. CMatches.LoadDataObject calls it with 9999
    ''' for missing scores and 0 for missing IDs.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal nID As Integer, ByVal nMatchNumber As Integer, ByVal nATournamentPlayerID As Integer, ByVal nATeamID As Integer, ByVal bABye As Boolean, _
                                    ByVal bATBD As Boolean, ByVal nAQualifyScore As Integer, ByVal decAScore As Decimal, ByVal nBTournamentPlayerID As Integer, ByVal nBTeamID As Integer, _
                                    ByVal bBBye As Boolean, ByVal bBTBD As Boolean, ByVal nBQualifyScore As Integer, ByVal decBScore As Decimal, ByVal nWinner As TPPMatchWinner, _
                                    ByVal nHolesPlayed As Integer, ByVal szResult As String)

        m_nID = nID
        m_nMatchNumber = nMatchNumber

        m_nATournamentPlayerID = nATournamentPlayerID
        m_nATeamID = nATeamID

        m_bABye = bABye
        m_bATBD = bATBD
        m_nAQualify = nAQualifyScore
        m_decAScore = decAScore
        m_nBTournamentPlayerID = nBTournamentPlayerID
        m_nBTeamID = nBTeamID
        m_bBBye = bBBye
        m_bBTBD = bBTBD
        m_nBQualify = nBQualifyScore
        m_decBScore = decBScore
        m_nWinner = nWinner
        m_nHolesPlayed = nHolesPlayed
        m_szResult = szResult
        ' Cached objects are dropped so the next getter resolves them again from the newly loaded
        ' IDs instead of returning stale contestants.
        m_objAT = Nothing
        m_objATP = Nothing
        m_objBT = Nothing
        m_objBTP = Nothing
    End Sub

#End Region

    ''' <summary>
    ''' Sends the current state to "MatchUpdate". Only the mode-relevant member IDs are sent,
    ''' through AMemberID and BMemberID. Any failure surfaces as a TPPBusinessLayerException.
    ''' </summary>
    Public Sub Update()
        Try
            Dim cmdSQL As New SQLCommand("MatchUpdate")
            With cmdSQL
                With .Parameters
                    .Add("@nMatchID", m_nID)
                    .Add("@nAMemberID", AMemberID)
                    .Add("@nBMemberID", BMemberID)
                    ' The 9999 sentinel goes out as DBNull: a qualifying score of 9999 is stored
                    ' as NULL, while 72 is sent as 72.
                    With .Add("@nAQualifyingScore", SqlDbType.Int)
                        If m_nAQualify = 9999 Then
                            .Value = DBNull.Value
                        Else
                            .Value = m_nAQualify
                        End If
                    End With
                    With .Add("@nBQualifyingScore", SqlDbType.Int)
                        If m_nBQualify = 9999 Then
                            .Value = DBNull.Value
                        Else
                            .Value = m_nBQualify
                        End If
                    End With
                    .Add("@szResult", m_szResult)
                    ' The decimal parameter is built through SQLServer.CreateParameter with the
                    ' extra 0, 13, 5 arguments. Its value starts as DBNull and is then replaced,
                    ' with 9999 again meaning NULL.
                    With SQLServer.CreateParameter(cmdSQL.Parameters, "@nAMatchScore", SqlDbType.Decimal, DBNull.Value, ParameterDirection.Input, 0, 13, 5)
                        If m_decAScore = 9999 Then
                            .Value = DBNull.Value
                        Else
                            .Value = m_decAScore
                        End If
                    End With
                    With SQLServer.CreateParameter(cmdSQL.Parameters, "@nBMatchScore", SqlDbType.Decimal, DBNull.Value, ParameterDirection.Input, 0, 13, 5)
                        If m_decBScore = 9999 Then
                            .Value = DBNull.Value
                        Else
                            .Value = m_decBScore
                        End If
                    End With
                    .Add("@nHolesPlayed", m_nHolesPlayed)
                    .Add("@bABye", m_bABye)
                    .Add("@bATBD", m_bATBD)
                    .Add("@bBBye", m_bBBye)
                    .Add("@bBTBD", m_bBTBD)
                    .Add("@nWinner", m_nWinner)
                End With
                ' Failures during execution are wrapped here and then wrapped again by the outer
                ' Catch, so the original exception sits two levels down. The Finally disposes the
                ' command whether or not the call succeeds.
                Try
                    TPPDatabase.ExecuteStoredProc(cmdSQL)
                Catch ex As Exception
                    Throw New TPPBusinessLayerException(ex)
                Finally
                    .Dispose()
                End Try
            End With
            cmdSQL = Nothing
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Binds the match to its round. All values stay at defaults until LoadValues runs.
    ''' </summary>
    Friend Sub New(ByVal objMatchGroupRound As CMatchGroupRound)
        m_objMatchGroupRound = objMatchGroupRound
    End Sub

    ''' <summary>
    ''' Releases references only; the class does not implement IDisposable. Afterwards any
    ''' contestant property throws NullReferenceException, because PlayerMatches dereferences the
    ''' cleared round.
    ''' </summary>
    Public Sub Dispose()
        m_objMatchGroupRound = Nothing
        m_objAT = Nothing
        m_objATP = Nothing
        m_objBT = Nothing
        m_objBTP = Nothing
    End Sub

    ''' <summary>
    ''' A new CMatchHoles is built on every call; nothing is cached.
    ''' </summary>
    Public Function Holes() As CMatchHoles
        Return New CMatchHoles(Me)
    End Function

End Class

''' <summary>
''' Value type. Reading one from the Hashtable unboxes a copy, so changes must be stored back, which
''' is what RecreateHole does.
''' </summary>
Friend Structure HoleScore
    Public Score As Integer
    Public NetScore As Integer
    Public Hole As Integer
    Public ScoreX As Boolean
    Public Sub New(ByVal nHole As Integer, ByVal nScore As Integer, ByVal bScoreX As Boolean, ByVal nNetScore As Integer)
        Score = nScore
        Hole = nHole
        ScoreX = bScoreX
        NetScore = nNetScore
    End Sub
End Structure

''' <summary>
''' Per-hole scores keyed by hole number. Every setter and Add copies the entry out, changes the
''' copy, and writes it back.
''' </summary>
Public Class CHoleScores
    Implements IDisposable
    Private m_objHash As Hashtable

    ''' <summary>
    ''' Updates Score and ScoreX of an existing hole but keeps its NetScore. A new hole gets
    ''' NetScore 9999.
    ''' </summary>
    Public Sub Add(ByVal Hole As Integer, ByVal Score As Integer, ByVal ScoreX As Boolean)
        If m_objHash.ContainsKey(Hole) Then
            Dim ho As HoleScore = CType(m_objHash.Item(Hole), HoleScore)
            ho.Score = Score
            ho.ScoreX = ScoreX
            RecreateHole(ho)
        Else
            m_objHash.Add(Hole, New HoleScore(Hole, Score, ScoreX, 9999))
        End If
    End Sub

    Public Sub Add(ByVal Hole As Integer, ByVal Score As Integer, ByVal NetScore As Integer, ByVal ScoreX As Boolean)
        If m_objHash.ContainsKey(Hole) Then
            Dim ho As HoleScore = CType(m_objHash.Item(Hole), HoleScore)
            ho.Score = Score
            ho.ScoreX = ScoreX
            ho.NetScore = NetScore
            RecreateHole(ho)
        Else
            m_objHash.Add(Hole, New HoleScore(Hole, Score, ScoreX, NetScore))
        End If
    End Sub

    ''' <summary>
    ''' Removes and re-adds the modified copy under the same hole key, so the Hashtable holds the
    ''' updated value.
    ''' </summary>
    Private Sub RecreateHole(ByVal objHole As HoleScore)
        m_objHash.Remove(objHole.Hole)
        m_objHash.Add(objHole.Hole, objHole)
    End Sub
    Public Sub Remove(ByVal Hole As Integer)
        If m_objHash.ContainsKey(Hole) Then
            m_objHash.Remove(Hole)
        End If
    End Sub

    Public Function Count() As Integer
        Return m_objHash.Count
    End Function
    Public Function Contains(ByVal Hole As Integer) As Boolean
        Return m_objHash.ContainsKey(Hole)
    End Function

    ''' <summary>
    ''' For a hole that is absent, the getter falls through and returns 0, and the setter is
    ''' ignored. A value of 9999 or more also turns ScoreX on, but a lower value never turns it off.
    ''' </summary>
    Default Public Property Score(ByVal Hole As Integer) As Integer
        Get
            If m_objHash.ContainsKey(Hole) Then
                Return CType(m_objHash.Item(Hole), HoleScore).Score
            End If
        End Get
        Set(ByVal Value As Integer)
            If m_objHash.ContainsKey(Hole) Then
                Dim ho As HoleScore = CType(m_objHash.Item(Hole), HoleScore)
                If Value >= 9999 Then
                    ho.ScoreX = True
                End If
                ho.Score = Value
                RecreateHole(ho)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Works like Score. Because the X flag is shared, a net score of 9999 or more also marks the
    ''' gross score as X.
    ''' </summary>
    Public Property NetScore(ByVal Hole As Integer) As Integer
        Get
            If m_objHash.ContainsKey(Hole) Then
                Return CType(m_objHash.Item(Hole), HoleScore).NetScore
            End If
        End Get
        Set(ByVal Value As Integer)
            If m_objHash.ContainsKey(Hole) Then
                Dim ho As HoleScore = CType(m_objHash.Item(Hole), HoleScore)
                If Value >= 9999 Then
                    ho.ScoreX = True
                End If
                ho.NetScore = Value
                RecreateHole(ho)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Acts only when the flag actually changes. Turning it on forces Score to 9999 and leaves
    ''' NetScore alone; turning it off keeps whatever Score was there, possibly 9999.
    ''' </summary>
    Public Property ScoreX(ByVal Hole As Integer) As Boolean
        Get
            If m_objHash.ContainsKey(Hole) Then
                Return CType(m_objHash.Item(Hole), HoleScore).ScoreX
            End If
        End Get
        Set(ByVal Value As Boolean)
            If m_objHash.ContainsKey(Hole) Then
                Dim ho As HoleScore = CType(m_objHash.Item(Hole), HoleScore)
                If Value <> ho.ScoreX Then
                    ho.ScoreX = Value
                    If Value Then
                        ho.Score = 9999
                    End If
                    RecreateHole(ho)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the table from rows with Hole, Score and ScoreX columns, using the net-score
    ''' overload only when a "ScoreNet" column exists. Missing scores become 9999 and a missing
    ''' ScoreX becomes True. When two rows share a hole, the later one wins through Add's update
    ''' path.
    ''' </summary>
    Friend Sub LoadFromDatatable(ByVal dt As DataTable)
        Dim bHasNetScore As Boolean = dt.Columns.Contains("ScoreNet")
        Dim dr As DataRow
        m_objHash.Clear()
        For Each dr In dt.Rows
            If bHasNetScore Then
                Add(Convert.ToInt32(dr.Item("Hole")), _
                    Convert.ToInt32(SQLServer.NullToValue(dr.Item("Score"), 9999)), _
                    Convert.ToInt32(SQLServer.NullToValue(dr.Item("ScoreNet"), 9999)), _
                    Convert.ToBoolean(SQLServer.NullToValue(dr.Item("ScoreX"), True)))
            Else
                Add(Convert.ToInt32(dr.Item("Hole")), _
                    Convert.ToInt32(SQLServer.NullToValue(dr.Item("Score"), 9999)), _
                    Convert.ToBoolean(SQLServer.NullToValue(dr.Item("ScoreX"), True)))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Walks hole numbers upward from 1 until every stored hole has been written, and writes -9999
    ''' for each gap. Example: hole 1 scored 4 and hole 3 with X and score 5 give "4,-9999,10004".
    ''' An empty table gives an empty string.
    ''' </summary>
    Friend Function ScoreString(Optional ByVal bNet As Boolean = False) As String
        Dim sb As New Text.StringBuilder()
        Dim nCount As Integer = Count()
        Dim x As Integer = 1
        Dim ho As HoleScore
        Dim nScore As Integer
        Dim index As Integer
        While index <> nCount
            If sb.Length > 0 Then
                sb.Append(",")
            End If
            If Contains(x) Then
                ho = CType(m_objHash.Item(x), HoleScore)
                If bNet Then
                    nScore = ho.NetScore
                Else
                    nScore = ho.Score
                End If
                If ho.ScoreX Then
                    ' An X hole with a real score from 1 to 9998 is written as score plus 9999,
                    ' which keeps the score recoverable. Any other X hole is written as plain
                    ' 9999.
                    If nScore > 0 AndAlso nScore < 9999 Then
                        sb.Append(nScore + 9999).ToString()
                    Else
                        sb.Append(9999)
                    End If
                Else
                    sb.Append(nScore)
                End If
                index += 1
            Else
                sb.Append(-9999)
            End If
            x += 1
        End While
        Return (sb.ToString)
    End Function

    Public Sub New()
        m_objHash = New Hashtable()
    End Sub
    ''' <summary>
    ''' Builds the table and fills it at once from the given rows.
    ''' </summary>
    Friend Sub New(ByVal dt As DataTable)
        m_objHash = New Hashtable()
        LoadFromDatatable(dt)
    End Sub
    ''' <summary>
    ''' Drops the table. Any later call fails with NullReferenceException.
    ''' </summary>
    Friend Sub Dispose() Implements System.IDisposable.Dispose
        m_objHash = Nothing
    End Sub
End Class
