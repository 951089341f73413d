' Recomputes team scores and pushes single edited scores through the score calculators into the
' scoring grid. The three team loaders select the team's PlayerGross rows for the current round.
' They load each member into m_SCTeam by its Position, at hole-by-hole, front/back or total
' granularity. Each member is calculated, then the team. UpdateScores routes an edited cell to a
' handler chosen by the score entry method. Player handlers work on m_SC slot 1, and team handlers
' treat the team itself as slot 1. Both seed totals with 9999 before recalculating and copy the
' resulting totals back into the grid. LoadPlayerTees fills m_objTeeHoles, which the front/back
' and total team loaders look up by tee ID.
Option Explicit On 

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Scoring
Imports GARMEREX.TPP.Infrastructure

Partial Public Class frmScoring
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Private Variables "
#End Region

#Region " Scores - Update - Teams "
    ''' <summary>
    ''' Rebuilds the team's hole-by-hole gross, net and Stableford rows for the current side from
    ''' the members' stored gross rows. Every member is fed into m_SCTeam at its Position before
    ''' CalculateScoresTeam runs, so the team arrays read afterwards reflect all selected rows.
    ''' </summary>
    Private Sub LoadTeamHBH(ByVal nTeamID As Integer)
        Dim dr() As DataRow
        Dim drScores As DataRow
        Dim hsTeamGross() As Scoring.HoleScore
        Dim hsTeamNet() As Scoring.HoleScore
        Dim hsTeamGrossPoints() As Scoring.HoleScore
        Dim hsTeamNetPoints() As Scoring.HoleScore
        Dim frontGross As Scoring.HoleScore
        Dim backGross As Scoring.HoleScore
        Dim totalGross As Scoring.HoleScore
        Dim frontGrossPoints As Scoring.HoleScore
        Dim backGrossPoints As Scoring.HoleScore
        Dim totalGrossPoints As Scoring.HoleScore
        Dim frontNet As Scoring.HoleScore
        Dim backNet As Scoring.HoleScore
        Dim totalNet As Scoring.HoleScore
        Dim frontNetPoints As Scoring.HoleScore
        Dim backNetPoints As Scoring.HoleScore
        Dim totalNetPoints As Scoring.HoleScore
        Dim nStartHole As System.Int32
        Dim nSize As Integer = m_objTeamGroup.Size
        Dim strWhere As String
        Dim nTeamMemberPosition As Integer
        Dim nTournamentTeeID As Integer
        Dim nTournamentTeamMemberID As Integer
        Dim drPlayerGross As DataRow
        Dim nHoleScoresGross() As Scoring.HoleScore
        Dim nTeeHandicapAllocationArray() As Integer
        Dim nTeePars() As Integer
        Dim objTeamMember As CTournamentPlayer
        Dim objTeamMemberRound As CTournamentPlayerRound
        Dim objHoleScore As Scoring.HoleScore
        Dim nStart, nIndex As Integer
        Dim strFieldNameIndex As String
        Dim strFieldNameIndexX As String
        Dim e As frmScoring.ScoringGridColumns
        Dim g As C1.Win.C1FlexGrid.C1FlexGrid
        Dim scT As ScoreCalculator
        Dim side As TPPSide
        Dim i, j As Integer
        Dim sc2 As ScoreCalculator

        ' Resets the team calculator to the team group size and copies the scoring settings in.
        ' RoundInProgress is True here, unlike in the front/back and total loaders.
        With m_SCTeam
            .Initialize(nSize)
            .StablefordValues = m_nPoints
            .ChicagoQuota = g_objTournament.ChicagoQuota
            LoadBestBallBalls()
            .HandicapMethod = m_objScoringSettings.HandicapMethod
            .RoundInProgress = True
            .RoundLength = m_objRound.RoundLength
            .ScoreType = m_objScoringSettings.ScoreType
            .ScoringMethod = m_objScoringSettings.ScoringMethod
        End With

        ' Offset from side-relative hole to course hole. On the back side, calculator hole 1 is
        ' course hole 10, so nStart + nStartHole gives the grid hole.
        If m_nSide = TPPSide.Back Then nStartHole = 9 Else nStartHole = 0
        ' Filters to this team's rows in the current round; both IDs are integers formatted into
        ' the filter expression.
        strWhere = "TeamId = " & nTeamID.ToString & _
            " AND TournamentRoundID = " & m_objRound.TournamentRoundID.ToString
        dr = m_dsScores.Tables("PlayerGross").Select(strWhere)
        ' An empty selection has an upper bound of -1, so no member is loaded and
        ' CalculateScoresTeam still runs on the freshly initialized calculator.
        For nIndex = 0 To dr.GetUpperBound(0)
            drPlayerGross = dr(nIndex)
            nTournamentTeamMemberID = CType(drPlayerGross("TournamentPlayerID"), Integer)
            nTeamMemberPosition = CType(drPlayerGross("Position"), Integer)
            objTeamMemberRound = m_objPlayerRounds.Find(nTournamentTeamMemberID, TPPTournamentPlayerRoundFind.TournamentPlayerID)
            objTeamMember = m_objPlayers.Find(nTournamentTeamMemberID, TPPTournamentPlayerFind.ID)
            nTournamentTeeID = CType(drPlayerGross("TournamentTeeID"), Integer)
            ' Sized to m_nHoles so indices 1 to m_nHoles match hole numbers within the side; index
            ' 0 is left unused.
            ReDim nHoleScoresGross(m_nHoles)
            nTeePars = GetParArray(nTournamentTeeID)
            nTeeHandicapAllocationArray = GetHandicapAllocationArray(nTournamentTeeID)
            If m_nSide = TPPSide.Back Then nStartHole = 9 Else nStartHole = 0

            ' Load Gross Scores for Player
            For nStart = 1 To m_nHoles
                ' Columns are named Hole1, HoleX1 and so on, numbered within the side;
                ' Convert.ToInt32 and Convert.ToBoolean throw if a cell holds DBNull.
                strFieldNameIndex = String.Format("Hole{0}", nStart)
                strFieldNameIndexX = String.Format("HoleX{0}", nStart)
                nHoleScoresGross(nStart).Score = Convert.ToInt32(drPlayerGross(strFieldNameIndex))
                nHoleScoresGross(nStart).X = Convert.ToBoolean(drPlayerGross(strFieldNameIndexX))
            Next
            ' The Position column picks the calculator slot, so two rows with the same Position
            ' would overwrite each other's inputs.
            With m_SCTeam
                .TeamTeamID = nTeamID
                .StablefordValues = m_nPoints
                .ChicagoQuota = g_objTournament.ChicagoQuota
                .PlayerCourseHandicap(nTeamMemberPosition) = CType(drPlayerGross("CourseHandicap"), Integer)
                .TournamentPlayerID(nTeamMemberPosition) = nTournamentTeamMemberID
                .PlayerSetGross(nTeamMemberPosition) = nHoleScoresGross
                .PlayerPro(nTeamMemberPosition) = (objTeamMember.Pro = TPPPro.Pro)
                For nStart = 1 To m_nHoles
                    .Par(nTeamMemberPosition, nStart) = nTeePars(nStart)
                    ' Back-side allocation is read nine entries on, so hole 1 of a back-nine round
                    ' takes entry 10 of the tee's allocation array; Front and Side18 use the index
                    ' unchanged.
                    Select Case m_nSide
                        Case TPPSide.Side18, TPPSide.Front
                            .HandicapAllocation(nTeamMemberPosition, nStart) = nTeeHandicapAllocationArray(nStart)
                        Case TPPSide.Back
                            .HandicapAllocation(nTeamMemberPosition, nStart) = nTeeHandicapAllocationArray(nStart + 9)
                    End Select
                Next
                ' Calculates this member only after all of its inputs are set, so the team
                ' calculation below sees every member's results.
                .CalculateScoresPlayer(nTeamMemberPosition)
            End With
        Next

        With m_SCTeam
            ' Combines the members calculated above into the team hole arrays and the Out, In and
            ' Total values copied out next.
            .CalculateScoresTeam()
            hsTeamGross = .TeamGross
            hsTeamNet = .TeamNet
            hsTeamGrossPoints = .TeamGrossStableford
            hsTeamNetPoints = .TeamNetStableford
            totalGross = .TeamGrossTotal
            backGross = .TeamGrossBack
            frontGross = .TeamGrossFront
            totalNet = .TeamNetTotal
            backNet = .TeamNetBack
            frontNet = .TeamNetFront
            totalGrossPoints = .TeamGrossStablefordTotal
            backGrossPoints = .TeamGrossStablefordBack
            frontGrossPoints = .TeamGrossStablefordFront
            totalNetPoints = .TeamNetStablefordTotal
            backNetPoints = .TeamNetStablefordBack
            frontNetPoints = .TeamNetStablefordFront
        End With

        g = Me.grdScoring
        ' Writes each hole to the grid column of its course hole; on the back side with nStart 3
        ' the column is hole 12 while the array index stays 3.
        For nStart = 1 To m_nHoles
            e = GetScoringGridColumnFromHole(nStart + nStartHole)
            g(ScoringGridRows.TeamGross, e) = ScoreFormat(hsTeamGross(nStart))
            g(ScoringGridRows.TeamNet, e) = ScoreFormat(hsTeamNet(nStart))
            g(ScoringGridRows.TeamGrossPoints, e) = ScoreFormat(hsTeamGrossPoints(nStart))
            g(ScoringGridRows.TeamNetPoints, e) = ScoreFormat(hsTeamNetPoints(nStart))
        Next

        ' Front, back and total summaries always go to the Out, In and Total columns, whichever
        ' side is being played.
        g(ScoringGridRows.TeamGross, ScoringGridColumns.Out) = ScoreFormat(frontGross.Score)
        g(ScoringGridRows.TeamGross, ScoringGridColumns.In) = ScoreFormat(backGross.Score)
        g(ScoringGridRows.TeamGross, ScoringGridColumns.Total) = ScoreFormat(totalGross.Score)
        g(ScoringGridRows.TeamNet, ScoringGridColumns.Out) = ScoreFormat(frontNet.Score)
        g(ScoringGridRows.TeamNet, ScoringGridColumns.In) = ScoreFormat(backNet.Score)
        g(ScoringGridRows.TeamNet, ScoringGridColumns.Total) = ScoreFormat(totalNet.Score)
        g(ScoringGridRows.TeamGrossPoints, ScoringGridColumns.Out) = ScoreFormat(frontGrossPoints.Score)
        g(ScoringGridRows.TeamGrossPoints, ScoringGridColumns.In) = ScoreFormat(backGrossPoints.Score)
        g(ScoringGridRows.TeamGrossPoints, ScoringGridColumns.Total) = ScoreFormat(totalGrossPoints.Score)
        g(ScoringGridRows.TeamNetPoints, ScoringGridColumns.Out) = ScoreFormat(frontNetPoints.Score)
        g(ScoringGridRows.TeamNetPoints, ScoringGridColumns.In) = ScoreFormat(backNetPoints.Score)
        g(ScoringGridRows.TeamNetPoints, ScoringGridColumns.Total) = ScoreFormat(totalNetPoints.Score)
    End Sub
    ''' <summary>
    ''' Front/back variant of the team load. Each member contributes only its Front and Back gross
    ''' values and X flags, with RoundInProgress False, and the team front, back and total are then
    ''' calculated from them.
    ''' </summary>
    Private Sub LoadTeamFB(ByVal nTeamID As Integer)
        Dim dr() As DataRow
        Dim drScores As DataRow
        Dim frontGross As Scoring.HoleScore
        Dim backGross As Scoring.HoleScore
        Dim totalGross As Scoring.HoleScore
        Dim frontNet As Scoring.HoleScore
        Dim backNet As Scoring.HoleScore
        Dim totalNet As Scoring.HoleScore
        Dim nSize As Integer = m_objTeamGroup.Size
        Dim strWhere As String
        Dim nTeamMemberPosition As Integer
        Dim nTournamentTeeID As Integer
        Dim nTournamentTeamMemberID As Integer
        Dim drPlayerGross As DataRow
        Dim nHoleScoresGross() As Scoring.HoleScore
        Dim nTeeHandicapAllocationArray() As Integer
        Dim nTeePars() As Integer
        Dim objTeamMember As CTournamentPlayer
        Dim objTeamMemberRound As CTournamentPlayerRound
        Dim objHoleScore As Scoring.HoleScore
        Dim nStart, nIndex As Integer
        Dim objCourseHole As CCourseHole
        Dim objHoles As CCourseHoles
        Dim strFieldNameIndex, strFieldNameIndexX As String
        Dim sc2 As ScoreCalculator
        With m_SCTeam
            .Initialize(nSize)
            .StablefordValues = m_nPoints
            .ChicagoQuota = g_objTournament.ChicagoQuota
            LoadBestBallBalls()
            .HandicapMethod = m_objScoringSettings.HandicapMethod
            .RoundInProgress = False
            .RoundLength = m_objRound.RoundLength
            .ScoreType = m_objScoringSettings.ScoreType
            .ScoringMethod = m_objScoringSettings.ScoringMethod
        End With

        strWhere = "TeamId = " & nTeamID.ToString & _
            " AND TournamentRoundID = " & m_objRound.TournamentRoundID.ToString
        dr = m_dsScores.Tables("PlayerGross").Select(strWhere)
        ' Same Position-keyed member loop as the hole-by-hole load; an empty selection skips it.
        For nIndex = 0 To dr.GetUpperBound(0)
            drPlayerGross = dr(nIndex)
            nTournamentTeamMemberID = CType(drPlayerGross("TournamentPlayerID"), Integer)
            nTeamMemberPosition = CType(drPlayerGross("Position"), Integer)
            objTeamMember = m_objPlayers.Find(nTournamentTeamMemberID, TPPTournamentPlayerFind.ID)
            nTournamentTeeID = CType(drPlayerGross("TournamentTeeID"), Integer)
            ' Looks up the hole set that LoadPlayerTees stored under the tee ID, using the ID as a
            ' string.
            objHoles = CType(m_objTeeHoles(nTournamentTeeID.ToString), CCourseHoles)
            ReDim nHoleScoresGross(m_nHoles)

            ' Load Gross Scores for Player
            frontGross.Score = CType(drPlayerGross("Front"), Integer)
            frontGross.X = CType(drPlayerGross("FrontX"), Boolean)
            backGross.Score = CType(drPlayerGross("Back"), Integer)
            backGross.X = CType(drPlayerGross("BackX"), Boolean)
            ' Only the course handicap, pro flag, player ID and the two nine-hole gross values are
            ' set per member here; pars and handicap allocations are not.
            With m_SCTeam
                .TeamTeamID = nTeamID
                .PlayerCourseHandicap(nTeamMemberPosition) = CType(drPlayerGross("CourseHandicap"), Integer)
                .PlayerPro(nTeamMemberPosition) = (objTeamMember.Pro = TPPPro.Pro)
                .TournamentPlayerID(nTeamMemberPosition) = nTournamentTeamMemberID
                .PlayerGrossFront(nTeamMemberPosition) = frontGross
                .PlayerGrossBack(nTeamMemberPosition) = backGross
                .CalculateScoresPlayer(nTeamMemberPosition)
            End With
        Next

        With m_SCTeam
            ' Runs after every member has been calculated so the team front, back and total
            ' include all of them.
            .CalculateScoresTeam()
            totalGross = .TeamGrossTotal
            backGross = .TeamGrossBack
            frontGross = .TeamGrossFront
            totalNet = .TeamNetTotal
            backNet = .TeamNetBack
            frontNet = .TeamNetFront
        End With
    End Sub
    ''' <summary>
    ''' Total-score variant of the team load: each member contributes a single gross total and its X
    ''' flag, then the team gross and net totals are calculated.
    ''' </summary>
    Private Sub LoadTeamTS(ByVal nTeamID As Integer)
        Dim dr() As DataRow
        Dim drScores As DataRow
        Dim gross As Scoring.HoleScore
        Dim net As Scoring.HoleScore
        Dim nSize As Integer = m_objTeamGroup.Size
        Dim strWhere As String
        Dim nTeamMemberPosition As Integer
        Dim nTournamentTeeID As Integer
        Dim nTournamentTeamMemberID As Integer
        Dim drPlayerGross As DataRow
        Dim nHoleScoresGross() As Scoring.HoleScore
        Dim nTeeHandicapAllocationArray() As Integer
        Dim nTeePars() As Integer
        Dim objTeamMember As CTournamentPlayer
        Dim objTeamMemberRound As CTournamentPlayerRound
        Dim drHoleScore As Scoring.HoleScore
        Dim nStart, nIndex As Integer
        Dim objCourseHole As CCourseHole
        Dim objHoles As CCourseHoles
        Dim sc2 As ScoreCalculator
        With m_SCTeam
            .Initialize(nSize)
            .StablefordValues = m_nPoints
            .ChicagoQuota = g_objTournament.ChicagoQuota
            LoadBestBallBalls()
            .HandicapMethod = m_objScoringSettings.HandicapMethod
            .RoundInProgress = False
            .RoundLength = m_objRound.RoundLength
            .ScoreType = m_objScoringSettings.ScoreType
            .ScoringMethod = m_objScoringSettings.ScoringMethod
        End With

        strWhere = "TeamId = " & nTeamID.ToString & _
            " AND TournamentRoundID = " & m_objRound.TournamentRoundID.ToString
        dr = m_dsScores.Tables("PlayerGross").Select(strWhere)

        For nIndex = 0 To dr.GetUpperBound(0)
            drPlayerGross = dr(nIndex)
            nTournamentTeamMemberID = CType(drPlayerGross("TournamentPlayerID"), Integer)
            nTeamMemberPosition = CType(drPlayerGross("Position"), Integer)
            objTeamMember = m_objPlayers.Find(nTournamentTeamMemberID, TPPTournamentPlayerFind.ID)
            nTournamentTeeID = CType(drPlayerGross("TournamentTeeID"), Integer)
            objHoles = CType(m_objTeeHoles(nTournamentTeeID.ToString), CCourseHoles)
            ReDim nHoleScoresGross(m_nHoles)
            ' Total and TotalX must hold convertible values, since CType throws on DBNull.
            gross.Score = CType(drPlayerGross("Total"), Integer)
            gross.X = CType(drPlayerGross("TotalX"), Boolean)
            With m_SCTeam
                .TeamTeamID = nTeamID
                .PlayerCourseHandicap(nTeamMemberPosition) = CType(drPlayerGross("CourseHandicap"), Integer)
                .PlayerPro(nTeamMemberPosition) = (objTeamMember.Pro = TPPPro.Pro)
                .TournamentPlayerID(nTeamMemberPosition) = nTournamentTeamMemberID
                .PlayerGrossTotal(nTeamMemberPosition) = gross
                .CalculateScoresPlayer(nTeamMemberPosition)
            End With
        Next

        With m_SCTeam
            .CalculateScoresTeam()
            gross = .TeamGrossTotal
            net = .TeamNetTotal
        End With
    End Sub
