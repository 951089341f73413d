' Fills the scoring form's grdPlayers grid from score DataSets, either one row per player
' (LoadPlayerGrid) or one row per team (LoadTeamGrid). Both methods call SetupTournamentScores
' before reading any table. They pick total and subtotal column names from the score type, choose
' plain or Stableford gross/net tables, and select each row by ID and round. Formatted values go
' into fixed column indexes, then pairing details are added. Redraw is suspended during the fill,
' and the methods finish by calling SetGroupOptions and SetShowOptions and selecting the first
' data row.
Option Strict Off
Option Explicit On

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Scoring
Imports GARMEREX.Utilities
Imports System.Drawing
Imports System.Data

Partial Public Class frmScoring
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Builds one grid row per player returned by PlayerList who has a matching gross row for the
    ''' current round, adding flight and team columns only when those groups are selected in
    ''' m_objScoringSettings.
    ''' </summary>
    Private Sub LoadPlayerGrid()
        SetWaitCursor(True)

        Dim dtGrossValuesFinal As DataTable
        Dim dtNetValuesFinal As DataTable
        Dim dtPlayerList As DataTable
        Dim dtPlayerGross As DataTable
        Dim dtTeamGrossFinal As DataTable
        Dim dtTeamNetFinal As DataTable
        Dim dtTeamGross As DataTable
        Dim intIndex As Integer
        Dim intLoopPlayerCounter As Integer
        Dim intShowPlayerCounter As Integer
        Dim flightGroup As CFlightGroup

        Dim strScoreTypeTotal As String
        Dim strScoreTypeSubTotal As String
        ' Only the GrossNet score type reads the "Total"/"SubTotal" columns; every other type
        ' reads "Chicago"/"ChicagoSubTotal", which pairs with the Stableford tables chosen below
        ' under the same "<> GrossNet" test.
        Select Case m_objScoringSettings.ScoreType
            Case TPPScoreType.GrossNet, TPPScoreType.GrossNet
                strScoreTypeTotal = "Total"
                strScoreTypeSubTotal = "SubTotal"
            Case Else
                strScoreTypeTotal = "Chicago"
                strScoreTypeSubTotal = "ChicagoSubTotal"
        End Select

        ' Set before SetupTournamentScores runs, so it reflects the current round; only round 1
        ' makes it True.
        m_bFirstRound = (m_objRound.Round = 1)

        ' Called with True here and with False in LoadTeamGrid; it runs before any table of
        ' m_dsScores, m_dsTeamScores or m_dsESC is read below.
        SetupTournamentScores(True)

        Dim blnRedraw As Boolean
        Dim hshViewedCourses As Hashtable
        Dim dtrPlayerGross As DataRow
        Dim dtrESCFinal As DataRow
        Dim aryESCFinalMember() As DataRow
        Dim dtrPlayerGrossFinal As DataRow
        Dim aryMember() As DataRow
        Dim intTournamentPlayerID As Integer
        Dim objPT As CTournamentPlayerRound
        Dim strFindFilterRoundPlayer As String
        Dim strFindFilterGrossPlayer As String
        Dim strFindFilterRoundTeam As String
        Dim dtrPlayerNetFinal As DataRow
        Dim dtrPlayedGross As DataRow
        Dim dtrTeamNetFinal As DataRow
        Dim dtrTeamGrossFinal As DataRow
        Dim dtrTeamGross As DataRow
        Dim intBackwardESC As Integer
        Dim intIndexMember As Integer
        Dim intBackwardGross As Integer
        Dim intBackwardNet As Integer
        Dim objFlight As CFlight
        Dim objPlayer As CTournamentPlayer
        Dim objTeam As CTeam
        Dim aryMemberTeamStats() As DataRow
        Dim intTeamID As Integer
        Dim strOriginalFlightName As String
        Dim intTeamGrossSubTotal As Integer
        Dim intTeamGrossTotal As Integer
        Dim intTeamNetSubTotal As Integer
        Dim intTeamNetTotal As Integer
        Dim strTeamBillboard As String
        Dim strBillboardLine1 As String
        Dim strOriginalTeamName As String

        ' When ScoringMethod is 998 the grid is left untouched and only the wait cursor is
        ' cleared.
        If m_objScoringSettings.ScoringMethod = 998 Then
            SetWaitCursor(False)
        Else
            ' The row count of this list sizes the grid, and its rows supply TeamID, FlightID,
            ' handicaps, status and pairing fields for each player.
            dtPlayerList = m_objPostScores.PlayerList(m_objRound.TournamentRoundID, m_objScoringSettings.FlightGroupID, m_objScoringSettings.TeamGroupID, m_objScoringSettings.IncludeInactivePlayers)
            If m_objScoringSettings.FlightGroupID > 0 Then
                ' flightGroup stays unset when no flight group is selected; every later use of it
                ' or objFlight sits behind the same FlightGroupID > 0 test.
                flightGroup = g_objTournament.FlightGroups.Find(m_objScoringSettings.FlightGroupID)
            End If

            intLoopPlayerCounter = dtPlayerList.Rows.Count
            ' The plain PlayerGross table is always kept for its TotalX/SubTotalX flags, even when
            ' the displayed values come from the Stableford tables.
            dtPlayerGross = m_dsScores.Tables("PlayerGross")
            If m_objScoringSettings.ScoreType <> TPPScoreType.GrossNet Then
                dtGrossValuesFinal = m_dsScores.Tables("PlayerGrossStableford")
                dtNetValuesFinal = m_dsScores.Tables("PlayerNetStableford")
            Else
                dtGrossValuesFinal = m_dsScores.Tables("PlayerGross")
                dtNetValuesFinal = m_dsScores.Tables("PlayerNet")
            End If

            ' Team tables are read only with a team group selected, and all team lookups in the
            ' loop are guarded by the same condition.
            If m_objScoringSettings.TeamGroupID > 0 Then
                dtTeamGross = m_dsTeamScores.Tables("TeamGross")
                If m_objScoringSettings.ScoreType <> TPPScoreType.GrossNet Then
                    dtTeamGrossFinal = m_dsTeamScores.Tables("TeamGrossStableford")
                    dtTeamNetFinal = m_dsTeamScores.Tables("TeamNetStableford")
                Else
                    dtTeamGrossFinal = m_dsTeamScores.Tables("TeamGross")
                    dtTeamNetFinal = m_dsTeamScores.Tables("TeamNet")
                End If
            End If

            With grdPlayers
                ' The previous Redraw state is saved and restored after the loop so the grid
                ' repaints once instead of on every cell write.
                blnRedraw = .Redraw
                .Redraw = False
                ' The team course handicap column is shown only when a team group is selected.
                .Cols(PlayerGridColumns.TeamHandicap).Visible = m_objScoringSettings.TeamGroupID > 0
                ' The grid is sized for every listed player up front and shrinks by one for each
                ' skipped player. Example: 1 fixed row and 10 players gives 11 rows; if 2 have no
                ' gross row, 9 remain.
                .Rows.Count = .Rows.Fixed + intLoopPlayerCounter
                ' Passed to PopulatePlayerGridPairingInformation on each row and discarded when
                ' the method ends.
                hshViewedCourses = New Hashtable

                For intIndex = 0 To intLoopPlayerCounter - 1
                    dtrPlayerGross = dtPlayerList.Rows(intIndex)
                    intTournamentPlayerID = CType(dtrPlayerGross("TournamentPlayerID"), Integer)

                    ' For player 42 in round 2 this gives "TournamentPlayerID =42 AND Round = 2",
                    ' a DataTable.Select expression.
                    strFindFilterGrossPlayer = ("TournamentPlayerID =" & intTournamentPlayerID.ToString & " AND Round = " & m_objRound.Round.ToString)
                    ' A null TeamID becomes 0, giving "TeamID =0 AND Round = 2" for a player on no
                    ' team.
                    strFindFilterRoundTeam = ("TeamID =" & CType(IIf(dtrPlayerGross.IsNull("TeamID"), 0, dtrPlayerGross("TeamID")), Integer) & " AND Round = " & m_objRound.Round.ToString)

                    ' An empty result here is what decides that the player is not shown.
                    aryMember = dtGrossValuesFinal.Select(strFindFilterGrossPlayer)
                    objPT = m_objPlayerRounds.Find(intTournamentPlayerID, TPPTournamentPlayerRoundFind.TournamentPlayerID)
                    strFindFilterRoundPlayer = String.Format("TournamentPlayerID = {0} AND Round = {1}", intTournamentPlayerID, m_objRound.Round)

                    ' The ESC lookup only happens when an ESC DataSet exists.
                    If Not m_dsESC Is Nothing Then
                        aryESCFinalMember = m_dsESC.Tables("PlayerESC").Select(strFindFilterRoundPlayer)
                    End If
                    ' GetUpperBound(0) is -1 for a zero-length array, so this catches "no gross
                    ' row".
                    If (aryMember Is Nothing) OrElse (aryMember.GetUpperBound(0) < 0) Then
                        'player was not assigned to a flight 
                        'Do not show - give other players a chance to be selected.
                        .Rows.Count -= 1
                    Else
                        ' Counts shown players only, so written rows stay contiguous from the
                        ' first non-fixed row even when earlier players were skipped.
                        intShowPlayerCounter += 1
                        dtrPlayerGrossFinal = aryMember(0)
                        dtrESCFinal = Nothing
                        ' The ESC row is optional; without it the ESC column gets the same 9999
                        ' value used for an unset total.
                        If Not aryESCFinalMember Is Nothing AndAlso aryESCFinalMember.GetUpperBound(0) >= 0 Then
                            dtrESCFinal = aryESCFinalMember(0)
                        End If
                        dtrPlayerNetFinal = dtNetValuesFinal.Select(strFindFilterGrossPlayer)(0)
                        dtrPlayedGross = dtPlayerGross.Select(strFindFilterGrossPlayer)(0)
                        objPlayer = m_objPlayers.Find(intTournamentPlayerID, TPPTournamentPlayerFind.ID)

                        ' Team rows are reset for each player so a team with no stats row cannot
                        ' inherit the previous player's team values.
                        If m_objScoringSettings.TeamGroupID > 0 Then
                            dtrTeamGross = Nothing
                            dtrTeamGrossFinal = Nothing
                            dtrTeamNetFinal = Nothing
                            aryMemberTeamStats = dtTeamGross.Select(strFindFilterRoundTeam)
                            If Not aryMemberTeamStats Is Nothing AndAlso aryMemberTeamStats.Length > 0 Then
                                dtrTeamGross = aryMemberTeamStats(0)
                            End If

                            aryMemberTeamStats = dtTeamGrossFinal.Select(strFindFilterRoundTeam)
                            If Not aryMemberTeamStats Is Nothing AndAlso aryMemberTeamStats.Length > 0 Then
                                dtrTeamGrossFinal = aryMemberTeamStats(0)
                            End If

                            aryMemberTeamStats = dtTeamNetFinal.Select(strFindFilterRoundTeam)
                            If Not aryMemberTeamStats Is Nothing AndAlso aryMemberTeamStats.Length > 0 Then
                                dtrTeamNetFinal = aryMemberTeamStats(0)
                            End If

                            intTeamID = 0
                            If Not dtrPlayerGross.IsNull("TeamID") Then
                                intTeamID = Convert.ToInt32(dtrPlayerGross("TeamID"))
                            End If

                            ' Team 0 or an unknown ID may yield Nothing; the team name, position
                            ' and handicap columns are then left blank at the check further down.
                            objTeam = m_objTeamGroup.Teams.Find(intTeamID)
                        End If

                        If m_objScoringSettings.FlightGroupID > 0 Then
                            objFlight = flightGroup.Flights.Find(CType(dtrPlayerGross("FlightID"), Integer))
                        End If

                        ' For individual calculations used for the player grid display.
                        intIndexMember = .Rows.Fixed + intShowPlayerCounter - 1
                        ' Only "ID" is addressed by column name; the rest use fixed indexes that
                        ' LoadTeamGrid fills with the same layout.
                        grdPlayers.Item(intIndexMember, "ID") = intTournamentPlayerID
                        grdPlayers.Item(intIndexMember, 12) = objPlayer.NameFull
                        grdPlayers.Item(intIndexMember, 8) = objPlayer.EntryNumber
                        grdPlayers.Item(intIndexMember, 13) = CourseHandicapFormat(CType(dtrPlayerGross("CourseHandicap"), Integer))

                        ' The X flag is read from the played gross table, while the numbers come
                        ' from the final tables. When set, both gross and net totals become 9999;
                        ' otherwise e.g. a non-GrossNet type reads the "Chicago" column.
                        If Convert.ToBoolean(dtrPlayedGross("TotalX")) Then
                            intBackwardGross = 9999
                            intBackwardNet = 9999
                        Else
                            intBackwardGross = Convert.ToInt32(dtrPlayerGrossFinal(strScoreTypeTotal))
                            intBackwardNet = Convert.ToInt32(dtrPlayerNetFinal(strScoreTypeTotal))
                        End If

                        ' Defaults to 9999 and is replaced only when an ESC row exists and its
                        ' ESCTotal is not DBNull.
                        intBackwardESC = 9999
                        If Not dtrESCFinal Is Nothing AndAlso Not dtrESCFinal("ESCTotal") Is System.DBNull.Value Then
                            intBackwardESC = Convert.ToInt32(dtrESCFinal("ESCTotal"))
                        End If

                        grdPlayers.Item(intIndexMember, 15) = ScoreFormat(intBackwardGross)
                        grdPlayers.Item(intIndexMember, 16) = ScoreFormat(intBackwardNet)
                        grdPlayers.Item(intIndexMember, 17) = ScoreFormat(intBackwardESC)

                        ' Same rule for the subtotal columns, driven by SubTotalX and the subtotal
                        ' column name chosen at the top.
                        If Convert.ToBoolean(dtrPlayedGross("SubTotalX")) Then
                            intBackwardGross = 9999
                            intBackwardNet = 9999
                        Else
                            intBackwardGross = Convert.ToInt32(dtrPlayerGrossFinal(strScoreTypeSubTotal))
                            intBackwardNet = Convert.ToInt32(dtrPlayerNetFinal(strScoreTypeSubTotal))
                        End If

                        grdPlayers.Item(intIndexMember, 18) = ScoreFormat(intBackwardGross)
                        grdPlayers.Item(intIndexMember, 19) = ScoreFormat(intBackwardNet)

                        ' Shows the TPPStatus member name for the status ID; Enum.GetName returns
                        ' Nothing for an ID that has no member.
                        grdPlayers.Item(intIndexMember, 20) = System.Enum.GetName(GetType(TPPStatus), CType(dtrPlayerGross("StatusID"), Integer))
                        grdPlayers.Item(intIndexMember, 21) = dtrPlayerGross("DatePlayed")

                        ' Time, tee, sub-tee and position come from the player-list row and the
                        ' tee from the player's round record; the shared hashtable goes along on
                        ' every call.
                        PopulatePlayerGridPairingInformation(intIndexMember, Convert.ToInt32(dtrPlayerGross("Hour")), Convert.ToInt32(dtrPlayerGross("Minute")), Convert.ToInt32(dtrPlayerGross("Tee")), dtrPlayerGross("SubTee").ToString, Convert.ToInt32(dtrPlayerGross("PairingPosition")), objPT.TournamentTeeID, hshViewedCourses)

                        If m_objScoringSettings.FlightGroupID > 0 Then
                            grdPlayers.Item(intIndexMember, 3) = objFlight.Name
                            strOriginalFlightName = objFlight.Name
                            ' Column 3 keeps the real flight name, while column 1 gets names
                            ' starting with "Flight " rewritten with a six-digit zero-padded
                            ' number, e.g. Number 7 becomes "Flight 000007"; other names pass
                            ' through unchanged.
                            If strOriginalFlightName.StartsWith("Flight ") Then
                                strOriginalFlightName = "Flight " + objFlight.Number.ToString("000000")
                            End If
                            grdPlayers.Item(intIndexMember, 1) = strOriginalFlightName
                        End If

                        If m_objScoringSettings.TeamGroupID > 0 Then
                            strBillboardLine1 = Nothing
                            strOriginalTeamName = Nothing
                            If Not objTeam Is Nothing Then
                                strBillboardLine1 = objTeam.Name
                                strOriginalTeamName = objTeam.Name
                                ' Same zero-padding as for flights: team Number 12 gives "Team
                                ' 000012", used both for column 2 and as the billboard's first
                                ' line.
                                If strBillboardLine1.StartsWith("Team ") Then
                                    strBillboardLine1 = "Team " + objTeam.Number.ToString("000000")
                                End If
                                grdPlayers.Item(intIndexMember, 2) = strBillboardLine1
                                grdPlayers.Item(intIndexMember, 22) = Convert.ToInt32(dtrPlayerGross("TeamPosition"))
                                grdPlayers.Item(intIndexMember, 14) = CourseHandicapFormat(CType(dtrPlayerGross("TeamCourseHandicap"), Integer))
                            End If

                            ' Team totals become 9999 when the team has no gross row for the round
                            ' or its TotalX flag is set; otherwise they come from the final gross
                            ' and net team rows.
                            If dtrTeamGross Is Nothing OrElse Convert.ToBoolean(dtrTeamGross("TotalX")) Then
                                intTeamGrossTotal = 9999
                                intTeamNetTotal = 9999
                            Else
                                intTeamGrossTotal = Convert.ToInt32(dtrTeamGrossFinal(strScoreTypeTotal))
                                intTeamNetTotal = Convert.ToInt32(dtrTeamNetFinal(strScoreTypeTotal))
                            End If

                            ' Same rule for team subtotals, driven by SubTotalX.
                            If dtrTeamGross Is Nothing OrElse Convert.ToBoolean(dtrTeamGross("SubTotalX")) Then
                                intTeamGrossSubTotal = 9999
                                intTeamNetSubTotal = 9999
                            Else
                                intTeamGrossSubTotal = Convert.ToInt32(dtrTeamGrossFinal(strScoreTypeSubTotal))
                                intTeamNetSubTotal = Convert.ToInt32(dtrTeamNetFinal(strScoreTypeSubTotal))
                            End If

                            ' When objTeam is Nothing, both name arguments are Nothing but the
                            ' four formatted team scores are still passed, and the result fills
                            ' column 4.
                            strTeamBillboard = GetTeamBillBoardString(strBillboardLine1, strOriginalTeamName, ScoreFormat(intTeamGrossTotal), ScoreFormat(intTeamNetTotal), ScoreFormat(intTeamGrossSubTotal), ScoreFormat(intTeamNetSubTotal))
                            grdPlayers.Item(intIndexMember, 4) = strTeamBillboard
                        End If

                    End If

                Next

                ' Row heights are fitted while redraw is still off, then the saved redraw state is
                ' put back.
                .AutoSizeRows()
                .Redraw = blnRedraw
            End With

            ' Grouping and show options are applied only after every row has been written.
            SetGroupOptions()
            SetShowOptions()

            SetWaitCursor(False)
            With grdPlayers
                ' With no rows shown, Rows.Count equals Rows.Fixed and no row is selected.
                If .Rows.Count > .Rows.Fixed Then
                    .Row = .Rows.Fixed
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Builds one grid row per team in the selected team group, reading team score tables from
    ''' m_dsScores after SetupTournamentScores(False); pairing details come from searching the
    ''' round's pairings rather than from a player-list row.
    ''' </summary>
    Private Sub LoadTeamGrid()
        Dim dtGrossValuesFinal As DataTable
        Dim dtNetValuesFinal As DataTable
        Dim dtPlayedTeamGross As DataTable
        Dim intLoopPlayerIndex As Integer
        Dim intTeamCounter As Integer
        Dim intShowPlayerCounter As Integer
        Dim fgFlightGroup As CFlightGroup
        Dim objFlights As CFlights
        Dim arlPlayerPairings As New ArrayList
        Dim objPairings As CPairings
        Dim objTeams As CTeams
        Dim strScoreTypeSubTotal As String
        Dim strScoreTypeTotal As String

        ' Same mapping as in LoadPlayerGrid: only GrossNet reads "Total"/"SubTotal", all other
        ' types read the Chicago columns.
        Select Case m_objScoringSettings.ScoreType
            Case TPPScoreType.GrossNet, TPPScoreType.GrossNet
                strScoreTypeTotal = "Total"
                strScoreTypeSubTotal = "SubTotal"
            Case Else
                strScoreTypeTotal = "Chicago"
                strScoreTypeSubTotal = "ChicagoSubTotal"
        End Select

        SetWaitCursor(True)
        objTeams = m_objTeamGroup.Teams
        Me.m_bFirstRound = (m_objRound.Round = 1)

        objPairings = g_objTournament.Pairings

        Dim objPlayerPairing As CPairing
        Dim blnRedraw As Boolean
        Dim hshViewedCourses As Hashtable
        Dim dsdTeamGrossFinalMember() As DataRow
        Dim intTeamID As Integer
        Dim objTeam As CTeam
        Dim objTR As CTeamRound
        Dim strTeamDisplay As String
        Dim strFilterTeamStats As String
        Dim dtrTeamNetFinalMember As DataRow
        Dim dtrTeamScoreFinal As DataRow
        Dim dtrTeamNetFinal As DataRow
        Dim intRow As Integer
        Dim intForwardGross As Integer
        Dim intForwardNet As Integer
        Dim intBackwardGross As Integer
        Dim intBackwardNet As Integer
        Dim objFlight As CFlight
        Dim strFlightDisplay As String
        Dim objPairingMember As CPairingGroupMember
        Dim objTestTeamMembers As CTeamMembers
        Dim objTestTeamMember As CTeamMember
        Dim objPairingCourse As CCourse
        Dim objCourse As CCourse
        Dim objHoleNames As CCourseHoleNames
        Dim objPairingGroup As CPairingGroup

        ' Keeps only pairings whose tournament round matches the scoring settings; this list is
        ' searched for every team below.
        For Each objPlayerPairing In objPairings
            If objPlayerPairing.TournamentRound.TournamentRoundID = m_objScoringSettings.TournamentRoundID Then
                arlPlayerPairings.Add(objPlayerPairing)
            End If
        Next

        SetupTournamentScores(False)
        intTeamCounter = objTeams.Count

        If m_objScoringSettings.FlightGroupID > 0 Then
            fgFlightGroup = g_objTournament.FlightGroups.Find(m_objScoringSettings.FlightGroupID)
        End If

        ' objFlights stays Nothing without a flight group, which later clears the flight columns
        ' for every team.
        If Not fgFlightGroup Is Nothing Then
            objFlights = fgFlightGroup.Flights
        End If

        ' The plain or Stableford team tables are chosen by the same "<> GrossNet" test as the
        ' column names above.
        If m_objScoringSettings.ScoreType <> TPPScoreType.GrossNet Then
            dtGrossValuesFinal = m_dsScores.Tables("TeamGrossStableford")
            dtNetValuesFinal = m_dsScores.Tables("TeamNetStableford")
        Else
            dtGrossValuesFinal = m_dsScores.Tables("TeamGross")
            dtNetValuesFinal = m_dsScores.Tables("TeamNet")
        End If
        dtPlayedTeamGross = m_dsScores.Tables("TeamGross")

        With grdPlayers
            blnRedraw = .Redraw
            .Redraw = False

            ' team game does not support this now.
            .Cols(PlayerGridColumns.TeamHandicap).Visible = False
            ' Sized for every team, then reduced by one for each team with no gross row in this
            ' round, as in the player grid.
            .Rows.Count = .Rows.Fixed + intTeamCounter
            hshViewedCourses = New Hashtable

            For intLoopPlayerIndex = 0 To intTeamCounter - 1
                objTeam = objTeams(intLoopPlayerIndex)
                strTeamDisplay = objTeam.Name
                ' Names starting with "Team " are shown with the number padded to six digits, e.g.
                ' 5 becomes "Team 000005".
                If strTeamDisplay.StartsWith("Team ") Then
                    strTeamDisplay = "Team " + objTeam.Number.ToString("000000")
                End If

                objTR = m_objTeamRounds.Find(objTeam.TeamID, TPPTeamRoundFind.TeamID)
                intTeamID = objTeam.TeamID

                strFilterTeamStats = ("TeamID =" & intTeamID.ToString & " AND Round = " & m_objRound.Round.ToString)

                dsdTeamGrossFinalMember = dtGrossValuesFinal.Select(strFilterTeamStats)
                ' A zero-length result removes one row and skips the team; shown teams are packed
                ' by intShowPlayerCounter.
                If (dsdTeamGrossFinalMember Is Nothing) OrElse (dsdTeamGrossFinalMember.GetUpperBound(0) < 0) Then
                    'group was not assigned to a flight
                    'Do not show - give other players a chance to be selected.
                    .Rows.Count -= 1
                Else
                    dtrTeamScoreFinal = dsdTeamGrossFinalMember(0)
                    ' Both net variables take the first net row for the same filter, and
                    ' TotalX/SubTotalX are read from that net row.
                    dtrTeamNetFinalMember = dtNetValuesFinal.Select(strFilterTeamStats)(0)
                    dtrTeamNetFinal = dtNetValuesFinal.Select(strFilterTeamStats)(0)

                    intShowPlayerCounter += 1

                    ' is the total score "X"?
                    If Convert.ToBoolean(dtrTeamNetFinal("TotalX")) Then
                        intForwardNet = 9999
                        intBackwardNet = 9999
                    Else
                        intForwardNet = Convert.ToInt32(dtrTeamScoreFinal.Item(strScoreTypeTotal))
                        intBackwardNet = Convert.ToInt32(dtrTeamNetFinalMember.Item(strScoreTypeTotal))
                    End If

                    If Convert.ToBoolean(dtrTeamNetFinal("SubTotalX")) Then
                        intForwardGross = 9999
                        intBackwardGross = 9999
                    Else
                        intForwardGross = Convert.ToInt32(dtrTeamScoreFinal.Item(strScoreTypeSubTotal))
                        intBackwardGross = Convert.ToInt32(dtrTeamNetFinalMember.Item(strScoreTypeSubTotal))
                    End If

                    intRow = .Rows.Fixed + intShowPlayerCounter - 1

                    ' For individual calculations used for the player grid display.
                    grdPlayers.Item(intRow, "ID") = intTeamID
                    grdPlayers.Item(intRow, 2) = strTeamDisplay
                    ' Column 22 holds a team position in the player grid and is set to 0 for team
                    ' rows.
                    grdPlayers.Item(intRow, 22) = 0
                    ' Column 12 shows the team name followed by its members' full names joined
                    ' with " / " in parentheses.
                    grdPlayers.Item(intRow, 12) = objTeam.Name + " (" + objTeam.TeamDisplay(CTeam.DisplayOptions.FullName, " / ") + ")"
                    grdPlayers.Item(intRow, 8) = objTeam.Number 'Team Number
                    grdPlayers.Item(intRow, 13) = CourseHandicapFormat(CType(dtrTeamScoreFinal("CourseHandicap"), Integer))
                    ' Totals go to columns 15 and 16 and subtotals to 18 and 19, matching the
                    ' player grid layout.
                    grdPlayers.Item(intRow, 15) = ScoreFormat(intForwardNet)
                    grdPlayers.Item(intRow, 18) = ScoreFormat(intForwardGross)
                    grdPlayers.Item(intRow, 16) = ScoreFormat(intBackwardNet)
                    grdPlayers.Item(intRow, 19) = ScoreFormat(intBackwardGross)
                    grdPlayers.Item(intRow, 20) = System.Enum.GetName(GetType(TPPStatus), CType(dtrTeamScoreFinal("StatusID"), Integer))

                    If Not objFlights Is Nothing Then
                        ' The flight is looked up by team ID; when none is found, or no flight
                        ' group is selected, both flight columns are cleared.
                        objFlight = objFlights.FindByMember(intTeamID)
                        If objFlight Is Nothing Then
                            grdPlayers.Item(intRow, 3) = Nothing
                            grdPlayers.Item(intRow, 1) = Nothing
                        Else
                            grdPlayers.Item(intRow, 3) = objFlight.Name
                            strFlightDisplay = objFlight.Name
                            If strFlightDisplay.StartsWith("Flight ") Then
                                strFlightDisplay = "Flight " + objFlight.Number.ToString("000000")
                            End If
                            grdPlayers.Item(intRow, 1) = strFlightDisplay
                        End If
                    Else
                        grdPlayers.Item(intRow, 3) = Nothing
                        grdPlayers.Item(intRow, 1) = Nothing
                    End If
                    ' For a Teams pairing each member's TournamentPlayerID is tried until one is
                    ' found; for a Players pairing the team ID itself is searched. The outer loop
                    ' stops at the first pairing that yields a member.
                    If Not arlPlayerPairings Is Nothing AndAlso arlPlayerPairings.Count > 0 Then
                        objPairingMember = Nothing
                        For Each objPairingIn As CPairing In arlPlayerPairings
                            Select Case objPairingIn.Type
                                Case TPPPairingTypes.Teams
                                    objTestTeamMembers = objTeam.Members
                                    For Each objTestTeamMember In objTestTeamMembers
                                        If Not objTestTeamMember.Member Is Nothing Then
                                            objPairingMember = PairingFindPairingMemberFromMember(objPairingIn, objTestTeamMember.Member.TournamentPlayerID)
                                            If Not objPairingMember Is Nothing Then Exit For
                                        End If
                                    Next
                                Case TPPPairingTypes.Players
                                    objPairingMember = PairingFindPairingMemberFromMember(objPairingIn, intTeamID)
                            End Select
                            If Not objPairingMember Is Nothing Then Exit For
                        Next
                        ' With no pairing member found, the row is filled with zero time, tee and
                        ' position and no sub-tee or hole names.
                        If objPairingMember Is Nothing Then
                            PopulatePlayerGridPairingInformation(intRow, 0, 0, 0, Nothing, 0, objPairingCourse, Nothing)
                        Else
                            objPairingGroup = objPairingMember.Group
                            objCourse = objPairingGroup.Wave.Pairing.TournamentCourse.CourseObject
                            objHoleNames = Nothing
                            ' Hashtable.Item returns Nothing for an unseen CourseID, so each
                            ' course's HoleNames is read once per grid load and reused for later
                            ' teams on the same course.
                            objHoleNames = hshViewedCourses.Item(objCourse.CourseID)
                            If objHoleNames Is Nothing Then
                                objHoleNames = objCourse.HoleNames
                                hshViewedCourses.Add(objCourse.CourseID, objHoleNames)
                            End If
                            ' The time comes from the pairing group's Time, and the position from
                            ' the found member.
                            Me.PopulatePlayerGridPairingInformation(intRow, objPairingGroup.Time.Hour, objPairingGroup.Time.Minute, objPairingGroup.Tee, objPairingGroup.SubTee, objPairingMember.Position, objCourse, objHoleNames)
                        End If

                    End If

                End If

            Next

            .AutoSizeRows()
            .Redraw = blnRedraw

        End With

        objTeams = Nothing

        ' Same finishing order as LoadPlayerGrid: options are applied, the cursor is cleared, and
        ' the first data row is selected if any exist.
        SetGroupOptions()
        SetShowOptions()
        SetWaitCursor(False)
        With grdPlayers
            If .Rows.Count > .Rows.Fixed Then
                .Row = .Rows.Fixed
            End If
        End With

    End Sub

End Class
