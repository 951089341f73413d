' Builds a DataSet of player gross and net score tables for the current tournament round, plus
' team tables in team mode and Stableford tables when requested. GetTournamentScoresByPlayers
' reads the player list from the database and feeds each row through LoadPlayer into a
' ScoreCalculator. It then passes the calculated results to SetPlayerDataSet or SetTeamDataSet,
' which write into tables already added to the DataSet. LoadPlayer copies a row's totals into one
' calculator slot and fills that slot's per-hole par, handicap allocation and gross scores for the
' round length, plus any playoff holes. After calculation, DataRelations link the gross tables to
' the net and Stableford tables and, in team mode, the team tables to the player tables.
Option Strict On
Imports GARMEREX.TPP.Infrastructure
Partial Public Class CTournamentScores

    ''' <summary>
    ''' Any exception raised inside the Try block is rethrown wrapped in a TPPScoringException, so
    ''' callers see that type rather than the original one. This covers querying, calculating and
    ''' building relations.
    ''' </summary>
    Private Function GetTournamentScoresByPlayers() As DataSet
        Dim dsScores As DataSet = New DataSet("Scores")
        Dim dtPlayerGross As DataTable
        Dim dtPlayerGrossStableford As DataTable
        Dim dtPlayerNet As DataTable
        Dim dtPlayerNetStableford As DataTable
        Dim dtTeamGross As DataTable
        Dim dtTeamNet As DataTable
        Dim dtTeamGrossStableford As DataTable
        Dim dtTeamNetStableford As DataTable
        Dim dsReturn As DataSet

        Try
            Dim nPlayer As Integer
            Dim nRows As Integer
            Dim nPct As Integer
            Dim drPlayerScore As DataRow
            Dim nRound As Integer
            Dim dtTees As DataTable
            Dim nToday As Date = Now
            Dim szSelect As String
            Dim nPlaying As Integer
            Dim sc As ScoreCalculator
            Dim nTeamId As Integer
            Dim drP As DataRow
            Dim dcPGross() As DataColumn
            Dim nCols As Integer
            Dim dcP() As DataColumn
            Dim dcT() As DataColumn
            Dim dcTP() As DataColumn

            ' Tee rows are loaded once here and handed to LoadPlayer for every player, instead of
            ' being queried per player. LoadPlayer reads TournamentCourseID and the HandicapN/ParN
            ' columns from them.
            dtTees = GetTournamentTeeHoleList()

            Dim nFlightGroupID As Integer = m_nFlightGroupID
            Dim nTeamGroupID As Integer
            ' The team group is passed to the query only when scoring teams. Otherwise
            ' nTeamGroupID stays 0.
            If m_bTeams Then
                nTeamGroupID = m_nTeamGroupID
            End If

            ' CInt(True) is -1 in Visual Basic, so Math.Abs turns each comparison into a 0/1 flag.
            ' A flight group of 7 gives nUseFlights = 1 and a flight group of 0 gives 0. nNoTeams
            ' is 1 only when m_nTeamGroupID is 0, whatever m_bTeams holds.
            Dim nUseFlights As Integer = Math.Abs(CInt(m_nFlightGroupID > 0))
            Dim nNoTeams As Integer = Math.Abs(CInt(m_nTeamGroupID = 0))


            ' Whatever CreateInClause returns is placed between the function call and the ORDER
            ' BY. Ordering by TeamID keeps each team's rows together, and the team loop below
            ' relies on this because it detects a new team only by a change in TeamID.
            szSelect = "SELECT * FROM dbo.ScoringScoreListPlayer(" & nUseFlights & "," & nNoTeams & "," & m_objRound.TournamentRoundID & "," & nTeamGroupID & "," & nFlightGroupID & ") " & _
                                        CreateInClause() & _
                                      " ORDER BY TeamID, [Position]"

            ScoringProgressChanged("Getting Score Information " & m_szProgressMessage, m_nProgress)

            'populate the datatable with the list of players and their scores
            Dim dtScores As DataTable = TPPDatabase.PopulateDataTable(szSelect, 0)

            ' The output tables are created and added even when the query returns no rows, so the
            ' gross and net player tables always exist. The Stableford tables exist only when
            ' m_bReturnStablefordScores is set, and the relation code below is guarded by the same
            ' flag.
            dtPlayerGross = CreatePlayerDataTable(False)
            dtPlayerGross.TableName = mc_szTablePlayerGross

            dtPlayerNet = CreatePlayerDataTable(False)
            dtPlayerNet.TableName = mc_szTablePlayerNet

            If m_bReturnStablefordScores Then
                dtPlayerGrossStableford = CreatePlayerDataTable(True)
                dtPlayerGrossStableford.TableName = mc_szTablePlayerGrossStableford

                dtPlayerNetStableford = CreatePlayerDataTable(True)
                dtPlayerNetStableford.TableName = mc_szTablePlayerNetStableford
            End If

            With dsScores.Tables
                .Add(dtPlayerGross)
                .Add(dtPlayerNet)
                If m_bReturnStablefordScores Then
                    .Add(dtPlayerGrossStableford)
                    .Add(dtPlayerNetStableford)
                End If
            End With


            ' Team tables exist only in team mode. The team relations further down read
            ' dtTeamGross and dtTeamNet, so both blocks must stay guarded by m_bTeams.
            If m_bTeams Then
                dtTeamGross = CreateTeamDataTable(False)
                dtTeamGross.TableName = mc_szTableTeamGross

                dtTeamNet = CreateTeamDataTable(False)
                dtTeamNet.TableName = mc_szTableTeamNet

                If m_bReturnStablefordScores Then
                    dtTeamGrossStableford = CreateTeamDataTable(True)
                    dtTeamGrossStableford.TableName = mc_szTableTeamGrossStableford

                    dtTeamNetStableford = CreateTeamDataTable(True)
                    dtTeamNetStableford.TableName = mc_szTableTeamNetStableford
                End If

                With dsScores.Tables
                    .Add(dtTeamGross)
                    .Add(dtTeamNet)
                    If m_bReturnStablefordScores Then
                        .Add(dtTeamGrossStableford)
                        .Add(dtTeamNetStableford)
                    End If
                End With
            End If

            ' With no rows the whole calculation block is skipped, nPct stays 0, and the relations
            ' are still built on the empty tables.
            If dtScores.Rows.Count > 0 Then
                nRows = dtScores.Rows.Count
                ' The calculator's Round is taken from the first row only. Each player's own round
                ' is loaded separately by LoadPlayer.
                nRound = CInt(dtScores.Rows(0)("Round"))

                ' In team mode the calculator holds one team at a time in m_nTeamSize slots. In
                ' individual mode it is sized for every row, although only slot 1 is used below.
                If m_bTeams Then
                    sc = New ScoreCalculator(m_nTeamSize, m_nHoles, m_bTeams)
                Else
                    sc = New ScoreCalculator(nRows, m_nHoles, m_bTeams)
                End If
                sc.ScoreType = m_nScoreType


                ScoringProgressChanged("Calculating Scores " & m_szProgressMessage, m_nProgress)

                With sc
                    .CardMatchPlayer = m_nCardMatchPlayer
                    .CardMatchTeam = m_nCardMatchTeam
                    .RoundLength = m_nRoundLength
                    .Round = nRound
                    .RoundInProgress = m_bRoundInProgress
                    .ChicagoQuota = m_nChicagoQuota
                    .UsePro = m_bUsePro
                    .HandicapMethod = m_nHandicapMethod
                    .ScoringMethod = m_nScoreMethod
                    .TieBreakMethod = m_nTieBreakMethod
                    .StablefordValues = m_nStableford

                    ' The first team's header values come from row 0 before the loop, because the
                    ' loop re-initializes only when TeamID differs from the current team.
                    If m_bTeams Then
                        If nRows > 0 Then
                            nTeamId = CInt(dtScores.Rows(0)("TeamID"))
                        End If


                        .Initialize(m_nTeamSize)

                        .TeamTeamID = nTeamId
                        .TeamCut = CBool(dtScores.Rows(0)("Cut"))
                        .TeamFlightID = CInt(IIf(dtScores.Rows(0).IsNull("FlightID"), 0, dtScores.Rows(0)("FlightID")))
                        .TeamCourseHandicap = CInt(dtScores.Rows(0)("TotalTeamCourseHandicap"))
                        .TeamRound = CInt(dtScores.Rows(0)("Round"))
                        .TeamStatusID = CInt(dtScores.Rows(0)("StatusID"))
                        .TeamGrossSkins = CBool(dtScores.Rows(0)("TeamGrossSkins"))
                        .TeamNetSkins = CBool(dtScores.Rows(0)("TeamNetSkins"))


                        ' When TeamID changes, the finished team is written by SetTeamDataSet
                        ' using nPlaying as its player count. The calculator is then reset and
                        ' loaded with the new team's header from the current row. Example: TeamIDs
                        ' 4, 4, 9 means rows 1 and 2 fill slots 1 and 2 of team 4, and row 3
                        ' flushes team 4 with nPlaying = 2 and starts team 9 in slot 1.
                        For nPlayer = 1 To nRows
                            drP = dtScores.Rows(nPlayer - 1)
                            If nTeamId <> CInt(drP("TeamId")) Then
                                SetTeamDataSet(nPlaying, sc, dsScores)
                                nTeamId = CInt(drP("TeamId"))

                                .Initialize(m_nTeamSize)
                                .TeamTeamID = nTeamId
                                .TeamCut = CBool(drP("Cut"))
                                .TeamFlightID = CInt(IIf(drP.IsNull("FlightID"), 0, drP("FlightID")))
                                .TeamCourseHandicap = CInt(drP("TotalTeamCourseHandicap"))
                                .TeamRound = CInt(drP("Round"))
                                .TeamStatusID = CInt(drP("StatusID"))
                                .TeamGrossSkins = CBool(drP("TeamGrossSkins"))
                                .TeamNetSkins = CBool(drP("TeamNetSkins"))
                                nPlaying = 0
                                .TeamPlayerCount = 0
                            End If

                            ' nPlaying is this player's 1-based slot within the current team.
                            ' TeamPlayerCount is kept equal to it so the calculator's count
                            ' matches the filled slots.
                            nPlaying = nPlaying + 1
                            .TeamPlayerCount = nPlaying

                            drPlayerScore = dtScores.Rows(nPlayer - 1)
                            LoadPlayer(sc, dtTees, drPlayerScore, nPlaying)
                            ' Each player is calculated as soon as it is loaded, before the next
                            ' player is added to the team.
                            .CalculateScoresPlayer(nPlaying)

                            ' Progress spreads this round's share over m_nRounds on top of the
                            ' starting progress. With player 10 of 40, m_nRounds = 2 and
                            ' m_nProgress = 25, the value is (10/40*100)/2 + 25 = 37.5, which CInt
                            ' rounds to 38. Values above 100 are capped.
                            nPct = CInt(((nPlayer / nRows) * 100) / m_nRounds + m_nProgress)
                            If nPct > 100 Then nPct = 100
                            ScoringProgressChanged("Calculating Scores " & m_szProgressMessage, nPct)
                        Next
                        ' The loop flushes a team only when the next one starts, so the last team
                        ' is written here, after the loop.
                        SetTeamDataSet(nPlaying, sc, dsScores)
                    Else
                        'individual

                        .Initialize(1)

                        ' Every player reuses slot 1 in turn: load, calculate, write with
                        ' SetPlayerDataSet, then Initialize(1) resets the slot before the next
                        ' row.
                        For nPlayer = 1 To nRows
                            drPlayerScore = dtScores.Rows(nPlayer - 1)
                            LoadPlayer(sc, dtTees, drPlayerScore, 1)

                            nPct = CInt(((nPlayer / nRows) * 100) / m_nRounds + m_nProgress)
                            If nPct > 100 Then nPct = 100
                            .CalculateScoresPlayer(1)
                            SetPlayerDataSet(sc, dsScores, 1)
                            .Initialize(1)

                            ScoringProgressChanged("Calculating Scores " & m_szProgressMessage, nPct)
                        Next
                    End If
                End With

                ' The calculator is created only when rows exist, hence the Nothing check before
                ' disposing it.
                If Not sc Is Nothing Then
                    sc.Dispose()
                    sc = Nothing
                End If
            End If
            ' nPct still holds the last per-player value, or 0 when there were no rows.
            ScoringProgressChanged("Organizing Scores " & m_szProgressMessage, nPct)


            ' Player relations use a composite key of TournamentPlayerID and Round, plus FlightID
            ' when a flight group is set and TeamID when a team group is set. Relations.Add with
            ' column arrays creates constraints by default. So each key combination must be unique
            ' in the parent table, and each child row must match a parent row.
            With dsScores.Relations
                ' Key width example: flight group 0 with team group 5 gives nCols = 3, and flight
                ' group 4 with team group 5 gives 4.
                nCols = 2
                If m_nFlightGroupID > 0 Then
                    nCols = nCols + 1
                End If
                If m_nTeamGroupID > 0 Then
                    nCols = nCols + 1
                End If
                ReDim dcPGross(nCols - 1)
                ReDim dcP(nCols - 1)

                dcPGross(0) = dtPlayerGross.Columns("TournamentPlayerID")
                dcPGross(1) = dtPlayerGross.Columns("Round")
                If m_nFlightGroupID > 0 Then
                    dcPGross(2) = dtPlayerGross.Columns("FlightID")
                End If
                If m_nTeamGroupID > 0 Then
                    ' The TeamID slot moves left when there is no flight column. With
                    ' m_nFlightGroupID = 0, CInt(True) is -1 and the index is 3 - 1 = 2; otherwise
                    ' it is 3, after FlightID.
                    dcPGross(3 + CInt(m_nFlightGroupID = 0)) = dtPlayerGross.Columns("TeamID")
                End If

                dcP(0) = dtPlayerNet.Columns("TournamentPlayerID")
                dcP(1) = dtPlayerNet.Columns("Round")
                If m_nFlightGroupID > 0 Then
                    dcP(2) = dtPlayerNet.Columns("FlightID")
                End If
                If m_nTeamGroupID > 0 Then
                    dcP(3 + CInt(m_nFlightGroupID = 0)) = dtPlayerNet.Columns("TeamID")
                End If
                ' The player gross table is the parent of the net table. The same dcPGross parent
                ' key is reused for both Stableford relations below, while dcP is refilled with
                ' each child table's columns.
                .Add("Net", dcPGross, dcP)

                If m_bReturnStablefordScores Then
                    dcP(0) = dtPlayerGrossStableford.Columns("TournamentPlayerID")
                    dcP(1) = dtPlayerGrossStableford.Columns("Round")
                    If m_nFlightGroupID > 0 Then
                        dcP(2) = dtPlayerGrossStableford.Columns("FlightID")
                    End If
                    If m_nTeamGroupID > 0 Then
                        dcP(3 + CInt(m_nFlightGroupID = 0)) = dtPlayerGrossStableford.Columns("TeamID")
                    End If
                    .Add("GrossStableford", dcPGross, dcP)

                    dcP(0) = dtPlayerNetStableford.Columns("TournamentPlayerID")
                    dcP(1) = dtPlayerNetStableford.Columns("Round")
                    If m_nFlightGroupID > 0 Then
                        dcP(2) = dtPlayerNetStableford.Columns("FlightID")
                    End If
                    If m_nTeamGroupID > 0 Then
                        dcP(3 + CInt(m_nFlightGroupID = 0)) = dtPlayerNetStableford.Columns("TeamID")
                    End If
                    .Add("NetStableford", dcPGross, dcP)
                End If

                ' Team relations use TeamID and Round, plus FlightID when a flight group is set.
                ' The team group adds no column here.
                If m_bTeams Then
                    nCols = 2
                    If m_nFlightGroupID > 0 Then
                        nCols = nCols + 1
                    End If

                    ReDim dcT(nCols - 1)
                    ReDim dcTP(nCols - 1)

                    dcT(0) = dtTeamGross.Columns("TeamID")
                    dcT(1) = dtTeamGross.Columns("Round")
                    If m_nFlightGroupID > 0 Then
                        dcT(2) = dtTeamGross.Columns("FlightID")
                    End If

                    dcTP(0) = dtTeamNet.Columns("TeamID")
                    dcTP(1) = dtTeamNet.Columns("Round")
                    If m_nFlightGroupID > 0 Then
                        dcTP(2) = dtTeamNet.Columns("FlightID")
                    End If

                    ' Team gross is the parent of team net and, when enabled, of both team
                    ' Stableford tables. dcT keeps pointing at dtTeamGross through these and
                    ' through TeamGrossPlayer.
                    .Add(mc_szTableTeamNet, dcT, dcTP)

                    If m_bReturnStablefordScores Then
                        dcTP(0) = dtTeamGrossStableford.Columns("TeamID")
                        dcTP(1) = dtTeamGrossStableford.Columns("Round")
                        If m_nFlightGroupID > 0 Then
                            dcTP(2) = dtTeamGrossStableford.Columns("FlightID")
                        End If
                        .Add(mc_szTableTeamGrossStableford, dcT, dcTP)

                        dcTP(0) = dtTeamNetStableford.Columns("TeamID")
                        dcTP(1) = dtTeamNetStableford.Columns("Round")
                        If m_nFlightGroupID > 0 Then
                            dcTP(2) = dtTeamNetStableford.Columns("FlightID")
                        End If
                        .Add(mc_szTableTeamNetStableford, dcT, dcTP)
                    End If

                    dcTP(0) = dtPlayerGross.Columns("TeamID")
                    dcTP(1) = dtPlayerGross.Columns("Round")
                    If m_nFlightGroupID > 0 Then
                        dcTP(2) = dtPlayerGross.Columns("FlightID")
                    End If
                    ' This links each team gross row to its players' gross rows on TeamID and
                    ' Round (and FlightID). With constraints created, each player gross row's key
                    ' values need a matching team gross row.
                    .Add("TeamGrossPlayer", dcT, dcTP)

                    ' dcT is now pointed at each team table in turn, so every player table gets
                    ' the team table of the same kind as its parent.
                    dcT(0) = dtTeamNet.Columns("TeamID")
                    dcT(1) = dtTeamNet.Columns("Round")
                    If m_nFlightGroupID > 0 Then
                        dcT(2) = dtTeamNet.Columns("FlightID")
                    End If
                    dcTP(0) = dtPlayerNet.Columns("TeamID")
                    dcTP(1) = dtPlayerNet.Columns("Round")
                    If m_nFlightGroupID > 0 Then
                        dcTP(2) = dtPlayerNet.Columns("FlightID")
                    End If
                    .Add("TeamNetPlayer", dcT, dcTP)

                    If m_bReturnStablefordScores Then
                        dcT(0) = dtTeamGrossStableford.Columns("TeamID")
                        dcT(1) = dtTeamGrossStableford.Columns("Round")
                        If m_nFlightGroupID > 0 Then
                            dcT(2) = dtTeamGrossStableford.Columns("FlightID")
                        End If
                        dcTP(0) = dtPlayerGrossStableford.Columns("TeamID")
                        dcTP(1) = dtPlayerGrossStableford.Columns("Round")
                        If m_nFlightGroupID > 0 Then
                            dcTP(2) = dtPlayerGrossStableford.Columns("FlightID")
                        End If
                        .Add("TeamGrossStablefordPlayer", dcT, dcTP)

                        dcT(0) = dtTeamNetStableford.Columns("TeamID")
                        dcT(1) = dtTeamNetStableford.Columns("Round")
                        If m_nFlightGroupID > 0 Then
                            dcT(2) = dtTeamNetStableford.Columns("FlightID")
                        End If
                        dcTP(0) = dtPlayerNetStableford.Columns("TeamID")
                        dcTP(1) = dtPlayerNetStableford.Columns("Round")
                        If m_nFlightGroupID > 0 Then
                            dcTP(2) = dtPlayerNetStableford.Columns("FlightID")
                        End If
                        .Add("TeamNetStablefordPlayer", dcT, dcTP)
                    End If
                End If
            End With

            ' dsReturn is assigned only when everything above succeeds; any failure leaves through
            ' the Throw instead.
            dsReturn = dsScores
        Catch ex As Exception
            Throw New TPPScoringException(ex)
        End Try

        Return dsReturn

    End Function

    ''' <summary>
    ''' Copies one query row into calculator slot nPlayer, then fills that slot's per-hole par,
    ''' handicap allocation and gross scores, and finally par and allocation for any playoff holes.
    ''' sc and dtTees are passed ByRef but never reassigned here.
    ''' </summary>
    Private Sub LoadPlayer(ByRef sc As ScoreCalculator, ByRef dtTees As DataTable, ByVal drT As DataRow, ByVal nPlayer As Integer)
        Dim i As Integer
        Dim szSQL As String
        Dim hsGross As HoleScore
        Dim drHoles() As DataRow
        Dim nTeeID As Integer
        Dim drCourseTees() As DataRow
        Dim dtHoles As DataTable
        Dim dtHoles18 As DataTable
        Dim drH18 As DataRow
        Dim dtHoles9 As DataTable
        Dim drH As DataRow
        Dim drHole() As DataRow

        Dim nHoleIndex As Integer

        With sc
            .TournamentPlayerID(nPlayer) = CInt(drT("TournamentPlayerID"))
            .PlayerID(nPlayer) = CInt(drT("PlayerID"))
            .PlayerTeeID(nPlayer) = CInt(drT("TournamentTeeID"))
            ' A null FlightID or TeamID is stored as 0.
            .PlayerFlightID(nPlayer) = CInt(IIf(drT.IsNull("FlightID"), 0, drT("FlightID")))
            .PlayerTeamID(nPlayer) = CInt(IIf(drT.IsNull("TeamID"), 0, drT("TeamID")))
            .PlayerSide(nPlayer) = CInt(drT("Side"))

            .PlayerPosition(nPlayer) = CInt(drT("Position"))
            .PlayerStatusID(nPlayer) = CInt(drT("StatusID"))
            .PlayerCut(nPlayer) = CBool(drT("Cut"))
            .PlayerRound(nPlayer) = CInt(drT("Round"))
            .PlayerCourseHandicap(nPlayer) = CInt(drT("CourseHandicap"))
            .PlayerReturnSequence(nPlayer) = CInt(drT("ReturnSequence"))

            .PlayerGrossSkins(nPlayer) = CBool(drT("PlayerGrossSkins"))
            .PlayerNetSkins(nPlayer) = CBool(drT("PlayerNetSkins"))

            ' The Pro column is optional. When it is absent or null, PlayerPro is not assigned for
            ' this slot.
            If drT.Table.Columns.Contains("Pro") AndAlso Not drT.IsNull("Pro") Then
                .PlayerPro(nPlayer) = Convert.ToBoolean(drT("Pro"))
            End If

            ' hsGross is a structure (it is used without New), so each assignment stores a copy
            ' and the one variable can be reused for every total. Used is cleared for each total.
            hsGross.Score = CInt(drT("GrossTotal"))
            hsGross.Used = False
            .PlayerGrossTotal(nPlayer) = hsGross

            hsGross.Score = CInt(drT("GrossFront"))
            hsGross.Used = False
            .PlayerGrossFront(nPlayer) = hsGross

            hsGross.Score = CInt(drT("GrossBack"))
            hsGross.Used = False
            .PlayerGrossBack(nPlayer) = hsGross

            hsGross.Score = CInt(drT("NetTotal"))
            hsGross.Used = False
            .PlayerNetTotal(nPlayer) = hsGross

            hsGross.Score = CInt(drT("NetFront"))
            hsGross.Used = False
            .PlayerNetFront(nPlayer) = hsGross

            hsGross.Score = CInt(drT("NetBack"))
            hsGross.Used = False
            .PlayerNetBack(nPlayer) = hsGross

            'Course Handicap & Par
            drCourseTees = dtTees.Select("TournamentTeeID = " & drT("TournamentTeeID").ToString)
            ' drCourseTees(0) is read here without a bound check, so each player's TournamentTeeID
            ' must match a tee row. An empty match throws, and the caller wraps the exception.
            .PlayerCourseID(nPlayer) = CInt(drCourseTees(0)("TournamentCourseID"))

            ' Slots are numbered by hole within the round: 36 holes use slots 1–36, 18 holes use
            ' 1–18, and 9 holes use 1–9 whichever side is played.
            Select Case m_nRoundLength
                Case TPPRoundLengths.Holes36
                    'course handicap & par
                    If CInt(drT("TournamentTeeID36")) > 0 Then
                        nTeeID = CInt(drT("TournamentTeeID36"))
                    Else
                        nTeeID = CInt(drT("TournamentTeeID"))
                    End If

                    ' The second 18 holes use TournamentTeeID36 when it is positive and otherwise
                    ' the player's first tee. Slot 19 reads Handicap1/Par1 and slot 36 reads
                    ' Handicap18/Par18.
                    drHoles = dtTees.Select("TournamentTeeID = " & nTeeID.ToString)

                    For i = 1 To 18
                        If drCourseTees.GetUpperBound(0) >= 0 Then
                            .HandicapAllocation(nPlayer, i) = CInt(drCourseTees(0)("Handicap" & i.ToString))
                            .Par(nPlayer, i) = CInt(drCourseTees(0)("Par" & i.ToString))
                        End If
                    Next

                    For i = 19 To 36
                        If drHoles.GetUpperBound(0) >= 0 Then
                            .HandicapAllocation(nPlayer, i) = CInt(drHoles(0)("Handicap" & (i - 18).ToString))
                            .Par(nPlayer, i) = CInt(drHoles(0)("Par" & (i - 18).ToString))
                        End If
                    Next

                    ' Each hole score lands in the slot equal to its Hole number. Holes outside
                    ' 1..m_nHoles are ignored.
                    szSQL = "Select * From dbo.ScoringPlayerHoleScoreList(" & drT("TournamentPlayerRoundID").ToString & ",0,0)"
                    dtHoles18 = TPPDatabase.PopulateDataTable(szSQL, 0)
                    For i = 0 To dtHoles18.Rows.Count - 1
                        drH = dtHoles18.Rows(i)
                        hsGross.Score = CInt(dtHoles18.Rows(i)("Score"))
                        hsGross.X = CBool(dtHoles18.Rows(i)("ScoreX"))
                        If CInt(drH("Hole")) > 0 And CInt(drH("Hole")) <= m_nHoles Then
                            .PlayerSetGross(nPlayer, CInt(dtHoles18.Rows(i)("Hole"))) = hsGross
                        End If
                    Next

                Case TPPRoundLengths.Holes18
                    For i = 1 To 18
                        If drCourseTees.GetUpperBound(0) >= 0 Then
                            .HandicapAllocation(nPlayer, i) = CInt(drCourseTees(0)("Handicap" & i.ToString))
                            .Par(nPlayer, i) = CInt(drCourseTees(0)("Par" & i.ToString))
                        End If
                    Next

                    szSQL = "Select * From dbo.ScoringPlayerHoleScoreList(" & drT("TournamentPlayerRoundID").ToString & ",0,0)"
                    dtHoles = TPPDatabase.PopulateDataTable(szSQL, 0)
                    For i = 0 To dtHoles.Rows.Count - 1
                        drH18 = dtHoles.Rows(i)
                        If CInt(drH18("Hole")) > 0 And CInt(drH18("Hole")) <= m_nHoles Then
                            hsGross.Score = CInt(dtHoles.Rows(i)("Score"))
                            hsGross.X = CBool(dtHoles.Rows(i)("ScoreX"))
                            .PlayerSetGross(nPlayer, CInt(dtHoles.Rows(i)("Hole"))) = hsGross
                        End If
                    Next

                Case TPPRoundLengths.Holes9
                    ' Side 1 plays course holes 1–9 into slots 1–9. Any other side plays holes
                    ' 10–18 shifted down by 9: course hole 13 fills slot 4 with Handicap13 and
                    ' Par13, and a score for hole 13 goes to slot 4.
                    If .PlayerSide(nPlayer) = 1 Then
                        For i = 1 To 9
                            If drCourseTees.GetUpperBound(0) >= 0 Then
                                .HandicapAllocation(nPlayer, i) = CInt(drCourseTees(0)("Handicap" & i.ToString))
                                .Par(nPlayer, i) = CInt(drCourseTees(0)("Par" & i.ToString))
                            End If
                        Next

                        szSQL = "Select * From dbo.ScoringPlayerHoleScoreList(" & drT("TournamentPlayerRoundID").ToString & ",0,0)"
                        dtHoles9 = TPPDatabase.PopulateDataTable(szSQL, 0)
                        For i = 0 To dtHoles9.Rows.Count - 1
                            drH = dtHoles9.Rows(i)
                            hsGross.Score = CInt(dtHoles9.Rows(i)("Score"))
                            hsGross.X = CBool(dtHoles9.Rows(i)("ScoreX"))
                            ' A front-nine player keeps only hole scores 1–9, whatever m_nHoles
                            ' is.
                            If CInt(drH("Hole")) > 0 And CInt(drH("Hole")) < 10 Then
                                .PlayerSetGross(nPlayer, CInt(dtHoles9.Rows(i)("Hole"))) = hsGross
                            End If
                        Next
                    Else
                        For i = 10 To 18
                            If drCourseTees.GetUpperBound(0) >= 0 Then
                                .HandicapAllocation(nPlayer, i - 9) = CInt(drCourseTees(0)("Handicap" & i.ToString))
                                .Par(nPlayer, i - 9) = CInt(drCourseTees(0)("Par" & i.ToString))
                            End If
                        Next

                        szSQL = "Select * From dbo.ScoringPlayerHoleScoreList(" & drT("TournamentPlayerRoundID").ToString & ",0,0)"
                        dtHoles9 = TPPDatabase.PopulateDataTable(szSQL, 0)
                        For i = 0 To dtHoles9.Rows.Count - 1
                            drH = dtHoles9.Rows(i)
                            hsGross.Score = CInt(dtHoles9.Rows(i)("Score"))
                            hsGross.X = CBool(dtHoles9.Rows(i)("ScoreX"))
                            ' Back-nine scores keep holes 10–18 and subtract 9 to reach slots 1–9.
                            If CInt(drH("Hole")) > 9 And CInt(drH("Hole")) < 19 Then
                                .PlayerSetGross(nPlayer, CInt(dtHoles9.Rows(i)("Hole")) - 9) = hsGross
                            End If
                        Next
                    End If

            End Select

            ' Playoff holes go after the round's slots, at index i plus the numeric value of
            ' m_nRoundLength. Their par and allocation come from the player's own tee row, using
            ' each playoff hole's CourseHole number.
            If Not m_objPlayoffHolesRezized Is Nothing Then
                ' The playoff tee ID is the women's tee for female players and the men's tee
                ' otherwise, and the matching tee rows are selected into drHole.
                If GetTournamentPlayerGender(.TournamentPlayerID(nPlayer)) = TPPGender.Female Then
                    nTeeID = m_objPlayoffHolesRezized.WomenTeeID
                Else
                    nTeeID = m_objPlayoffHolesRezized.MenTeeID
                End If
                drHole = dtTees.Select("TournamentTeeID = " & nTeeID.ToString)
                ' The loop reads items 1 through Count - 1 of the playoff hole collection. With a
                ' Count of 1 or less it does nothing.
                For i = 1 To m_objPlayoffHolesRezized.Count - 1
                    nHoleIndex = i + CInt(m_nRoundLength)
                    If drCourseTees.GetUpperBound(0) >= 0 Then
                        .HandicapAllocation(nPlayer, nHoleIndex) = CInt(drCourseTees(0)("Handicap" & m_objPlayoffHolesRezized.Item(i).CourseHole.ToString))
                        .Par(nPlayer, nHoleIndex) = CInt(drCourseTees(0)("Par" & m_objPlayoffHolesRezized.Item(i).CourseHole.ToString))
                    End If
                Next
            End If
        End With
    End Sub

End Class
