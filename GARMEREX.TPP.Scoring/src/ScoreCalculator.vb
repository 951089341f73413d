' Scores golf rounds for a group of players and, optionally, a team made from them. It turns
' hole-by-hole, nine-hole or whole-round gross scores into net, relative-to-par, Stableford,
' Chicago, ESC, card-match and playoff figures. All state lives in m_strucTeam: row 0 (mc_Team) is
' the team aggregate and rows 1 to n are players, and every row's hole arrays are 1-based and
' sized by the hole count given to New. Callers set configuration (RoundLength, balls, scoring and
' handicap methods, RoundInProgress) and per-player par, allocation, course handicap and gross
' scores, then run CalculateScoresPlayer on each player before CalculateScoresTeam, which marks
' the counting scores, sums them into row 0 and normalises sentinel values last. Card-match and
' playoff figures reach TeamPlayer fields through reflection by name, so those field names must
' stay in step with the strings passed to SetupCardMatch and SetupPlayoff.
#Region " Imports "

Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Utilities
Imports System.Reflection

#End Region

''' <summary>
''' The hole count is fixed for an instance by New, since nothing else sets it; Initialize reuses
''' that count and clears every row when a new group of players is loaded.
''' </summary>
Public Class ScoreCalculator

#Region " Private Class Members "

#Region " Private Structs "

    '/// <summary>
    '/// Scheid handicap values.
    '/// </summary>
    Private Structure ScheidValues

        '/// <summary>
        '/// Scheid values for Holes.
        '/// </summary>
        Public Holes() As Decimal

        '/// <summary>
        '/// Scheid Adjustment Values.
        '/// </summary>
        Public Adjustment() As Integer

        '/// <summary>
        '/// Initialize the structure.
        '/// </summary>
        Public Sub Initialize()

            ' Both arrays run 0 to 151 so a gross score can be used as the index with no offset;
            ' only slots 72 to 151 are filled below.
            ReDim Holes(151)
            ReDim Adjustment(151)

            ' Holes(g) is how many of the worst hole scores GetScheidHandicap adds for gross g. A
            ' .5 means half of the next worst hole is added as well, so the count rises by half a
            ' hole every few strokes, from 0 at 72 to 8 at 145 and above.
            Holes(72) = CType(0, Decimal)
            Holes(73) = CType(0, Decimal)
            Holes(74) = CType(0.5, Decimal)
            Holes(75) = CType(0.5, Decimal)
            Holes(76) = CType(0.5, Decimal)
            Holes(77) = CType(1, Decimal)
            Holes(78) = CType(1, Decimal)
            Holes(79) = CType(1, Decimal)
            Holes(80) = CType(1.5, Decimal)
            Holes(81) = CType(1.5, Decimal)
            Holes(82) = CType(1.5, Decimal)
            Holes(83) = CType(1.5, Decimal)
            Holes(84) = CType(2, Decimal)
            Holes(85) = CType(2, Decimal)
            Holes(86) = CType(2, Decimal)
            Holes(87) = CType(2, Decimal)
            Holes(88) = CType(2.5, Decimal)
            Holes(89) = CType(2.5, Decimal)
            Holes(90) = CType(2.5, Decimal)
            Holes(91) = CType(2.5, Decimal)
            Holes(92) = CType(3, Decimal)
            Holes(93) = CType(3, Decimal)
            Holes(94) = CType(3, Decimal)
            Holes(95) = CType(3, Decimal)
            Holes(96) = CType(3.5, Decimal)
            Holes(97) = CType(3.5, Decimal)
            Holes(98) = CType(3.5, Decimal)
            Holes(99) = CType(3.5, Decimal)
            Holes(100) = CType(4, Decimal)
            Holes(101) = CType(4, Decimal)
            Holes(102) = CType(4, Decimal)
            Holes(103) = CType(4, Decimal)
            Holes(104) = CType(4, Decimal)
            Holes(105) = CType(4.5, Decimal)
            Holes(106) = CType(4.5, Decimal)
            Holes(107) = CType(4.5, Decimal)
            Holes(108) = CType(4.5, Decimal)
            Holes(109) = CType(4.5, Decimal)
            Holes(110) = CType(5, Decimal)
            Holes(111) = CType(5, Decimal)
            Holes(112) = CType(5, Decimal)
            Holes(113) = CType(5, Decimal)
            Holes(114) = CType(5, Decimal)
            Holes(115) = CType(5.5, Decimal)
            Holes(116) = CType(5.5, Decimal)
            Holes(117) = CType(5.5, Decimal)
            Holes(118) = CType(5.5, Decimal)
            Holes(119) = CType(5.5, Decimal)
            Holes(120) = CType(5.5, Decimal)
            Holes(121) = CType(6, Decimal)
            Holes(122) = CType(6, Decimal)
            Holes(123) = CType(6, Decimal)
            Holes(124) = CType(6, Decimal)
            Holes(125) = CType(6, Decimal)
            Holes(126) = CType(6, Decimal)
            Holes(127) = CType(6.5, Decimal)
            Holes(128) = CType(6.5, Decimal)
            Holes(129) = CType(6.5, Decimal)
            Holes(130) = CType(6.5, Decimal)
            Holes(131) = CType(6.5, Decimal)
            Holes(132) = CType(6.5, Decimal)
            Holes(133) = CType(7, Decimal)
            Holes(134) = CType(7, Decimal)
            Holes(135) = CType(7, Decimal)
            Holes(136) = CType(7, Decimal)
            Holes(137) = CType(7, Decimal)
            Holes(138) = CType(7, Decimal)
            Holes(139) = CType(7.5, Decimal)
            Holes(140) = CType(7.5, Decimal)
            Holes(141) = CType(7.5, Decimal)
            Holes(142) = CType(7.5, Decimal)
            Holes(143) = CType(7.5, Decimal)
            Holes(144) = CType(7.5, Decimal)
            Holes(145) = CType(8, Decimal)
            Holes(146) = CType(8, Decimal)
            Holes(147) = CType(8, Decimal)
            Holes(148) = CType(8, Decimal)
            Holes(149) = CType(8, Decimal)
            Holes(150) = CType(8, Decimal)
            Holes(151) = CType(8, Decimal)

            ' Adjustment(g) is added after the hole sum. Within each run of equal Holes values it
            ' climbs by one per stroke, e.g. 74, 75 and 76 all add 2.5 holes but adjust by -2, -1
            ' and 0, so grosses sharing a hole count still give different handicaps.
            Adjustment(72) = -1
            Adjustment(73) = 0
            Adjustment(74) = -2
            Adjustment(75) = -1
            Adjustment(76) = 0
            Adjustment(77) = -2
            Adjustment(78) = -1
            Adjustment(79) = 0
            Adjustment(80) = -2
            Adjustment(81) = -1
            Adjustment(82) = 0
            Adjustment(83) = 1
            Adjustment(84) = -2
            Adjustment(85) = -1
            Adjustment(86) = 0
            Adjustment(87) = 1
            Adjustment(88) = -2
            Adjustment(89) = -1
            Adjustment(90) = 0
            Adjustment(91) = 1
            Adjustment(92) = -2
            Adjustment(93) = -1
            Adjustment(94) = 0
            Adjustment(95) = 1
            Adjustment(96) = -2
            Adjustment(97) = -1
            Adjustment(98) = 0
            Adjustment(99) = 1
            Adjustment(100) = -3
            Adjustment(101) = -2
            Adjustment(102) = -1
            Adjustment(103) = 0
            Adjustment(104) = 1
            Adjustment(105) = -3
            Adjustment(106) = -2
            Adjustment(107) = -1
            Adjustment(108) = 0
            Adjustment(109) = 1
            Adjustment(110) = -3
            Adjustment(111) = -2
            Adjustment(112) = -1
            Adjustment(113) = 0
            Adjustment(114) = 1
            Adjustment(115) = -3
            Adjustment(116) = -2
            Adjustment(117) = -1
            Adjustment(118) = 0
            Adjustment(119) = 1
            Adjustment(120) = 2
            Adjustment(121) = -3
            Adjustment(122) = -2
            Adjustment(123) = -1
            Adjustment(124) = 0
            Adjustment(125) = 1
            Adjustment(126) = 2
            Adjustment(127) = -3
            Adjustment(128) = -2
            Adjustment(129) = -1
            Adjustment(130) = 0
            Adjustment(131) = 1
            Adjustment(132) = 2
            Adjustment(133) = -3
            Adjustment(134) = -2
            Adjustment(135) = -1
            Adjustment(136) = 0
            Adjustment(137) = 1
            Adjustment(138) = 2
            Adjustment(139) = -3
            Adjustment(140) = -2
            Adjustment(141) = -1
            Adjustment(142) = 0
            Adjustment(143) = 1
            Adjustment(144) = 2
            Adjustment(145) = -3
            Adjustment(146) = -2
            Adjustment(147) = -1
            Adjustment(148) = 0
            Adjustment(149) = 1
            Adjustment(150) = 2
            ' 151 is the top of the table; any higher gross is clamped to this slot, so its
            ' adjustment of 3 is the largest ever applied.
            Adjustment(151) = 3

        End Sub

    End Structure

    ''' <summary>
    ''' One scoring row. Row 0 of m_strucTeam is the team and rows 1 onward are players; both use
    ''' the same fields, though PlayerCount is only stored on the team row. Scoring methods read and
    ''' write these fields in place through the array.
    ''' </summary>
    Private Structure TeamPlayer

        '/// <summary>
        '/// The ID from Tournament Player.TournamentPlayerID
        '/// </summary>
        Public TournamentPlayerID As Int32
        '/// <summary>
        '/// The player ID.
        '/// </summary>
        Public PlayerID As Int32
        '/// <summary>
        '/// The team ID if using teams.
        '/// </summary>
        Public TeamID As Int32
        '/// <summary>
        '/// The flight ID if using flights.
        '/// </summary>
        Public FlightID As Int32
        '/// <summary>
        '/// The sequence to return their card to.
        '/// </summary>
        Public ReturnSequence As Int32
        '/// <summary>
        '/// Determines the tees that are needed when creating the score sheets.
        '/// </summary>
        Public TeeID As Int32
        '/// <summary>
        '/// Determines the course player is playing (9-hole scoring)
        '/// </summary>
        Public CourseID As Int32
        '/// <summary>
        '/// Determines which side the player is playing (9-hole scoring, teams, alternate shot).
        '/// </summary>
        Public Side As Int32
        '/// <summary>
        '/// Determines which position the player is playing in their match.
        '/// </summary>
        Public Position As Int32

        Public StatusID As Int32

        Public Cut As Boolean

        Public Round As Int32
        '/// <summary>
        '/// Determines if the player is a pro (alternate shot).
        '/// </summary>
        Public Pro As Boolean

        '/// <summary>
        '/// The course handicap for the player.
        '/// </summary>
        Public CourseHandicap As Int32

        Public GrossSkins As Boolean

        Public NetSkins As Boolean
        '/// <summary>
        '/// Holds the total counted pars for the round.
        '/// </summary>
        Public ParTotal As Int32
        '/// <summary>
        '/// Holds the total counted pars for the front 9-holes.
        '/// </summary>
        Public ParFront As Int32
        '/// <summary>
        '/// Holds the total counted pars for the back 9-holes.
        '/// </summary>
        Public ParBack As Int32
        ''' <summary>
        ''' Playoff sums written by SetupPlayoff: the total of one score array over the holes after
        ''' the round length, capped at NoScore. SetupPlayoff finds these fields by name.
        ''' </summary>
        Public GrossPlayOff As Int32
        Public NetPlayOff As Int32
        Public GrossStablefordPlayOff As Int32
        Public NetStablefordPlayOff As Int32

        ''' <summary>
        ''' ESC totals written by CalculateESCScores; when too few holes were played they are set to
        ''' NoScore and flagged X.
        ''' </summary>
        Public ESCTotal As HoleScore
        Public ESCFront As HoleScore
        Public ESCBack As HoleScore


        '/// <summary>
        '/// Holds the GrossTotal for entire round.
        '/// </summary>
        Public GrossTotal As HoleScore

        '/// <summary>
        '/// Holds the GrossTotal for the Front9.
        '/// </summary>
        Public GrossFront As HoleScore

        '/// <summary>
        '/// Holds the GrossTotal for the Back9.
        '/// </summary>
        Public GrossBack As HoleScore

        '/// <summary>
        '/// Holds the GrossRelToParTotal for entire round.
        '/// </summary>
        Public GrossRelToParTotal As Int32

        '/// <summary>
        '/// Holds the GrossRelToParTotal for the Front9.
        '/// </summary>
        Public GrossRelToParFront As Int32

        '/// <summary>
        '/// Holds the GrossRelToParTotal for the Back9.
        '/// </summary>
        Public GrossRelToParBack As Int32

        '/// <summary>
        '/// Holds the NetTotal for entire round.
        '/// </summary>
        Public NetTotal As HoleScore

        '/// <summary>
        '/// Holds the NetTotal for the Front9.
        '/// </summary>
        Public NetFront As HoleScore

        '/// <summary>
        '/// Holds the NetTotal for the Back9.
        '/// </summary>
        Public NetBack As HoleScore

        '/// <summary>
        '/// Holds the NetRelToParTotal for entire round.
        '/// </summary>
        Public NetRelToParTotal As Int32

        '/// <summary>
        '/// Holds the NetRelToParTotal for the Front9.
        '/// </summary>
        Public NetRelToParFront As Int32

        '/// <summary>
        '/// Holds the NetRelToParTotal for the Back9.
        '/// </summary>
        Public NetRelToParBack As Int32

        '/// <summary>
        '/// Holds the # of holes the player has entered scores for.
        '/// </summary>
        Public PlayerHolesComplete As Int32

        '/// <summary>
        '/// Holds the GrossStablefordTotal for entire round.
        '/// </summary>
        Public GrossStablefordTotal As HoleScore

        '/// <summary>
        '/// Holds the GrossStablefordTotal for the Front9.
        '/// </summary>
        Public GrossStablefordFront As HoleScore

        '/// <summary>
        '/// Holds the GrossStablefordTotal for the Back9.
        '/// </summary>
        Public GrossStablefordBack As HoleScore

        '/// <summary>
        '/// Holds the NetStablefordTotal for entire round.
        '/// </summary>
        Public NetStablefordTotal As HoleScore

        '/// <summary>
        '/// Holds the NetStablefordTotal for the Front9.
        '/// </summary>
        Public NetStablefordFront As HoleScore

        '/// <summary>
        '/// Holds the NetStablefordTotal for the Back9.
        '/// </summary>
        Public NetStablefordBack As HoleScore

        '/// <summary>
        '/// Holds the total difference to par for the round (for Chicago).
        '/// </summary>
        Public GrossChicago As Integer

        '/// <summary>
        '/// Holds the total difference to par for the round, adjusted for handicap (for Chicago).
        '/// </summary>
        Public NetChicago As Integer

        '/// <summary>
        '/// Holds the GrossCardMatch totals.
        '/// </summary>
        Public GrossCardMatch() As Int32

        '/// <summary>
        '/// Holds the NetCardMatch totals.
        '/// </summary>
        Public NetCardMatch() As Int32

        '/// <summary>
        '/// Holds the GrossStablefordCardMatch totals.
        '/// </summary>
        Public GrossStablefordCardMatch() As Int32

        '/// <summary>
        '/// Holds the NetStablefordCardMatch totals.
        '/// </summary>
        Public NetStablefordCardMatch() As Int32

        '/// <summary>
        '/// Holds the GrossCardMatchAlloc totals.
        '/// </summary>
        Public GrossCardMatchAlloc() As Int32

        '/// <summary>
        '/// Holds the NetCardMatchAlloc totals.
        '/// </summary>
        Public NetCardMatchAlloc() As Int32

        '/// <summary>
        '/// Holds the GrossStablefordCardMatchAlloc totals.
        '/// </summary>
        Public GrossStablefordCardMatchAlloc() As Int32

        '/// <summary>
        '/// Holds the NetStablefordCardMatchAlloc totals.
        '/// </summary>
        Public NetStablefordCardMatchAlloc() As Int32

        '/// <summary>
        '/// The course handicap for each hole.
        '/// </summary>
        Public Hcp() As Int32

        '/// <summary>
        '/// Holds the score for the hole for the player.
        '/// </summary>
        Public ESC() As HoleScore

        '/// <summary>
        '/// Holds the gross score for the hole for the player.
        '/// </summary>
        Public Gross() As HoleScore

        '/// <summary>
        '/// Holds the net score for the hole for the player.
        '/// </summary>
        Public Net() As HoleScore

        '/// <summary>
        '/// Holds the GrossStableford score for the hole for the player.
        '/// </summary>
        Public GrossStableford() As HoleScore

        '/// <summary>
        '/// Holds the NetStableford score for the hole for the player.
        '/// </summary>
        Public NetStableford() As HoleScore

        '/// <summary>
        '/// Holds the hole allocations for the holes.
        '/// </summary>
        Public HcpAllocation() As Int32

        '/// <summary>
        '/// Holds par for each hole.
        '/// </summary>
        Public Par() As Int32

        '/// <summary>
        '/// Holds tee board values for gross scores for each hole.
        '/// </summary>
        Public GrossRelToPar() As Int32

        '/// <summary>
        '/// Holds tee board values for net scores for each hole.
        '/// </summary>
        Public NetRelToPar() As Int32

        '/// <summary>
        '/// Holds the maximum ESC for each hole.
        '/// </summary>
        Public MaxEsc() As Int32

        '/// <summary>
        '/// This will be the players position in the match during match play. The first person to play is 1, etc...
        '/// </summary>
        Public PlayerCount As Int32

        '/// <summary>
        '/// Initialize the structure.
        '/// </summary>
        Public Sub Initialize(ByVal bSetHoles As Boolean, ByVal nHoles As Int32, ByVal bRoundInProgress As Boolean)

            ' Each hole array is ReDim'd to nHoles, so it runs 0 to nHoles and holes are read from
            ' index 1. Slot 0 is only touched by the loops that clear rows from 0.
            ReDim Hcp(nHoles)
            ReDim Gross(nHoles)
            ReDim Net(nHoles)
            ReDim GrossStableford(nHoles)
            ReDim NetStableford(nHoles)
            ReDim HcpAllocation(nHoles)
            ReDim Par(nHoles)
            ReDim GrossRelToPar(nHoles)
            ReDim NetRelToPar(nHoles)
            ReDim MaxEsc(nHoles)
            ReDim ESC(nHoles)

            ' Card-match totals have four slots: 0 for the last hole, then 1, 2 and 3 for the last
            ' 3, 6 and 9 holes. SetupCardMatch fills them in that order and the public readers
            ' cast TPPCardMatchHoles straight to the slot index.
            ReDim GrossCardMatch(3)
            ReDim NetCardMatch(3)
            ReDim GrossStablefordCardMatch(3)
            ReDim NetStablefordCardMatch(3)

            ' The allocation-ordered arrays have nHoles + 1 slots; SetCardMatch writes slot k with
            ' the score on the hole whose handicap allocation is k + 1.
            ReDim GrossCardMatchAlloc(nHoles)
            ReDim NetCardMatchAlloc(nHoles)
            ReDim GrossStablefordCardMatchAlloc(nHoles)
            ReDim NetStablefordCardMatchAlloc(nHoles)

            ' A high default so that, when TotalScores sorts player sequences ascending, any
            ' player given a real sequence comes before one that never got one.
            Me.ReturnSequence = 999999
            Me.GrossStablefordTotal.Score = 0
            Me.GrossStablefordFront.Score = 0
            Me.GrossStablefordBack.Score = 0
            Me.NetStablefordTotal.Score = 0
            Me.NetStablefordFront.Score = 0
            Me.NetStablefordBack.Score = 0
            Me.GrossChicago = 0
            Me.NetChicago = 0

            ' bSetHoles is False only for row 0 (see Initialize), so the team row starts at zero
            ' and is built by accumulation, while player rows start with sentinel scores until
            ' real ones are set.
            If bSetHoles Then
                ' CalculateScoresPlayer compares these totals with NoScore to decide whether a
                ' round was posted as a total, as nines, or hole by hole, so callers overwrite
                ' them to choose the branch.
                Me.GrossTotal.Score = 9999
                Me.GrossFront.Score = 9999
                Me.GrossBack.Score = 9999
                Me.NetTotal.Score = 9999
                Me.NetFront.Score = 9999
                Me.NetBack.Score = 9999

                Dim nHole As Int32

                For nHole = 1 To nHoles
                    If bRoundInProgress Then
                        ' 99999 marks a hole not yet played during a round in progress. Every
                        ' hole-by-hole loop skips a hole holding it, so it adds nothing to totals
                        ' or to holes complete.
                        Me.Gross(nHole).Score = 99999
                        Me.Net(nHole).Score = 99999
                    Else
                        ' Outside a round in progress unplayed holes get 9999, which the hole
                        ' loops do not skip, so it is summed like a played hole and lifts totals
                        ' toward the star-score caps.
                        Me.Gross(nHole).Score = 9999
                        Me.Net(nHole).Score = 9999
                    End If
                    Me.GrossStableford(nHole).Score = 0
                    Me.NetStableford(nHole).Score = 0
                    ' Only holes 1 to 18 get a default par and allocation; any later holes, such
                    ' as playoff holes, keep par 0 and allocation 0 until set through the
                    ' properties.
                    If nHole < 19 Then
                        ' Par 4 is only a default; the Par property overwrites it and recomputes
                        ' the row's par totals.
                        Me.Par(nHole) = 4
                        If nHoles = 9 Then
                            ' On a 9-hole round the allocation equals the hole number, so hole 1
                            ' takes the first handicap stroke and hole 9 the last.
                            Me.HcpAllocation(nHole) = CType(IIf(nHole < 10, nHole, nHole - 9), Int32)
                        Else
                            ' For 18 holes front holes get even allocations (hole n gets 2n) and
                            ' back holes odd ones (hole n gets 2(n - 9) - 1). Hole 3 gets 6 and
                            ' hole 12 gets 5, and every value 1 to 18 is used exactly once.
                            Me.HcpAllocation(nHole) = CType(IIf(nHole < 10, nHole * 2, (nHole - 9) * 2 - 1), Int32)
                        End If
                    End If
                Next
            Else
                ' The team row starts at zero because TotalScores and CalculateScoresTeamByTeam
                ' add onto it rather than assigning.
                For nHole As Int32 = 1 To nHoles
                    Me.Gross(nHole).Score = 0
                    Me.Net(nHole).Score = 0
                    Me.GrossStableford(nHole).Score = 0
                    Me.NetStableford(nHole).Score = 0
                    Me.Par(nHole) = 0
                    Me.HcpAllocation(nHole) = 0
                Next
            End If

        End Sub

    End Structure

#End Region

#Region " IComparer's "

    '/// <summary>
    '/// used to sort Gross/Net scores for best score.
    '/// </summary>
    Private Class HoleScoreSort
        Implements IComparer

        ''' <summary>
        ''' Ranks hole scores low to high, treating an X hole as 9999 whatever its stored score. X
        ''' holes therefore sort behind every score below 9999 but ahead of the 99999 unplayed
        ''' marker.
        ''' </summary>
        Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

            Dim X1 As Int32
            Dim Y1 As Int32

            Dim HS1 As HoleScoreSortItem
            Dim HS2 As HoleScoreSortItem

            HS1 = CType(x, HoleScoreSortItem)
            HS2 = CType(y, HoleScoreSortItem)

            If HS1.X Then
                X1 = 9999
            Else
                X1 = HS1.Score
            End If

            If HS2.X Then
                Y1 = 9999
            Else
                Y1 = HS2.Score
            End If

            ' Equal scores compare as 0, and Array.Sort does not keep the original order of equal
            ' items, so which of two tied players is marked first is not fixed.
            Compare = X1.CompareTo(Y1)

        End Function

    End Class

    ''' <summary>
    ''' Selects which per-hole array SetCardMatch works on. TeamNet reads the Net array like Net,
    ''' but under the USGA method it never takes the handicap-distribution path.
    ''' </summary>
    Private Enum CardMatchOptions
        Gross
        Net
        GrossStableford
        NetStableford
        TeamNet
    End Enum

    ''' <summary>
    ''' Index is the m_strucTeam row the score came from, so after sorting MarkScores knows whose
    ''' score to flag as Used.
    ''' </summary>
    Private Structure HoleScoreSortItem
        Public Score As Int32
        Public X As Boolean
        Public Index As Int32
    End Structure