#End Region

#Region " Scores - Tee Data "
    ''' <summary>
    ''' Builds m_objTeeHoles from every tee of every tournament course. Each tee's course holes are
    ''' stored under its TournamentTeeID, so a member's holes can be found from the TournamentTeeID
    ''' column of its score row.
    ''' </summary>
    Private Sub LoadPlayerTees()
        Dim objTournamentCourses As CTournamentCourses
        Dim objTournamentCourse As CTournamentCourse
        Dim objTournamentTees As CTournamentTees
        Dim objTournamentTee As CTournamentTee
        Dim objCourseHoles As CCourseHoles

        objTournamentCourses = g_objTournament.Courses
        For Each objTournamentCourse In objTournamentCourses
            objTournamentTees = objTournamentCourse.Tees
            For Each objTournamentTee In objTournamentTees
                objCourseHoles = objTournamentTee.TeeObject.Holes
                m_objTeeHoles.Add(objCourseHoles, objTournamentTee.TournamentTeeID)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Dispatches an edited score to the handler for the configured entry method. Depending on the
    ''' handler, nHole is a course hole or a grid column. nRow matters only to the team handlers,
    ''' and the team total handler takes no column. An entry method not listed does nothing.
    ''' </summary>
    Private Sub UpdateScores(ByVal nHole As Integer, ByVal hsScore As Scoring.HoleScore, Optional ByVal nRow As ScoringGridRows = ScoringGridRows.PlayerGross)
        Select Case m_objScoringSettings.ScoreEntryMethod
            Case ScoreEntryMethod.PlayerHBH
                UpdateScoresHBH(nHole, hsScore)
            Case ScoreEntryMethod.PlayerFB
                UpdateScoresFB(nHole, hsScore)
            Case ScoreEntryMethod.PlayerTS
                UpdateScoresTS(nHole, hsScore)
            Case ScoreEntryMethod.TeamHBH
                UpdateScoresTeamManualHBH(nHole, hsScore, nRow)
            Case ScoreEntryMethod.TeamFB
                UpdateScoresTeamManualFB(nHole, hsScore, nRow)
            Case ScoreEntryMethod.TeamTS
                UpdateScoresTeamManualTS(hsScore, nRow)
        End Select

    End Sub
    ''' <summary>
    ''' Manual team total entry, using m_SC slot 1 as the team. A gross edit stores the gross total
    ''' and, when team net is not entered by hand, derives the net. The net total is seeded with
    ''' 9999 and the gross X flag, CalculateScoresPlayer runs, and the value read back is shown in
    ''' the TeamNet Total cell. A net edit just stores the net total.
    ''' </summary>
    Private Sub UpdateScoresTeamManualTS(ByVal hsScore As Scoring.HoleScore, ByVal nRow As ScoringGridRows)
        Dim hsNetScore As Scoring.HoleScore
        With Me.m_SC
            If nRow = ScoringGridRows.TeamGross Then
                .PlayerGrossTotal(1) = hsScore
                If Not m_objScoringSettings.EnterTeamNet Then
                    hsNetScore.Score = 9999
                    hsNetScore.X = hsScore.X
                    .PlayerNetTotal(1) = hsNetScore
                    .CalculateScoresPlayer(1)
                    hsNetScore = .PlayerNetTotal(1)
                    With Me.grdScoring
                        .Item(ScoringGridRows.TeamNet, ScoringGridColumns.Total) = ScoreFormat(hsNetScore)
                    End With
                End If
            Else
                .PlayerNetTotal(1) = hsScore
            End If

            ' Recalculates the team from slot 1 after either kind of edit.
            .CalculateScoresTeamByTeam(1)
        End With

    End Sub
    ''' <summary>
    ''' Manual team front/back entry; nHole carries the grid column, and any column other than Out
    ''' is treated as the back nine.
    ''' </summary>
    Private Sub UpdateScoresTeamManualFB(ByVal nHole As Integer, ByVal hsScore As Scoring.HoleScore, ByVal nRow As ScoringGridRows)
        Dim nCol As ScoringGridColumns = nHole
        Dim hsMaxScore As HoleScore
        hsMaxScore.Score = 9999
        Dim hsPlayerGrossTotal As Scoring.HoleScore = hsMaxScore
        Dim hsPlayerNetTotal As Scoring.HoleScore = hsMaxScore
        Dim hsNetScore, hsTotalGross As Scoring.HoleScore

        ' Totals are seeded with 9999 before the edit and again just before
        ' CalculateScoresTeamByTeam; the totals read back after that call are the ones written to
        ' the grid.
        With Me.m_SC
            .PlayerGrossTotal(1) = hsPlayerGrossTotal
            .PlayerNetTotal(1) = hsPlayerNetTotal
            If nRow = ScoringGridRows.TeamGross Then
                If nCol = ScoringGridColumns.Out Then
                    .PlayerGrossFront(1) = hsScore
                    If Not m_objScoringSettings.EnterTeamNet Then
                        ' Net for the edited nine comes from CalculateF9B9NetFromGross with slot
                        ' 1's course handicap; the last argument is True for the front nine and
                        ' False for the back. The result is stored and shown at once in the
                        ' matching TeamNet cell.
                        hsNetScore = m_SC.CalculateF9B9NetFromGross(.PlayerCourseHandicap(1), hsScore, True)
                        .PlayerNetFront(1) = hsNetScore
                        With Me.grdScoring
                            .Item(ScoringGridRows.TeamNet, ScoringGridColumns.Out) = ScoreFormat(hsNetScore)
                        End With
                    End If
                Else
                    .PlayerGrossBack(1) = hsScore
                    If Not m_objScoringSettings.EnterTeamNet Then
                        hsNetScore = m_SC.CalculateF9B9NetFromGross(.PlayerCourseHandicap(1), hsScore, False)
                        .PlayerNetBack(1) = hsNetScore
                        With Me.grdScoring
                            .Item(ScoringGridRows.TeamNet, ScoringGridColumns.In) = ScoreFormat(hsNetScore)
                        End With
                    End If
                End If
            Else
                If nCol = ScoringGridColumns.Out Then
                    .PlayerNetFront(1) = hsScore
                Else
                    .PlayerNetBack(1) = hsScore
                End If
            End If
            hsTotalGross.Score = 9999
            .PlayerGrossTotal(1) = hsTotalGross
            .PlayerNetTotal(1) = hsTotalGross

            .CalculateScoresTeamByTeam(1)
            ' Totals read back after the team recalculation fill the Total column of both team
            ' rows.
            hsPlayerGrossTotal = .PlayerGrossTotal(1)
            hsPlayerNetTotal = .PlayerNetTotal(1)
        End With

        With Me.grdScoring
            .Item(ScoringGridRows.TeamGross, ScoringGridColumns.Total) = ScoreFormat(hsPlayerGrossTotal.Score)
            .Item(ScoringGridRows.TeamNet, ScoringGridColumns.Total) = ScoreFormat(hsPlayerNetTotal.Score)
        End With

    End Sub
    ''' <summary>
    ''' Manual team hole-by-hole entry on m_SC slot 1. nHole is the course hole, turned into a
    ''' side-relative index by subtracting 9 on the back side, so course hole 12 becomes index 3.
    ''' </summary>
    Private Sub UpdateScoresTeamManualHBH(ByVal nHole As Integer, ByVal hsScore As Scoring.HoleScore, ByVal nRow As ScoringGridRows)
        Dim hsNetScore As Scoring.HoleScore
        Dim hsGrossTotal, hsFrontGross, hsBackGross As Scoring.HoleScore
        hsGrossTotal.Score = 9999
        hsFrontGross.Score = 9999
        hsBackGross.Score = 9999
        Dim hsNetTotal, hsFrontNet, hsBackNet As Scoring.HoleScore
        hsNetTotal.Score = 9999
        hsFrontNet.Score = 9999
        hsBackNet.Score = 9999
        Dim nIndex, nHolesSec As Integer
        Dim hsHoleScore As Scoring.HoleScore

        ' All six nine-hole and round totals are seeded with 9999 before the hole is stored, and
        ' again after a derived net, so the values read after CalculateScoresTeamByTeam are the
        ' ones shown.
        With Me.m_SC
            .PlayerGrossTotal(1) = hsGrossTotal
            .PlayerGrossFront(1) = hsFrontGross
            .PlayerGrossBack(1) = hsBackGross
            .PlayerNetTotal(1) = hsNetTotal
            .PlayerNetFront(1) = hsFrontNet
            .PlayerNetBack(1) = hsBackNet

            If nRow = ScoringGridRows.TeamGross Then
                If m_nSide = TPPSide.Back Then
                    .PlayerSetGross(1, nHole - 9) = hsScore
                Else
                    .PlayerSetGross(1, nHole) = hsScore
                End If
                If Not m_objScoringSettings.EnterTeamNet Then
                    ' CalculateScoresPlayer derives nets for the side, but only the edited hole's
                    ' net is taken from it.
                    .CalculateScoresPlayer(1)
                    If m_nSide = TPPSide.Back Then
                        hsNetScore = m_SC.PlayerNet(1, nHole - 9)
                    Else
                        hsNetScore = m_SC.PlayerNet(1, nHole)
                    End If

                    ' Replaces the other holes' calculated nets with the values now shown in the
                    ' TeamNet row, parsed by GetHoleScoreFromString. On the back side with
                    ' m_nHoles 9 and nHole 12, index 3 maps to hole 12 and is skipped, while
                    ' indices 1, 2 and 4 to 9 take holes 10, 11 and 13 to 18 from the grid.
                    For nIndex = 1 To m_nHoles
                        nHolesSec = nIndex

                        If m_nSide = TPPSide.Back Then nHolesSec += 9

                        If nHole <> nHolesSec Then
                            hsHoleScore = Me.GetHoleScoreFromString(Convert.ToString(grdScoring.Item(ScoringGridRows.TeamNet, GetScoringGridColumnFromHole(nHolesSec))))
                            m_SC.PlayerSetNet(1, nIndex) = hsHoleScore
                        End If
                    Next
                    ' Only the edited hole's TeamNet cell is changed; the other cells keep what
                    ' was just read from them.
                    grdScoring.Item(ScoringGridRows.TeamNet, GetScoringGridColumnFromHole(nHole)) = ScoreFormat(hsNetScore)

                    ' Restores the 9999 seeds after CalculateScoresPlayer, so the team
                    ' recalculation below starts from the same seeds as the net-entry path.
                    .PlayerGrossTotal(1) = hsGrossTotal
                    .PlayerGrossFront(1) = hsFrontGross
                    .PlayerGrossBack(1) = hsBackGross
                    .PlayerNetTotal(1) = hsNetTotal
                    .PlayerNetFront(1) = hsFrontNet
                    .PlayerNetBack(1) = hsBackNet
                End If
            Else
                If m_nSide = TPPSide.Back Then
                    .PlayerSetNet(1, nHole - 9) = hsScore
                Else
                    .PlayerSetNet(1, nHole) = hsScore
                End If
            End If

            ' Team recalculation after a gross or net edit; its totals fill the Out, In and Total
            ' columns of both team rows.
            .CalculateScoresTeamByTeam(1)
            hsGrossTotal = .PlayerGrossTotal(1)
            hsBackGross = .PlayerGrossBack(1)
            hsFrontGross = .PlayerGrossFront(1)
            hsNetTotal = .PlayerNetTotal(1)
            hsBackNet = .PlayerNetBack(1)
            hsFrontNet = .PlayerNetFront(1)

        End With

        With Me.grdScoring
            .Item(ScoringGridRows.TeamGross, ScoringGridColumns.Out) = ScoreFormat(hsFrontGross.Score)
            .Item(ScoringGridRows.TeamGross, ScoringGridColumns.In) = ScoreFormat(hsBackGross.Score)
            .Item(ScoringGridRows.TeamGross, ScoringGridColumns.Total) = ScoreFormat(hsGrossTotal.Score)
            .Item(ScoringGridRows.TeamNet, ScoringGridColumns.Out) = ScoreFormat(hsFrontNet.Score)
            .Item(ScoringGridRows.TeamNet, ScoringGridColumns.In) = ScoreFormat(hsBackNet.Score)
            .Item(ScoringGridRows.TeamNet, ScoringGridColumns.Total) = ScoreFormat(hsNetTotal.Score)
        End With

    End Sub

    ''' <summary>
    ''' Player total-score entry on m_SC slot 1. An edit in the Total column stores the gross total
    ''' and seeds the ESC and net totals with 9999 and X False. It then runs the player and ESC
    ''' calculations and shows the resulting net and ESC totals. An edit in any other column goes
    ''' straight into the ESC total, with no recalculation or grid update.
    ''' </summary>
    Private Sub UpdateScoresTS(ByVal nCol As Integer, ByVal hsScore As Scoring.HoleScore)
        Dim hsFrontBack As Scoring.HoleScore
        Dim hsNetScore As Scoring.HoleScore
        Dim nTeamMemberPosition As Integer

        With m_SC
            If nCol = ScoringGridColumns.Total Then
                .PlayerGrossTotal(1) = hsScore
                ' - Calculate ESC for column
                hsNetScore.Score = 9999
                hsNetScore.X = False
                .PlayerESCTotal(1) = hsNetScore
                .PlayerNetTotal(1) = hsNetScore
                .CalculateScoresPlayer(1)
                ' The last argument is True only when the entry method is PlayerHBH, so it is
                ' False when this handler is reached through UpdateScores for PlayerTS.
                .CalculateESCScores(m_SC, 1, (m_objScoringSettings.ScoreEntryMethod = ScoreEntryMethod.PlayerHBH))

                ' hsFrontBack ends up holding the net total and hsNetScore the ESC total;
                ' nTeamMemberPosition receives the tournament player ID, which is what
                ' UpdateTeamScoresTS is given.
                hsFrontBack = .PlayerNetTotal(1)
                hsNetScore = .PlayerESCTotal(1)
                nTeamMemberPosition = .TournamentPlayerID(1)

                With Me.grdScoring
                    .Item(ScoringGridRows.PlayerGross, ScoringGridColumns.NetTotal) = ScoreFormat(hsFrontBack)
                    .Item(ScoringGridRows.PlayerGross, ScoringGridColumns.ESCTotal) = ScoreFormat(hsNetScore)
                End With
                ' Team rows are updated only when the settings name a team group, that is an ID
                ' above zero.
                If m_objScoringSettings.TeamGroupID > 0 Then
                    UpdateTeamScoresTS(nTeamMemberPosition, hsScore)
                End If
            Else
                .PlayerESCTotal(1) = hsScore
            End If
        End With

    End Sub
    ''' <summary>
    ''' Player front/back entry on m_SC slot 1, where nHole is a grid column and an edit in the
    ''' ESCTotal column is ignored entirely. For other columns, the gross and ESC totals are seeded
    ''' with 9999 and the edited nine is stored. The player and ESC calculations then run, and the
    ''' gross, net and ESC results are written back.
    ''' </summary>
    Private Sub UpdateScoresFB(ByVal nHole As Integer, ByVal hsScore As Scoring.HoleScore)
        Dim nCol As ScoringGridColumns = nHole

        If nCol <> ScoringGridColumns.ESCTotal Then
            Dim hsFrontGrossTotal, hsFrontGross, hsFrontNet, hsPlayerGrossTotal, hsESCTotal As Scoring.HoleScore
            Dim hsPlayerNetTotal As Scoring.HoleScore
            Dim hsNetScore, hsGrossScore As Scoring.HoleScore
            Dim nTeamMemberPosition As Integer
            hsGrossScore.Score = 9999

            With Me.m_SC
                .PlayerGrossTotal(1) = hsGrossScore
                .PlayerESCTotal(1) = hsGrossScore

                ' Only Out and In store a value; another column still triggers recalculation and a
                ' grid refresh with the existing nine-hole values.
                Select Case nCol
                    Case ScoringGridColumns.Out
                        .PlayerGrossFront(1) = hsScore
                    Case ScoringGridColumns.In
                        .PlayerGrossBack(1) = hsScore
                    Case ScoringGridColumns.ESCTotal
                        .PlayerESCTotal(1) = hsScore
                End Select

                .CalculateScoresPlayer(1)
                If (nCol <> ScoringGridColumns.ESCTotal) Then
                    .CalculateESCScores(m_SC, 1, (m_objScoringSettings.ScoreEntryMethod = ScoreEntryMethod.PlayerHBH))
                End If

                ' hsFrontGrossTotal takes the back-nine gross, hsFrontNet the back-nine net and
                ' hsNetScore the front-nine net; only the gross nines, the totals and ESC reach
                ' the grid below.
                hsPlayerGrossTotal = .PlayerGrossTotal(1)
                hsFrontGrossTotal = .PlayerGrossBack(1)
                hsFrontGross = .PlayerGrossFront(1)
                hsPlayerNetTotal = .PlayerNetTotal(1)
                hsFrontNet = .PlayerNetBack(1)
                hsNetScore = .PlayerNetFront(1)
                hsESCTotal = .PlayerESCTotal(1)
                nTeamMemberPosition = .TournamentPlayerID(1)
            End With

            With Me.grdScoring
                .Item(ScoringGridRows.PlayerGross, ScoringGridColumns.Out) = ScoreFormat(hsFrontGross.Score)
                .Item(ScoringGridRows.PlayerGross, ScoringGridColumns.In) = ScoreFormat(hsFrontGrossTotal.Score)
                .Item(ScoringGridRows.PlayerGross, ScoringGridColumns.Total) = ScoreFormat(hsPlayerGrossTotal.Score)
                .Item(ScoringGridRows.PlayerGross, ScoringGridColumns.NetTotal) = ScoreFormat(hsPlayerNetTotal.Score)
                ' ESC is formatted with the gross total passed as a second argument to
                ' ScoreFormat.
                If nCol <> ScoringGridColumns.ESCTotal Then .Item(ScoringGridRows.PlayerGross, ScoringGridColumns.ESCTotal) = ScoreFormat(hsESCTotal, hsPlayerGrossTotal)
            End With

            ' When a team group is set, the edit is forwarded with the tournament player ID from
            ' slot 1 and the original column and score.
            If m_objScoringSettings.TeamGroupID > 0 Then
                UpdateTeamScoresFB(nTeamMemberPosition, nHole, hsScore)
            End If
        End If

    End Sub
#End Region


End Class
