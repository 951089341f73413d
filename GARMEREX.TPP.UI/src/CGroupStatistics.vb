' Builds a per-entry lookup of one grouping statistic (course handicap range, gross or net scoring
' rank, handicap index, age, sort sequence, club, school, state, flight seed or entry number) and
' uses it to fill C1FlexGrid columns, give display text and order two entries. A SetupObject
' overload must run first: it stores the rounds, tie-break ranges, players or teams and flight
' group, then calls GetHashTable. GetHashTable first builds a helper table where needed
' (CourseHandicapRangeList or ScoringHashTable), then has StatisticSetHashTableItem add one
' StatisticsDisplayItem per ID. The result, m_objHash, is read by SetStatisticsRow,
' GetStatisticsDisplay and Compare. Whether m_objTeamGroup is set decides if teams or players are
' keyed.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Scoring
Imports C1.Win.C1FlexGrid

Public Class CGroupStatistics
    Implements ICloneable

    ''' <summary>
    ''' MemberwiseClone is shallow, so the copy shares the same hashtable, rounds, team and player
    ''' collections with this instance.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return Me.MemberwiseClone()
    End Function

#Region " Structures and Enumerations "
    Private Enum StatisticOptions
        CourseHandicap = 1
        Gross = 15
        Net = 16
    End Enum
    ''' <summary>
    ''' One scoring result row as read in ScoringHashTable: numeric subtotal and its display text,
    ''' and numeric rank and its display text. For Gross or Net, StatisticSetHashTableItem copies
    ''' Rank into the decimal slot, so entries are ordered by rank rather than by raw score.
    ''' </summary>
    Private Structure GroupStatScoring
        Dim Score As Integer
        Dim Rank As Integer
        Dim RankDisplay As String
        Dim ScoreDisplay As String
        Friend Sub New(ByVal Score As Integer, ByVal ScoreDisplay As String, ByVal Rank As Integer, ByVal RankDisplay As String)
            Me.ScoreDisplay = ScoreDisplay
            Me.Score = Score
            Me.Rank = Rank
            Me.RankDisplay = RankDisplay
        End Sub
    End Structure
    ''' <summary>
    ''' The per-ID value of the current statistic, held in three typed slots. Only the slot that
    ''' fits the statistic is filled, and the rest stay at their defaults. Holes is set to 18 only
    ''' for the handicap-based statistics, and RankDisplay only for Gross or Net.
    ''' </summary>
    Public Structure StatisticsDisplayItem : Implements IComparable
        Public ID As Integer
        Public DecimalValue As Decimal
        Public StringValue As String
        Public RankDisplay As String
        Public IntegerValue As Integer
        Public Holes As Integer

        Public Sub New(ByVal ID As Integer, ByVal DV As Decimal, ByVal SV As String, ByVal IV As Integer, _
         ByVal Holes As Integer, ByVal RankDisplay As String)

            Me.ID = ID
            DecimalValue = DV
            StringValue = SV
            IntegerValue = IV
            Me.Holes = Holes
            Me.RankDisplay = RankDisplay
        End Sub

        ''' <summary>
        ''' Orders by DecimalValue, and on a tie by ID descending. Example: both values 5 with IDs 3
        ''' and 7 gives 3.CompareTo(7) = -1, which is negated to 1, so ID 3 sorts after ID 7.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            Dim objOther As StatisticsDisplayItem = CType(obj, StatisticsDisplayItem)
            Dim nReturnValue As Integer
            nReturnValue = Me.DecimalValue.CompareTo(objOther.DecimalValue)
            If nReturnValue = 0 Then
                nReturnValue = -Me.ID.CompareTo(objOther.ID)
            End If
            Return nReturnValue
        End Function

        ''' <summary>
        ''' Picks the slot to compare from the grouping type. The string comparison here ignores
        ''' case. Any grouping type not listed returns 0, so those items compare as equal.
        ''' </summary>
        Public Function CompareTo(ByVal objOther As StatisticsDisplayItem, ByVal nMethod As TPPGroupingTypes) As Integer
            Dim nReturnValue As Integer

            Select Case nMethod
                Case TPPGroupingTypes.Pairing, TPPGroupingTypes.SortSequence1, _
                 TPPGroupingTypes.SortSequence2, TPPGroupingTypes.SortSequence3, TPPGroupingTypes.SortSequence4, _
                 TPPGroupingTypes.Age, TPPGroupingTypes.FlightSeed, TPPGroupingTypes.MatchesWon, TPPGroupingTypes.MatchesHalved
                    nReturnValue = Me.IntegerValue.CompareTo(objOther.IntegerValue)
                Case TPPGroupingTypes.HandicapIndex, TPPGroupingTypes.CourseHandicap, TPPGroupingTypes.Gross, _
                 TPPGroupingTypes.Net, TPPGroupingTypes.HighIndex, TPPGroupingTypes.LowIndex
                    nReturnValue = Me.DecimalValue.CompareTo(objOther.DecimalValue)
                Case TPPGroupingTypes.SortSequenceAlpha1, TPPGroupingTypes.Club, TPPGroupingTypes.School, _
                 TPPGroupingTypes.State
                    nReturnValue = String.Compare(Me.StringValue, objOther.StringValue, True)
            End Select

            Return nReturnValue
        End Function
    End Structure
    ''' <summary>
    ''' IComparer over StatisticsDisplayItem whose slot is fixed when it is constructed. Unlike
    ''' CompareTo, its string comparison is case-sensitive and it has no ID tie-break.
    ''' </summary>
    Public Class CStatisticsDisplayItemSort : Implements System.Collections.IComparer

        Public Enum SortMethod
            IntegerValue
            DecimalValue
            StringValue
        End Enum

        ''' <summary>
        ''' Slot chosen at construction. It is never changed afterwards.
        ''' </summary>
        Private m_nMethod As SortMethod

        Public Sub New(ByVal nMethod As SortMethod)
            m_nMethod = nMethod
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim objItemDisplayX As StatisticsDisplayItem
            Dim objItemDisplayY As StatisticsDisplayItem
            Dim nReturnValue As Integer

            ' DirectCast unboxes each argument, so every element being sorted must be a
            ' StatisticsDisplayItem or the cast throws.
            objItemDisplayX = DirectCast(x, StatisticsDisplayItem)
            objItemDisplayY = DirectCast(y, StatisticsDisplayItem)

            Select Case m_nMethod
                Case SortMethod.DecimalValue
                    nReturnValue = objItemDisplayX.DecimalValue.CompareTo(objItemDisplayY.DecimalValue)
                Case SortMethod.IntegerValue
                    nReturnValue = objItemDisplayX.IntegerValue.CompareTo(objItemDisplayY.IntegerValue)
                Case SortMethod.StringValue
                    nReturnValue = String.Compare(objItemDisplayX.StringValue, objItemDisplayY.StringValue)
            End Select

            Return nReturnValue
        End Function

    End Class
    ''' <summary>
    ''' Orders team member rounds by TeamMemberID only. Equal IDs compare as 0, and their relative
    ''' order is left to the sort.
    ''' </summary>
    Public Class CTeamMemberRounds : Implements System.Collections.IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim objItem1 As BusinessLayer.CTeamMemberRound
            Dim objItem2 As BusinessLayer.CTeamMemberRound
            Dim nReturnValue As Integer

            objItem1 = DirectCast(x, BusinessLayer.CTeamMemberRound)
            objItem2 = DirectCast(y, BusinessLayer.CTeamMemberRound)

            nReturnValue = objItem1.TeamMemberID.CompareTo(objItem2.TeamMemberID)

            Return nReturnValue
        End Function
    End Class
    ''' <summary>
    ''' Orders tournament player rounds by TournamentPlayerID. This lets CourseHandicapRangeList see
    ''' each player's rounds as one run.
    ''' </summary>
    Public Class CTournamentPlayerRoundsSort : Implements System.Collections.IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim objItem1 As BusinessLayer.CTournamentPlayerRound
            Dim objItem2 As BusinessLayer.CTournamentPlayerRound
            Dim nReturnValue As Integer

            objItem1 = DirectCast(x, BusinessLayer.CTournamentPlayerRound)
            objItem2 = DirectCast(y, BusinessLayer.CTournamentPlayerRound)

            nReturnValue = objItem1.TournamentPlayerID.CompareTo(objItem2.TournamentPlayerID)

            Return nReturnValue
        End Function
    End Class
    ''' <summary>
    ''' Orders team rounds by TeamID. This lets the team overload of CourseHandicapRangeList see
    ''' each team's rounds as one run.
    ''' </summary>
    Public Class CTeamRoundsSort : Implements System.Collections.IComparer
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim objItem1 As BusinessLayer.CTeamRound
            Dim objItem2 As BusinessLayer.CTeamRound
            Dim nReturnValue As Integer

            objItem1 = DirectCast(x, BusinessLayer.CTeamRound)
            objItem2 = DirectCast(y, BusinessLayer.CTeamRound)

            nReturnValue = objItem1.TeamID.CompareTo(objItem2.TeamID)

            Return nReturnValue
        End Function
    End Class

#End Region

#Region " Private Variables "
    ''' <summary>
    ''' The score type and tie-break method passed on to ScoringHashTable when Gross or Net is
    ''' built. Both stay 0 when a SetupObject overload without scoring data is used.
    ''' </summary>
    Private m_nScoreType As TPPScoreType = 0
    Private m_nTieBreakMethod As TPPTieBreakMethod = 0
    ''' <summary>
    ''' Rounds to score. When this is Nothing, ScoringHashTable always shows the scoring prompt,
    ''' even in silent mode.
    ''' </summary>
    Private m_objRoundList As CRounds
    Private m_objTieBreakRanges As Scoring.CTieBreakRanges
    ''' <summary>
    ''' When set, every table is keyed by TeamID and built from m_objTeams. When Nothing, tables are
    ''' keyed by TournamentPlayerID and built from m_objPlayers.
    ''' </summary>
    Private m_objTeamGroup As CTeamGroup
    ''' <summary>
    ''' Only read by CourseHandicapRangeListTeamPlayer. It is set through PlayerTeamGroup.
    ''' </summary>
    Private m_objTeamGroupPlayer As CTeamGroup
    Private m_objTeams As CTeams
    Private m_objPlayers As CTournamentPlayers
    Private m_bSilent As Boolean = True
    ''' <summary>
    ''' Searched by GetFlightSeed. When it is Nothing, every seed is 0.
    ''' </summary>
    Private m_objFlightGroup As CFlightGroup

    ''' <summary>
    ''' The table of ID to StatisticsDisplayItem for m_nStat. It is replaced as a whole by
    ''' SetupObject or by the Statistic setter.
    ''' </summary>
    Private m_objHash As Hashtable
    Private m_nStat As TPPGroupingTypes
#End Region

#Region " Public Constants "
    ''' <summary>
    ''' Names of the DataSet tables that ScoringTable chooses from. There are four for gross and net
    ''' scoring and four for Stableford, split by player or team and by gross or net.
    ''' </summary>
    Public Const gc_szScoringTablePlayerGross As String = "PlayerGross"
    Public Const gc_szScoringTablePlayerNet As String = "PlayerNet"
    Public Const gc_szScoringTablePlayerGrossStableford As String = "PlayerGrossStableford"
    Public Const gc_szScoringTablePlayerNetStableford As String = "PlayerNetStableford"
    Public Const gc_szScoringTableTeamGross As String = "TeamGross"
    Public Const gc_szScoringTableTeamNet As String = "TeamNet"
    Public Const gc_szScoringTableTeamGrossStableford As String = "TeamGrossStableford"
    Public Const gc_szScoringTableTeamNetStableford As String = "TeamNetStableford"
#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Maps each TournamentPlayerID in the player team group to its course handicap as "low" or
    ''' "low/high" across that player's rounds. Example: rounds with 8, 11 and 9 give
    ''' CourseHandicapFormat(8) &amp; "/" &amp; CourseHandicapFormat(11). Rounds with an ID of 0 or
    ''' less are skipped, but they still count toward progress.
    ''' </summary>
    Private Function CourseHandicapRangeListTeamPlayer() As Hashtable
        Dim nReturnValue As New Hashtable
        Dim nTotal As Integer
        Dim nCurrent As Integer
        Dim nMax As Integer
        Dim nMin As Integer
        Dim nMemberID As Integer
        Dim nNewCH As Integer
        Dim szHold As String
        Dim objTeamMemberRounds As BusinessLayer.CTeamMemberRounds
        Dim objMemberRound As CTeamMemberRound

        Dim szDialogTitle As String = "Building C.H. Range"
        ' Without a player team group, the result is the tournament-wide list keyed the same way.
        If m_objTeamGroupPlayer Is Nothing Then
            Return Me.CourseHandicapRangeList
        End If
        SetProgressBar(szDialogTitle, 0)

        objTeamMemberRounds = m_objTeamGroupPlayer.TeamMemberRounds(Nothing)
        SetProgressBar(szDialogTitle, 10)

        nTotal = objTeamMemberRounds.Count
        ' The loop starts a new range each time TournamentPlayerID changes. It therefore depends
        ' on the sort placing each player's rounds next to each other. If an ID turned up again
        ' after a different one, Hashtable.Add would throw on the duplicate key.
        objTeamMemberRounds.Sort(New CTeamMemberRounds)
        SetProgressBar(szDialogTitle, 20)

        ' nMemberID starts at 0 and only positive IDs get past the first test, so the first
        ' counted round always opens a new range.
        For Each objMemberRound In objTeamMemberRounds
            If objMemberRound.TournamentPlayerID > 0 Then
                If nMemberID <> objMemberRound.TournamentPlayerID Then
                    ' A change of ID closes the previous player's range. The guard skips this on
                    ' the very first player, when nothing is open yet.
                    If nMemberID > 0 Then
                        'add to list
                        szHold = CourseHandicapFormat(nMin)
                        If nMin <> nMax Then
                            'low and high; add delimiter and high
                            szHold &= "/" & CourseHandicapFormat(nMax)
                        End If
                        nReturnValue.Add(nMemberID, szHold)
                    End If
                    'save this one
                    nMin = objMemberRound.CourseHandicap
                    nMax = nMin
                    'remember new id
                    nMemberID = objMemberRound.TournamentPlayerID
                Else
                    'compare
                    nNewCH = objMemberRound.CourseHandicap
                    If nNewCH > nMax Then
                        nMax = nNewCH
                    End If
                    If nNewCH < nMin Then
                        nMin = nNewCH
                    End If
                End If
            End If
            nCurrent += 1
            ' Progress runs from 20 to 100 across the rounds. Example: with 4 rounds, the first
            ' gives 20 + CType(80 * 1 / 4) = 40. The division is floating point and CType rounds
            ' the result. With 0 rounds the loop body never runs, so there is no division by zero.
            SetProgressBar(szDialogTitle, 20 + CType(80 * nCurrent / nTotal, Integer))
        Next
        'add last player to list
        If nMemberID > 0 Then
            'add to list
            szHold = CourseHandicapFormat(nMin)
            If nMin <> nMax Then
                'low and high; add delimiter and high
                szHold &= "/" & CourseHandicapFormat(nMax)
            End If
            nReturnValue.Add(nMemberID, szHold)
        End If

        ' Passing Nothing and 0 clears the progress display.
        SetProgressBar(Nothing, 0)

        Return nReturnValue
    End Function

    ''' <summary>
    ''' Tournament-wide version of the range list, built from g_objTournament.PlayerRounds and keyed
    ''' by TournamentPlayerID. There is no positive-ID filter here. Rounds with ID 0 that come first
    ''' fall into the compare branch and are never added, because only IDs above 0 are stored.
    ''' </summary>
    Private Function CourseHandicapRangeList() As Hashtable
        Dim nReturnValue As New Hashtable
        Dim nTotal As Integer
        Dim nCurrent As Integer
        Dim nMax As Integer
        Dim nMin As Integer
        Dim nMemberID As Integer
        Dim nNewCH As Integer
        Dim szHold As String
        Dim objPlayerRounds As CTournamentPlayerRounds
        Dim objPlayerRound As CTournamentPlayerRound

        Dim szDialogTitle As String = "Building C.H. Range"
        SetProgressBar(szDialogTitle, 0)

        objPlayerRounds = g_objTournament.PlayerRounds
        SetProgressBar(szDialogTitle, 10)

        nTotal = objPlayerRounds.Count
        ' Sorting by TournamentPlayerID brings each player's rounds together, so one min and max
        ' pass per run gives that player's range.
        objPlayerRounds.Sort(New CTournamentPlayerRoundsSort)
        SetProgressBar(szDialogTitle, 20)

        ' Each ID change closes the previous range and seeds min and max from the current round.
        ' Each round with the same ID only widens min or max.
        For Each objPlayerRound In objPlayerRounds
            If nMemberID <> objPlayerRound.TournamentPlayerID Then
                If nMemberID > 0 Then
                    'add to list
                    szHold = CourseHandicapFormat(nMin)
                    If nMin <> nMax Then
                        'low and high; add delimiter and high
                        szHold &= "/" & CourseHandicapFormat(nMax)
                    End If
                    nReturnValue.Add(nMemberID, szHold)
                End If
                'save this one
                nMin = objPlayerRound.CourseHandicap
                nMax = nMin
                'remember new id
                nMemberID = objPlayerRound.TournamentPlayerID
            Else
                'compare
                nNewCH = objPlayerRound.CourseHandicap
                If nNewCH > nMax Then
                    nMax = nNewCH
                End If
                If nNewCH < nMin Then
                    nMin = nNewCH
                End If
            End If
            nCurrent += 1
            ' Progress runs the same way as in the team player version: 20 plus the share of
            ' rounds processed, scaled to 80.
            SetProgressBar(szDialogTitle, 20 + CType(80 * nCurrent / nTotal, Integer))
        Next
        'add last player to list
        If nMemberID > 0 Then
            'add to list
            szHold = CourseHandicapFormat(nMin)
            If nMin <> nMax Then
                'low and high; add delimiter and high
                szHold &= "/" & CourseHandicapFormat(nMax)
            End If
            nReturnValue.Add(nMemberID, szHold)
        End If

        SetProgressBar(Nothing, 0)
        Return nReturnValue
    End Function

    ''' <summary>
    ''' Team version, keyed by TeamID. It uses Decimal course handicaps from the group's member
    ''' rounds and the Decimal overload of CourseHandicapFormat. When no team group is given, it
    ''' falls back to the player list keyed by TournamentPlayerID.
    ''' </summary>
    Private Function CourseHandicapRangeList(ByVal objTeamGroup As CTeamGroup) As Hashtable

        If objTeamGroup Is Nothing Then Return Me.CourseHandicapRangeList

        Dim nReturnValue As New Hashtable
        Dim nTotal As Integer
        Dim nCurrent As Integer
        Dim deMax As Decimal
        Dim deMin As Decimal
        Dim nTeamID As Integer
        Dim deNewCH As Decimal
        Dim szHold As String
        Dim objRounds As CTeamRounds
        Dim objRound As CTeamRound
        Dim szDialogTitle As String = "Building C.H. Range"

        SetProgressBar(szDialogTitle, 0)
        objRounds = objTeamGroup.MemberRounds(Nothing)
        SetProgressBar(szDialogTitle, 10)
        nTotal = objRounds.Count

        ' The range loop depends on the rounds of each team being next to each other, which this
        ' sort by TeamID provides.
        objRounds.Sort(New CTeamRoundsSort)
        SetProgressBar(szDialogTitle, 20)

        For Each objRound In objRounds
            If nTeamID <> objRound.TeamID Then
                If nTeamID > 0 Then
                    'add to list
                    szHold = CourseHandicapFormat(deMin)
                    ' Example: a team with rounds at 12.5 and 14 stores CourseHandicapFormat(12.5)
                    ' & "/" & CourseHandicapFormat(14). A team whose rounds all share one value
                    ' stores only that value.
                    If deMin <> deMax Then
                        'low and high; add delimiter and high
                        szHold &= "/" & CourseHandicapFormat(deMax)
                    End If
                    nReturnValue.Add(nTeamID, szHold)
                End If
                'save this one
                deMin = objRound.CourseHandicap
                deMax = deMin
                'remember new id
                nTeamID = objRound.TeamID
            Else
                'compare
                deNewCH = objRound.CourseHandicap
                If deNewCH > deMax Then
                    deMax = deNewCH
                End If
                If deNewCH < deMin Then
                    deMin = deNewCH
                End If
            End If
            nCurrent += 1
            SetProgressBar(szDialogTitle, 20 + CType(80 * nCurrent / nTotal, Integer))
        Next

        'add last player to list
        If nTeamID > 0 Then
            'add to list
            szHold = CourseHandicapFormat(deMin)
            If deMin <> deMax Then
                'low and high; add delimiter and high
                szHold &= "/" & CourseHandicapFormat(deMax)
            End If
            nReturnValue.Add(nTeamID, szHold)
        End If

        SetProgressBar(Nothing, 0)
        Return nReturnValue
    End Function

    ''' <summary>
    ''' Picks one of the eight named result tables from the score type and the team and gross flags.
    ''' Example: Stableford, gross and players picks PlayerGrossStableford. Stbl_HndOff_IndHole uses
    ''' the same Stableford tables.
    ''' </summary>
    Public Shared Function ScoringTable(ByVal dsScores As DataSet, ByVal bTeams As Boolean, ByVal bGross As Boolean, _
     ByVal nScoreType As GARMEREX.TPP.Infrastructure.TPPScoreType) As DataTable

        Dim szScoringTableName As String

        Select Case nScoreType
            Case TPPScoreType.GrossNet
                ' Select Case True runs the first Case whose condition is True. The four flag
                ' combinations cover every pairing of the two booleans.
                Select Case True
                    Case bGross And bTeams
                        szScoringTableName = gc_szScoringTableTeamGross
                    Case bGross And Not bTeams
                        szScoringTableName = gc_szScoringTablePlayerGross
                    Case Not bGross And bTeams
                        szScoringTableName = gc_szScoringTableTeamNet
                    Case Not bGross And Not bTeams
                        szScoringTableName = gc_szScoringTablePlayerNet
                End Select
            Case TPPScoreType.Stableford, TPPScoreType.Stbl_HndOff_IndHole
                Select Case True
                    Case bGross And bTeams
                        szScoringTableName = gc_szScoringTableTeamGrossStableford
                    Case bGross And Not bTeams
                        szScoringTableName = gc_szScoringTablePlayerGrossStableford
                    Case Not bGross And bTeams
                        szScoringTableName = gc_szScoringTableTeamNetStableford
                    Case Not bGross And Not bTeams
                        szScoringTableName = gc_szScoringTablePlayerNetStableford
                End Select
        End Select

        Return dsScores.Tables.Item(szScoringTableName)
    End Function

    ''' <summary>
    ''' Runs the scoring post-process and returns a table of ID to GroupStatScoring, one entry per
    ''' row of the chosen gross or net result table. Rows are keyed by TeamID when a team group is
    ''' given, and by TournamentPlayerID otherwise. A Nothing result means the user cancelled the
    ''' scoring prompt, and GetHashTable treats it that way.
    ''' </summary>
    Private Function ScoringHashTable(ByVal nScoreType As TPPScoreType, _
     ByVal nTieBreakMethod As TPPTieBreakMethod, ByVal objRounds As CRounds, ByVal objScoringTieBreakRanges As Scoring.CTieBreakRanges, _
     ByVal bGross As Boolean, Optional ByVal objTeamGroup As CTeamGroup = Nothing, Optional ByVal bSilent As Boolean = False) As Hashtable

        ' Get scoring information from user, make sure Tournament global has been set
        Dim eGroupType As OptionForms.GroupScoringGrossNetInfo
        Dim objFlightGroup As CFlightGroup = Nothing
        Dim objRound As CTournamentRound = Nothing
        Dim nTournamentRoundID As Integer
        Dim nTeamGroupID As Integer
        Dim objPostProcess As Scoring.PostProcess.CScoringPostProcess
        Dim nReturnValue As Hashtable
        Dim bIsTeam As Boolean = (Not objTeamGroup Is Nothing)
        Dim objDataTable As DataTable
        Dim dsResults As DataSet
        Dim nMethod As GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod
        Dim szIDColumn As String
        Dim objScoringRow As DataRow
        Dim objGroupStatScoring As GroupStatScoring
        Dim objTieBreakRange As Scoring.CTieBreakRange

        ' The prompt is skipped only when the call is silent and rounds are supplied. Example:
        ' bSilent True with objRounds Nothing still prompts, because the inner test is False and
        ' Not False is True. If the prompt returns False, Exit Function returns Nothing.
        If Not (bSilent = True AndAlso Not objRounds Is Nothing) Then
            If GroupGetScoringItems(nScoreType, nTieBreakMethod, objRounds, objTeamGroup, _
             objFlightGroup, objScoringTieBreakRanges, objRound, eGroupType, Nothing) = False Then
                Exit Function
            End If
        End If

        SetWaitCursor(True)

        ' Reads the last entry of objRounds, so there must be at least one round at this point.
        nTournamentRoundID = CType(objRounds(objRounds.Count - 1), CRound).TournamentRoundID
        If bIsTeam Then
            nTeamGroupID = objTeamGroup.TeamGroupID
        End If

        objPostProcess = New GARMEREX.TPP.Scoring.PostProcess.CScoringPostProcess
        ScoringPostHookProgressMessages(objPostProcess)

        ' For count-back, exactly one range covering only position 1 with DecisionBack maps to
        ' DecisionBackOnFirst. Every other count-back setup leaves nMethod at its enum default.
        If nTieBreakMethod = TPPTieBreakMethod.TBR_CountBack Then
            If objScoringTieBreakRanges.Count = 1 Then
                objTieBreakRange = CType(objScoringTieBreakRanges.Item(0), Scoring.CTieBreakRange)
                If objTieBreakRange.EndPosition = 1 And _
                 objTieBreakRange.StartPosition = 1 And _
                 objTieBreakRange.TieBreakMethod = TPPTieBreakMethod.DecisionBack Then
                    nMethod = Scoring.PostProcess.TPPTieBreakMethod.DecisionBackOnFirst
                End If
                objTieBreakRange = Nothing

            End If
        Else
            ' Other methods are carried across to the post-process enum by member name. Enum.Parse
            ' throws ArgumentException if that enum has no member with the same name.
            nMethod = CType([Enum].Parse(GetType(GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod), nTieBreakMethod.ToString()), GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod)
        End If

        ' Scoring always runs at one hundred percent handicap with the overall-rank leaderboard,
        ' for the given rounds and team group.
        dsResults = objPostProcess.RunScoring(g_objTournament, bIsTeam, _
         False, True, _
         TPPHandicapMethod.OneHundredPercent, nScoreType, _
         nMethod, _
         GARMEREX.TPP.Scoring.PostProcess.TPPScoringLeaderboard.OverallRank, objRounds, _
         nTeamGroupID, 0, 0, False, False, False, False)


        objDataTable = GARMEREX.TPP.Scoring.PostProcess.CScoringPostProcess.GetScoringDataTable(dsResults, bGross, bIsTeam, nScoreType)

        If objTeamGroup Is Nothing Then
            szIDColumn = "TournamentPlayerID"
        Else
            szIDColumn = "TeamID"
        End If

        nReturnValue = New Hashtable
        ' Each result row supplies the numeric subtotal and rank plus their display strings.
        ' Hashtable.Add throws if two rows carry the same ID.
        For Each objScoringRow In objDataTable.Rows

            objGroupStatScoring = New GroupStatScoring(Convert.ToInt32(objScoringRow.Item("SubTotal")), _
             objScoringRow.Item("SubTotalDisplay").ToString(), _
             Convert.ToInt32(objScoringRow.Item("SubTotalRankNumeric")), _
             objScoringRow.Item("SubTotalRank").ToString())

            nReturnValue.Add(Convert.ToInt32(objScoringRow(szIDColumn)), objGroupStatScoring)

        Next

        ScoringPostUnhookProgressMessages(objPostProcess)

        SetWaitCursor(False)

        Return nReturnValue

    End Function

    ''' <summary>
    ''' Converts between the grouping enum and the flight, team and pairing enums by member name.
    ''' Enum.Parse throws ArgumentException when the target enum has no member with that name.
    ''' </summary>
    Public Shared Function ToGroupingType(ByVal nMethod As TPPFlightMethod) As TPPGroupingTypes
        Return CType([Enum].Parse(GetType(TPPGroupingTypes), nMethod.ToString()), TPPGroupingTypes)
    End Function

    Public Shared Function FromGroupingTypeToFlight(ByVal nMethod As TPPGroupingTypes) As TPPFlightMethod
        Return CType([Enum].Parse(GetType(TPPFlightMethod), nMethod.ToString()), TPPFlightMethod)
    End Function
    Public Shared Function FromGroupingTypeToTeam(ByVal nMethod As TPPGroupingTypes) As TPPTeamMethod
        Return CType([Enum].Parse(GetType(TPPTeamMethod), nMethod.ToString()), TPPTeamMethod)
    End Function
    Public Shared Function FromGroupingTypeToPairing(ByVal nMethod As TPPGroupingTypes) As TPPPairingMethod
        Return CType([Enum].Parse(GetType(TPPPairingMethod), nMethod.ToString()), TPPPairingMethod)
    End Function

    ''' <summary>
    ''' Adds one StatisticsDisplayItem for a player, keyed by TournamentPlayerID. Which slot is
    ''' filled depends on nStat. Any statistic not listed leaves all slots at their defaults. Add
    ''' throws if the player is already in the table.
    ''' </summary>
    Private Sub StatisticSetHashTableItem(ByRef objHashTable As Hashtable, ByVal objPlayer As CTournamentPlayer, _
     ByVal nStat As TPPGroupingTypes, Optional ByVal objHashCH As Hashtable = Nothing)

        Dim nUseInteger As Integer
        Dim nScore As Integer
        Dim deUseDecimal As Decimal
        Dim szRank As String = Nothing
        Dim szScore As String
        Dim objGroupStatScoring As GroupStatScoring
        Dim nLocation As Integer
        Dim szUseIndex As String
        Dim objAddress As BusinessLayer.CAddress

        Select Case nStat
            ' Gross and Net need objHashCH, which GetHashTable only passes in when it is not
            ' Nothing. A player without a scoring row gets Decimal.MaxValue, so they sort after
            ' every ranked player, plus a score of 9999 and the display "NC".
            Case TPPGroupingTypes.Gross, TPPGroupingTypes.Net
                If objHashCH.ContainsKey(objPlayer.TournamentPlayerID) Then
                    objGroupStatScoring = CType(objHashCH.Item(objPlayer.TournamentPlayerID), GroupStatScoring)
                    deUseDecimal = objGroupStatScoring.Rank
                    nScore = objGroupStatScoring.Score
                    szRank = objGroupStatScoring.RankDisplay
                    szScore = objGroupStatScoring.ScoreDisplay
                Else
                    deUseDecimal = Decimal.MaxValue
                    nScore = 9999
                    szRank = Nothing
                    szScore = "NC"
                End If
            Case TPPGroupingTypes.CourseHandicap
                'change from just playing ch to a string range
                If objHashCH Is Nothing OrElse objHashCH.ContainsKey(objPlayer.TournamentPlayerID) = False Then
                    szScore = objPlayer.CourseHandicapRange
                Else
                    szScore = objHashCH.Item(objPlayer.TournamentPlayerID).ToString
                End If
                ' The sort key is the low end of the range. Example: "5/9" gives "5", which
                ' becomes the decimal slot through HandicapIndexFromString. A single value such as
                ' "7" is used whole.
                nLocation = szScore.IndexOf("/")
                If nLocation >= 0 Then
                    szUseIndex = szScore.Substring(0, nLocation)
                Else
                    szUseIndex = szScore
                End If
                deUseDecimal = HandicapIndexFromString(szUseIndex)
                nUseInteger = 18
            Case TPPGroupingTypes.Age
                nScore = objPlayer.Age
            ' These statistics all fall back to the entry number in the integer slot, so they sort
            ' and show as entry order.
            Case TPPGroupingTypes.Pairing, TPPGroupingTypes.EntryNumber, _
             TPPGroupingTypes.MatchesLost, TPPGroupingTypes.Stableford, _
             TPPGroupingTypes.StablefordGross, TPPGroupingTypes.StablefordNet
                nScore = objPlayer.EntryNumber
            Case TPPGroupingTypes.HandicapIndex
                deUseDecimal = objPlayer.HandicapIndex
                szScore = HandicapIndexFormat(deUseDecimal, Nothing)
                nUseInteger = 18
            Case TPPGroupingTypes.SortSequence1
                nScore = objPlayer.SortSequence(1)
            Case TPPGroupingTypes.SortSequence2
                nScore = objPlayer.SortSequence(2)
            Case TPPGroupingTypes.SortSequence3
                nScore = objPlayer.SortSequence(3)
            Case TPPGroupingTypes.SortSequence4
                nScore = objPlayer.SortSequence(4)
            Case TPPGroupingTypes.SortSequenceAlpha1
                szScore = objPlayer.SortSequenceAlpha(1)
            Case TPPGroupingTypes.SortSequenceAlpha2
                szScore = objPlayer.SortSequenceAlpha(2)
            Case TPPGroupingTypes.Club
                szScore = objPlayer.ClubName
            Case TPPGroupingTypes.School
                szScore = objPlayer.School
            Case TPPGroupingTypes.State
                ' An address of Nothing leaves State as Nothing.
                objAddress = objPlayer.Player.Address
                If objAddress Is Nothing Then
                    szScore = Nothing
                Else
                    szScore = objAddress.State
                End If
            Case TPPGroupingTypes.FlightSeed
                ' Comes out as 0 when no flight group is set or the player is in no flight.
                nScore = GetFlightSeed(objPlayer.TournamentPlayerID)
        End Select

        objHashTable.Add(objPlayer.TournamentPlayerID, New StatisticsDisplayItem(objPlayer.TournamentPlayerID, deUseDecimal, szScore, nScore, nUseInteger, szRank))

    End Sub

    ''' <summary>
    ''' Team version of the same fill, keyed by TeamID. Handicap index comes from the team's
    ''' average, High Index from its high and Low Index from its low. SortSequence1 and
    ''' SortSequenceAlpha1 use the team's single sort fields, and the pairing-like statistics use
    ''' the team Number.
    ''' </summary>
    Private Sub StatisticSetHashTableItem(ByRef objHashTable As Hashtable, ByVal objTeam As CTeam, _
     ByVal nStat As TPPGroupingTypes, Optional ByVal objHashCH As Hashtable = Nothing)

        Dim nScore As Integer
        Dim nUseInteger As Integer
        Dim deUseDecimal As Decimal
        Dim szRank As String = Nothing
        Dim szScore As String
        Dim objGroupStatScoring As GroupStatScoring
        Dim nLocation As Integer
        Dim szUseIndex As String

        Select Case nStat
            ' Same rule as for players: a team without a scoring row sorts last with
            ' Decimal.MaxValue and shows "NC".
            Case TPPGroupingTypes.Gross, TPPGroupingTypes.Net
                If objHashCH.ContainsKey(objTeam.TeamID) Then
                    objGroupStatScoring = CType(objHashCH.Item(objTeam.TeamID), GroupStatScoring)
                    deUseDecimal = objGroupStatScoring.Rank
                    nScore = objGroupStatScoring.Score
                    szRank = objGroupStatScoring.RankDisplay
                    szScore = objGroupStatScoring.ScoreDisplay
                Else
                    deUseDecimal = Decimal.MaxValue
                    nScore = 9999
                    szRank = Nothing
                    szScore = "NC"
                End If
            Case TPPGroupingTypes.CourseHandicap
                'change from just playing ch to a string range
                If objHashCH Is Nothing OrElse objHashCH.ContainsKey(objTeam.TeamID) = False Then
                    szScore = objTeam.CourseHandicapRange
                Else
                    szScore = objHashCH.Item(objTeam.TeamID).ToString
                End If
                ' Example: the team range "10.2/14" keeps "10.2" as the text for the decimal sort
                ' key.
                nLocation = szScore.IndexOf("/")
                If nLocation >= 0 Then
                    szUseIndex = szScore.Substring(0, nLocation)
                Else
                    szUseIndex = szScore
                End If
                deUseDecimal = HandicapIndexFromString(szUseIndex)
                nUseInteger = 18
            Case TPPGroupingTypes.HandicapIndex
                deUseDecimal = objTeam.HandicapDisplay(CTeam.HandicapDisplayOptions.Average)
                szScore = HandicapIndexFormat(deUseDecimal, Nothing)
                nUseInteger = 18
            Case TPPGroupingTypes.HighIndex
                deUseDecimal = objTeam.HandicapDisplay(CTeam.HandicapDisplayOptions.High)
                szScore = HandicapIndexFormat(deUseDecimal, Nothing)
                nUseInteger = 18
            Case TPPGroupingTypes.LowIndex
                deUseDecimal = objTeam.HandicapDisplay(CTeam.HandicapDisplayOptions.Low)
                szScore = HandicapIndexFormat(deUseDecimal, Nothing)
                nUseInteger = 18
            Case TPPGroupingTypes.SortSequence1
                nScore = objTeam.SortSequence
            Case TPPGroupingTypes.SortSequenceAlpha1
                szScore = objTeam.SortSequenceAlpha
            Case TPPGroupingTypes.Pairing, TPPGroupingTypes.EntryNumber, _
             TPPGroupingTypes.MatchesLost, TPPGroupingTypes.Stableford, _
             TPPGroupingTypes.StablefordGross, TPPGroupingTypes.StablefordNet
                nScore = objTeam.Number
            Case TPPGroupingTypes.FlightSeed
                nScore = GetFlightSeed(objTeam.TeamID)
        End Select

        objHashTable.Add(objTeam.TeamID, New StatisticsDisplayItem(objTeam.TeamID, deUseDecimal, szScore, nScore, nUseInteger, szRank))

    End Sub

    ''' <summary>
    ''' Returns the Position of the first member whose ID matches nID, searching the flights in
    ''' order. It returns 0 when there is no flight group or no match.
    ''' </summary>
    Private Function GetFlightSeed(ByVal nID As Integer) As Integer
        Dim nReturnValue As Integer
        Dim objFlights As CFlights
        Dim objFlight As CFlight
        Dim objFlightMember As CFlightMember

        If Not m_objFlightGroup Is Nothing Then
            objFlights = m_objFlightGroup.Flights
            For Each objFlight In objFlights
                objFlightMember = objFlight.Members.Find(nID, TPPFlightMemberFind.ID)
                If Not objFlightMember Is Nothing Then
                    nReturnValue = objFlightMember.Position
                    Exit For
                End If
            Next
        End If

        Return nReturnValue
    End Function

    ''' <summary>
    ''' Builds the table for one statistic in two steps. First it builds the helper table that
    ''' course handicap, Gross and Net need. Then it adds one item per team or player. It returns
    ''' Nothing only when a needed helper table is missing, which happens when the scoring prompt is
    ''' cancelled. Callers use that to keep their current table.
    ''' </summary>
    Private Function GetHashTable(ByVal nStat As TPPGroupingTypes, ByVal bSilent As Boolean) As Hashtable
        Dim objTeams As CTeams
        Dim objTeam As CTeam
        Dim objPlayers As CTournamentPlayers
        Dim objPlayer As CTournamentPlayer
        Dim objHashReturn As Hashtable = New Hashtable
        Dim objHashCH As Hashtable
        Dim bGoDoIt As Boolean

        Select Case nStat
            Case TPPGroupingTypes.CourseHandicap
                SetWaitCursor(True)
                ' With m_objTeamGroup Nothing, this falls back to the tournament-wide player list
                ' keyed by TournamentPlayerID.
                objHashCH = CourseHandicapRangeList(m_objTeamGroup)
                SetWaitCursor(False)
            Case TPPGroupingTypes.Gross
                objHashCH = ScoringHashTable(m_nScoreType, m_nTieBreakMethod, m_objRoundList, _
                 m_objTieBreakRanges, True, m_objTeamGroup, bSilent)
            Case TPPGroupingTypes.Net
                objHashCH = ScoringHashTable(m_nScoreType, m_nTieBreakMethod, m_objRoundList, _
                 m_objTieBreakRanges, False, m_objTeamGroup, bSilent)
        End Select

        Select Case nStat
            Case TPPGroupingTypes.CourseHandicap, TPPGroupingTypes.Gross, TPPGroupingTypes.Net
                bGoDoIt = Not objHashCH Is Nothing
            Case Else
                bGoDoIt = True
        End Select
        If bGoDoIt Then
            ' Team mode is decided only by m_objTeamGroup, so m_objTeams and m_objPlayers must
            ' match the mode that SetupObject chose.
            If m_objTeamGroup Is Nothing Then
                objPlayers = m_objPlayers
                For Each objPlayer In objPlayers
                    StatisticSetHashTableItem(objHashReturn, objPlayer, nStat, objHashCH)
                Next
            Else
                objTeams = m_objTeams
                For Each objTeam In objTeams
                    StatisticSetHashTableItem(objHashReturn, objTeam, nStat, objHashCH)
                Next
            End If
            Return objHashReturn
        Else
            Return Nothing
        End If
    End Function

#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Chooses team or player captions from whether a team group is set, then fills the grid.
    ''' </summary>
    Public Sub DisplayStatistics(ByVal grd As C1FlexGrid, ByVal nIDCol As Integer, _
     ByVal nStatCol As Integer, ByVal nStatAlphaCol As Integer, Optional ByVal nColHoles As Integer = -1, _
     Optional ByVal nColRaw As Integer = -1)

        If Me.m_objTeamGroup Is Nothing Then
            DisplayStatistics(grd, TPPPairingTypes.Players, nIDCol, nStatCol, nStatAlphaCol, nColHoles, nColRaw)
        Else
            DisplayStatistics(grd, TPPPairingTypes.Teams, nIDCol, nStatCol, nStatAlphaCol, nColHoles, nColRaw)
        End If

    End Sub
    ''' <summary>
    ''' Turns redraw off while the columns are set up and every data row is filled, then turns it
    ''' back on. Each non-fixed row must hold an integer ID in nIDCol, or Integer.Parse throws. The
    ''' optional columns are written only when their index is 0 or more.
    ''' </summary>
    Public Sub DisplayStatistics(ByVal grd As C1FlexGrid, ByVal nStyle As TPPPairingTypes, ByVal nIDCol As Integer, _
     ByVal nStatCol As Integer, ByVal nStatAlphaCol As Integer, Optional ByVal nColHoles As Integer = -1, _
     Optional ByVal nColRaw As Integer = -1)

        Dim nRow As Integer
        Dim nID As Integer
        Dim nIDEnd As Integer
        Dim nIDStart As Integer

        With grd
            .Redraw = False
            SetupGrid(grd, m_nStat, nStyle, nStatCol, nStatAlphaCol)

            nIDStart = .Rows.Fixed
            nIDEnd = .Rows.Count - 1

            For nRow = nIDStart To nIDEnd
                nID = Integer.Parse(.Item(nRow, nIDCol).ToString)
                Me.SetStatisticsRow(grd, nRow, nID, nStatCol, nStatAlphaCol, nColHoles, nColRaw)
            Next

            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Converts the team flag into the pairing style used for the captions.
    ''' </summary>
    Public Shared Sub SetupGrid(ByVal grd As C1FlexGrid, ByVal nStat As TPPGroupingTypes, ByVal bTeams As Boolean, _
     ByVal nStatCol As Integer, ByVal nStatAlphaCol As Integer)

        If bTeams Then
            SetupGrid(grd, nStat, TPPPairingTypes.Teams, nStatCol, nStatAlphaCol)
        Else
            SetupGrid(grd, nStat, TPPPairingTypes.Players, nStatCol, nStatAlphaCol)
        End If

    End Sub

    ''' <summary>
    ''' Sets the caption and shows either the numeric column or the text column for nStat. Both
    ''' columns get the same caption, and only one is visible.
    ''' </summary>
    Public Shared Sub SetupGrid(ByVal grd As C1FlexGrid, ByVal nStat As TPPGroupingTypes, ByVal nStyle As TPPPairingTypes, ByVal nStatCol As Integer, ByVal nStatAlphaCol As Integer)
        Dim szStatCaption As String
        Dim bAlphaDisplay As Boolean

        With grd
            Select Case nStat
                Case TPPGroupingTypes.Age
                    szStatCaption = "Age"
                Case TPPGroupingTypes.Club
                    szStatCaption = "ClubName"
                Case TPPGroupingTypes.School
                    szStatCaption = "School"
                Case TPPGroupingTypes.State
                    szStatCaption = "State"
                Case TPPGroupingTypes.FlightSeed
                    szStatCaption = "Seed"
                Case TPPGroupingTypes.CourseHandicap
                    szStatCaption = "C.H."
                ' These types share the entry-number caption, whose wording depends on the style.
                ' nStat is reset to Pairing so that the visibility step below treats them as
                ' numeric.
                Case TPPGroupingTypes.Pairing, TPPGroupingTypes.EntryNumber, _
                 TPPGroupingTypes.MatchesLost, _
                 TPPGroupingTypes.Stableford, TPPGroupingTypes.StablefordGross, TPPGroupingTypes.StablefordNet
                    nStat = TPPGroupingTypes.Pairing
                    Select Case nStyle
                        Case TPPPairingTypes.Teams
                            szStatCaption = "Team #"
                        Case TPPPairingTypes.Players
                            szStatCaption = "Entry #"
                        Case TPPPairingTypes.Match
                            szStatCaption = "Match #"
                    End Select
                Case TPPGroupingTypes.Gross, TPPGroupingTypes.Net
                    szStatCaption = "Score"
                Case TPPGroupingTypes.HandicapIndex, TPPGroupingTypes.HighIndex, TPPGroupingTypes.LowIndex
                    szStatCaption = "H.I."
                Case TPPGroupingTypes.SortSequence1, TPPGroupingTypes.SortSequence2, TPPGroupingTypes.SortSequence3, TPPGroupingTypes.SortSequence4
                    szStatCaption = "Sort"
                Case TPPGroupingTypes.SortSequenceAlpha1, TPPGroupingTypes.SortSequenceAlpha2
                    szStatCaption = "Alpha"
            End Select
            ' Types not listed here, such as Age and FlightSeed, leave bAlphaDisplay False, so
            ' they show in the numeric column.
            Select Case nStat
                Case TPPGroupingTypes.Pairing, TPPGroupingTypes.SortSequence1, TPPGroupingTypes.SortSequence2, _
                 TPPGroupingTypes.SortSequence3, TPPGroupingTypes.SortSequence4, TPPGroupingTypes.MatchesLost
                    bAlphaDisplay = False
                Case TPPGroupingTypes.HandicapIndex, TPPGroupingTypes.CourseHandicap, TPPGroupingTypes.SortSequenceAlpha1, _
                 TPPGroupingTypes.SortSequenceAlpha2, TPPGroupingTypes.Club, TPPGroupingTypes.School, _
                 TPPGroupingTypes.State, TPPGroupingTypes.Gross, TPPGroupingTypes.Net, TPPGroupingTypes.HighIndex, TPPGroupingTypes.LowIndex
                    bAlphaDisplay = True
            End Select
            With .Cols.Item(nStatAlphaCol)
                .Visible = bAlphaDisplay
                .Caption = szStatCaption
            End With

            With .Cols.Item(nStatCol)
                .Visible = Not bAlphaDisplay
                .Caption = szStatCaption
            End With
        End With
    End Sub

    ''' <summary>
    ''' Writes one entry's item into a row. An ID not in the table unboxes to an all-default item.
    ''' An integer value of 0 is written as an empty cell rather than "0", and the text column is
    ''' always written.
    ''' </summary>
    Public Sub SetStatisticsRow(ByVal grd As C1FlexGrid, ByVal nRow As Integer, ByVal nID As Integer, ByVal nColNumeric As Integer, ByVal nColAlpha As Integer, Optional ByVal nColHoles As Integer = -1, Optional ByVal nColRaw As Integer = -1)
        Dim objItemDisplay As StatisticsDisplayItem
        objItemDisplay = CType(m_objHash.Item(nID), StatisticsDisplayItem)
        With grd
            If objItemDisplay.IntegerValue = 0 Then
                .Item(nRow, nColNumeric) = Nothing
            Else
                .Item(nRow, nColNumeric) = objItemDisplay.IntegerValue
            End If

            ' A column index of -1, the default, means that column is not written.
            If nColHoles >= 0 Then
                .Item(nRow, nColHoles) = objItemDisplay.Holes
            End If

            If nColRaw >= 0 Then
                .Item(nRow, nColRaw) = objItemDisplay.DecimalValue
            End If
            .Item(nRow, nColAlpha) = objItemDisplay.StringValue
        End With

    End Sub

    ''' <summary>
    ''' Returns the integer as text for the integer-based statistics, and the stored text for the
    ''' rest. For these types the text shows "0" rather than blank. Statistics not listed return
    ''' Nothing.
    ''' </summary>
    Public Function GetStatisticsDisplay(ByVal nID As Integer) As String
        Dim nReturnValue As String
        Dim objItemDisplay As StatisticsDisplayItem
        objItemDisplay = CType(m_objHash.Item(nID), StatisticsDisplayItem)
        Select Case m_nStat
            Case TPPGroupingTypes.Pairing, TPPGroupingTypes.EntryNumber, TPPGroupingTypes.SortSequence1, TPPGroupingTypes.SortSequence2, _
             TPPGroupingTypes.SortSequence3, TPPGroupingTypes.SortSequence4, TPPGroupingTypes.Stableford, _
             TPPGroupingTypes.StablefordGross, TPPGroupingTypes.StablefordNet, TPPGroupingTypes.Age, _
             TPPGroupingTypes.FlightSeed, TPPGroupingTypes.MatchesLost
                nReturnValue = objItemDisplay.IntegerValue.ToString
            Case TPPGroupingTypes.Gross, TPPGroupingTypes.Net, TPPGroupingTypes.HandicapIndex, TPPGroupingTypes.HighIndex, TPPGroupingTypes.LowIndex, _
             TPPGroupingTypes.CourseHandicap, TPPGroupingTypes.SortSequenceAlpha1, TPPGroupingTypes.SortSequenceAlpha2, _
             TPPGroupingTypes.Club, TPPGroupingTypes.School, TPPGroupingTypes.State
                nReturnValue = objItemDisplay.StringValue
        End Select
        Return nReturnValue
    End Function

    ''' <summary>
    ''' Orders two IDs by the slot that fits the current statistic. Gross and Net compare ranks, so
    ''' unscored entries at Decimal.MaxValue come last. When the values tie, the case-sensitive name
    ''' comparison decides, and a Nothing name sorts before any other name.
    ''' </summary>
    Public Function Compare(ByVal nID1 As Integer, ByVal nID2 As Integer, _
     Optional ByVal szName1 As String = Nothing, Optional ByVal szName2 As String = Nothing) As Integer
        Dim nReturnValue As Integer
        Dim objItemDisplay1 As StatisticsDisplayItem
        Dim objItemDisplay2 As StatisticsDisplayItem

        objItemDisplay1 = CType(m_objHash.Item(nID1), StatisticsDisplayItem)
        objItemDisplay2 = CType(m_objHash.Item(nID2), StatisticsDisplayItem)

        Select Case m_nStat
            Case TPPGroupingTypes.Pairing, TPPGroupingTypes.EntryNumber, TPPGroupingTypes.SortSequence1, TPPGroupingTypes.SortSequence2, _
             TPPGroupingTypes.SortSequence3, TPPGroupingTypes.SortSequence4, TPPGroupingTypes.Stableford, _
             TPPGroupingTypes.StablefordGross, TPPGroupingTypes.StablefordNet, TPPGroupingTypes.Age, _
             TPPGroupingTypes.FlightSeed, TPPGroupingTypes.MatchesLost
                nReturnValue = objItemDisplay1.IntegerValue.CompareTo(objItemDisplay2.IntegerValue)
            ' String.Compare without a flag is case-sensitive here, unlike CompareTo on the
            ' structure.
            Case TPPGroupingTypes.SortSequenceAlpha1, TPPGroupingTypes.SortSequenceAlpha2, TPPGroupingTypes.Club, _
             TPPGroupingTypes.School, TPPGroupingTypes.State
                nReturnValue = String.Compare(objItemDisplay1.StringValue, objItemDisplay2.StringValue)
            Case TPPGroupingTypes.Gross, TPPGroupingTypes.Net, TPPGroupingTypes.HandicapIndex, TPPGroupingTypes.HighIndex, TPPGroupingTypes.LowIndex, _
             TPPGroupingTypes.CourseHandicap
                nReturnValue = objItemDisplay1.DecimalValue.CompareTo(objItemDisplay2.DecimalValue)
        End Select

        If nReturnValue = 0 Then
            nReturnValue = String.Compare(szName1, szName2)
        End If
        Return nReturnValue
    End Function
#End Region

#Region " Public Properties "
    ''' <summary>
    ''' Creates an empty table on first access if none has been built, so callers never get Nothing
    ''' back.
    ''' </summary>
    Public ReadOnly Property StatisticsHashTable() As Hashtable
        Get
            If m_objHash Is Nothing Then m_objHash = New Hashtable
            Return m_objHash
        End Get
    End Property

    ''' <summary>
    ''' Setting a new value rebuilds the table in non-silent mode, so Gross and Net always show the
    ''' scoring prompt. If the prompt is cancelled, both the old statistic and the old table stay in
    ''' place. Setting the current value again does nothing.
    ''' </summary>
    Public Property Statistic() As TPPGroupingTypes
        Get
            Return m_nStat
        End Get
        Set(ByVal Value As TPPGroupingTypes)
            Dim objHash As Hashtable
            If Value <> m_nStat Then
                objHash = GetHashTable(Value, False)
                If Not objHash Is Nothing Then
                    m_objHash = objHash
                    m_nStat = Value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only used by CourseHandicapRangeListTeamPlayer. Setting it does not rebuild the table.
    ''' </summary>
    Public Property PlayerTeamGroup() As CTeamGroup
        Get
            Return m_objTeamGroupPlayer
        End Get
        Set(ByVal Value As CTeamGroup)
            m_objTeamGroupPlayer = Value
        End Set
    End Property

    Public ReadOnly Property TeamGroup() As CTeamGroup
        Get
            Return m_objTeamGroup
        End Get
    End Property

    Public ReadOnly Property Teams() As CTeams
        Get
            Return m_objTeams
        End Get
    End Property

    Public ReadOnly Property Players() As CTournamentPlayers
        Get
            Return m_objPlayers
        End Get
    End Property

    ''' <summary>
    ''' Team setup. It clears the player list and builds the table silently, so the scoring prompt
    ''' is skipped when rounds are given. Unlike the Statistic setter, the statistic is stored even
    ''' when GetHashTable returns Nothing, which leaves m_objHash as Nothing.
    ''' </summary>
    Public Sub SetupObject(ByVal nStat As TPPGroupingTypes, _
     ByVal nScoreType As TPPScoreType, ByVal nTieBreakMethod As TPPTieBreakMethod, _
     ByVal objRoundList As CRounds, _
     ByVal objTieBreakRanges As Scoring.CTieBreakRanges, _
     ByVal objTeams As CTeams, ByVal objTeamGroup As CTeamGroup, ByVal objFlightGroup As CFlightGroup)

        m_nScoreType = nScoreType
        m_nTieBreakMethod = nTieBreakMethod
        m_objRoundList = objRoundList
        m_objTieBreakRanges = objTieBreakRanges
        m_objTeamGroup = objTeamGroup
        m_objTeams = objTeams
        m_objPlayers = Nothing
        m_nStat = nStat
        m_objFlightGroup = objFlightGroup
        m_objHash = GetHashTable(m_nStat, True)
    End Sub


    ''' <summary>
    ''' Player setup. It clears the team group and teams so that GetHashTable keys by
    ''' TournamentPlayerID, then builds the table silently.
    ''' </summary>
    Public Sub SetupObject(ByVal nStat As TPPGroupingTypes, _
     ByVal nScoreType As TPPScoreType, ByVal nTieBreakMethod As TPPTieBreakMethod, _
     ByVal objRoundList As CRounds, _
     ByVal objTieBreakRanges As Scoring.CTieBreakRanges, _
     ByVal objPlayers As CTournamentPlayers, ByVal objFlightGroup As CFlightGroup)

        m_nScoreType = nScoreType
        m_nTieBreakMethod = nTieBreakMethod
        m_objRoundList = objRoundList
        m_objTieBreakRanges = objTieBreakRanges
        m_objTeamGroup = Nothing
        m_objTeams = Nothing
        m_objPlayers = objPlayers
        m_nStat = nStat
        m_objFlightGroup = objFlightGroup
        m_objHash = GetHashTable(m_nStat, True)
    End Sub

    ''' <summary>
    ''' Converts the business-layer round list and tie-break ranges into their scoring forms before
    ''' the team setup. A Nothing argument is passed on as Nothing.
    ''' </summary>
    Public Sub SetupObject(ByVal nStat As TPPGroupingTypes, _
     ByVal nScoreType As TPPScoreType, ByVal nTieBreakMethod As TPPTieBreakMethod, _
     ByVal objRoundList As CRoundList, _
     ByVal objTieBreakRanges As BusinessLayer.CTieBreakRanges, _
     ByVal objTeams As CTeams, ByVal objTeamGroup As CTeamGroup, ByVal objFlightGroup As CFlightGroup)

        Dim objRounds As CRounds = Nothing
        Dim objNewRanges As Scoring.CTieBreakRanges = Nothing

        If Not (objTieBreakRanges Is Nothing) Then
            objNewRanges = objTieBreakRanges.CreateScoringCollection
        End If
        If Not (objRoundList Is Nothing) Then
            objRounds = objRoundList.GetRoundsList()
        End If

        Call Me.SetupObject(nStat, nScoreType, nTieBreakMethod, objRounds, objNewRanges, objTeams, objTeamGroup, objFlightGroup)

    End Sub


    ''' <summary>
    ''' Player version of the conversion overload. The round list and ranges are converted the same
    ''' way when they are given.
    ''' </summary>
    Public Sub SetupObject(ByVal nStat As TPPGroupingTypes, _
     ByVal nScoreType As TPPScoreType, ByVal nTieBreakMethod As TPPTieBreakMethod, _
     ByVal objRoundList As CRoundList, _
     ByVal objTieBreakRanges As BusinessLayer.CTieBreakRanges, _
     ByVal objPlayers As CTournamentPlayers, ByVal objFlightGroup As CFlightGroup)

        Dim objRoundsList As CRounds = Nothing
        Dim objHold As Scoring.CTieBreakRanges = Nothing

        If Not (objTieBreakRanges Is Nothing) Then
            objHold = objTieBreakRanges.CreateScoringCollection
        End If
        If Not (objRoundList Is Nothing) Then
            objRoundsList = objRoundList.GetRoundsList
        End If

        Call SetupObject(nStat, nScoreType, nTieBreakMethod, objRoundsList, _
         objHold, objPlayers, objFlightGroup)

    End Sub

    ''' <summary>
    ''' Setup without scoring data: score type and tie-break method are 0 and there are no rounds.
    ''' If the statistic here is Gross or Net, the scoring prompt is still shown even though the
    ''' call is silent.
    ''' </summary>
    Public Sub SetupObject(ByVal nStat As TPPGroupingTypes, _
        ByVal objPlayers As CTournamentPlayers, _
        ByVal objFlightGroup As CFlightGroup)

        SetupObject(nStat, 0, 0, CType(Nothing, CRounds), CType(Nothing, Scoring.CTieBreakRanges), objPlayers, objFlightGroup)

    End Sub
    ''' <summary>
    ''' Team version of the setup without scoring data. The same prompt rule for Gross and Net
    ''' applies.
    ''' </summary>
    Public Sub SetupObject(ByVal nStat As TPPGroupingTypes, ByVal objTeams As CTeams, ByVal objTeamGroup As CTeamGroup, ByVal objFlightGroup As CFlightGroup)
        SetupObject(nStat, 0, 0, CType(Nothing, CRounds), CType(Nothing, Scoring.CTieBreakRanges), objTeams, objTeamGroup, objFlightGroup)
    End Sub

#End Region

End Class