#End Region

    '/// <summary>
    '/// This constant holds the index for the array for the team.
    '/// </summary>
    Private Const mc_Team As Int32 = 0

    '/// <summary>
    '/// The structure that will hold all the players in the match/tournament.
    '/// </summary>
    Private m_strucTeam() As TeamPlayer

    '/// <summary>
    '/// Holds stableford values.
    '/// </summary>
    Private m_nStableford(8) As Int32

    '/// <summary>
    '/// Holds the # of balls to be counted for each hole.
    '/// </summary>
    Private m_nBalls() As Int32

    '/// <summary>
    '/// Holds the Scheid handicap values.
    '/// </summary>
    Private m_strucScheid As ScheidValues

    '/// <summary>
    '/// Holds the # of holes in the match.
    '/// </summary>
    Private m_nHoles As Int32 = 18

    '/// <summary>
    '/// Holds the # of players in the match.
    '/// </summary>
    Private m_nPlayers As Int32 = 1

    '/// <summary>
    '/// Holds the # of scores in the match.
    '/// </summary>
    Private m_nScores As Int32 = 1

    '/// <summary>
    '/// Determines if the pro is to be used (Alternate Shot).
    '/// </summary>
    Private m_bUsePro As Boolean = False

    '/// <summary>
    '/// Determines if Teams are being used.
    '/// </summary>
    Private m_bTeams As Boolean = False

    '/// <summary>
    '/// determines if the round is in progress (For Chicago Scoring.)
    '/// </summary>
    Private m_bRoundInProgress As Boolean

    '/// <summary>
    '/// The round being scored.
    '/// </summary>
    Private m_nRound As Int32

    '/// <summary>
    '/// Determines the type of round length with which we are working
    '/// </summary>
    Private m_nRoundLength As TPPRoundLengths

    '/// <summary>
    '/// The value used in calculations for Chicago scoring.
    '/// </summary>
    Private m_nChicagoQuota As Int32 = 36

    '/// <summary>
    '/// Holds the scoring method for the match.
    '/// </summary>
    Private m_nScoreMethod As TPPScoringMethod = TPPScoringMethod.BestScore

    '/// <summary>
    '/// Determines the score type used for determining the best ball, net, etc...
    '/// </summary>
    Private m_nScoreType As TPPScoreType = TPPScoreType.GrossNet

    '/// <summary>
    '/// Holds the position of the Pro.
    '/// </summary>
    Private m_nProPosition As Int32

    '/// <summary>
    '/// Holds the Handicap Method.
    '/// </summary>
    Private m_nHandicapMethod As TPPHandicapMethod = TPPHandicapMethod.USGA

    '/// <summary>
    '/// Holds the Tie Break Method.
    '/// </summary>
    Private m_nTieBreakMethod As TPPTieBreakMethod = TPPTieBreakMethod.Playoff

    '/// <summary>
    '/// Holds the CardMatchMethod for players.
    '/// </summary>
    Private m_nCardMatchPlayer As TPPCardMatchMethod = TPPCardMatchMethod.USGA

    '/// <summary>
    '/// Holds the CardMatchMethod for teams.
    '/// </summary>
    Private m_nCardMatchTeam As TPPCardMatchMethod = TPPCardMatchMethod.HandicapAllocation

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Card-match method for player rows. CalculateScoresPlayer and CalculateScoresTeamByTeam both
    ''' pass it to SetCardMatch, so change it before those calls.
    ''' </summary>
    Public Property CardMatchPlayer() As TPPCardMatchMethod
        Get
            Return m_nCardMatchPlayer
        End Get
        Set(ByVal Value As TPPCardMatchMethod)
            m_nCardMatchPlayer = Value
        End Set
    End Property

    ''' <summary>
    ''' Card-match method for row 0 when TotalScores runs. It defaults to HandicapAllocation while
    ''' players default to USGA.
    ''' </summary>
    Public Property CardMatchTeam() As TPPCardMatchMethod
        Get
            Return m_nCardMatchTeam
        End Get
        Set(ByVal Value As TPPCardMatchMethod)
            m_nCardMatchTeam = Value
        End Set
    End Property
    '/// <summary>
    '/// Sets the # of holes for the scorecard.
    '/// </summary>
    Public WriteOnly Property RoundLength() As TPPRoundLengths
        Set(ByVal Value As TPPRoundLengths)
            ' The round length is used as a hole count throughout: hole loops run to it, nines
            ' break at half of it, and playoffs start after it. It must be set before any
            ' calculation, since the field is zero until then.
            m_nRoundLength = Value
        End Set
    End Property

    '/// <summary>
    '/// Determines the tie break method used in the tournament.
    '/// </summary>
    Public WriteOnly Property TieBreakMethod() As TPPTieBreakMethod
        Set(ByVal Value As TPPTieBreakMethod)
            m_nTieBreakMethod = Value
        End Set
    End Property


    Public WriteOnly Property HandicapMethod() As TPPHandicapMethod
        Set(ByVal Value As TPPHandicapMethod)
            ' Read only in the hole-by-hole branch of CalculateScoresPlayer, where Scheid or
            ' ScheidIfNH may replace CourseHandicap before strokes are allocated.
            m_nHandicapMethod = Value
        End Set
    End Property

    '/// <summary>
    '/// Determines if the pro should play in the match (Alternate Shot)/
    '/// </summary>
    Public WriteOnly Property UsePro() As Boolean
        Set(ByVal Value As Boolean)
            ' When set, CalculateScoresTeam moves the flagged pro to row 1 so that the pro's score
            ' always counts and the remaining balls are picked from the other players.
            m_bUsePro = Value
        End Set
    End Property

    '/// <summary>
    '/// Sets the scoring method to use (Match of Best Ball.)
    '/// </summary>
    Public WriteOnly Property ScoringMethod() As TPPScoringMethod
        Set(ByVal Value As TPPScoringMethod)
            ' Chooses which marking routine CalculateScoresTeam runs and how TotalScores builds
            ' row 0. Methods other than BestScore, BestBall, BestBallVariable, GrossPlusNetE and
            ' GrossPlusNetI mark nothing and add nothing to the team sums.
            m_nScoreMethod = Value
        End Set
    End Property
    '/// <summary>
    '/// Sets the score type used to calculate the best ball.
    '/// </summary>
    Public WriteOnly Property ScoreType() As TPPScoreType
        Set(ByVal Value As TPPScoreType)
            ' With GrossNet, BestScore ranks players on stroke totals (or relative-to-par while in
            ' progress); any other value ranks them on Stableford totals.
            m_nScoreType = Value
        End Set
    End Property

    Public WriteOnly Property ChicagoQuota() As Int32
        Set(ByVal Value As Int32)
            ' Points needed per counting ball for a level Chicago result. Players use it directly;
            ' the team multiplies it by the average number of balls counted per hole.
            m_nChicagoQuota = Value
        End Set
    End Property

    '/// <summary>
    '/// Sets the stableford values used for the round/match.
    '/// </summary>
    Public WriteOnly Property StablefordValues(ByVal Index As Int32) As Int32
        Set(ByVal Value As Int32)
            ' Index is strokes against par plus 4, clamped to 0 through 8: index 4 is par, 3 a
            ' birdie, 5 a bogey. With the defaults from New, par earns 2 points and a double bogey
            ' 0.
            m_nStableford(Index) = Value
        End Set
    End Property

    '/// <summary>
    '/// Sets the stableford values used for the round/match.
    '/// </summary>
    Public WriteOnly Property StablefordValues() As Int32()
        Set(ByVal Value() As Int32)
            ' Replaces the whole array, so the new one must have at least nine entries, indexes 0
            ' to 8, because the Stableford lookups reach index 8.
            m_nStableford = Value
        End Set
    End Property

    '/// <summary>
    '/// Sets the balls for the round/match.
    '/// </summary>
    Public WriteOnly Property Balls(ByVal Hole As Int32) As Int32
        Set(ByVal Value As Int32)
            ' Hole is 1-based and the value is how many player scores count on that hole. This
            ' setter does not limit it to the player count the way Initialize does.
            m_nBalls(Hole) = Value
        End Set
    End Property

    '/// <summary>
    '/// Sets the balls for the round/match.
    '/// </summary>
    Public WriteOnly Property Balls() As Int32()
        Set(ByVal Value() As Int32)
            Dim i As Int32
            Dim e As Exception
            ' Copies only positions that exist in m_nBalls, so a longer array is cut short and a
            ' shorter one leaves later holes unchanged. Slot 0 is copied as well, but scoring
            ' reads from hole 1.
            For i = Value.GetLowerBound(0) To Value.GetUpperBound(0)
                Try
                    If i >= m_nBalls.GetLowerBound(0) And i <= m_nBalls.GetUpperBound(0) Then
                        m_nBalls(i) = Value(i)
                    End If
                Catch e
                    Throw e
                End Try
            Next
        End Set
    End Property

    '/// <summary>
    '/// The round being scored.  This will determine the score that is used in the calculations (Current Round).
    '/// </summary>
    Public WriteOnly Property Round() As Int32
        Set(ByVal Value As Int32)
            m_nRound = Value
        End Set
    End Property

    '/// <summary>
    '/// determines if the round is in progress (For Chicago Scoring.)
    '/// </summary>
    Public Property RoundInProgress() As Boolean
        Get
            Return m_bRoundInProgress
        End Get
        Set(ByVal Value As Boolean)
            ' New runs Initialize while this is still False, so call Initialize again after
            ' setting it if unplayed holes should start at 99999. It also decides which holes and
            ' players count during team totalling and how missing nines are filled.
            m_bRoundInProgress = Value
        End Set
    End Property

    ''' <summary>
    ''' Linear search of the player rows from 1. It returns the first match when IDs repeat and 0,
    ''' the team row index, when no player has that ID.
    ''' </summary>
    Public Function GetPlayerPosition(ByVal TournamentPlayerID As Int32) As Int32

        Dim nPosition As Int32

        For nPosition = 1 To m_strucTeam.GetUpperBound(0)
            If m_strucTeam(nPosition).TournamentPlayerID = TournamentPlayerID Then
                GetPlayerPosition = nPosition
                Exit For
            End If
        Next


    End Function


    '/// <summary>
    '/// Returns the TournamentPlayerID for a given position.  This will match the Tournament Player Record.
    '/// </summary>
    Public Property TournamentPlayerID(ByVal nPlayer As Int32) As Int32
        Get
            ' nPlayer is a row index: 0 is the team row and 1 to the player count are players. An
            ' index outside the array throws.
            Return m_strucTeam(nPlayer).TournamentPlayerID
        End Get
        Set(ByVal Value As Int32)
            m_strucTeam(nPlayer).TournamentPlayerID = Value
        End Set
    End Property

    '/// <summary>
    '/// Returns the PlayerID.
    '/// </summary>
    Public Property PlayerID(ByVal nPlayer As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).PlayerID
        End Get
        Set(ByVal Value As Int32)
            m_strucTeam(nPlayer).PlayerID = Value
        End Set
    End Property

    '/// <summary>
    '/// Sets the player's TeeID
    '/// </summary>
    Public Property PlayerTeeID(ByVal nPlayer As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).TeeID
        End Get
        Set(ByVal Value As Int32)
            m_strucTeam(nPlayer).TeeID = Value
        End Set
    End Property

    '/// <summary>
    '/// Sets the player's CourseID
    '/// </summary>
    Public Property PlayerCourseID(ByVal nPlayer As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).CourseID
        End Get
        Set(ByVal Value As Int32)
            m_strucTeam(nPlayer).CourseID = Value
        End Set
    End Property

    '/// <summary>
    '/// The FlightID for the player (Flight = Match in this context if teams are playing a flight.)
    '/// </summary>
    Public Property PlayerFlightID(ByVal nPlayer As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).FlightID
        End Get
        Set(ByVal Value As Int32)
            m_strucTeam(nPlayer).FlightID = Value
        End Set
    End Property

    '/// <summary>
    '/// The TournamentTeamID for the player.
    '/// </summary>
    Public Property PlayerTeamID(ByVal nPlayer As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).TeamID
        End Get
        Set(ByVal Value As Int32)
            m_strucTeam(nPlayer).TeamID = Value
        End Set
    End Property

    '/// <summary>
    '/// Determines which side the player is playing (team, alternate shot or 9-hole scoring.)
    '/// </summary>
    Public Property PlayerSide(ByVal nPlayer As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).Side
        End Get
        Set(ByVal Value As Int32)
            m_strucTeam(nPlayer).Side = Value
        End Set
    End Property
    '/// <summary>
    '/// Determines which position the player is playing.
    '/// </summary>
    Public Property PlayerPosition(ByVal nPlayer As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).Position
        End Get
        Set(ByVal Value As Int32)
            m_strucTeam(nPlayer).Position = Value
        End Set
    End Property
    '/// <summary>
    '/// This will hold the player's status.
    '/// </summary>
    Public Property PlayerStatusID(ByVal nPlayer As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).StatusID
        End Get
        Set(ByVal Value As Int32)
            m_strucTeam(nPlayer).StatusID = Value
        End Set
    End Property
    '/// <summary>
    '/// Determines if the player is a pro.
    '/// </summary>
    Public Property PlayerPro(ByVal nPlayer As Int32) As Boolean
        Get
            Return m_strucTeam(nPlayer).Pro
        End Get
        Set(ByVal Value As Boolean)
            m_strucTeam(nPlayer).Pro = Value
        End Set
    End Property
    '/// <summary>
    '/// Determines if the player is to be cut from the match.
    '/// </summary>
    Public Property PlayerCut(ByVal nPlayer As Int32) As Boolean
        Get
            Return m_strucTeam(nPlayer).Cut
        End Get
        Set(ByVal Value As Boolean)
            m_strucTeam(nPlayer).Cut = Value
        End Set
    End Property
    '/// <summary>
    '/// Determines the round the player is playing in.
    '/// </summary>
    Public Property PlayerRound(ByVal nPlayer As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).Round
        End Get
        Set(ByVal Value As Int32)
            m_strucTeam(nPlayer).Round = Value
        End Set
    End Property

    '/// <summary>
    '/// The course handicap for the match/tournament.
    '/// </summary>
    Public Property PlayerCourseHandicap(ByVal nPlayer As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).CourseHandicap
        End Get
        Set(ByVal Value As Int32)
            m_strucTeam(nPlayer).CourseHandicap = Value
        End Set
    End Property
    '/// <summary>
    '/// The sequence to return their card to.
    '/// </summary>
    Public Property PlayerReturnSequence(ByVal nPlayer As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).ReturnSequence
        End Get
        Set(ByVal Value As Int32)
            m_strucTeam(nPlayer).ReturnSequence = Value
        End Set
    End Property


    '/// <summary>
    '/// Determines if the player is playing in gross skins.
    '/// </summary>
    Public Property PlayerGrossSkins(ByVal nPlayer As Int32) As Boolean
        Get
            Return m_strucTeam(nPlayer).GrossSkins
        End Get
        Set(ByVal Value As Boolean)
            m_strucTeam(nPlayer).GrossSkins = Value
        End Set
    End Property

    '/// <summary>
    '/// Determines if the player is playing in net skins.
    '/// </summary>
    Public Property PlayerNetSkins(ByVal nPlayer As Int32) As Boolean
        Get
            Return m_strucTeam(nPlayer).NetSkins
        End Get
        Set(ByVal Value As Boolean)
            m_strucTeam(nPlayer).NetSkins = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting one hole's par recomputes all the row's par totals from every hole, so the totals
    ''' are right after the last hole is set whatever the order.
    ''' </summary>
    Public Property Par(ByVal nPlayer As Int32, ByVal Hole As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).Par(Hole)
        End Get
        Set(ByVal Value As Int32)
            m_strucTeam(nPlayer).Par(Hole) = Value
            With m_strucTeam(nPlayer)
                .ParTotal = 0
                .ParFront = 0
                .ParBack = 0
                ' The nines split follows m_nHoles, the array size, not the round length: 18
                ' splits after hole 9, 36 after hole 18, and any other count (9 included) keeps
                ' only the total and sets both nines to NoScore. Example: 18 holes of par 4 with
                ' par 5 on holes 5 and 14 give front 37, back 37 and total 74.
                Select Case Me.m_nHoles
                    Case 18
                        Dim i As Int32
                        For i = 1 To m_nHoles
                            .ParTotal += .Par(i)
                            If i < 10 Then
                                .ParFront += .Par(i)
                            Else
                                .ParBack += .Par(i)
                            End If
                        Next
                    Case 36
                        Dim i As Int32
                        For i = 1 To m_nHoles
                            .ParTotal += .Par(i)
                            If i < 19 Then
                                .ParFront += .Par(i)
                            Else
                                .ParBack += .Par(i)
                            End If
                        Next
                    Case Else
                        Dim i As Integer
                        For i = 1 To m_nHoles
                            .ParTotal += .Par(i)
                        Next
                        .ParFront = TPPConstants.NoScore
                        .ParBack = TPPConstants.NoScore
                End Select
            End With
        End Set
    End Property

    ''' <summary>
    ''' Allocation 1 is the hole that receives the first stroke. The stroke formulas and the
    ''' USGAHandicapAllocation ordering both expect holes 1 to m_nHoles to hold distinct values from
    ''' 1 to m_nHoles.
    ''' </summary>
    Public Property HandicapAllocation(ByVal nPlayer As Int32, ByVal Hole As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).HcpAllocation(Hole)
        End Get
        Set(ByVal Value As Int32)
            m_strucTeam(nPlayer).HcpAllocation(Hole) = Value
        End Set
    End Property

    Public WriteOnly Property PlayerSetGross(ByVal nPlayer As Int32, ByVal Hole As Int32) As HoleScore
        Set(ByVal Value As HoleScore)
            ' Raw input only; none of the derived figures change until CalculateScoresPlayer runs
            ' for this row.
            m_strucTeam(nPlayer).Gross(Hole) = Value
        End Set
    End Property


    '/// <summary>
    '/// Writeonly property used to set gross entire set of scores for a player.
    '/// </summary>
    Public WriteOnly Property PlayerSetGross(ByVal nPlayer As Int32) As HoleScore()
        Set(ByVal Value() As HoleScore)
            Dim i As Int32
            Dim e As Exception
            ' Copies using the source array's own bounds, so a source with index 0 also overwrites
            ' slot 0, and a source longer than the row's array throws on the first index past its
            ' end.
            For i = Value.GetLowerBound(0) To Value.GetUpperBound(0)
                Try
                    m_strucTeam(nPlayer).Gross(i) = Value(i)
                Catch e
                    Throw e
                End Try
            Next
        End Set
    End Property

    ''' <summary>
    ''' Filled by the scoring methods: the holes not holding 99999 on a hole-by-hole card (X holes
    ''' included), 9 or 18 for posted nines, or the round length for a posted total.
    ''' CalculateESCScores recounts it without X, NoScore and 99999 holes.
    ''' </summary>
    Public ReadOnly Property PlayerHolesComplete(ByVal nPlayer As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).PlayerHolesComplete
        End Get
    End Property

    '/// <summary>
    '/// Gets the ESC score for the hole for the player.
    '/// </summary>
    Public ReadOnly Property PlayerESC(ByVal nPlayer As Int32, ByVal Hole As Int32) As HoleScore
        Get
            ' Hole is 1-based; these values exist only after CalculateESCScores has run for the
            ' row.
            Return m_strucTeam(nPlayer).ESC(Hole)
        End Get
    End Property

    '/// <summary>
    '/// Gets the ESC scores for the player.
    '/// </summary>
    Public ReadOnly Property PlayerESC(ByVal nPlayer As Int32) As HoleScore()
        Get
            ' The assignment replaces the ReDim'd array, so the caller receives the row's own ESC
            ' array, and writing through it changes the stored values.
            ReDim PlayerESC(m_nHoles)
            PlayerESC = m_strucTeam(nPlayer).ESC
        End Get
    End Property

    '/// <summary>
    '/// The ESC total score for a player.
    '/// </summary>
    Public Property PlayerESCTotal(ByVal nPlayer As Int32) As HoleScore
        Set(ByVal Value As HoleScore)
            ' A value set here is overwritten whenever CalculateESCScores runs for this row.
            m_strucTeam(nPlayer).ESCTotal = Value
        End Set
        Get
            Return m_strucTeam(nPlayer).ESCTotal
        End Get
    End Property

    Public Property PlayerESCFront(ByVal nPlayer As Int32) As HoleScore
        Set(ByVal Value As HoleScore)
            m_strucTeam(nPlayer).ESCFront = Value
        End Set
        Get
            Return m_strucTeam(nPlayer).ESCFront
        End Get
    End Property

    Public Property PlayerESCBack(ByVal nPlayer As Int32) As HoleScore
        Set(ByVal Value As HoleScore)
            m_strucTeam(nPlayer).ESCBack = Value
        End Set
        Get
            Return m_strucTeam(nPlayer).ESCBack
        End Get
    End Property

    '/// <summary>
    '/// The gross total score for a player.
    '/// </summary>
    Public Property PlayerGrossTotal(ByVal nPlayer As Int32) As HoleScore
        Set(ByVal Value As HoleScore)
            ' Any value other than NoScore here makes CalculateScoresPlayer take the whole-round
            ' branch and ignore the hole scores.
            m_strucTeam(nPlayer).GrossTotal = Value
        End Set
        Get
            Return m_strucTeam(nPlayer).GrossTotal
        End Get
    End Property

    '/// <summary>
    '/// The gross front score for a player.
    '/// </summary>
    Public Property PlayerGrossFront(ByVal nPlayer As Int32) As HoleScore
        Set(ByVal Value As HoleScore)
            ' With GrossTotal at NoScore, any front or back value other than NoScore sends
            ' CalculateScoresPlayer to the nine-hole branch, CalculateF9B9Totals.
            m_strucTeam(nPlayer).GrossFront = Value
        End Set
        Get
            Return m_strucTeam(nPlayer).GrossFront
        End Get
    End Property

    '/// <summary>
    '/// The gross back score for a player.
    '/// </summary>
    Public Property PlayerGrossBack(ByVal nPlayer As Int32) As HoleScore
        Set(ByVal Value As HoleScore)
            m_strucTeam(nPlayer).GrossBack = Value
        End Set
        Get
            Return m_strucTeam(nPlayer).GrossBack
        End Get
    End Property

    '/// <summary>
    '/// Sets/Gets the gross score for the hole for the player.
    '/// </summary>
    Public Property PlayerGross(ByVal nPlayer As Int32, ByVal Hole As Int32) As HoleScore
        Set(ByVal Value As HoleScore)
            ' Writing a hole does not reset GrossTotal or the nines, so if one of those holds a
            ' real value CalculateScoresPlayer still takes the posted-total path and ignores this
            ' hole.
            m_strucTeam(nPlayer).Gross(Hole) = Value
        End Set
        Get
            Return m_strucTeam(nPlayer).Gross(Hole)
        End Get
    End Property

    '/// <summary>
    '/// Gets the gross score for the Hole for the player.
    '/// </summary>
    Public ReadOnly Property PlayerGross(ByVal nPlayer As Int32) As HoleScore()
        Get
            ReDim PlayerGross(m_nHoles)
            PlayerGross = m_strucTeam(nPlayer).Gross
        End Get
    End Property

    Public ReadOnly Property PlayerGrossCardMatchAlloc(ByVal nPlayer As Int32, ByVal nHole As Int32) As Int32
        Get
            ' nHole is the allocation rank, 1 for the stroke-1 hole, not a hole number. The Alloc
            ' arrays are 0-based by rank, hence nHole - 1; a rank outside the array leaves the
            ' getter without a Return, so it gives 0.
            If nHole >= 1 AndAlso nHole <= m_strucTeam(nPlayer).GrossCardMatchAlloc.Length Then
                Return m_strucTeam(nPlayer).GrossCardMatchAlloc(nHole - 1)
            End If
        End Get
    End Property

    Public ReadOnly Property PlayerGrossCardMatch(ByVal nPlayer As Int32, ByVal nHoles As TPPCardMatchHoles) As Int32
        Get
            ' The TPPCardMatchHoles value is cast straight to the slot, so it has to line up with
            ' slots 0 to 3 as SetupCardMatch fills them.
            Return m_strucTeam(nPlayer).GrossCardMatch(CType(nHoles, Int32))
        End Get
    End Property

    Public ReadOnly Property PlayerGrossRelToPar(ByVal nPlayer As Int32, ByVal Hole As Int32) As Int32
        Get
            ' Gross minus par for one hole, set only in the hole-by-hole branch; an X hole holds
            ' NoScore minus par.
            Return m_strucTeam(nPlayer).GrossRelToPar(Hole)
        End Get
    End Property

    Public ReadOnly Property PlayerGrossRelToPar(ByVal nPlayer As Int32) As Int32()
        Get
            ReDim PlayerGrossRelToPar(m_nHoles)
            PlayerGrossRelToPar = m_strucTeam(nPlayer).GrossRelToPar
        End Get
    End Property

    Public ReadOnly Property PlayerGrossRelToParTotal(ByVal nPlayer As Int32) As Int32
        Get
            ' NoScore when the gross total was pinned as a star score.
            Return m_strucTeam(nPlayer).GrossRelToParTotal
        End Get
    End Property

    Public ReadOnly Property PlayerGrossReltoParFront(ByVal nPlayer As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).GrossRelToParFront
        End Get
    End Property

    Public ReadOnly Property PlayerGrossRelToParBack(ByVal nPlayer As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).GrossRelToParBack
        End Get
    End Property

    Public ReadOnly Property PlayerGrossStableford(ByVal nPlayer As Int32, ByVal Hole As Int32) As HoleScore
        Get
            ' After CalculateScoresTeam, SetNoScores turns any value at or beyond NoScore in size
            ' into -9999.
            Return m_strucTeam(nPlayer).GrossStableford(Hole)
        End Get
    End Property

    Public ReadOnly Property PlayerGrossStableford(ByVal nPlayer As Int32) As HoleScore()
        Get
            ReDim PlayerGrossStableford(m_nHoles)
            PlayerGrossStableford = m_strucTeam(nPlayer).GrossStableford
        End Get
    End Property

    Public ReadOnly Property PlayerGrossStablefordTotal(ByVal nPlayer As Int32) As HoleScore
        Get
            Return m_strucTeam(nPlayer).GrossStablefordTotal
        End Get
    End Property

    Public ReadOnly Property PlayerGrossStablefordFront(ByVal nPlayer As Int32) As HoleScore
        Get
            Return m_strucTeam(nPlayer).GrossStablefordFront
        End Get
    End Property

    Public ReadOnly Property PlayerGrossStablefordBack(ByVal nPlayer As Int32) As HoleScore
        Get
            Return m_strucTeam(nPlayer).GrossStablefordBack
        End Get
    End Property

    ''' <summary>
    ''' Gross Stableford points minus the Chicago quota: 30 points against the default quota of 36
    ''' gives -6.
    ''' </summary>
    Public ReadOnly Property PlayerGrossChicago(ByVal nPlayer As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).GrossChicago
        End Get
    End Property

    Public ReadOnly Property PlayerGrossStablefordCardMatchAlloc(ByVal nPlayer As Int32, ByVal nHole As Int32) As Int32
        Get
            If nHole >= 1 AndAlso nHole <= m_strucTeam(nPlayer).GrossStablefordCardMatchAlloc.Length Then
                Return m_strucTeam(nPlayer).GrossStablefordCardMatchAlloc(nHole - 1)
            End If
        End Get
    End Property

    Public ReadOnly Property PlayerGrossStablefordCardMatch(ByVal nPlayer As Int32, ByVal nHoles As TPPCardMatchHoles) As Int32
        Get
            Return m_strucTeam(nPlayer).GrossStablefordCardMatch(CType(nHoles, Int32))
        End Get
    End Property

    '/// <summary>
    '/// Writeonly property used to set the net score of a hole for a player.
    '/// </summary>
    Public WriteOnly Property PlayerSetNet(ByVal nPlayer As Int32, ByVal Hole As Int32) As HoleScore
        Set(ByVal Value As HoleScore)
            ' Net values set here are overwritten when CalculateScoresPlayer takes the
            ' hole-by-hole branch, which derives each hole's net from gross and strokes.
            m_strucTeam(nPlayer).Net(Hole) = Value
        End Set
    End Property

    '/// <summary>
    '/// Writeonly property used to set net entire set of scores for a player.
    '/// </summary>
    Public WriteOnly Property PlayerSetNet(ByVal nPlayer As Int32) As HoleScore()
        Set(ByVal Value() As HoleScore)
            Dim nHole As Int32

            For nHole = Value.GetLowerBound(0) To Value.GetUpperBound(0)
                Try
                    m_strucTeam(nPlayer).Net(nHole) = Value(nHole)
                Catch e As Exception
                    Throw e
                End Try
            Next
        End Set
    End Property

    Public Property PlayerNetTotal(ByVal nPlayer As Int32) As HoleScore
        Set(ByVal Value As HoleScore)
            m_strucTeam(nPlayer).NetTotal = Value
        End Set
        Get
            Return m_strucTeam(nPlayer).NetTotal
        End Get
    End Property

    Public Property PlayerNetFront(ByVal nPlayer As Int32) As HoleScore
        Set(ByVal Value As HoleScore)
            m_strucTeam(nPlayer).NetFront = Value
        End Set
        Get
            Return m_strucTeam(nPlayer).NetFront
        End Get
    End Property

    Public Property PlayerNetBack(ByVal nPlayer As Int32) As HoleScore
        Set(ByVal Value As HoleScore)
            m_strucTeam(nPlayer).NetBack = Value
        End Set
        Get
            Return m_strucTeam(nPlayer).NetBack
        End Get
    End Property

    '/// <summary>
    '/// Gets the net score for the hole for the player.
    '/// </summary>
    Public ReadOnly Property PlayerNet(ByVal nPlayer As Int32, ByVal Hole As Int32) As HoleScore
        Get
            Return m_strucTeam(nPlayer).Net(Hole)
        End Get
    End Property

    '/// <summary>
    '/// Gets the net scores for the player.
    '/// </summary>
    Public ReadOnly Property PlayerNet(ByVal nPlayer As Int32) As HoleScore()
        Get
            ReDim PlayerNet(m_nHoles)
            PlayerNet = m_strucTeam(nPlayer).Net
        End Get
    End Property

    Public ReadOnly Property PlayerNetCardMatchAlloc(ByVal nPlayer As Int32, ByVal nHole As Int32) As Int32
        Get
            If nHole >= 1 AndAlso nHole <= m_strucTeam(nPlayer).NetCardMatchAlloc.Length Then
                Return m_strucTeam(nPlayer).NetCardMatchAlloc(nHole - 1)
            End If
        End Get
    End Property

    Public ReadOnly Property PlayerNetCardMatch(ByVal nPlayer As Int32, ByVal nHoles As TPPCardMatchHoles) As Int32
        Get
            Return m_strucTeam(nPlayer).NetCardMatch(CType(nHoles, Int32))
        End Get
    End Property

    Public ReadOnly Property PlayerNetRelToPar(ByVal nPlayer As Int32, ByVal Hole As Int32) As Int32
        Get
            ' NoScore for an X hole, where the gross counterpart holds NoScore minus par.
            Return m_strucTeam(nPlayer).NetRelToPar(Hole)
        End Get
    End Property

    Public ReadOnly Property PlayerNetRelToPar(ByVal nPlayer As Int32) As Int32()
        Get
            ReDim PlayerNetRelToPar(m_nHoles)
            PlayerNetRelToPar = m_strucTeam(nPlayer).NetRelToPar
        End Get
    End Property

    Public ReadOnly Property PlayerNetRelToParTotal(ByVal nPlayer As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).NetRelToParTotal
        End Get
    End Property

    Public ReadOnly Property PlayerNetRelToParFront(ByVal nPlayer As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).NetRelToParFront
        End Get
    End Property

    Public ReadOnly Property PlayerNetRelToParBack(ByVal nPlayer As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).NetRelToParBack
        End Get
    End Property

    Public ReadOnly Property PlayerNetStableford(ByVal nPlayer As Int32, ByVal Index As Int32) As HoleScore
        Get
            Return m_strucTeam(nPlayer).NetStableford(Index)
        End Get
    End Property

    Public ReadOnly Property PlayerNetStableford(ByVal nPlayer As Int32) As HoleScore()
        Get
            ReDim PlayerNetStableford(m_nHoles)
            PlayerNetStableford = m_strucTeam(nPlayer).NetStableford
        End Get
    End Property

    Public ReadOnly Property PlayerNetStablefordTotal(ByVal nPlayer As Int32) As HoleScore
        Get
            Return m_strucTeam(nPlayer).NetStablefordTotal
        End Get
    End Property

    Public ReadOnly Property PlayerNetStablefordFront(ByVal nPlayer As Int32) As HoleScore
        Get
            Return m_strucTeam(nPlayer).NetStablefordFront
        End Get
    End Property

    Public ReadOnly Property PlayerNetStablefordBack(ByVal nPlayer As Int32) As HoleScore
        Get
            Return m_strucTeam(nPlayer).NetStablefordBack
        End Get
    End Property

    '/// <summary>
    '/// Holds the net Chicago score for the player.
    '/// </summary>
    Public ReadOnly Property PlayerNetChicago(ByVal nPlayer As Int32) As Int32
        Get
            ' Uses gross Stableford points plus the course handicap, not net Stableford: 30
            ' points, quota 36 and handicap 10 give 4, while a 999 handicap adds nothing.
            Return m_strucTeam(nPlayer).NetChicago
        End Get
    End Property

    '/// <summary>
    '/// Holds the stableford allocated for the hole for the player.
    '/// </summary>
    Public ReadOnly Property PlayerNetStablefordCardMatchAlloc(ByVal nPlayer As Int32, ByVal nHole As Int32) As Int32
        Get
            If nHole >= 1 AndAlso nHole <= m_strucTeam(nPlayer).NetStablefordCardMatchAlloc.Length Then
                Return m_strucTeam(nPlayer).NetStablefordCardMatchAlloc(nHole - 1)
            End If
        End Get
    End Property

    '/// <summary>
    '/// Holds net total stableford score for the total or for a group of holes.
    '/// </summary>
    Public ReadOnly Property PlayerNetStablefordCardMatch(ByVal nPlayer As Int32, ByVal nHoles As TPPCardMatchHoles) As Int32
        Get
            Return m_strucTeam(nPlayer).NetStablefordCardMatch(CType(nHoles, Int32))
        End Get
    End Property

    ''' <summary>
    ''' Sum over the holes after the round length; it stays 0 when m_nHoles equals the round length
    ''' because the summing loop never runs.
    ''' </summary>
    Public ReadOnly Property PlayerGrossPlayOff(ByVal nPlayer As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).GrossPlayOff
        End Get
    End Property

    Public ReadOnly Property PlayerNetPlayOff(ByVal nPlayer As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).NetPlayOff
        End Get
    End Property

    Public ReadOnly Property PlayerGrossStablefordPlayOff(ByVal nPlayer As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).GrossStablefordPlayOff
        End Get
    End Property

    Public ReadOnly Property PlayerNetStablefordPlayOff(ByVal nPlayer As Int32) As Int32
        Get
            Return m_strucTeam(nPlayer).NetStablefordPlayOff
        End Get
    End Property

    ''' <summary>
    ''' Falls back to the first player row with a positive course ID when the team row has none; if
    ''' no player has one, the value left is the last player's.
    ''' </summary>
    Public Property TeamCourseID() As Int32
        Get
            Dim nPlayer As Int32
            TeamCourseID = m_strucTeam(mc_Team).CourseID
            If TeamCourseID = 0 Then
                For nPlayer = 1 To m_strucTeam.GetUpperBound(0)
                    TeamCourseID = m_strucTeam(nPlayer).CourseID
                    If TeamCourseID > 0 Then Exit For
                Next
            End If
        End Get
        Set(ByVal Value As Int32)
            m_strucTeam(mc_Team).CourseID = Value
        End Set
    End Property

    '/// <summary>
    '/// Sets the team's flight ID.  Groups of 2 teams play against each other.
    '/// </summary>
    Public Property TeamFlightID() As Int32
        Get
            Return m_strucTeam(mc_Team).FlightID
        End Get
        Set(ByVal Value As Int32)
            m_strucTeam(mc_Team).FlightID = Value
        End Set
    End Property

    '/// <summary>
    '/// sets the team's teamID
    '/// </summary>
    Public Property TeamTeamID() As Int32
        Get
            Return m_strucTeam(mc_Team).TeamID
        End Get
        Set(ByVal Value As Int32)
            m_strucTeam(mc_Team).TeamID = Value
        End Set
    End Property

    Public Property TeamStatusID() As Int32
        Get
            Return m_strucTeam(mc_Team).StatusID
        End Get
        Set(ByVal Value As Int32)
            m_strucTeam(mc_Team).StatusID = Value
        End Set
    End Property

    Public Property TeamCut() As Boolean
        Get
            Return m_strucTeam(mc_Team).Cut
        End Get
        Set(ByVal Value As Boolean)
            m_strucTeam(mc_Team).Cut = Value
        End Set
    End Property

    Public Property TeamRound() As Int32
        Get
            Return m_strucTeam(mc_Team).Round
        End Get
        Set(ByVal Value As Int32)
            m_strucTeam(mc_Team).Round = Value
        End Set
    End Property

    ''' <summary>
    ''' After a BestScore, BestBall or GrossPlusNet total this is the smallest ReturnSequence among
    ''' the players, so it stays 999999 when none was set.
    ''' </summary>
    Public ReadOnly Property TeamReturnSequence() As Int32
        Get
            Return m_strucTeam(mc_Team).ReturnSequence
        End Get
    End Property

    '/// <summary>
    '/// Determines if the team is playing gross skins.
    '/// </summary>
    Public Property TeamGrossSkins() As Boolean
        Get
            Return m_strucTeam(mc_Team).GrossSkins
        End Get
        Set(ByVal Value As Boolean)
            m_strucTeam(mc_Team).GrossSkins = Value
        End Set
    End Property

    '/// <summary>
    '/// Determines if the team is playing in net skins.
    '/// </summary>
    Public Property TeamNetSkins() As Boolean
        Get
            Return m_strucTeam(mc_Team).NetSkins
        End Get
        Set(ByVal Value As Boolean)
            m_strucTeam(mc_Team).NetSkins = Value
        End Set
    End Property

    '/// <summary>
    '/// Gets/Sets the # of players used in the round.
    '/// </summary>
    Public Property TeamPlayerCount() As Int32
        Get
            ' TeamHolesComplete reads this as the number of player rounds that count for the team.
            Return m_strucTeam(mc_Team).PlayerCount
        End Get
        Set(ByVal Value As Int32)
            m_strucTeam(mc_Team).PlayerCount = Value
        End Set
    End Property

    '/// <summary>
    '/// The course handicap for the match/tournament.
    '/// </summary>
    Public Property TeamCourseHandicap() As Int32
        Get
            Return m_strucTeam(mc_Team).CourseHandicap
        End Get
        Set(ByVal Value As Int32)
            ' Read by TotalScores only outside BestScore, where the team net Chicago adds it back
            ' scaled by balls over players.
            m_strucTeam(mc_Team).CourseHandicap = Value
        End Set
    End Property

    '/// <summary>
    '/// Sets a gross score for the hole for the team.
    '/// </summary>
    Public WriteOnly Property TeamSetGross(ByVal Hole As Int32) As HoleScore
        Set(ByVal Value As HoleScore)
            ' CalculateScoresTeam zeroes row 0 before totalling, so scores set here are lost by
            ' that call; CalculateScoresTeamByTeam reads them as they are.
            m_strucTeam(mc_Team).Gross(Hole) = Value
        End Set
    End Property

    '/// <summary>
    '/// Sets the gross scores for the Team
    '/// </summary>
    '/// <value>An array of HoleScores</value>
    Public WriteOnly Property TeamSetGross() As HoleScore()
        Set(ByVal Value() As HoleScore)
            Dim i As Int32
            Dim e As Exception
            For i = Value.GetLowerBound(0) To Value.GetUpperBound(0)
                Try
                    m_strucTeam(mc_Team).Gross(i) = Value(i)
                Catch e
                    Throw e
                End Try
            Next
        End Set
    End Property

    '/// <summary>
    '/// Determines if the round has started for the player.
    '/// </summary>
    Public ReadOnly Property PlayerRoundStarted(ByVal nPlayer As Integer) As Boolean
        Get
            Return Me.PlayerHolesComplete(nPlayer) > 0
        End Get
    End Property

    '/// <summary>
    '/// Determines if the round has started for the team.
    '/// </summary>
    Public ReadOnly Property TeamRoundStarted() As Boolean
        Get
            Select Case Me.m_nScoreMethod
                Case TPPScoringMethod.Manual
                    '  if the match is singles, teams are not used.
                    Return (Me.m_strucTeam(1).PlayerHolesComplete > 0)
                Case TPPScoringMethod.BestScore
                    '  for best score, we have to check if we have enough players started to meet the requirement
                    Dim BestBall As Integer = Me.m_nBalls(1)
                    Dim PlayerCount As Integer
                    Dim nPlayer As Integer
                    For nPlayer = 1 To Me.m_nPlayers
                        '  check if this player is started
                        If m_strucTeam(nPlayer).PlayerHolesComplete > 0 Then
                            '  his score counts, increment the score counter
                            PlayerCount += 1
                        End If
                    Next
                    '  we're started if we have enough players started
                    Return PlayerCount >= BestBall
                ' Other methods fall back on TeamHolesComplete, which counts team holes holding a
                ' real gross.
                Case Else
                    Return (Me.TeamHolesComplete > 0)
            End Select
        End Get
    End Property

    ''' <summary>
    ''' How many holes the team has completed, worked out per scoring method from either player
    ''' progress or the team's own hole scores.
    ''' </summary>
    Public ReadOnly Property TeamHolesComplete() As Int32
        Get
            Dim nCount As Int32
            Dim i As Int32
            Select Case Me.m_nScoreMethod
                Case TPPScoringMethod.BestScore
                    '  we need to find the second best ball here
                    '  get the number of balls that count
                    Dim BestBall As Integer = Me.m_nBalls(1)
                    Dim PlayerHolesComplete(Me.m_nPlayers - 1) As Integer
                    For i = 1 To Me.m_nPlayers
                        '  load the completed holes in an array
                        PlayerHolesComplete(i - 1) = Me.m_strucTeam(i).PlayerHolesComplete
                    Next
                    '  and sort
                    Array.Sort(PlayerHolesComplete)
                    ' If more balls count than the team's player count, no hole can be complete
                    ' yet.
                    If BestBall > Me.m_strucTeam(mc_Team).PlayerCount Then
                        Return 0
                    Else
                        ' After the ascending sort, index m_nPlayers - PlayerCount is the
                        ' PlayerCount-th furthest player: with 4 players on 3, 5, 7 and 9 holes
                        ' and PlayerCount 2, index 2 gives 7. A PlayerCount above m_nPlayers makes
                        ' the index negative and returns 0.
                        Dim nScore As Integer = Me.m_nPlayers - Me.m_strucTeam(mc_Team).PlayerCount
                        If nScore >= 0 Then
                            Return PlayerHolesComplete(nScore)
                        Else
                            Return 0
                        End If
                    End If
                Case TPPScoringMethod.Manual
                    '  if the match is singles, use the players completion
                    Return Me.m_strucTeam(1).PlayerHolesComplete
                Case Else
                    ' Counts team holes whose gross is neither NoScore nor the 99999 unplayed
                    ' marker; the two empty Case branches are what leave those out.
                    For i = 1 To Me.m_nHoles
                        Select Case Me.m_strucTeam(mc_Team).Gross(i).Score
                            Case TPPConstants.NoScore
                            Case 99999
                            Case Else
                                nCount += 1
                        End Select
                    Next
                    Return nCount
            End Select
        End Get
    End Property

    '/// <summary>
    '/// Gets the gross score for the hole for the Team.
    '/// </summary>
    Public ReadOnly Property TeamGross(ByVal Hole As Int32) As HoleScore
        Get
            ' After CalculateScoresTeam this is the per-hole sum of the marked scores; in
            ' BestScore and best-ball totals an X hole adds 9999.
            Return m_strucTeam(mc_Team).Gross(Hole)
        End Get
    End Property

    '/// <summary>
    '/// Gets the gross score for the Hole for the Team.
    '/// </summary>
    Public ReadOnly Property TeamGross() As HoleScore()
        Get
            ReDim TeamGross(m_nHoles)
            TeamGross = m_strucTeam(mc_Team).Gross
        End Get
    End Property

    '/// <summary>
    '/// Holds gross total score for the total or for a group of holes.
    '/// </summary>
    Public ReadOnly Property TeamGrossTotal() As HoleScore
        Get
            Return m_strucTeam(mc_Team).GrossTotal
        End Get
    End Property

    '/// <summary>
    '/// Holds gross total score for the front- 9-holes.
    '/// </summary>
    Public ReadOnly Property TeamGrossFront() As HoleScore
        Get
            Return m_strucTeam(mc_Team).GrossFront
        End Get
    End Property

    '/// <summary>
    '/// Holds gross total score for the back 9-holes.
    '/// </summary>
    Public ReadOnly Property TeamGrossBack() As HoleScore
        Get
            Return m_strucTeam(mc_Team).GrossBack
        End Get
    End Property

    '/// <summary>
    '/// Holds the gross card match allocation for the hole for the team.
    '/// </summary>
    Public ReadOnly Property TeamGrossCardMatchAlloc(ByVal nHole As Int32) As Int32
        Get
            ' Reuses the player reader on row 0, so the same rank rule and the 0 for an
            ' out-of-range rank apply.
            Return PlayerGrossCardMatchAlloc(mc_Team, nHole)
        End Get
    End Property

    '/// <summary>
    '/// Holds gross total score for the total or for a group of holes.
    '/// </summary>
    Public ReadOnly Property TeamGrossCardMatch(ByVal nHoles As TPPCardMatchHoles) As Int32
        Get
            Return m_strucTeam(mc_Team).GrossCardMatch(CType(nHoles, Int32))
        End Get
    End Property

    Public ReadOnly Property TeamGrossRelToPar(ByVal Hole As Int32) As Int32
        Get
            Return m_strucTeam(mc_Team).GrossRelToPar(Hole)
        End Get
    End Property

    Public ReadOnly Property TeamGrossRelToPar() As Int32()
        Get
            ReDim TeamGrossRelToPar(m_nHoles)
            TeamGrossRelToPar = m_strucTeam(mc_Team).GrossRelToPar
        End Get
    End Property

    '/// <summary>
    '/// Holds the team's gross total relative to par for the round.
    '/// </summary>
    Public ReadOnly Property TeamGrossRelToParTotal() As Int32
        Get
            Return m_strucTeam(mc_Team).GrossRelToParTotal
        End Get
    End Property

    '/// <summary>
    '/// Returns TeamGrossFront relative to par.
    '/// </summary>
    Public ReadOnly Property TeamGrossRelToParFront() As Int32
        Get
            Return m_strucTeam(mc_Team).GrossRelToParFront
        End Get
    End Property

    Public ReadOnly Property TeamGrossRelToParBack() As Int32
        Get
            Return m_strucTeam(mc_Team).GrossRelToParBack
        End Get
    End Property
    '/// <summary>
    '/// Holds Team gross total stableford score for the total or for a group of holes.
    '/// </summary>
    Public ReadOnly Property TeamGrossStablefordTotal() As HoleScore
        Get
            Return m_strucTeam(mc_Team).GrossStablefordTotal
        End Get
    End Property

    '/// <summary>
    '/// Holds gross total stableford front 9-hole score.
    '/// </summary>
    Public ReadOnly Property TeamGrossStablefordFront() As HoleScore
        Get
            Return m_strucTeam(mc_Team).GrossStablefordFront
        End Get
    End Property

    '/// <summary>
    '/// Holds gross total stableford back 9-hole score.
    '/// </summary>
    Public ReadOnly Property TeamGrossStablefordBack() As HoleScore
        Get
            Return m_strucTeam(mc_Team).GrossStablefordBack
        End Get
    End Property

    '/// <summary>
    '/// Gets the gross stableford score for the hole for the Team.
    '/// </summary>
    Public ReadOnly Property TeamGrossStableford(ByVal Index As Int32) As HoleScore
        Get
            Return m_strucTeam(mc_Team).GrossStableford(Index)
        End Get
    End Property
    '/// <summary>
    '/// Gets the Gross Stableford Scores for the Team
    '/// </summary>
    '/// <returns>An array of HoleScore</returns>
    Public ReadOnly Property TeamGrossStableford() As HoleScore()
        Get
            ReDim TeamGrossStableford(m_nHoles)
            TeamGrossStableford = m_strucTeam(mc_Team).GrossStableford
        End Get
    End Property

    '/// <summary>
    '/// Determines the difference in gross score to par, taking into consideration the stableford scores/
    '/// for the round and the number of points needed to have a tie for the round.
    '/// </summary>
    Public ReadOnly Property TeamGrossChicago() As Int32
        Get
            ' Team points minus the quota times the average balls counted per hole, as worked out
            ' in TotalScores.
            Return m_strucTeam(mc_Team).GrossChicago
        End Get
    End Property

    '/// <summary>
    '/// Holds Team gross total stableford CardMatch score for the total or for a group of holes.
    '/// </summary>
    Public ReadOnly Property TeamGrossStablefordCardMatch(ByVal nHoles As TPPCardMatchHoles) As Int32
        Get
            Return m_strucTeam(mc_Team).GrossStablefordCardMatch(CType(nHoles, Int32))
        End Get
    End Property

    '/// <summary>
    '/// Holds the stableford allocated for the hole for the team.
    '/// </summary>
    Public ReadOnly Property TeamGrossStablefordCardMatchAlloc(ByVal nHole As Int32) As Int32
        Get
            Return PlayerGrossStablefordCardMatchAlloc(mc_Team, nHole)
        End Get
    End Property

    '/// <summary>
    '/// Sets the net score of a hole for the team.
    '/// </summary>
    Public WriteOnly Property TeamSetNet(ByVal Hole As Int32) As Int32
        Set(ByVal Value As Int32)
            ' Sets only Score; the X and Used flags on the team hole are left as they were.
            m_strucTeam(mc_Team).Net(Hole).Score = Value
        End Set
    End Property

    Public WriteOnly Property TeamSetNet() As Int32()
        Set(ByVal Value() As Int32)
            Dim i As Int32
            Dim e As Exception
            For i = Value.GetLowerBound(0) To Value.GetUpperBound(0)
                Try
                    m_strucTeam(mc_Team).Net(i).Score = Value(i)
                Catch e
                    Throw e
                End Try
            Next
        End Set
    End Property

    '/// <summary>
    '/// Gets the net score for the hole for the Team.
    '/// </summary>
    Public ReadOnly Property TeamNet(ByVal Hole As Int32) As HoleScore
        Get
            Return m_strucTeam(mc_Team).Net(Hole)
        End Get
    End Property

    Public ReadOnly Property TeamNet() As HoleScore()
        Get
            ReDim TeamNet(m_nHoles)
            TeamNet = m_strucTeam(mc_Team).Net
        End Get
    End Property

    Public ReadOnly Property TeamNetTotal() As HoleScore
        Get
            Return m_strucTeam(mc_Team).NetTotal
        End Get
    End Property

    Public ReadOnly Property TeamNetFront() As HoleScore
        Get
            Return m_strucTeam(mc_Team).NetFront
        End Get
    End Property

    Public ReadOnly Property TeamNetBack() As HoleScore
        Get
            Return m_strucTeam(mc_Team).NetBack
        End Get
    End Property

    Public ReadOnly Property TeamNetCardMatch(ByVal nHoles As TPPCardMatchHoles) As Int32
        Get
            Return m_strucTeam(mc_Team).NetCardMatch(CType(nHoles, Int32))
        End Get
    End Property

    Public ReadOnly Property TeamNetCardMatchAlloc(ByVal nHole As Int32) As Int32
        Get
            Return PlayerNetCardMatchAlloc(mc_Team, nHole)
        End Get
    End Property

    Public ReadOnly Property TeamNetRelToPar(ByVal Hole As Int32) As Int32
        Get
            Return m_strucTeam(mc_Team).NetRelToPar(Hole)
        End Get
    End Property

    Public ReadOnly Property TeamNetRelToPar() As Int32()
        Get
            ReDim TeamNetRelToPar(m_nHoles)
            TeamNetRelToPar = m_strucTeam(mc_Team).NetRelToPar
        End Get
    End Property

    Public ReadOnly Property TeamNetRelToParTotal() As Int32
        Get
            Return m_strucTeam(mc_Team).NetRelToParTotal
        End Get
    End Property

    Public ReadOnly Property TeamNetRelToParFront() As Int32
        Get
            Return m_strucTeam(mc_Team).NetRelToParFront
        End Get
    End Property

    Public ReadOnly Property TeamNetRelToParBack() As Int32
        Get
            Return m_strucTeam(mc_Team).NetRelToParBack
        End Get
    End Property

    Public ReadOnly Property TeamNetStableford(ByVal Index As Int32) As HoleScore
        Get
            Return m_strucTeam(mc_Team).NetStableford(Index)
        End Get
    End Property

    Public ReadOnly Property TeamNetStableford() As HoleScore()
        Get
            ReDim TeamNetStableford(m_nHoles)
            TeamNetStableford = m_strucTeam(mc_Team).NetStableford
        End Get
    End Property

    '/// <summary>
    '/// Holds Team net total stableford score for the total or for a group of holes.
    '/// </summary>
    Public ReadOnly Property TeamNetStablefordTotal() As HoleScore
        Get
            Return m_strucTeam(mc_Team).NetStablefordTotal
        End Get
    End Property

    '/// <summary>
    '/// Holds Team net total stableford front 9-hole score.
    '/// </summary>
    Public ReadOnly Property TeamNetStablefordFront() As HoleScore
        Get
            Return m_strucTeam(mc_Team).NetStablefordFront
        End Get
    End Property

    '/// <summary>
    '/// Holds Team net total stableford back 9-hole score.
    '/// </summary>
    Public ReadOnly Property TeamNetStablefordBack() As HoleScore
        Get
            Return m_strucTeam(mc_Team).NetStablefordBack
        End Get
    End Property

    '/// <summary>
    '/// Determines the difference in Net score to par, taking into consideration the stableford scores/
    '/// for the round and the number of points needed to have a tie for the round.
    '/// </summary>
    Public ReadOnly Property TeamNetChicago() As Int32
        Get
            Return m_strucTeam(mc_Team).NetChicago
        End Get
    End Property
    Public ReadOnly Property TeamNetStablefordCardMatch(ByVal nHoles As TPPCardMatchHoles) As Int32
        Get
            Return m_strucTeam(mc_Team).NetStablefordCardMatch(CType(nHoles, Int32))
        End Get
    End Property

    Public ReadOnly Property TeamNetStablefordCardMatchAlloc(ByVal nHole As Int32) As Int32
        Get
            Return PlayerNetStablefordCardMatchAlloc(mc_Team, nHole)
        End Get
    End Property

    Public ReadOnly Property TeamGrossPlayOff() As Int32
        Get
            Return m_strucTeam(mc_Team).GrossPlayOff
        End Get
    End Property

    Public ReadOnly Property TeamNetPlayOff() As Int32
        Get
            Return m_strucTeam(mc_Team).NetPlayOff
        End Get
    End Property

    Public ReadOnly Property TeamGrossStablefordPlayOff() As Int32
        Get
            Return m_strucTeam(mc_Team).GrossStablefordPlayOff
        End Get
    End Property

    Public ReadOnly Property TeamNetStablefordPlayOff() As Int32
        Get
            Return m_strucTeam(mc_Team).NetStablefordPlayOff
        End Get
    End Property

#End Region

#Region " Public Methods "

#Region " New "

    '/// <summary>
    '/// Instantiates the score calculator useful for various types of games (match w/teams, or stroke play w/o teams.
    '/// </summary>
    '/// <param name="nSize">The number of players.</param>
    '/// <param name="nHoles">The number of holes in the round.</param>
    '/// <param name="bTeams">Determines if teams are on or not.</param>
    Public Sub New(ByVal nSize As Int32, ByVal nHoles As Int32, ByVal bTeams As Boolean)

        MyBase.New()
        Dim nHole As Int32
        ' These three settings come only from the constructor; the per-hole arrays of every row
        ' are sized from m_nHoles.
        m_bTeams = bTeams
        m_nPlayers = nSize
        m_nHoles = nHoles
        ' Default points by strokes against par: 4 under earns 6, par 2, bogey 1, and double bogey
        ' or worse 0.
        m_nStableford(0) = 6
        m_nStableford(1) = 5
        m_nStableford(2) = 4
        m_nStableford(3) = 3
        m_nStableford(4) = 2
        m_nStableford(5) = 1
        m_nStableford(6) = 0
        m_nStableford(7) = 0
        m_nStableford(8) = 0
        ' One ball per hole by default; Initialize then lowers any count above the player count.
        ReDim m_nBalls(m_nHoles)
        For nHole = 1 To m_nHoles
            m_nBalls(nHole) = 1
        Next
        ' The Scheid tables are built once here and only read afterwards.
        m_strucScheid.Initialize()
        ' Initialize runs with RoundInProgress still False, so unplayed holes start at 9999 rather
        ' than 99999.
        Me.Initialize(nSize)

    End Sub

#End Region

#Region " Dispose "

    '/// <summary>
    '/// Releases the memory allocated for the structure.
    '/// </summary>
    Public Sub Dispose()

        ' Drops every row; any later property access or calculation on this instance throws until
        ' Initialize is called again.
        m_strucTeam = Nothing

    End Sub

#End Region

#Region " Initialize "

    Public Sub Initialize(ByVal nSize As Int32)

        Dim i As Int32
        ' nSize + 1 rows: row 0 for the team and 1 to nSize for players. All previous scores, pars
        ' and allocations are discarded.
        ReDim m_strucTeam(nSize)
        m_nPlayers = nSize
        For i = 0 To m_nPlayers
            ' (i <> 0) is False only for the team row, which is cleared to zeros instead of
            ' getting sentinel scores and default pars.
            m_strucTeam(i).Initialize((i <> 0), m_nHoles, m_bRoundInProgress)
        Next

        For i = 1 To m_nHoles
            ' A hole cannot count more balls than there are players: 3 balls with 2 players
            ' becomes 2.
            If m_nBalls(i) > nSize Then m_nBalls(i) = nSize
        Next

    End Sub

#End Region

#Region " Hidden "

    ''' <summary>
    ''' Builds figures from nine-hole scores posted without hole detail. Each posted nine gets its
    ''' relative-to-par, and the whole round is totalled only for an 18-hole round with both nines
    ''' in.
    ''' </summary>
    Private Sub CalculateF9B9Totals(ByVal i As Int32)

        With m_strucTeam(i)
            If Not .GrossFront.Score = TPPConstants.NoScore Then
                .GrossRelToParFront = .GrossFront.Score - .ParFront
            End If

            If Not .GrossBack.Score = TPPConstants.NoScore Then
                .GrossRelToParBack = .GrossBack.Score - .ParBack
            End If

            If Not .NetFront.Score = TPPConstants.NoScore Then
                .NetRelToParFront = .NetFront.Score - .ParFront
            End If

            If Not .NetBack.Score = TPPConstants.NoScore Then
                .NetRelToParBack = .NetBack.Score - .ParBack
            End If

            ' Compares the round-length enum's numeric value with 18; other round lengths keep
            ' only the nine figures.
            If m_nRoundLength = 18 Then
                If Not .GrossFront.Score = TPPConstants.NoScore AndAlso Not .GrossBack.Score = TPPConstants.NoScore Then
                    .GrossTotal.Score = .GrossFront.Score + .GrossBack.Score
                    .GrossRelToParTotal = .GrossTotal.Score - .ParTotal
                    ' A course handicap of 999 is handled as no handicap, so net equals gross.
                    If .CourseHandicap = 999 Then
                        .NetTotal.Score = .GrossTotal.Score
                        .NetRelToParTotal = .NetTotal.Score - .ParTotal
                    Else
                        ' Example: nines of 42 and 45 with handicap 12 give gross 87 and net 75.
                        .NetTotal.Score = .GrossTotal.Score - .CourseHandicap
                    End If
                    .NetRelToParTotal = .NetTotal.Score - .ParTotal
                    .PlayerHolesComplete = 18
                Else
                    ' With one nine missing the player has 9 holes complete; outside a round in
                    ' progress the missing nine and the total keep their previous values.
                    .PlayerHolesComplete = 9
                    If m_bRoundInProgress Then
                        'It might be marked X even though we have a default score of 9999.
                        If .GrossFront.Score = TPPConstants.NoScore Then
                            .GrossFront.X = False
                            .GrossFront.Score = 0
                            .GrossRelToParFront = 0
                        End If
                        If .GrossBack.Score = TPPConstants.NoScore Then
                            .GrossBack.X = False
                            .GrossBack.Score = 0
                            .GrossRelToParBack = 0
                        End If
                        If .NetFront.Score = TPPConstants.NoScore Then
                            .NetFront.X = False
                            .NetFront.Score = 0
                            .NetRelToParFront = 0
                        End If
                        If .NetBack.Score = TPPConstants.NoScore Then
                            .NetBack.X = False
                            .NetBack.Score = 0
                            .NetRelToParBack = 0
                        End If

                        ' The total becomes the posted nine plus 0 for the missing one, and
                        ' relative-to-par likewise, so a half-finished round shows a running
                        ' figure. Net here comes from the posted net nines, not from a handicap
                        ' deduction.
                        .GrossTotal.X = False
                        .GrossTotal.Score = .GrossFront.Score + .GrossBack.Score

                        .GrossRelToParTotal = .GrossRelToParBack + .GrossRelToParFront

                        .NetTotal.X = False
                        .NetTotal.Score = .NetFront.Score + .NetBack.Score

                        .NetRelToParTotal = .NetRelToParBack + .NetRelToParFront
                    End If
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Converts one posted nine to net with half the course handicap. The front share is CH / 2
    ''' passed through General.RoundUpValue at zero decimals; CH 14 gives 7 to each nine. A 999
    ''' handicap gives both nines 0, and an X or NoScore gross comes back without strokes.
    ''' </summary>
    Public Function CalculateF9B9NetFromGross(ByVal nCH As Int32, ByVal hsGrossScore As HoleScore, ByVal bFront As Boolean) As HoleScore

        Dim nCHAdjusted As Int32
        Dim nTempNet As HoleScore

        nTempNet = hsGrossScore


        If nCH <> 999 Then
            nCHAdjusted = Convert.ToInt32(GARMEREX.Infrastructure.Utilities.General.RoundUpValue(nCH / 2, 0))
        Else
            nCHAdjusted = 0
            nCH = 0
        End If

        ' The back nine takes CH minus the front share, so the two shares always add up to the
        ' whole handicap.
        If bFront Then
            nCH = nCHAdjusted
        Else
            nCH = nCH - nCHAdjusted
        End If

        If Not nTempNet.X AndAlso Not nTempNet.Score = TPPConstants.NoScore Then
            nTempNet.Score -= nCH
        End If

        Return nTempNet
    End Function

    ''' <summary>
    ''' Derives every figure for one player row from whichever form the score was posted in: a
    ''' whole-round total, nine-hole totals, or holes. The branch is chosen by which totals differ
    ''' from NoScore, and card-match and playoff figures are refreshed for all four score kinds at
    ''' the end. Team totalling reads the values this method leaves, so it must run for every player
    ''' first.
    ''' </summary>
    Public Sub CalculateScoresPlayer(ByVal i As Int32)

        Dim nHole As Int32
        Dim nBreak As Int32
        Dim nGross As Int32
        Dim nBestBall As Int32
        Dim bFront As Boolean
        Dim bRelHole As Boolean

        With m_strucTeam(i)
            If .GrossTotal.Score <> TPPConstants.NoScore Then

                'Totals
                If .CourseHandicap = 999 Then
                    ' Example: gross 90 with handicap 14 on a par of 72 gives net 76,
                    ' relative-to-par +18 gross and +4 net.
                    .NetTotal.Score = .GrossTotal.Score
                Else
                    .NetTotal.Score = .GrossTotal.Score - .CourseHandicap
                End If

                .GrossRelToParTotal = .GrossTotal.Score - .ParTotal
                .NetRelToParTotal = .NetTotal.Score - .ParTotal

                ' A posted total counts as a full round, so holes complete becomes the round
                ' length.
                .PlayerHolesComplete = m_nRoundLength

                ' There is no hole detail, so each hole's Stableford is set to NoScore rather than
                ' left from an earlier calculation.
                SetStablefordNoScore(m_strucTeam(i))


            Else
                If .GrossFront.Score <> TPPConstants.NoScore OrElse .GrossBack.Score <> TPPConstants.NoScore Then
                    CalculateF9B9Totals(i)

                    SetStablefordNoScore(m_strucTeam(i))

                Else
                    'Initialize Totals
                    .GrossTotal.Score = 0
                    ' The loops below only add, and this method may run again on the same row
                    ' after scores change, so every total is zeroed first.
                    .GrossStablefordTotal.Score = 0
                    .GrossRelToParTotal = 0
                    .GrossFront.Score = 0
                    .GrossStablefordFront.Score = 0
                    .GrossRelToParFront = 0
                    .GrossBack.Score = 0
                    .GrossStablefordBack.Score = 0
                    .GrossRelToParBack = 0

                    .NetTotal.Score = 0
                    .NetStablefordTotal.Score = 0
                    .NetRelToParTotal = 0
                    .NetFront.Score = 0
                    .NetStablefordFront.Score = 0
                    .NetRelToParFront = 0
                    .NetBack.Score = 0
                    .NetStablefordBack.Score = 0
                    .NetRelToParBack = 0

                    ' Recounted below: each hole not holding 99999 adds one, X holes included.
                    .PlayerHolesComplete = 0


                    For nHole = 1 To m_nHoles
                        ' First pass: gross sum, per-hole gross relative-to-par and gross
                        ' Stableford. Holes holding 99999 are unplayed and skipped entirely.
                        If .Gross(nHole).Score <> 99999 Then
                            'Get Gross Holescore
                            nGross = CType(IIf(.Gross(nHole).X, TPPConstants.NoScore, .Gross(nHole).Score), Int32)

                            ' An X hole counts as NoScore, so a single X pushes this sum past the
                            ' cap applied after the loop.
                            .GrossTotal.Score = .GrossTotal.Score + nGross
                            .PlayerHolesComplete = .PlayerHolesComplete + 1

                            ' For an X hole this is NoScore minus par, far above any real value,
                            ' which keeps later sums at or beyond the star-score cap.
                            .GrossRelToPar(nHole) = nGross - .Par(nHole)

                            ' Stableford index is strokes against par plus 4, clamped to 0 through
                            ' 8. A 5 on a par 4 gives index 5, which is 1 point with the defaults;
                            ' an X hole clamps to 8 and earns the index-8 value.
                            nBestBall = nGross - .Par(nHole) + 4

                            If nBestBall > 8 Then
                                nBestBall = 8
                            ElseIf nBestBall < 0 Then
                                nBestBall = 0
                            End If
                            .GrossStableford(nHole).Score = m_nStableford(nBestBall)
                        End If
                    Next

                    ' Capping here makes a card with an X hole reach GetScheidHandicap as exactly
                    ' NoScore, which it answers with 999.
                    If .GrossTotal.Score > TPPConstants.NoScore Then .GrossTotal.Score = TPPConstants.NoScore

                    'Now calculate their handicap if need be.
                    Select Case m_nHandicapMethod
                        ' The Scheid handicap is worked out from GrossTotal. This must follow the
                        ' first pass that sums it and precede the stroke allocation below. The
                        ' GARMEREX no-Scheid method falls back to Scheid only when the handicap is
                        ' 999.
                        Case TPPHandicapMethod.Scheid
                            m_strucTeam(i).CourseHandicap = GetScheidHandicap(i)
                        Case TPPHandicapMethod.ScheidIfNH
                            If m_strucTeam(i).CourseHandicap = 999 Then
                                m_strucTeam(i).CourseHandicap = GetScheidHandicap(i)
                            End If
                    End Select

                    'Handicap's are now calculated... Let's assign each hole a handicap.
                    .GrossTotal.Score = 0

                    ' Second pass: per-hole strokes, net score, net relative-to-par and net
                    ' Stableford.
                    For nHole = 1 To m_nHoles
                        If .Gross(nHole).Score <> 99999 Then
                            ' For a positive handicap every hole gets Fix(CH / holes) strokes,
                            ' plus one more where the allocation is at most CH Mod holes. CH 20
                            ' over 18 holes gives 2 strokes on allocations 1 and 2 and 1 stroke
                            ' elsewhere.
                            If .CourseHandicap > 0 And .CourseHandicap < 999 Then
                                .Hcp(nHole) = CInt(Fix(.CourseHandicap / m_nHoles)) + Math.Abs(CInt((.CourseHandicap Mod m_nHoles) >= .HcpAllocation(nHole)))
                            ' A handicap below zero gives strokes back: the comparison yields
                            ' True, which becomes -1, on holes whose allocation is in the top |CH|
                            ' Mod holes, so net is one more than gross there. CH -2 over 18 holes
                            ' affects allocations 17 and 18.
                            ElseIf .CourseHandicap < 0 Then
                                .Hcp(nHole) = (1 * CInt(Fix(Math.Abs(.CourseHandicap Mod m_nHoles)) >= (m_nHoles + 1 - .HcpAllocation(nHole))))
                            Else
                                .Hcp(nHole) = 0
                            End If
                            ' An X hole keeps net at NoScore, and a gross at or above NoScore is
                            ' copied to net without strokes.
                            If .Gross(nHole).X Then
                                .Net(nHole).Score = TPPConstants.NoScore
                            ElseIf .Gross(nHole).Score < TPPConstants.NoScore Then
                                .Net(nHole).Score = .Gross(nHole).Score - .Hcp(nHole)
                            Else
                                .Net(nHole).Score = .Gross(nHole).Score
                            End If
                            ' Net relative-to-par stays NoScore for an X hole instead of NoScore
                            ' minus par.
                            .NetRelToPar(nHole) = CType(IIf(.Net(nHole).Score = TPPConstants.NoScore, TPPConstants.NoScore, .Net(nHole).Score - .Par(nHole)), Int32)
                            'Figure out their Stableford score for the hole.
                            nBestBall = .Net(nHole).Score - .Par(nHole) + 4
                            ' Same clamped lookup as for gross, but on net: a 5 on a par 4 with
                            ' one stroke is net par, worth 2 points by default.
                            If nBestBall > 8 Then
                                nBestBall = 8
                            ElseIf nBestBall < 0 Then
                                nBestBall = 0
                            End If
                            .NetStableford(nHole).Score = m_nStableford(nBestBall)
                        End If
                    Next

                    'Calculate front 9 and back 9.
                    'Figure out our breakpoint (first 9 or last.)
                    If m_nRoundLength <> TPPRoundLengths.Holes9 Then
                        ' For 18 holes the break is 9 and for 36 it is 18. For a 9-hole round
                        ' nBreak stays 0 and the player's Side alone decides which nine the holes
                        ' count toward.
                        nBreak = m_nRoundLength \ 2
                    End If
                    ' Third pass, over the round length only, so playoff holes beyond it stay out
                    ' of the totals.
                    For nHole = 1 To m_nRoundLength
                        If .Gross(nHole).Score <> 99999 Then
                            nGross = CType(IIf(.Gross(nHole).X, TPPConstants.NoScore, .Gross(nHole).Score), Int32)
                            ' The relative-to-par and Stableford totals still hold the zeros set
                            ' above, so they are built here straight from the per-hole values.
                            .GrossTotal.Score = .GrossTotal.Score + nGross

                            .GrossRelToParTotal = .GrossRelToParTotal + .GrossRelToPar(nHole)
                            .GrossStablefordTotal.Score = .GrossStablefordTotal.Score + .GrossStableford(nHole).Score
                            .NetTotal.Score = .NetTotal.Score + .Net(nHole).Score

                            .NetRelToParTotal = .NetRelToParTotal + .NetRelToPar(nHole)
                            .NetStablefordTotal.Score = .NetStablefordTotal.Score + .NetStableford(nHole).Score

                            ' Example: in an 18-hole round hole 10 counts toward the back; in a
                            ' 9-hole round every hole counts toward the front when Side is Front
                            ' and toward the back otherwise.
                            If (m_nRoundLength <> TPPRoundLengths.Holes9 OrElse .Side <> TPPSide.Front) AndAlso nHole > nBreak Then
                                bFront = False
                            Else
                                bFront = True
                            End If

                            If Not m_bRoundInProgress OrElse nGross <> TPPConstants.NoScore OrElse .Gross(nHole).X Then
                                bRelHole = False
                            Else
                                bRelHole = True
                            End If

                            If bFront Then
                                .GrossFront.Score = .GrossFront.Score + nGross
                                .GrossRelToParFront = .GrossRelToParFront + .GrossRelToPar(nHole)
                                .GrossStablefordFront.Score = .GrossStablefordFront.Score + .GrossStableford(nHole).Score

                                .NetFront.Score = .NetFront.Score + .Net(nHole).Score
                                .NetRelToParFront = .NetRelToParFront + .NetRelToPar(nHole)
                                .NetStablefordFront.Score = .NetStablefordFront.Score + .NetStableford(nHole).Score


                            Else
                                .GrossBack.Score = .GrossBack.Score + nGross
                                .GrossRelToParBack = .GrossRelToParBack + .GrossRelToPar(nHole)
                                .GrossStablefordBack.Score = .GrossStablefordBack.Score + .GrossStableford(nHole).Score

                                .NetBack.Score = .NetBack.Score + .Net(nHole).Score
                                .NetRelToParBack = .NetRelToParBack + .NetRelToPar(nHole)
                                .NetStablefordBack.Score = .NetStablefordBack.Score + .NetStableford(nHole).Score

                            End If
                        End If
                    Next

                    'Adjust for star score
                    If .GrossTotal.Score >= TPPConstants.NoScore Then
                        ' Star score: once an X or unset hole has lifted a sum to NoScore or
                        ' beyond, both the sum and its relative-to-par are pinned to NoScore so
                        ' later comparisons see one marker.
                        .GrossTotal.Score = TPPConstants.NoScore
                        .GrossRelToParTotal = TPPConstants.NoScore
                    End If
                    If .GrossFront.Score >= TPPConstants.NoScore Then
                        .GrossFront.Score = TPPConstants.NoScore
                        .GrossRelToParFront = TPPConstants.NoScore
                    End If
                    If .GrossBack.Score >= TPPConstants.NoScore Then
                        .GrossBack.Score = TPPConstants.NoScore
                        .GrossRelToParBack = TPPConstants.NoScore
                    End If

                    If .NetTotal.Score >= TPPConstants.NoScore Then
                        .NetTotal.Score = TPPConstants.NoScore
                        .NetRelToParTotal = TPPConstants.NoScore
                    End If
                    If .NetFront.Score >= TPPConstants.NoScore Then
                        .NetFront.Score = TPPConstants.NoScore
                        .NetRelToParFront = TPPConstants.NoScore
                    End If
                    If .NetBack.Score >= TPPConstants.NoScore Then
                        .NetBack.Score = TPPConstants.NoScore
                        .NetRelToParBack = TPPConstants.NoScore
                    End If


                    ' Chicago compares Stableford points with the quota: 40 points against 36
                    ' gives +4.
                    .GrossChicago = .GrossStablefordTotal.Score - m_nChicagoQuota

                    ' This uses gross points plus the whole handicap, not NetStablefordTotal, so
                    ' net Chicago minus gross Chicago equals the handicap (0 when it is 999).
                    .NetChicago = .GrossStablefordTotal.Score - m_nChicagoQuota + CInt(IIf(.CourseHandicap = 999, 0, .CourseHandicap))

                End If
            End If
        End With

        ' Card-match and playoff figures are refreshed on every branch, posted totals included,
        ' using the player card-match method.
        SetCardMatch(i, CardMatchOptions.Gross, m_nCardMatchPlayer)
        SetCardMatch(i, CardMatchOptions.Net, m_nCardMatchPlayer)
        SetCardMatch(i, CardMatchOptions.GrossStableford, m_nCardMatchPlayer)
        SetCardMatch(i, CardMatchOptions.NetStableford, m_nCardMatchPlayer)
    End Sub

    ''' <summary>
    ''' Builds row 0 from the player rows. The order matters: the pro is moved to row 1 so marking
    ''' can treat that row as the pro, used flags and team sums are cleared so nothing carries over,
    ''' the scoring method marks counting scores, TotalScores adds them up, and the pro is put back
    ''' before the sentinels are normalised.
    ''' </summary>
    Public Sub CalculateScoresTeam()

        If m_bUsePro Then
            'So we can use best ball logic
            MoveProToTop()
        End If
        ' The marking routines only ever set Used, so flags from an earlier run must be cleared on
        ' every row first.
        ClearUsedScores()
        ' TotalScores adds onto row 0 with +=, so it must start from zero.
        ClearTeamScores()
        ' A method not listed here marks nothing; TotalScores then adds nothing per hole, and only
        ' the Chicago, card-match and playoff steps touch row 0.
        Select Case m_nScoreMethod
            Case TPPScoringMethod.BestScore
                MarkScoresToUseBestScore()
            ' BestBall and BestBallVariable pick per hole, BestScore picks whole rounds, and the foursome
            ' formats pick one gross and one net per hole.
            Case TPPScoringMethod.BestBall, TPPScoringMethod.BestBallVariable
                MarkScoresToUseBestBall()
            Case TPPScoringMethod.GrossPlusNetE, TPPScoringMethod.GrossPlusNetI
                MarkScoresToUseGrossPlusNet()
        End Select
        TotalScores()

        ' MoveProBack depends on m_nProPosition as saved by MoveProToTop earlier in this same
        ' call.
        If m_bUsePro Then
            'Move the pro back to his original spot.
            MoveProBack()
        End If
        ' we need to set the no scores after everything else is totaled and front/back nines
        SetNoScores()
    End Sub

    ''' <summary>
    ''' Scores a row whose own gross and net were entered directly, such as a team row filled
    ''' through TeamSetGross, without marking player balls. Gross and net are each taken from a
    ''' posted total, posted nines, or holes, as for a player, but net is never derived from gross
    ''' here and no Stableford is worked out.
    ''' </summary>
    Public Sub CalculateScoresTeamByTeam(ByVal i As Int32)

        Dim nHole As Int32
        Dim nTeamHoles As HoleScore
        Dim nTeamHolesCounter As Int32
        Dim nTeamSubHolesCounter As Int32

        With m_strucTeam(i)
            'Check if team has gross score for round.
            If Not .GrossTotal.Score = TPPConstants.NoScore Then
                ' A posted total counts as the full round length.
                .PlayerHolesComplete = m_nRoundLength

                .GrossRelToParTotal = .GrossTotal.Score - .ParTotal

                If Not .GrossFront.Score = TPPConstants.NoScore Then
                    .GrossRelToParFront = .GrossFront.Score - .ParFront
                End If

                If Not .GrossBack.Score = TPPConstants.NoScore Then
                    .GrossRelToParBack = .GrossBack.Score - .ParBack
                End If
            Else
                'Check for front/back nines.
                If Not .GrossFront.Score = TPPConstants.NoScore OrElse Not .GrossBack.Score = TPPConstants.NoScore Then

                    'At this point if we have a score, it is the score for the group of 9 holes.
                    If Not .GrossFront.Score = TPPConstants.NoScore Then
                        .GrossRelToParFront = .GrossFront.Score - .ParFront
                    End If

                    If Not .GrossBack.Score = TPPConstants.NoScore Then
                        .GrossRelToParBack = .GrossBack.Score - .ParBack
                    End If
                    ' Both nines together make a full 18-hole total; one nine alone counts as 9
                    ' holes.
                    If Not .GrossFront.Score = TPPConstants.NoScore AndAlso Not .GrossBack.Score = TPPConstants.NoScore Then
                        .GrossTotal.Score = .GrossFront.Score + .GrossBack.Score
                        .GrossRelToParTotal = .GrossTotal.Score - .ParTotal

                        .PlayerHolesComplete = 18
                    Else
                        .PlayerHolesComplete = 9
                        If m_bRoundInProgress Then
                            'It might be marked X even though we have a default score of 9999.
                            If .GrossFront.Score = TPPConstants.NoScore Then
                                .GrossFront.X = False
                                .GrossFront.Score = 0
                                .GrossRelToParFront = 0
                            End If
                            If .GrossBack.Score = TPPConstants.NoScore Then
                                .GrossBack.X = False
                                .GrossBack.Score = 0
                                .GrossRelToParBack = 0
                            End If

                            .GrossTotal.X = False
                            ' While in progress the missing nine counts as 0, so the total equals
                            ' the nine that was posted.
                            .GrossTotal.Score = .GrossFront.Score + .GrossBack.Score

                            .GrossRelToParTotal = .GrossRelToParBack + .GrossRelToParFront
                        End If
                    End If
                Else
                    'Initialize Totals
                    .GrossFront.Score = 0
                    .GrossTotal.Score = 0
                    .GrossBack.Score = 0

                    ' Hole by hole, only holes not holding 99999 count, and an X hole becomes
                    ' NoScore so any sum it enters reaches the cap.
                    For nHole = 1 To m_nRoundLength
                        If .Gross(nHole).Score <> 99999 Then
                            nTeamHoles = .Gross(nHole)

                            If nTeamHoles.X Then nTeamHoles.Score = TPPConstants.NoScore

                            .GrossTotal.Score = .GrossTotal.Score + nTeamHoles.Score
                            ' Once the running total reaches NoScore, relative-to-par is pinned to
                            ' NoScore and each later hole pins it again instead of adding.
                            If .GrossTotal.Score >= TPPConstants.NoScore Then
                                .GrossRelToParTotal = TPPConstants.NoScore
                            Else
                                .GrossRelToParTotal = .GrossRelToParTotal + (nTeamHoles.Score - .Par(nHole))
                            End If

                            'Below the relative to par scores.

                            If nHole < 10 Then
                                ' The nines split at hole 10 here whatever the round length is.
                                .GrossFront.Score = .GrossFront.Score + nTeamHoles.Score
                                If .GrossFront.Score >= TPPConstants.NoScore Then
                                    .GrossRelToParFront = TPPConstants.NoScore
                                Else
                                    .GrossRelToParFront = .GrossRelToParFront + (nTeamHoles.Score - .Par(nHole))
                                End If
                            Else
                                .GrossBack.Score = .GrossBack.Score + nTeamHoles.Score
                                If .GrossBack.Score >= TPPConstants.NoScore Then
                                    .GrossRelToParBack = TPPConstants.NoScore
                                Else
                                    .GrossRelToParBack = .GrossRelToParBack + (nTeamHoles.Score - .Par(nHole))
                                End If
                            End If

                            nTeamHolesCounter += 1
                        End If
                    Next
                    ' Holes complete comes from the gross pass; the net pass can only raise it.
                    .PlayerHolesComplete = nTeamHolesCounter

                End If
            End If

            'Now do the net scores.
            If .NetTotal.Score <> TPPConstants.NoScore Then
                ' A posted net total also counts as the full round, overriding what the gross part
                ' set.
                .PlayerHolesComplete = m_nRoundLength
                .NetRelToParTotal = .NetTotal.Score - .ParTotal

                If Not .NetFront.Score = TPPConstants.NoScore Then
                    .NetRelToParFront = .NetFront.Score - .ParFront
                End If

                If Not .NetBack.Score = TPPConstants.NoScore Then
                    .NetRelToParBack = .NetBack.Score - .ParBack
                End If
            Else
                'Check for front/back nines.
                If Not .NetFront.Score = TPPConstants.NoScore OrElse Not .NetBack.Score = TPPConstants.NoScore Then

                    'At this point if we have a score, it is the score for the group of 9 holes.
                    If Not .NetFront.Score = TPPConstants.NoScore Then
                        .NetRelToParFront = .NetFront.Score - .ParFront
                    End If

                    If Not .NetBack.Score = TPPConstants.NoScore Then
                        .NetRelToParBack = .NetBack.Score - .ParBack
                    End If
                    If Not .NetFront.Score = TPPConstants.NoScore AndAlso Not .NetBack.Score = TPPConstants.NoScore Then
                        .NetTotal.Score = .NetFront.Score + .NetBack.Score
                        .NetRelToParTotal = .NetTotal.Score - .ParTotal

                        .PlayerHolesComplete = 18
                    Else
                        .PlayerHolesComplete = 9
                        If m_bRoundInProgress Then
                            'It might be marked X even though we have a default score of 9999.
                            If .NetFront.Score = TPPConstants.NoScore Then
                                .NetFront.X = False
                                .NetFront.Score = 0
                                .NetRelToParFront = 0
                            End If
                            If .NetBack.Score = TPPConstants.NoScore Then
                                .NetBack.X = False
                                .NetBack.Score = 0
                                .NetRelToParBack = 0
                            End If

                            .NetTotal.X = False
                            .NetTotal.Score = .NetFront.Score + .NetBack.Score

                            .NetRelToParTotal = .NetRelToParBack + .NetRelToParFront
                        End If
                    End If
                Else
                    'Initialize Totals
                    .NetFront.Score = 0
                    .NetBack.Score = 0
                    .NetTotal.Score = 0

                    For nHole = 1 To m_nRoundLength
                        ' Same as the gross pass except that the relative-to-par check runs before
                        ' the hole is added, so the hole that first carries the total to the cap
                        ' still adds its own difference to par.
                        If .Net(nHole).Score <> 99999 Then
                            nTeamHoles = .Net(nHole)

                            If nTeamHoles.X Then nTeamHoles.Score = TPPConstants.NoScore

                            If .NetTotal.Score >= TPPConstants.NoScore Then
                                .NetRelToParTotal = TPPConstants.NoScore
                            Else
                                .NetRelToParTotal = .NetRelToParTotal + (nTeamHoles.Score - .Par(nHole))
                            End If

                            .NetTotal.Score = .NetTotal.Score + nTeamHoles.Score

                            'Below the relative to par scores.

                            If nHole < 10 Then
                                .NetFront.Score = .NetFront.Score + nTeamHoles.Score
                                If .NetFront.Score >= TPPConstants.NoScore Then
                                    .NetRelToParFront = TPPConstants.NoScore
                                Else
                                    .NetRelToParFront = .NetRelToParFront + (nTeamHoles.Score - .Par(nHole))
                                End If
                            Else
                                .NetBack.Score = .NetBack.Score + nTeamHoles.Score
                                If .NetBack.Score >= TPPConstants.NoScore Then
                                    .NetRelToParBack = TPPConstants.NoScore
                                Else
                                    .NetRelToParBack = .NetRelToParBack + (nTeamHoles.Score - .Par(nHole))
                                End If
                            End If

                            nTeamSubHolesCounter += 1
                        End If
                    Next

                    ' Keeps the larger of the gross and net hole counts.
                    If .PlayerHolesComplete < nTeamSubHolesCounter Then
                        .PlayerHolesComplete = nTeamSubHolesCounter
                    End If
                End If

            End If

            ' Final star-score pinning for every total and nine, whichever branch filled them.
            If .GrossTotal.Score >= TPPConstants.NoScore Then
                .GrossTotal.Score = TPPConstants.NoScore
                .GrossRelToParTotal = TPPConstants.NoScore
            End If
            If .GrossFront.Score >= TPPConstants.NoScore Then
                .GrossFront.Score = TPPConstants.NoScore
                .GrossRelToParFront = TPPConstants.NoScore
            End If
            If .GrossBack.Score >= TPPConstants.NoScore Then
                .GrossBack.Score = TPPConstants.NoScore
                .GrossRelToParBack = TPPConstants.NoScore
            End If

            If .NetTotal.Score >= TPPConstants.NoScore Then
                .NetTotal.Score = TPPConstants.NoScore
                .NetRelToParTotal = TPPConstants.NoScore
            End If
            If .NetFront.Score >= TPPConstants.NoScore Then
                .NetFront.Score = TPPConstants.NoScore
                .NetRelToParFront = TPPConstants.NoScore
            End If
            If .NetBack.Score >= TPPConstants.NoScore Then
                .NetBack.Score = TPPConstants.NoScore
                .NetRelToParBack = TPPConstants.NoScore
            End If

        End With
        ' Rows scored this way use the player card-match method, not CardMatchTeam.
        SetCardMatch(i, CardMatchOptions.Gross, m_nCardMatchPlayer)
        SetCardMatch(i, CardMatchOptions.Net, m_nCardMatchPlayer)
        SetCardMatch(i, CardMatchOptions.GrossStableford, m_nCardMatchPlayer)
        SetCardMatch(i, CardMatchOptions.NetStableford, m_nCardMatchPlayer)

    End Sub

    ''' <summary>
    ''' Works out ESC figures for one row. A posted total is capped at the sum of per-hole maxima;
    ''' otherwise each hole is capped or, if unplayed, filled with par plus its strokes, and the
    ''' nines and total are summed only when enough holes were played. bForceHoleByHole takes the
    ''' hole path even when a total exists.
    ''' </summary>
    Public Sub CalculateESCScores(ByRef sc As ScoreCalculator, ByVal i As Int32, Optional ByVal bForceHoleByHole As Boolean = False)

        Dim nMaxStrokes As Int32
        Dim nPar As Int32
        Dim nNewHandicap As Int32
        Dim nTotalESCScore As Int32
        Dim nAllocFrontCalc As Int32
        Dim nLoopIndex As Int32
        Dim nLoopCount As Int32
        Dim bFrontComplete As Boolean
        Dim nTempFrontHoles As Int32
        Dim nTempBackHoles As Int32

        With m_strucTeam(i)
            If Not .GrossTotal.Score = TPPConstants.NoScore And Not bForceHoleByHole Then
                .ESCTotal.Score = .GrossTotal.Score
                nNewHandicap = .CourseHandicap

                ' On a 9-hole card the handicap is doubled before banding, so the bands are read
                ' on an 18-hole scale: CH 6 over 9 holes is banded as 12.
                If Me.m_nHoles = 9 Then
                    nNewHandicap *= 2
                End If

                For nLoopIndex = 1 To m_nHoles

                    nPar = .Par(nLoopIndex)
                    'Safety check if pars are not entered.
                    If nPar = 0 Then nPar = 4
                    ' Per-hole maximum by handicap band: under 10 it is par plus 2, 10 to 19 is 7,
                    ' 20 to 29 is 8, 30 to 39 is 9 and above 39 is 10. CH 15 over 18 holes caps a
                    ' posted total at 126.
                    Select Case nNewHandicap
                        Case Is < 10
                            nMaxStrokes = nPar + 2
                        Case 10 To 19
                            nMaxStrokes = 7
                        Case 20 To 29
                            nMaxStrokes = 8
                        Case 30 To 39
                            nMaxStrokes = 9
                        Case Is > 39
                            nMaxStrokes = 10
                    End Select
                    nTotalESCScore += nMaxStrokes
                Next nLoopIndex
                'Post the total ESC score
                If .ESCTotal.Score > nTotalESCScore Then .ESCTotal.Score = nTotalESCScore

                ' A posted total marks every hole of the array as complete, playoff holes
                ' included.
                .PlayerHolesComplete = m_nHoles

            Else
                'Initialize Totals
                m_strucTeam(i).ESCTotal.Score = 0
                m_strucTeam(i).ESCFront.Score = 0
                m_strucTeam(i).ESCBack.Score = 0
                ' The hole path covers 9 holes for a 9-hole round and 18 otherwise, whatever
                ' m_nHoles is.
                nLoopCount = CType(IIf(m_nRoundLength = TPPRoundLengths.Holes9, 9, 18), Int32)

                m_strucTeam(i).PlayerHolesComplete = 0

                ' Doubled on a 9-hole card as in the total path, and used both for stroke
                ' allocation and for banding.
                nAllocFrontCalc = .CourseHandicap
                If m_nHoles = 9 Then
                    nAllocFrontCalc *= 2
                End If
                For nLoopIndex = 1 To nLoopCount
                    'Convert Course Handicap into number of Strokes to be assigned to hole
                    If nAllocFrontCalc > 0 And nAllocFrontCalc < 999 Then
                        ' Same stroke formula as CalculateScoresPlayer, on the possibly doubled
                        ' handicap: CH 5 on 9 holes becomes 10, giving 1 stroke on every hole and
                        ' a second on allocation 1.
                        m_strucTeam(i).Hcp(nLoopIndex) = CInt(Fix(nAllocFrontCalc / m_nHoles)) + Math.Abs(CInt((nAllocFrontCalc Mod m_nHoles) >= m_strucTeam(i).HcpAllocation(nLoopIndex)))
                    ElseIf m_strucTeam(i).CourseHandicap < 0 Then
                        m_strucTeam(i).Hcp(nLoopIndex) = (1 * CInt(Fix(Math.Abs(nAllocFrontCalc Mod m_nHoles)) >= (m_nHoles + 1 - m_strucTeam(i).HcpAllocation(nLoopIndex))))
                    Else
                        m_strucTeam(i).Hcp(nLoopIndex) = 0
                    End If

                    'Get MaxESC score of Par +2
                    Select Case nAllocFrontCalc
                        Case Is < 10
                            ' Par is used as stored here, so a par of 0 gives a cap of 2 for
                            ' handicaps under 10.
                            m_strucTeam(i).MaxEsc(nLoopIndex) = m_strucTeam(i).Par(nLoopIndex) + 2
                        Case 10 To 19
                            m_strucTeam(i).MaxEsc(nLoopIndex) = 7
                        Case 20 To 29
                            m_strucTeam(i).MaxEsc(nLoopIndex) = 8
                        Case 30 To 39
                            m_strucTeam(i).MaxEsc(nLoopIndex) = 9
                        Case Is > 39
                            m_strucTeam(i).MaxEsc(nLoopIndex) = 10
                    End Select

                    'Calculate Players Holes Complete
                    If Not m_strucTeam(i).Gross(nLoopIndex).X AndAlso m_strucTeam(i).Gross(nLoopIndex).Score <> TPPConstants.NoScore AndAlso m_strucTeam(i).Gross(nLoopIndex).Score <> 99999 Then
                        ' Only real scores count toward holes complete; X, NoScore and 99999 holes
                        ' are left out, and the front or back tally follows hole number.
                        m_strucTeam(i).PlayerHolesComplete = m_strucTeam(i).PlayerHolesComplete + 1
                        If nLoopIndex < 10 Then
                            nTempFrontHoles += 1
                        Else
                            nTempBackHoles += 1
                        End If
                    End If

                    ' Played and X holes take the lower of the stored gross and the hole maximum.
                    ' Unplayed holes are filled with par plus the hole's strokes: a par 4 with one
                    ' stroke becomes 5.
                    If (m_strucTeam(i).Gross(nLoopIndex).Score <> TPPConstants.NoScore AndAlso m_strucTeam(i).Gross(nLoopIndex).Score <> 99999) OrElse m_strucTeam(i).Gross(nLoopIndex).X Then
                        'Check if we need to post for the hole
                        If m_strucTeam(i).Gross(nLoopIndex).Score > m_strucTeam(i).MaxEsc(nLoopIndex) Then
                            m_strucTeam(i).ESC(nLoopIndex).Score = m_strucTeam(i).MaxEsc(nLoopIndex)
                        Else
                            m_strucTeam(i).ESC(nLoopIndex).Score = m_strucTeam(i).Gross(nLoopIndex).Score
                        End If
                    Else
                        m_strucTeam(i).ESC(nLoopIndex).Score = m_strucTeam(i).Par(nLoopIndex) + m_strucTeam(i).Hcp(nLoopIndex)
                    End If
                    ' No ESC hole is X at this point; the too-few-holes rule below may set X
                    ' again.
                    m_strucTeam(i).ESC(nLoopIndex).X = False
                Next
                If nLoopCount = 18 Then
                    ' An 18-hole card needs 13 or more real holes; with 12 or fewer the nines and
                    ' total become NoScore and X. Otherwise the nines split between holes 9 and
                    ' 10.
                    bFrontComplete = m_strucTeam(i).PlayerHolesComplete <= 12
                    m_strucTeam(i).ESCFront.X = bFrontComplete
                    m_strucTeam(i).ESCTotal.X = bFrontComplete
                    m_strucTeam(i).ESCBack.X = bFrontComplete
                    If bFrontComplete Then
                        m_strucTeam(i).ESCFront.Score = TPPConstants.NoScore
                        m_strucTeam(i).ESCTotal.Score = TPPConstants.NoScore
                        m_strucTeam(i).ESCBack.Score = TPPConstants.NoScore
                    End If

                    For nLoopIndex = 1 To 18
                        If bFrontComplete Then
                            ' On a short card only X or NoScore holes are blanked; played and
                            ' filled-in holes keep their values.
                            If m_strucTeam(i).Gross(nLoopIndex).X OrElse m_strucTeam(i).Gross(nLoopIndex).Score = TPPConstants.NoScore Then
                                m_strucTeam(i).ESC(nLoopIndex).Score = TPPConstants.NoScore
                                m_strucTeam(i).ESC(nLoopIndex).X = True
                            End If
                        Else
                            If nLoopIndex < 10 Then
                                m_strucTeam(i).ESCFront.Score = m_strucTeam(i).ESCFront.Score + m_strucTeam(i).ESC(nLoopIndex).Score
                            Else
                                m_strucTeam(i).ESCBack.Score = m_strucTeam(i).ESCBack.Score + m_strucTeam(i).ESC(nLoopIndex).Score
                            End If
                            m_strucTeam(i).ESCTotal.Score = m_strucTeam(i).ESCTotal.Score + m_strucTeam(i).ESC(nLoopIndex).Score
                        End If
                    Next

                Else
                    ' A 9-hole card needs 7 or more real holes, and only the front nine and total
                    ' are kept.
                    bFrontComplete = m_strucTeam(i).PlayerHolesComplete <= 6
                    m_strucTeam(i).ESCFront.X = bFrontComplete
                    m_strucTeam(i).ESCTotal.X = bFrontComplete
                    If bFrontComplete Then
                        m_strucTeam(i).ESCFront.Score = TPPConstants.NoScore
                        m_strucTeam(i).ESCTotal.Score = TPPConstants.NoScore
                    End If

                    For nLoopIndex = 1 To 9
                        If bFrontComplete Then
                            If m_strucTeam(i).Gross(nLoopIndex).X OrElse m_strucTeam(i).Gross(nLoopIndex).Score = TPPConstants.NoScore Then
                                m_strucTeam(i).ESC(nLoopIndex).Score = TPPConstants.NoScore
                                m_strucTeam(i).ESC(nLoopIndex).X = True
                            End If
                        Else
                            m_strucTeam(i).ESCFront.Score = m_strucTeam(i).ESCFront.Score + m_strucTeam(i).ESC(nLoopIndex).Score
                            m_strucTeam(i).ESCTotal.Score = m_strucTeam(i).ESCTotal.Score + m_strucTeam(i).ESC(nLoopIndex).Score
                        End If
                    Next

                End If
            End If

        End With
    End Sub
#End Region

#Region " MarkScoresToUse "

    ''' <summary>
    ''' BestScore chooses whole rounds, not holes. The ball count comes from hole 1.
    ''' </summary>
    Private Sub MarkScoresToUseBestScore()

        Dim nPlayer As Int32
        Dim nHole As Int32
        Dim nBestBall As Int32 = m_nBalls(1)
        Dim nProIndex As Int32

        ' When every ball counts, each player's whole card is marked: every player once the round
        ' is over, only those who have started while it is in progress.
        If nBestBall = m_nPlayers Then
            For nPlayer = 1 To m_nPlayers
                nProIndex = nPlayer
                If Not m_bRoundInProgress OrElse m_strucTeam(nProIndex).PlayerHolesComplete > 0 Then
                    m_strucTeam(nProIndex).GrossTotal.Used = True
                    m_strucTeam(nProIndex).NetTotal.Used = True
                    For nHole = 1 To m_nHoles
                        m_strucTeam(nProIndex).Gross(nHole).Used = True
                        m_strucTeam(nProIndex).GrossStableford(nHole).Used = True
                        m_strucTeam(nProIndex).Net(nHole).Used = True
                        m_strucTeam(nProIndex).NetStableford(nHole).Used = True
                    Next
                End If
            Next
        Else
            If m_bUsePro Then
                ' MoveProToTop has put the pro in row 1, so that row's gross total and every hole
                ' are marked whatever the scores.
                nProIndex = 1
                m_strucTeam(nProIndex).GrossTotal.Used = True

                For nHole = 1 To m_nHoles
                    m_strucTeam(nProIndex).Gross(nHole).Used = True
                    m_strucTeam(nProIndex).GrossStableford(nHole).Used = True

                    m_strucTeam(nProIndex).Net(nHole).Used = True
                    m_strucTeam(nProIndex).NetStableford(nHole).Used = True

                Next

                ' The pro fills one ball, so the others are ranked only when more than one ball
                ' counts.
                If nBestBall > 1 Then
                    MarkScores()
                End If
            Else
                MarkScores()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Marks counting scores hole by hole, each hole using its own ball count from m_nBalls, so
    ''' different holes can count different numbers of scores.
    ''' </summary>
    Private Sub MarkScoresToUseBestBall()

        Dim nPlayer As Int32
        Dim nHole As Int32
        Dim nProIndex As Int32

        For nHole = 1 To m_nHoles
            ' When every ball counts, all four scores of every player are used on this hole, X or
            ' not.
            If m_nBalls(nHole) = m_nPlayers Then
                For nPlayer = 1 To m_nPlayers
                    nProIndex = nPlayer
                    'Mark the gross score as used for all players
                    m_strucTeam(nProIndex).Gross(nHole).Used = True
                    m_strucTeam(nProIndex).Net(nHole).Used = True
                    m_strucTeam(nProIndex).GrossStableford(nHole).Used = True
                    m_strucTeam(nProIndex).NetStableford(nHole).Used = True

                Next
            Else
                If m_bUsePro Then
                    'Mark the pro's score
                    nProIndex = 1
                    m_strucTeam(nProIndex).Gross(nHole).Used = True
                    m_strucTeam(nProIndex).Net(nHole).Used = True
                    m_strucTeam(nProIndex).GrossStableford(nHole).Used = True
                    m_strucTeam(nProIndex).NetStableford(nHole).Used = True

                    'Mark the best ball
                    If m_nBalls(nHole) > 1 Then
                        MarkScores(nHole)
                    End If
                Else
                    'Mark the best ball
                    MarkScores(nHole)
                End If
            End If
        Next


    End Sub

    ''' <summary>
    ''' Per hole, marks one gross and one net score for the team: the first entry of each list after
    ''' ScoreSort's own ordering, where X holes carry NoScore. Gross and net Stableford are then
    ''' picked the same way by the overload.
    ''' </summary>
    Private Sub MarkScoresToUseGrossPlusNet()

        Dim nHole As Int32
        Dim nPlayer As Int32
        Dim nGrossSort(m_nPlayers - 1) As ScoreSort
        Dim recPlayerGross(m_nPlayers - 1) As ScoreSort
        Dim nGross1 As Int32
        Dim nGross2 As Int32
        Dim nNet1 As Int32
        Dim nNet2 As Int32
        Dim nGrossIndex As Int32
        Dim nNetIndex As Int32
        Dim nIndex1 As Int32
        Dim nIndex2 As Int32

        For nHole = 1 To m_nHoles
            For nPlayer = 1 To m_nPlayers
                nIndex1 = nPlayer
                nGrossSort(nPlayer - 1).Score = CType(IIf(m_strucTeam(nIndex1).Gross(nHole).X, TPPConstants.NoScore, m_strucTeam(nIndex1).Gross(nHole).Score), Int32)
                nGrossSort(nPlayer - 1).Index = nPlayer
                recPlayerGross(nPlayer - 1).Score = m_strucTeam(nIndex1).Net(nHole).Score
                recPlayerGross(nPlayer - 1).Index = nPlayer
            Next
            Array.Sort(nGrossSort)
            Array.Sort(recPlayerGross)
            nGrossIndex = nGrossSort(0).Index
            nNetIndex = recPlayerGross(0).Index

            ' In the E variant one player may not supply both. The code compares best gross plus
            ' second net with second gross plus best net and keeps the lower pair, a tie keeping
            ' the best gross; it reads the second entries, so it needs at least two players.
            ' Example: A gross 4 net 3, B gross 5 net 4 both total 8, so A's gross and B's net
            ' count.
            If nGrossIndex = nNetIndex And m_nScoreMethod = TPPScoringMethod.GrossPlusNetE Then
                'We've got 2 players that could score with Net having the lowest score- need to figure
                'out who's gross and who's net to use.

                nIndex1 = nGrossSort(1).Index
                nIndex2 = recPlayerGross(1).Index
                nGross1 = CType(IIf(m_strucTeam(nGrossIndex).Gross(nHole).X, TPPConstants.NoScore, m_strucTeam(nGrossIndex).Gross(nHole).Score), Int32)
                nGross2 = CType(IIf(m_strucTeam(nIndex1).Gross(nHole).X, TPPConstants.NoScore, m_strucTeam(nIndex1).Gross(nHole).Score), Int32)
                nNet1 = m_strucTeam(nNetIndex).Net(nHole).Score
                nNet2 = m_strucTeam(nIndex2).Net(nHole).Score

                If nGross1 + nNet2 <= nGross2 + nNet1 Then
                    nNetIndex = nIndex2
                Else
                    nGrossIndex = nIndex1
                End If
            End If
            ' Only Used is set here; TotalScores adds both marked scores into the team's gross and
            ' net alike.
            m_strucTeam(nGrossIndex).Gross(nHole).Used = True
            m_strucTeam(nNetIndex).Net(nHole).Used = True
        Next

        'Mark the Stableford Scores to Use...
        MarkScoresToUseGrossPlusNet(TPPScoreType.Stableford)

    End Sub

    ''' <summary>
    ''' Stableford counterpart. A missing score becomes -9999, the smallest value in either list,
    ''' and in the E variant the pair with more points wins, a tie keeping the best gross. The
    ''' argument only selects this overload.
    ''' </summary>
    Private Sub MarkScoresToUseGrossPlusNet(ByVal nStableford As TPPScoreType)

        Dim nHole As Int32
        Dim nPlayer As Int32
        Dim nGrossSort(m_nPlayers - 1) As StablefordScoreSort
        Dim recPlayerGross(m_nPlayers - 1) As StablefordScoreSort
        Dim nGrossIndex As Int32
        Dim nNetIndex As Int32
        Dim nIndex1 As Int32
        Dim nIndex2 As Int32

        For nHole = 1 To m_nHoles
            For nPlayer = 1 To m_nPlayers
                nIndex1 = nPlayer
                nGrossSort(nPlayer - 1).Score = CType(IIf(m_strucTeam(nIndex1).GrossStableford(nHole).Score = TPPConstants.NoScore, -9999, m_strucTeam(nIndex1).GrossStableford(nHole).Score), Int32)
                nGrossSort(nPlayer - 1).Index = nPlayer
                recPlayerGross(nPlayer - 1).Score = CType(IIf(m_strucTeam(nIndex1).NetStableford(nHole).Score = TPPConstants.NoScore, -9999, m_strucTeam(nIndex1).NetStableford(nHole).Score), Int32)
                recPlayerGross(nPlayer - 1).Index = nPlayer
            Next
            Array.Sort(nGrossSort)
            Array.Sort(recPlayerGross)
            nGrossIndex = nGrossSort(0).Index
            nNetIndex = recPlayerGross(0).Index

            If nGrossIndex = nNetIndex And m_nScoreMethod = TPPScoringMethod.GrossPlusNetE Then
                'We've got 2 players that could score with Net having the lowest score- need to figure
                'out who's gross and who's net to use.

                nIndex1 = nGrossSort(1).Index
                nIndex2 = recPlayerGross(1).Index

                ' Points are better when higher, hence >= here where the stroke version uses <=.
                If m_strucTeam(nGrossIndex).GrossStableford(nHole).Score + m_strucTeam(nIndex2).NetStableford(nHole).Score >= _
                        m_strucTeam(nIndex1).GrossStableford(nHole).Score + m_strucTeam(nNetIndex).NetStableford(nHole).Score Then
                    nNetIndex = nIndex2
                Else
                    nGrossIndex = nIndex1
                End If
            End If
            m_strucTeam(nGrossIndex).GrossStableford(nHole).Used = True
            m_strucTeam(nNetIndex).NetStableford(nHole).Used = True
        Next

    End Sub

    ''' <summary>
    ''' Picks whole-round scores for BestScore. While the round is in progress, players are ranked on
    ''' relative-to-par, so players with different numbers of holes played can be compared;
    ''' otherwise they are ranked on totals. Stableford totals sort with StablefordComparer.
    ''' </summary>
    Private Sub MarkScoresByScoreType(ByVal bGross As Boolean)

        Dim nPlayer As Int32
        Dim nPlayerStart As Int32 = 1
        Dim nBestBall As Int32
        Dim nLoopCount As Int32
        Dim nHole As Int32
        Dim nPlayerSort() As ScoreSort
        Dim nIndex As Int32

        nBestBall = m_nBalls(1)

        nLoopCount = m_nPlayers

        ' With a pro, row 1 is left out of the ranking because MarkScoresToUseBestScore has
        ' already marked it.
        If m_bUsePro Then
            nPlayerStart += 1
            nLoopCount -= 1
        End If

        ReDim nPlayerSort(nLoopCount - 1)

        For nPlayer = nPlayerStart To m_nPlayers
            nIndex = nPlayer - nPlayerStart
            nPlayerSort(nIndex).Index = nPlayer

            'Set the score for the player for net Scores
            If m_bRoundInProgress Then
                ' A player who has not started gets NoScore in place of a score.
                If m_strucTeam(nPlayer).PlayerHolesComplete > 0 Then
                    If bGross Then
                        If m_nScoreType = TPPScoreType.GrossNet Then
                            nPlayerSort(nIndex).Score = m_strucTeam(nPlayer).GrossRelToParTotal
                        Else
                            nPlayerSort(nIndex).Score = m_strucTeam(nPlayer).GrossStablefordTotal.Score
                        End If
                    Else
                        If m_nScoreType = TPPScoreType.GrossNet Then
                            nPlayerSort(nIndex).Score = m_strucTeam(nPlayer).NetRelToParTotal
                        Else
                            nPlayerSort(nIndex).Score = m_strucTeam(nPlayer).NetStablefordTotal.Score
                        End If
                    End If
                Else
                    nPlayerSort(nIndex).Score = TPPConstants.NoScore
                End If
            Else
                If m_nScoreType = TPPScoreType.GrossNet Then
                    If bGross Then
                        nPlayerSort(nIndex).Score = m_strucTeam(nPlayer).GrossTotal.Score
                    Else
                        nPlayerSort(nIndex).Score = m_strucTeam(nPlayer).NetTotal.Score
                    End If
                Else
                    If bGross Then
                        nPlayerSort(nIndex).Score = m_strucTeam(nPlayer).GrossStablefordTotal.Score
                    Else
                        nPlayerSort(nIndex).Score = m_strucTeam(nPlayer).NetStablefordTotal.Score
                    End If
                End If
            End If

        Next

        If m_nScoreType = TPPScoreType.GrossNet Then
            Array.Sort(nPlayerSort)
        Else
            Array.Sort(nPlayerSort, New StablefordComparer)
        End If

        ' Takes sorted positions nPlayerStart to nBestBall: without a pro that is the first
        ' nBestBall players, with a pro nBestBall - 1 players, since the pro is one of the balls.
        ' Example: 4 players, 2 balls and a pro mark the pro plus the first of the other three.
        For nLoopCount = nPlayerStart To nBestBall
            'Mark this player
            Dim nTempPlayerSort As ScoreSort
            nTempPlayerSort = nPlayerSort(nLoopCount - nPlayerStart)
            nPlayer = nTempPlayerSort.Index
            ' A chosen player with no holes while the round is in progress is not marked, so the
            ' team can count fewer cards than balls.
            If Not m_bRoundInProgress OrElse m_strucTeam(nPlayer).PlayerHolesComplete > 0 Then
                If bGross Then
                    m_strucTeam(nPlayer).GrossTotal.Used = True
                    For nHole = 1 To m_nHoles
                        m_strucTeam(nPlayer).Gross(nHole).Used = True
                        m_strucTeam(nPlayer).GrossStableford(nHole).Used = True
                    Next
                Else
                    m_strucTeam(nPlayer).NetTotal.Used = True
                    For nHole = 1 To m_nHoles
                        m_strucTeam(nPlayer).Net(nHole).Used = True
                        m_strucTeam(nPlayer).NetStableford(nHole).Used = True
                    Next
                End If
            End If


        Next

    End Sub

    ''' <summary>
    ''' Gross and net are ranked separately, so the players whose gross counts need not be those
    ''' whose net counts.
    ''' </summary>
    Private Sub MarkScores()

        'Marks the gross and net scores to use for the team.
        MarkScoresByScoreType(True)
        MarkScoresByScoreType(False)

    End Sub

    Private Sub MarkScores(ByVal nHole As Int32)

        'Marks the gross and net scores to use for the team on the hole.
        Dim nBestBall As Int32
        Dim nPlayer As Int32
        Dim nStart As Int32
        Dim nEnd As Int32

        nBestBall = m_nBalls(nHole)
        ' CInt(True) is -1, so with a pro nStart is 2 and nEnd one less than the player count,
        ' which leaves the pro out of the sort; without a pro nStart is 1 and nEnd equals the
        ' player count.
        nStart = 1 - CInt(m_bUsePro)
        nEnd = m_nPlayers + CInt(m_bUsePro)

        Dim nPlayerIndex(nEnd - 1) As Int32
        Dim nPlayerGrossSort(nEnd - 1) As HoleScoreSortItem
        Dim nPlayerNetSort(nEnd - 1) As HoleScoreSortItem
        Dim nLoop As Int32
        Dim nGrossIndex As Int32
        Dim nNetIndex As Int32

        'Gross scores.
        For nPlayer = nStart To m_nPlayers
            nPlayerGrossSort(nPlayer - nStart).Score = m_strucTeam(nPlayer).Gross(nHole).Score
            nPlayerGrossSort(nPlayer - nStart).X = m_strucTeam(nPlayer).Gross(nHole).X
            nPlayerGrossSort(nPlayer - nStart).Index = nPlayer
        Next
        Array.Sort(nPlayerGrossSort, New HoleScoreSort)
        ' Marks sorted positions nStart to nBestBall, which with a pro is nBestBall - 1 players
        ' besides the pro; X holes sort last through HoleScoreSort.
        For nLoop = nStart To nBestBall
            nGrossIndex = nPlayerGrossSort(nLoop - nStart).Index
            ' The Stableford score follows the stroke choice; best-ball marking never ranks
            ' Stableford on its own.
            m_strucTeam(nGrossIndex).Gross(nHole).Used = True
            m_strucTeam(nGrossIndex).GrossStableford(nHole).Used = True
        Next

        'Net Scores.
        For nPlayer = nStart To m_nPlayers
            ' Net is sorted separately, so a player can count for gross but not net on the same
            ' hole.
            nPlayerNetSort(nPlayer - nStart).Score = m_strucTeam(nPlayer).Net(nHole).Score
            nPlayerNetSort(nPlayer - nStart).X = m_strucTeam(nPlayer).Net(nHole).X
            nPlayerNetSort(nPlayer - nStart).Index = nPlayer
        Next
        Array.Sort(nPlayerNetSort, New HoleScoreSort)
        For nLoop = nStart To nBestBall
            nNetIndex = nPlayerNetSort(nLoop - nStart).Index
            m_strucTeam(nNetIndex).Net(nHole).Used = True
            m_strucTeam(nNetIndex).NetStableford(nHole).Used = True
        Next

    End Sub
#End Region

    ''' <summary>
    ''' Adds the marked scores into row 0 according to the scoring method, then sets the team's
    ''' return sequence, Chicago figures and card-match and playoff figures. Row 0 must have been
    ''' zeroed by ClearTeamScores, since every sum here uses +=.
    ''' </summary>
    Private Sub TotalScores()

        'Finally total all the scores for the foursome.

        Dim nHole As Int32
        Dim nLoop As Int32
        Dim nTotalBalls As Int32
        Dim bTeamNetScore As Boolean
        Dim nGrossTotal As Int32
        Dim nNetTotal As Int32

        Dim nIndex(m_nPlayers) As Int32
        Dim nPlayerIndexSort(m_nPlayers - 1) As Int32


        Dim nFrontBack As TPPSide
        ' For a 9-hole match the nine played is read from player sides: a side of 2 sets Back, but
        ' the first player with any other side decides and ends the scan.
        If Me.m_nHoles = 9 Then
            nFrontBack = TPPSide.Front
            For nLoop = 1 To m_nPlayers
                If m_strucTeam(nLoop).Side = 2 Then
                    nFrontBack = TPPSide.Back
                Else
                    nFrontBack = CType(m_strucTeam(nLoop).Side, TPPSide)
                    Exit For
                End If
            Next nLoop

        End If

        Select Case m_nScoreMethod
            Case TPPScoringMethod.BestScore
                ' BestScore: count the whole cards marked for gross and for net.
                For nLoop = 1 To m_nPlayers
                    If m_strucTeam(nLoop).GrossTotal.Used Then
                        nGrossTotal += 1
                    End If
                    If m_strucTeam(nLoop).NetTotal.Used Then
                        nNetTotal += 1
                    End If
                Next
                ' Every hole counts hole 1's ball count; the result feeds the Chicago quota below.
                nTotalBalls += (m_nBalls(1) * m_nHoles)
                For nLoop = 1 To m_nPlayers
                    If m_strucTeam(nLoop).GrossTotal.Used Then
                        ' While in progress a card's figures are added only once as many cards are
                        ' marked as balls count, so a partly started team keeps zeros instead of a
                        ' partial sum.
                        If Not m_bRoundInProgress OrElse (nGrossTotal >= m_nBalls(1)) Then
                            m_strucTeam(mc_Team).GrossTotal.Score += m_strucTeam(nLoop).GrossTotal.Score
                            m_strucTeam(mc_Team).GrossStablefordTotal.Score += m_strucTeam(nLoop).GrossStablefordTotal.Score
                            m_strucTeam(mc_Team).GrossRelToParTotal += m_strucTeam(nLoop).GrossRelToParTotal

                            m_strucTeam(mc_Team).GrossFront.Score += m_strucTeam(nLoop).GrossFront.Score
                            m_strucTeam(mc_Team).GrossStablefordFront.Score += m_strucTeam(nLoop).GrossStablefordFront.Score
                            m_strucTeam(mc_Team).GrossRelToParFront += m_strucTeam(nLoop).GrossRelToParFront

                            m_strucTeam(mc_Team).GrossBack.Score += m_strucTeam(nLoop).GrossBack.Score
                            m_strucTeam(mc_Team).GrossStablefordBack.Score += m_strucTeam(nLoop).GrossStablefordBack.Score
                            m_strucTeam(mc_Team).GrossRelToParBack += m_strucTeam(nLoop).GrossRelToParBack

                            For nHole = 1 To m_nHoles
                                ' An X hole enters the team hole sum as 9999.
                                m_strucTeam(mc_Team).Gross(nHole).Score += CType(IIf(m_strucTeam(nLoop).Gross(nHole).X, 9999, m_strucTeam(nLoop).Gross(nHole).Score), Int32)
                                m_strucTeam(mc_Team).GrossStableford(nHole).Score += m_strucTeam(nLoop).GrossStableford(nHole).Score
                                m_strucTeam(mc_Team).GrossRelToPar(nHole) += m_strucTeam(nLoop).GrossRelToPar(nHole)
                            Next

                        End If
                    End If
                    If m_strucTeam(nLoop).NetTotal.Used Then
                        If Not m_bRoundInProgress OrElse (nNetTotal >= m_nBalls(1)) Then
                            m_strucTeam(mc_Team).NetTotal.Score += m_strucTeam(nLoop).NetTotal.Score
                            m_strucTeam(mc_Team).NetStablefordTotal.Score += m_strucTeam(nLoop).NetStablefordTotal.Score
                            m_strucTeam(mc_Team).NetRelToParTotal += m_strucTeam(nLoop).NetRelToParTotal

                            m_strucTeam(mc_Team).NetFront.Score += m_strucTeam(nLoop).NetFront.Score
                            m_strucTeam(mc_Team).NetStablefordFront.Score += m_strucTeam(nLoop).NetStablefordFront.Score
                            m_strucTeam(mc_Team).NetRelToParFront += m_strucTeam(nLoop).NetRelToParFront

                            m_strucTeam(mc_Team).NetBack.Score += m_strucTeam(nLoop).NetBack.Score
                            m_strucTeam(mc_Team).NetStablefordBack.Score += m_strucTeam(nLoop).NetStablefordBack.Score
                            m_strucTeam(mc_Team).NetRelToParBack += m_strucTeam(nLoop).NetRelToParBack

                            For nHole = 1 To m_nHoles
                                m_strucTeam(mc_Team).Net(nHole).Score += m_strucTeam(nLoop).Net(nHole).Score
                                m_strucTeam(mc_Team).NetStableford(nHole).Score += m_strucTeam(nLoop).NetStableford(nHole).Score
                                m_strucTeam(mc_Team).NetRelToPar(nHole) += m_strucTeam(nLoop).NetRelToPar(nHole)
                            Next
                        End If
                    End If
                    ' Every player's sequence is gathered, marked or not; the smallest becomes the
                    ' team's.
                    nPlayerIndexSort(nLoop - 1) = m_strucTeam(nLoop).ReturnSequence

                Next nLoop
            Case TPPScoringMethod.BestBall, TPPScoringMethod.BestBallVariable
                For nLoop = 1 To m_nPlayers
                    For nHole = 1 To m_nHoles

                        ' Best ball: for each hole, add only the gross and net scores flagged as
                        ' Used.
                        If m_strucTeam(nLoop).Gross(nHole).Used Then
                            m_strucTeam(mc_Team).Gross(nHole).Score += CType(IIf(m_strucTeam(nLoop).Gross(nHole).X, 9999, m_strucTeam(nLoop).Gross(nHole).Score), Int32)
                            m_strucTeam(mc_Team).GrossStableford(nHole).Score = m_strucTeam(mc_Team).GrossStableford(nHole).Score + m_strucTeam(nLoop).GrossStableford(nHole).Score
                            m_strucTeam(mc_Team).GrossRelToPar(nHole) = m_strucTeam(mc_Team).GrossRelToPar(nHole) + m_strucTeam(nLoop).GrossRelToPar(nHole)

                        End If
                        If m_strucTeam(nLoop).Net(nHole).Used Then
                            m_strucTeam(mc_Team).Net(nHole).Score = m_strucTeam(mc_Team).Net(nHole).Score + m_strucTeam(nLoop).Net(nHole).Score
                            m_strucTeam(mc_Team).NetStableford(nHole).Score = m_strucTeam(mc_Team).NetStableford(nHole).Score + m_strucTeam(nLoop).NetStableford(nHole).Score
                            m_strucTeam(mc_Team).NetRelToPar(nHole) = m_strucTeam(mc_Team).NetRelToPar(nHole) + m_strucTeam(nLoop).NetRelToPar(nHole)
                        End If

                    Next nHole
                    nPlayerIndexSort(nLoop - 1) = m_strucTeam(nLoop).ReturnSequence

                Next nLoop

                For nHole = 1 To m_nHoles
                    nTotalBalls += m_nBalls(nHole)
                    nIndex(0) = 0
                    ' While in progress a hole counts toward team totals only if its team gross is
                    ' below 9999, so holes where no usable score was marked are left out; after
                    ' the round every hole counts.
                    bTeamNetScore = CType(IIf(m_bRoundInProgress, CType(IIf(m_strucTeam(nIndex(0)).Gross(nHole).X, 9999, m_strucTeam(nIndex(0)).Gross(nHole).Score), Int32) < 9999, True), Boolean)

                    If Not m_bRoundInProgress OrElse bTeamNetScore Then
                        m_strucTeam(nIndex(0)).GrossTotal.Score += CType(IIf(m_strucTeam(nIndex(0)).Gross(nHole).X, 9999, m_strucTeam(nIndex(0)).Gross(nHole).Score), Int32)
                        m_strucTeam(nIndex(0)).NetTotal.Score += m_strucTeam(nIndex(0)).Net(nHole).Score

                        m_strucTeam(nIndex(0)).GrossRelToParTotal += m_strucTeam(nIndex(0)).GrossRelToPar(nHole)
                        m_strucTeam(nIndex(0)).NetRelToParTotal += m_strucTeam(nIndex(0)).NetRelToPar(nHole)

                        m_strucTeam(nIndex(0)).GrossStablefordTotal.Score += m_strucTeam(nIndex(0)).GrossStableford(nHole).Score
                        m_strucTeam(nIndex(0)).NetStablefordTotal.Score += m_strucTeam(nIndex(0)).NetStableford(nHole).Score


                        ' Holes 1 to 9 count toward the front unless this is the back nine of a
                        ' 9-hole match; every other hole counts toward the back.
                        If nHole < 10 AndAlso nFrontBack <> TPPSide.Back Then
                            m_strucTeam(nIndex(0)).GrossFront.Score += CType(IIf(m_strucTeam(nIndex(0)).Gross(nHole).X, 9999, m_strucTeam(nIndex(0)).Gross(nHole).Score), Int32)
                            m_strucTeam(nIndex(0)).NetFront.Score += m_strucTeam(nIndex(0)).Net(nHole).Score

                            m_strucTeam(nIndex(0)).GrossRelToParFront += m_strucTeam(nIndex(0)).GrossRelToPar(nHole)
                            m_strucTeam(nIndex(0)).NetRelToParFront += m_strucTeam(nIndex(0)).NetRelToPar(nHole)

                            m_strucTeam(nIndex(0)).GrossStablefordFront.Score += m_strucTeam(nIndex(0)).GrossStableford(nHole).Score
                            m_strucTeam(nIndex(0)).NetStablefordFront.Score += m_strucTeam(nIndex(0)).NetStableford(nHole).Score
                        Else
                            m_strucTeam(nIndex(0)).GrossBack.Score += CType(IIf(m_strucTeam(nIndex(0)).Gross(nHole).X, 9999, m_strucTeam(nIndex(0)).Gross(nHole).Score), Int32)
                            m_strucTeam(nIndex(0)).NetBack.Score += m_strucTeam(nIndex(0)).Net(nHole).Score

                            m_strucTeam(nIndex(0)).GrossRelToParBack += m_strucTeam(nIndex(0)).GrossRelToPar(nHole)
                            m_strucTeam(nIndex(0)).NetRelToParBack += m_strucTeam(nIndex(0)).NetRelToPar(nHole)

                            m_strucTeam(nIndex(0)).GrossStablefordBack.Score += m_strucTeam(nIndex(0)).GrossStableford(nHole).Score
                            m_strucTeam(nIndex(0)).NetStablefordBack.Score += m_strucTeam(nIndex(0)).NetStableford(nHole).Score

                        End If
                    End If
                Next nHole

            Case TPPScoringMethod.GrossPlusNetE, TPPScoringMethod.GrossPlusNetI

                'Foursomes only count 1 score.
                For nLoop = 1 To m_nPlayers

                    For nHole = 1 To m_nHoles

                        If m_strucTeam(nLoop).Gross(nHole).Used Then
                            ' In these formats the team's gross and net per hole are the same
                            ' number, the marked gross plus the marked net: A's gross 4 and B's
                            ' net 3 make 7 in both arrays.
                            m_strucTeam(mc_Team).Gross(nHole).Score += m_strucTeam(nLoop).Gross(nHole).Score
                            m_strucTeam(mc_Team).Net(nHole).Score += m_strucTeam(nLoop).Gross(nHole).Score
                            m_strucTeam(mc_Team).GrossRelToPar(nHole) = m_strucTeam(mc_Team).GrossRelToPar(nHole) + m_strucTeam(nLoop).GrossRelToPar(nHole)
                            m_strucTeam(mc_Team).NetRelToPar(nHole) = m_strucTeam(mc_Team).NetRelToPar(nHole) + m_strucTeam(nLoop).GrossRelToPar(nHole)
                            m_strucTeam(mc_Team).GrossStableford(nHole).Score = m_strucTeam(mc_Team).GrossStableford(nHole).Score + m_strucTeam(nLoop).GrossStableford(nHole).Score
                            m_strucTeam(mc_Team).NetStableford(nHole).Score = m_strucTeam(mc_Team).NetStableford(nHole).Score + m_strucTeam(nLoop).GrossStableford(nHole).Score
                        End If
                        If m_strucTeam(nLoop).Net(nHole).Used Then
                            m_strucTeam(mc_Team).Gross(nHole).Score += m_strucTeam(nLoop).Net(nHole).Score
                            m_strucTeam(mc_Team).Net(nHole).Score += m_strucTeam(nLoop).Net(nHole).Score
                            m_strucTeam(mc_Team).GrossRelToPar(nHole) = m_strucTeam(mc_Team).GrossRelToPar(nHole) + m_strucTeam(nLoop).NetRelToPar(nHole)
                            m_strucTeam(mc_Team).NetRelToPar(nHole) = m_strucTeam(mc_Team).NetRelToPar(nHole) + m_strucTeam(nLoop).NetRelToPar(nHole)
                            m_strucTeam(mc_Team).GrossStableford(nHole).Score = m_strucTeam(mc_Team).GrossStableford(nHole).Score + m_strucTeam(nLoop).NetStableford(nHole).Score
                            m_strucTeam(mc_Team).NetStableford(nHole).Score = m_strucTeam(mc_Team).NetStableford(nHole).Score + m_strucTeam(nLoop).NetStableford(nHole).Score
                        End If
                    Next nHole
                    nPlayerIndexSort(nLoop - 1) = m_strucTeam(nLoop).ReturnSequence
                Next nLoop

                For nHole = 1 To m_nHoles
                    nTotalBalls += m_nBalls(nHole)
                    nIndex(0) = 0

                    ' Only gross totals are summed here; the net totals are copied from them after
                    ' the loop.
                    If Not m_bRoundInProgress OrElse m_strucTeam(nIndex(0)).Gross(nHole).Score < 9999 Then
                        m_strucTeam(nIndex(0)).GrossTotal.Score += m_strucTeam(nIndex(0)).Gross(nHole).Score
                        m_strucTeam(nIndex(0)).GrossStablefordTotal.Score += m_strucTeam(nIndex(0)).GrossStableford(nHole).Score

                        m_strucTeam(nIndex(0)).GrossRelToParTotal += m_strucTeam(nIndex(0)).GrossRelToPar(nHole)

                        If nHole < 10 AndAlso nFrontBack <> TPPSide.Back Then
                            m_strucTeam(nIndex(0)).GrossFront.Score += m_strucTeam(nIndex(0)).Gross(nHole).Score

                            m_strucTeam(nIndex(0)).GrossRelToParFront += m_strucTeam(nIndex(0)).GrossRelToPar(nHole)

                            m_strucTeam(nIndex(0)).GrossStablefordFront.Score += m_strucTeam(nIndex(0)).GrossStableford(nHole).Score

                        Else
                            m_strucTeam(nIndex(0)).GrossBack.Score += m_strucTeam(nIndex(0)).Gross(nHole).Score


                            m_strucTeam(nIndex(0)).GrossRelToParBack += m_strucTeam(nIndex(0)).GrossRelToPar(nHole)


                            m_strucTeam(nIndex(0)).GrossStablefordBack.Score += m_strucTeam(nIndex(0)).GrossStableford(nHole).Score

                        End If
                    End If

                Next nHole
                nIndex(0) = 0
                m_strucTeam(nIndex(0)).NetTotal = m_strucTeam(nIndex(0)).GrossTotal
                m_strucTeam(nIndex(0)).NetStablefordTotal = m_strucTeam(nIndex(0)).GrossStablefordTotal
                m_strucTeam(nIndex(0)).NetRelToParTotal = m_strucTeam(nIndex(0)).GrossRelToParTotal

                m_strucTeam(nIndex(0)).NetFront = m_strucTeam(nIndex(0)).GrossFront
                m_strucTeam(nIndex(0)).NetRelToParFront = m_strucTeam(nIndex(0)).GrossRelToParFront
                m_strucTeam(nIndex(0)).NetStablefordFront = m_strucTeam(nIndex(0)).GrossStablefordFront

                m_strucTeam(nIndex(0)).NetBack = m_strucTeam(nIndex(0)).GrossBack
                m_strucTeam(nIndex(0)).NetRelToParBack = m_strucTeam(nIndex(0)).GrossRelToParBack
                m_strucTeam(nIndex(0)).NetStablefordBack = m_strucTeam(nIndex(0)).GrossStablefordBack

        End Select

        ' Sorted ascending, so index 0 is the lowest player sequence.
        Array.Sort(nPlayerIndexSort)
        m_strucTeam(mc_Team).ReturnSequence = nPlayerIndexSort(0)

        ' Average balls counted per hole, rounded up by RoundUp: 2 balls on every one of 18 holes
        ' gives 36 / 18 = 2.
        nTotalBalls = RoundUp(nTotalBalls / m_nHoles, 0)
        'Calculate the net Chicago
        Dim nTotalChicago As Int32
        ' Team quota: 36 per ball times 2 balls is 72, and GrossChicago is the team's gross points
        ' minus that.
        nTotalChicago = RoundUp(m_nChicagoQuota * nTotalBalls, 0)
        ' Team points at or beyond NoScore in size mean a missing score, so both Chicago figures
        ' become NoScore.
        If Math.Abs(m_strucTeam(0).GrossStablefordTotal.Score) >= TPPConstants.NoScore Then
            m_strucTeam(0).GrossChicago = TPPConstants.NoScore
            m_strucTeam(0).NetChicago = TPPConstants.NoScore
        Else
            m_strucTeam(0).GrossChicago = m_strucTeam(0).GrossStablefordTotal.Score - nTotalChicago

            ' BestScore adds up the best players' own net Chicago figures instead of using a team
            ' handicap.
            If m_nScoreMethod = TPPScoringMethod.BestScore Then
                m_strucTeam(0).NetChicago = 0
                Dim nRoundPlayerCount As Int32
                Dim nNetChicago(m_nPlayers - 1) As Int32

                For nLoop = 1 To m_nPlayers
                    If m_strucTeam(nLoop).GrossTotal.Used Then
                        nRoundPlayerCount += 1
                    End If
                Next

                ' Values are negated so an ascending sort puts the highest net Chicago first; a
                ' player whose gross Stableford total is X gets 9999 and sorts last.
                For nLoop = 1 To m_nPlayers
                    If m_strucTeam(nLoop).GrossStablefordTotal.X Then
                        nNetChicago(nLoop - 1) = 9999
                    Else
                        nNetChicago(nLoop - 1) = 0 - m_strucTeam(nLoop).NetChicago
                    End If
                Next
                Array.Sort(nNetChicago)

                ' Sums the first nTotalBalls figures and stops with 9999 if it meets one. Example:
                ' players at 4, -2 and 1 with 2 balls sort as -4, -1, 2 and give 4 + 1 = 5. There
                ' must be at least nTotalBalls players for the indexes to exist.
                For nLoop = 0 To nTotalBalls - 1
                    If nNetChicago(nLoop) = 9999 Then
                        m_strucTeam(0).NetChicago = 9999
                        Exit For
                    Else
                        m_strucTeam(0).NetChicago += 0 - nNetChicago(nLoop)
                    End If
                Next

            Else
                ' Outside BestScore, team handicap times balls divided by players is added back.
                m_strucTeam(0).NetChicago = m_strucTeam(0).GrossStablefordTotal.Score - nTotalChicago + RoundUp(((m_strucTeam(0).CourseHandicap * nTotalBalls) / m_nPlayers), 0)
            End If
        End If
        ' Row 0 uses the team card-match method.
        SetCardMatch(0, CardMatchOptions.Gross, m_nCardMatchTeam)
        SetCardMatch(0, CardMatchOptions.Net, m_nCardMatchTeam)
        SetCardMatch(0, CardMatchOptions.GrossStableford, m_nCardMatchTeam)
        SetCardMatch(0, CardMatchOptions.NetStableford, m_nCardMatchTeam)

    End Sub

    ''' <summary>
    ''' Bubbles the first row flagged Pro up to row 1 by adjacent swaps, keeping everyone else in
    ''' order, and remembers where the pro came from. Example: rows A, B, P become P, A, B with
    ''' m_nProPosition 3. If no row is flagged nothing moves and the position is 0.
    ''' </summary>
    Private Sub MoveProToTop()

        'Moves the pro to position 1 for sorting.
        Dim i As Int32
        Dim nProIndex As Int32
        Dim cTP As TeamPlayer

        If m_strucTeam(1).Pro Then
            nProIndex = 1
        Else
            For i = 2 To UBound(m_strucTeam)
                If m_strucTeam(i).Pro Then
                    nProIndex = i
                    Exit For
                End If
            Next
            For i = nProIndex To 2 Step -1
                cTP = m_strucTeam(i)
                m_strucTeam(i) = m_strucTeam(i - 1)
                m_strucTeam(i - 1) = cTP
            Next
        End If

        m_nProPosition = nProIndex

    End Sub

    ''' <summary>
    ''' Undoes MoveProToTop by swapping row 1 downward m_nProPosition - 1 times, so P, A, B returns
    ''' to A, B, P. Nothing moves when the pro was already in row 1 or none was found.
    ''' </summary>
    Private Sub MoveProBack()

        'Moves the pro back to position m_nProPosition after sorting.
        Dim i As Int32
        Dim cTP As TeamPlayer

        If m_nProPosition > 1 Then
            For i = 1 To m_nProPosition - 1
                cTP = m_strucTeam(i)
                m_strucTeam(i) = m_strucTeam(i + 1)
                m_strucTeam(i + 1) = cTP
            Next
        End If

    End Sub

    ''' <summary>
    ''' Runs last so totalling sees the raw sums. Afterwards, on the team row and every player row,
    ''' stroke values at or above NoScore read exactly NoScore, and Stableford values at or beyond
    ''' NoScore in size, like Chicago values beyond it, read -9999.
    ''' </summary>
    Private Sub SetNoScores()

        Dim i As Int32
        Dim nHole As Int32
        Dim nPlayer As Int32

        For i = 0 To m_nPlayers
            nPlayer = i
            For nHole = 1 To m_nHoles
                With m_strucTeam(nPlayer)

                    ' Holes holding the 99999 unplayed marker keep it; the net check tests the
                    ' gross hole for that marker.
                    If .Gross(nHole).Score >= TPPConstants.NoScore And Not .Gross(nHole).Score = 99999 Then .Gross(nHole).Score = TPPConstants.NoScore
                    If .Net(nHole).Score >= TPPConstants.NoScore And Not .Gross(nHole).Score = 99999 Then .Net(nHole).Score = TPPConstants.NoScore
                    If Math.Abs(.GrossStableford(nHole).Score) >= TPPConstants.NoScore Then .GrossStableford(nHole).Score = -9999
                    If Math.Abs(.NetStableford(nHole).Score) >= TPPConstants.NoScore Then .NetStableford(nHole).Score = -9999

                End With
            Next

            With m_strucTeam(nPlayer)

                If .GrossTotal.Score >= TPPConstants.NoScore Then
                    .GrossTotal.Score = TPPConstants.NoScore
                    .GrossRelToParTotal = TPPConstants.NoScore
                End If
                If .NetTotal.Score >= TPPConstants.NoScore Then
                    .NetTotal.Score = TPPConstants.NoScore
                    .NetRelToParTotal = TPPConstants.NoScore
                End If
                If Math.Abs(.GrossStablefordTotal.Score) >= TPPConstants.NoScore Then .GrossStablefordTotal.Score = -9999
                If Math.Abs(.NetStablefordTotal.Score) >= TPPConstants.NoScore Then .NetStablefordTotal.Score = -9999

                If .GrossFront.Score >= TPPConstants.NoScore Then
                    .GrossFront.Score = TPPConstants.NoScore
                    .GrossRelToParFront = TPPConstants.NoScore
                End If
                If .NetFront.Score >= TPPConstants.NoScore Then
                    .NetFront.Score = TPPConstants.NoScore
                    .NetRelToParFront = TPPConstants.NoScore
                End If

                If Math.Abs(.GrossStablefordFront.Score) >= TPPConstants.NoScore Then .GrossStablefordFront.Score = -9999
                If Math.Abs(.NetStablefordFront.Score) >= TPPConstants.NoScore Then .NetStablefordFront.Score = -9999

                If .GrossBack.Score >= TPPConstants.NoScore Then
                    .GrossBack.Score = TPPConstants.NoScore
                    .GrossRelToParBack = TPPConstants.NoScore
                End If
                If .NetBack.Score >= TPPConstants.NoScore Then
                    .NetBack.Score = TPPConstants.NoScore
                    .NetRelToParBack = TPPConstants.NoScore
                End If

                If Math.Abs(.GrossStablefordBack.Score) >= TPPConstants.NoScore Then .GrossStablefordBack.Score = -9999
                If Math.Abs(.NetStablefordBack.Score) >= TPPConstants.NoScore Then .NetStablefordBack.Score = -9999

                If Math.Abs(.GrossChicago) > TPPConstants.NoScore Then .GrossChicago = -9999
                If Math.Abs(.NetChicago) > TPPConstants.NoScore Then .NetChicago = -9999

            End With

        Next
    End Sub

    ''' <summary>
    ''' For rounds posted as totals, each hole's gross and net Stableford is set to NoScore.
    ''' </summary>
    Private Sub SetStablefordNoScore(ByRef strucPlayer As TeamPlayer)

        ' ByRef lets the caller pass its m_strucTeam element itself, so these writes land on the
        ' stored row.
        Dim nHole As Int32


        With strucPlayer

            For nHole = 1 To m_nHoles
                .GrossStableford(nHole).Score = TPPConstants.NoScore
                .NetStableford(nHole).Score = TPPConstants.NoScore
            Next

        End With
    End Sub

    ''' <summary>
    ''' Estimates a handicap from the card by adding the worst hole scores, their number depending
    ''' on gross, and then a gross-based adjustment. A NoScore gross returns 999, which the rest of
    ''' the class treats as no handicap.
    ''' </summary>
    Private Function GetScheidHandicap(ByVal nPlayer As Int32) As Int32

        ' Gets Scheid Handicap for the selected player.
        'Will always return a whole number for a handicap.

        Dim nPoints As Int32
        Dim nGross As Int32
        Dim nIndex As Int32
        Dim nNoOfHoles As Int32

        Dim nHoleSum As Int32
        Dim nLastHole As Int32
        Dim nHoles(m_nHoles) As Int32
        Dim nHoleLoop As Int32

        With m_strucTeam(nPlayer)

            nGross = .GrossTotal.Score
            If nGross = TPPConstants.NoScore Then
                nPoints = 999
            Else
                ' Holes 1 to m_nHoles - 2 are considered on longer rounds (16 of 18); on a 9-hole
                ' card all 9 are.
                If m_nHoles > 9 Then
                    nNoOfHoles = m_nHoles - 3
                Else
                    nNoOfHoles = m_nHoles - 1
                End If
                For nIndex = 0 To nNoOfHoles
                    nHoles(nIndex) = .Gross(nIndex + 1).Score
                Next
                ' Sorted and then reversed, so index 0 holds the worst hole and the unfilled zero
                ' slots end up last.
                Array.Sort(nHoles)
                Array.Reverse(nHoles)

                If m_nHoles = 9 Then
                    ' A 9-hole gross is doubled so it can read the 18-hole table.
                    nGross = nGross * 2
                End If

                ' Clamped into the table range 72 to 151.
                If nGross < 72 Then
                    nGross = 72
                ElseIf nGross > 151 Then
                    nGross = 151
                End If

                nLastHole = 0

                ' Adds the whole number of worst holes from the table, then the fractional part
                ' times the next hole through RoundUp, then the adjustment. Example: gross 90
                ' gives 2.5 holes and adjustment 0, so worst holes 9, 8 and 6 give 9 + 8 + 3 = 20.
                ' At gross 72 no holes are added and the result is the adjustment, -1.
                nHoleSum = Fix(m_strucScheid.Holes(nGross)) - 1
                For nHoleLoop = 0 To nHoleSum
                    nPoints += nHoles(nHoleLoop)
                    nLastHole = nHoleLoop + 1
                Next
                nPoints += RoundUp((m_strucScheid.Holes(nGross) - Fix(m_strucScheid.Holes(nGross))) * nHoles(nLastHole), 0)
                nPoints = nPoints + m_strucScheid.Adjustment(nGross)

            End If
        End With

        Return nPoints

    End Function

    ''' <summary>
    ''' Returns True when more than half the holes have a NoScore gross. The division is not
    ''' integer, so that means 10 or more of 18 and 5 or more of 9.
    ''' </summary>
    Private Function ScoreIsPostable(ByRef sc As ScoreCalculator, ByVal nPlayer As Int32) As Boolean

        ' Determines if the score should be posted.  Not likely if we have more
        ' than 9 X's

        Dim nXCount As Int32
        For nHole As Int32 = 1 To m_nHoles
            If m_strucTeam(nPlayer).Gross(nHole).Score = TPPConstants.NoScore Then nXCount += 1
        Next

        Return nXCount > m_nHoles / 2

    End Function

    ''' <summary>
    ''' Clears Used on every row, team included, from slot 0 up, so each marking run starts from a
    ''' blank slate.
    ''' </summary>
    Private Sub ClearUsedScores()

        'Clears the used status for all scores.
        Dim nHole As Int32
        Dim i As Int32
        Dim nPlayer As Int32

        For i = 0 To m_nPlayers
            nPlayer = i
            With m_strucTeam(nPlayer)
                .GrossTotal.Used = False
                .GrossFront.Used = False
                .GrossBack.Used = False
                .NetTotal.Used = False
                .NetFront.Used = False
                .NetBack.Used = False

                .GrossStablefordTotal.Used = False
                .GrossStablefordFront.Used = False
                .GrossStablefordBack.Used = False
                .NetStablefordTotal.Used = False
                .NetStablefordFront.Used = False
                .NetStablefordBack.Used = False

                For nHole = 0 To m_nHoles
                    .Gross(nHole).Used = False
                    .Net(nHole).Used = False
                    .GrossStableford(nHole).Used = False
                    .NetStableford(nHole).Used = False
                Next


            End With
        Next

    End Sub

    ''' <summary>
    ''' Zeroes row 0's scores and X flags; Used flags are cleared separately by ClearUsedScores.
    ''' </summary>
    Private Sub ClearTeamScores()

        'Clears the team scores
        Dim nHole As Int32

        With m_strucTeam(mc_Team)
            .GrossRelToParTotal = 0
            .GrossRelToParFront = 0
            .GrossRelToParBack = 0
            .NetRelToParTotal = 0
            .NetRelToParFront = 0
            .NetRelToParBack = 0

            .GrossTotal.Score = 0
            .GrossTotal.X = False

            .GrossFront.Score = 0
            .GrossFront.X = False
            .GrossBack.Score = 0
            .GrossBack.X = False
            .NetTotal.Score = 0
            .NetTotal.X = False

            .NetFront.Score = 0
            .NetFront.X = False

            .NetBack.Score = 0
            .NetBack.X = False

            .GrossStablefordTotal.Score = 0
            .GrossStablefordTotal.X = False

            .GrossStablefordFront.Score = 0
            .GrossStablefordFront.X = False

            .GrossStablefordBack.Score = 0
            .GrossStablefordBack.X = False

            .NetStablefordTotal.Score = 0
            .NetStablefordTotal.X = False

            .NetStablefordFront.Score = 0
            .NetStablefordFront.X = False

            .NetStablefordBack.Score = 0
            .NetStablefordBack.X = False

            For nHole = 0 To m_nHoles

                .Gross(nHole).Score = 0
                .Gross(nHole).X = False

                .Net(nHole).Score = 0
                .Net(nHole).X = False

                .GrossStableford(nHole).Score = 0
                .GrossStableford(nHole).X = False

                .NetStableford(nHole).Score = 0
                .NetStableford(nHole).X = False

                .GrossRelToPar(nHole) = 0
                .NetRelToPar(nHole) = 0

            Next


        End With

    End Sub

    Private Sub SetCardMatch(ByVal nPlayer As Int32, ByVal cmo As CardMatchOptions, ByVal nCardMatchMethod As TPPCardMatchMethod)

        Select Case nCardMatchMethod

            ' USGA derives net card match from the gross card by handicap share. HandicapAllocation
            ' uses the hole-by-hole net scores.
            Case TPPCardMatchMethod.USGA, TPPCardMatchMethod.HandicapAllocation
                Select Case cmo
                    Case CardMatchOptions.Gross
                        SetupCardMatch(nPlayer, "Gross", "GrossCardMatch")
                    Case CardMatchOptions.GrossStableford
                        SetupCardMatch(nPlayer, "GrossStableford", "GrossStablefordCardMatch")
                    Case CardMatchOptions.Net
                        If nCardMatchMethod = TPPCardMatchMethod.USGA Then
                            SetupCardMatchDistribute(nPlayer)
                        Else
                            SetupCardMatch(nPlayer, "Net", "NetCardMatch")
                        End If
                    Case CardMatchOptions.NetStableford
                        SetupCardMatch(nPlayer, "NetStableford", "NetStablefordCardMatch")
                    Case CardMatchOptions.TeamNet
                        SetupCardMatch(nPlayer, "Net", "NetCardMatch")
                End Select

            ' Orders the holes by allocation: nTemp(k) gets the hole whose allocation is k + 1, so
            ' hole 7 with allocation 1 goes to nTemp(0). If two holes share an allocation the
            ' later one wins and the other is left out, and allocations of 0 are skipped.
            Case TPPCardMatchMethod.USGAHandicapAllocation
                Dim nTemp(m_nHoles - 1) As Int32
                Dim nIndex As Int32
                Dim nHole As Int32
                Dim nTempHcpAlloc As Int32
                Dim nAlloc As Int32

                For nHole = 1 To m_nHoles
                    nAlloc = Me.HandicapAllocation(nPlayer, nHole)
                    If nAlloc > 0 Then
                        nTemp(nAlloc - 1) = nHole
                    Else
                        'If this is a team and the player has no handicap allocation, we can just assume his
                        'partner's allocation is the same.
                        If nPlayer = mc_Team Then
                            nAlloc = HandicapAllocation(1, nHole)
                            If nAlloc > 0 Then
                                nTemp(nAlloc - 1) = nHole
                            End If
                        End If

                    End If

                Next

                nTempHcpAlloc = 1
                ' Writes each score at its allocation rank, so slot 0 of the chosen Alloc array
                ' holds the score on the stroke-1 hole; ranks with no hole keep their previous
                ' value.
                For nIndex = 0 To nTemp.Length - 1
                    nHole = nTemp(nIndex)
                    If nHole > 0 Then
                        Select Case cmo
                            Case CardMatchOptions.Gross
                                m_strucTeam(nPlayer).GrossCardMatchAlloc(nTempHcpAlloc - 1) = m_strucTeam(nPlayer).Gross(nHole).Score
                            Case CardMatchOptions.GrossStableford
                                m_strucTeam(nPlayer).GrossStablefordCardMatchAlloc(nTempHcpAlloc - 1) = m_strucTeam(nPlayer).GrossStableford(nHole).Score
                            Case CardMatchOptions.Net, CardMatchOptions.TeamNet
                                m_strucTeam(nPlayer).NetCardMatchAlloc(nTempHcpAlloc - 1) = m_strucTeam(nPlayer).Net(nHole).Score
                            Case CardMatchOptions.NetStableford
                                m_strucTeam(nPlayer).NetStablefordCardMatchAlloc(nTempHcpAlloc - 1) = m_strucTeam(nPlayer).NetStableford(nHole).Score
                        End Select
                    End If
                    nTempHcpAlloc += 1
                Next

        End Select

        ' Playoff sums are worked out for every card-match method.
        Select Case cmo
            Case CardMatchOptions.Gross
                SetupPlayoff(nPlayer, "Gross", "GrossPlayOff")
            Case CardMatchOptions.GrossStableford
                SetupPlayoff(nPlayer, "GrossStableford", "GrossStablefordPlayOff")
            Case CardMatchOptions.Net
                SetupPlayoff(nPlayer, "Net", "NetPlayOff")
            Case CardMatchOptions.NetStableford
                SetupPlayoff(nPlayer, "NetStableford", "NetStablefordPlayOff")
            Case CardMatchOptions.TeamNet
                SetupPlayoff(nPlayer, "Net", "NetPlayOff")

        End Select
    End Sub

    ''' <summary>
    ''' Finds both TeamPlayer fields by name. GetField returns Nothing for an unknown or non-public
    ''' name, and the overload then throws when it uses it.
    ''' </summary>
    Private Sub SetupPlayoff(ByVal nPlayer As Int32, ByVal szScore As String, ByVal szPlayoff As String)
        Dim objFieldScore As FieldInfo
        Dim objFieldPlayoff As FieldInfo

        Dim ClassType As Type = GetType(ScoreCalculator.TeamPlayer)
        objFieldScore = ClassType.GetField(szScore)
        objFieldPlayoff = ClassType.GetField(szPlayoff)

        SetupPlayoff(nPlayer, objFieldScore, objFieldPlayoff)
    End Sub

    Private Sub SetupPlayoff(ByVal nPlayer As Int32, ByVal objFieldScore As FieldInfo, ByVal objFieldPlayoff As FieldInfo)

        Dim hmScore() As HoleScore = CType(objFieldScore.GetValue(m_strucTeam(nPlayer)), HoleScore())

        Dim nTempScore As Int32
        Dim i As Int32
        Dim nCalcIndex As Int32

        ' Sums the playoff holes, which follow the round's holes, through m_nHoles; for an
        ' 18-hole round that is hole 19 on. The sum is capped at NoScore so a round with an X
        ' hole keeps the marker.
        nCalcIndex = m_nRoundLength + 1

        For i = nCalcIndex To m_nHoles
            ' Only holes the array actually has are read.
            If hmScore.GetUpperBound(0) >= i Then
                nTempScore += hmScore(i).Score
            End If
        Next i

        If nTempScore > TPPConstants.NoScore Then
            nTempScore = TPPConstants.NoScore
        End If

        ' TeamPlayer is a structure, so the field is set on a boxed copy held as ValueType and the
        ' copy is written back into the array; SetValue on m_strucTeam(nPlayer) directly would
        ' change only a temporary copy.
        Dim objPlayer As ValueType = m_strucTeam(nPlayer)
        objFieldPlayoff.SetValue(objPlayer, nTempScore)
        m_strucTeam(nPlayer) = CType(objPlayer, TeamPlayer)

    End Sub

    ''' <summary>
    ''' Same field lookup as SetupPlayoff; the names must be a HoleScore array field and an Int32
    ''' array field of TeamPlayer.
    ''' </summary>
    Private Sub SetupCardMatch(ByVal nPlayer As Int32, ByVal szScore As String, ByVal szCardMatch As String)
        Dim objFieldScore As FieldInfo
        Dim objFieldCardMatch As FieldInfo

        Dim ClassType As Type = GetType(ScoreCalculator.TeamPlayer)
        objFieldScore = ClassType.GetField(szScore)
        objFieldCardMatch = ClassType.GetField(szCardMatch)

        SetupCardMatch(nPlayer, objFieldScore, objFieldCardMatch)
    End Sub

    Private Sub SetupCardMatch(ByVal nPlayer As Int32, ByVal objFieldScore As FieldInfo, ByVal objFieldCardMatch As FieldInfo)
        Dim hmScore() As HoleScore = CType(objFieldScore.GetValue(m_strucTeam(nPlayer)), HoleScore())
        Dim nTempScore As Int32
        Dim szCardMatch() As Int32
        Dim i As Int32

        ' Slot 0 is the last hole of the round, capped at NoScore.
        nTempScore = hmScore(m_nRoundLength).Score

        If nTempScore > TPPConstants.NoScore Then nTempScore = TPPConstants.NoScore

        ' GetValue reads from a boxed copy of the row, but the array it returns is the row's own,
        ' so writing into szCardMatch updates the row's card-match totals.
        szCardMatch = CType(objFieldCardMatch.GetValue(m_strucTeam(nPlayer)), Int32())

        szCardMatch(0) = nTempScore
        ' Slots 1, 2 and 3 sum the last 3, 6 and 9 holes counting back from the round length: 16
        ' to 18, 13 to 18 and 10 to 18 for an 18-hole round, each capped at NoScore. The round
        ' length must be at least 9 for these indexes to exist.
        For i = 3 To 9 Step 3
            nTempScore = 0
            For nLoop As Int32 = 0 To i - 1
                nTempScore += hmScore(m_nRoundLength - nLoop).Score
            Next nLoop
            If nTempScore > TPPConstants.NoScore Then nTempScore = TPPConstants.NoScore
            szCardMatch(i \ 3) = nTempScore
        Next
        objFieldCardMatch.SetValue(m_strucTeam(nPlayer), szCardMatch)

    End Sub

    ''' <summary>
    ''' USGA net card match: the gross card-match sums minus the matching share of the course
    ''' handicap. The share for k holes is CH times k over the round length through
    ''' General.RoundUpValue at zero decimals, so CH 18 over 18 holes subtracts 1, 3, 6 and 9 from
    ''' the last-1, 3, 6 and 9 sums. A 999 handicap subtracts nothing.
    ''' </summary>
    Private Sub SetupCardMatchDistribute(ByVal nPlayer As Int32)
        With m_strucTeam(nPlayer)
            Dim nTempNet As Decimal

            Dim i As Int32
            Dim nArrayLoc As Int32
            Dim nAdjustedCH As Int32

            If .CourseHandicap = 999 Then
                nAdjustedCH = 0
            Else
                nAdjustedCH = .CourseHandicap
            End If

            ' Copies the gross sums into NetCardMatch first, so the subtraction below starts from
            ' gross.
            Me.SetupCardMatch(nPlayer, "Gross", "NetCardMatch")
            nTempNet = nAdjustedCH / m_nRoundLength

            nArrayLoc = 0
            .NetCardMatch(nArrayLoc) -= CType(General.RoundUpValue(nTempNet, 0), Int32)

            For i = 3 To 9 Step 3

                nTempNet = (nAdjustedCH * i) / m_nRoundLength
                nArrayLoc = i \ 3
                .NetCardMatch(nArrayLoc) -= CType(General.RoundUpValue((nTempNet), 0), Int32)
            Next

        End With
    End Sub

#End Region

End Class
