Imports GARMEREX.TPP
Imports GARMEREX.TPP.Infrastructure
Imports System.Reflection

''' <summary>
''' Builds stroke play leaderboards and round pairings for real-time reports from the host's
''' tournament and settings. Progress is reported to the host along the way.
''' </summary>
Friend Class CRealTimeCalculation
    Implements IDisposable


#Region " Variables "

    ''' <summary>
    ''' Every method reads the tournament, settings and host through this field, so the object
    ''' cannot be used after Dispose.
    ''' </summary>
    Private m_objTPP As TPPRealTime

    Private Const mc_szProgress As String = "Calculating Scores..."
    Private Const mc_szProgressPairing As String = "Building Pairings..."

#End Region

#Region " Stroke Play Calculation "

    Friend Function CalculateStrokePlayScores(ByVal bTeams As Boolean, _
            Optional ByVal objMaxRound As BusinessLayer.CTournamentRound = Nothing, Optional ByRef objScoreRounds As CRounds = Nothing) As DataSet

        '********************************************************************************************
        'Description:  This method will return the data sets for an overall score and round information
        '
        'Parameters: bTeams - calculate for teams or not
        '            objMaxRound - the 'maximum' round for which we will calculate up to.  This is used
        '              for pairing scores.  In most cases, this is nothing.
        '            objScoreRounds - of scoring method variations (like Best X of Y), you can populate
        '              this variation.  If not populated, it uses the settings from objMaxRound (default scoring)
        '
        'Modification history:
        '
        '********************************************************************************************

        Dim objTournamentRounds As BusinessLayer.CTournamentRounds = Me.m_objTPP.Tournament.Rounds()
        Dim nRound() As Integer
        Dim objParameters As RealTimeSettings.CRealTimeSettings = Me.m_objTPP.Parameters()
        Dim objStrokeScoringSettings As RealTimeSettings.TPPRealTimeStrokeScoringItems = objParameters.StrokeScoring()

        Dim nTeamGroupID As Integer
        Dim nFlightGroupID As Integer
        Dim objTeamScoringRounds As CRounds
        Dim objRound As CRound
        Dim objTournamentRound As BusinessLayer.CTournamentRound


        '!!! NOTE -> if the objMaxRound is set, the setup here
        'should be done on the objMaxRound and objScoreRounds

        'If we are setting up for a pairing, we do not use
        'the currently selected options.
        If objMaxRound Is Nothing Then

            'Initialize everything to the currently selected information
            nTeamGroupID = objParameters.TeamGroupID
            nFlightGroupID = objParameters.FlightGroupID
            objTeamScoringRounds = objParameters.TeamScoringRounds
            nRound = objParameters.SelectedRounds

        Else

            'Initialize everything to nothing as this is for a pairing and
            'we need to use each rounds default scoring rules and not the 'new'
            'scoring rules we want to use
            nTeamGroupID = -1
            nFlightGroupID = -1
            ' Pairing scores always use individual scoring with each round's own default
            ' method. The team and flight groups are also cleared, so the current report
            ' settings cannot change the previous-round scores.
            bTeams = False
            objTeamScoringRounds = Nothing

            'Find all previous rounds up until the max round
            If objMaxRound.Round >= 2 Then

                'Find all the rounds up to the maximum round and copy all the rounds up to the max round
                Dim objTempRounds As New ArrayList
                For Each objTournamentRound In objTournamentRounds
                    'Skip group rounds
                    If objTournamentRound.RoundType = BusinessLayer.TPPRoundTypes.GroupStageTeam Then Continue For
                    ' The comparison is strictly less than, so the max round itself is never
                    ' scored. For max round 3, only rounds 1 and 2 are scored.
                    If objTournamentRound.Round < objMaxRound.Round Then
                        objTempRounds.Add(objTournamentRound.TournamentRoundID)
                    End If
                Next
                If objTempRounds.Count > 0 Then
                    ' ToArray with a type gives a typed Integer array that can be used in
                    ' place of the selected rounds.
                    nRound = CType(objTempRounds.ToArray(GetType(Integer)), Integer())
                End If

            End If

        End If

        'Get rid of these options as the scoring procecess doesn't know what to do with them
        objParameters = Nothing

        'Make sure variables are set correctly
        If Not bTeams Then
            ' The team group is checked before it is cleared. Selecting a team group on an
            ' individual report also turns off flights, and flights stay on only when no team
            ' group was chosen.
            If nTeamGroupID > -1 Then nFlightGroupID = -1
            nTeamGroupID = -1
        End If

        'If some rounds are selected
        If Not nRound Is Nothing AndAlso nRound.Length > 0 Then

            'Add all the rounds to be scored
            objScoreRounds = New CRounds
            For Each nTournamentRoundID As Integer In nRound

                objTournamentRound = objTournamentRounds.Find(nTournamentRoundID, BusinessLayer.TPPTournamentRoundFind.ID)
                'If group round, get out
                If objTournamentRound.RoundType = BusinessLayer.TPPRoundTypes.GroupStageTeam Then Continue For

                ' With a team group, a round is scored only if it appears in the team scoring
                ' rounds, using that entry's method, balls and pro setting. Rounds missing
                ' from that list are dropped.
                If nTeamGroupID > -1 Then
                    For Each objRound In objTeamScoringRounds
                        If objRound.TournamentRoundID = nTournamentRoundID Then
                            objScoreRounds.Add(objRound.TournamentRoundID, objRound.ScoringMethod, objRound.Balls, objRound.AlwaysUsePro)
                            Exit For
                        End If
                    Next
                Else
                    objScoreRounds.Add(nTournamentRoundID)
                End If

            Next

            'If there are rounds that we can score
            If objScoreRounds.Count > 0 Then

                'Now run the ranking process
                Dim objScorePostProcess As New Scoring.PostProcess.CScoringPostProcess()
                Dim nTeamScoringSort As Integer
                Dim nScoringFlightRankMode As Integer

                ' The scoring call expects 0 rather than -1 for "no team group" and "no flight
                ' ranking".
                If nTeamGroupID = -1 Then
                    nTeamScoringSort = 0
                Else
                    nTeamScoringSort = nTeamGroupID
                End If
                If nFlightGroupID = -1 Then
                    nScoringFlightRankMode = 0
                Else
                    nScoringFlightRankMode = nFlightGroupID
                End If

                'Set the event handler so we can get events and run the scoring process
                AddHandler objScorePostProcess.ProgressChanged, AddressOf ScorePostProcess_ProgressChanged
                Dim dsResults As DataSet = objScorePostProcess.RunScoring( _
                    Me.m_objTPP.Tournament(), _
                    bTeams, _
                    (nFlightGroupID > -1), _
                    True, _
                    objStrokeScoringSettings.HandicapMethod, _
                    objStrokeScoringSettings.ScoreType, _
                    objStrokeScoringSettings.TieBreakMethod, _
                    Scoring.PostProcess.TPPScoringLeaderboard.None, _
                    objScoreRounds, _
                    nTeamScoringSort, _
                    0, _
                    nScoringFlightRankMode, _
                    False, _
                    False, _
                    True, _
                    objStrokeScoringSettings.IncludeStatusedPlayers)
                RemoveHandler objScorePostProcess.ProgressChanged, AddressOf ScorePostProcess_ProgressChanged
                Return dsResults

            End If

        End If

        'If we get here, then no scores were calculated
        Return Nothing

    End Function

    ''' <summary> This sorts the data table and updates column. </summary>
    Private Sub RankResults(ByRef objResults As CRealTimeStrokeResults, ByVal bEndOfRound As Boolean, _
            ByVal nSortMethod As RealTimeSettings.TPPRealTimeHTMLEndOrRound, _
            ByVal nRoundLength As Integer, Optional ByVal bOnlyHouse As Boolean = False)

        'Sort the data set.
        If bEndOfRound AndAlso nSortMethod = RealTimeSettings.TPPRealTimeHTMLEndOrRound.Strokes Then
            ' At the end of the round, when the option asks for it, the order comes from the
            ' scoring rank. Otherwise it comes from the score to par.
            objResults.Sort(New CRealTimeStrokeResultsSort(CRealTimeStrokeResultsSort.SortMethod.Rank))
        Else
            objResults.Sort(New CRealTimeStrokeResultsSort(CRealTimeStrokeResultsSort.SortMethod.ToPar))
        End If


        'Declare variables
        Dim nCount As Integer = objResults.Count
        Dim nFlightID As Integer = -1
        Dim nTies As Integer
        Dim nPosition As Integer = 1
        Dim objFieldPositionInfo As FieldInfo
        Dim objFieldPositionDisplay As FieldInfo

        ' The fields are looked up by name through reflection. Renaming Position,
        ' PositionDisplay, PositionHouse or PositionHouseDisplay on CRealTimeStrokeResult
        ' makes GetField return Nothing, and the SetValue calls then fail.
        If bOnlyHouse Then
            objFieldPositionInfo = GetType(CRealTimeStrokeResult).GetField("PositionHouse")
            objFieldPositionDisplay = GetType(CRealTimeStrokeResult).GetField("PositionHouseDisplay")
        Else
            objFieldPositionInfo = GetType(CRealTimeStrokeResult).GetField("Position")
            objFieldPositionDisplay = GetType(CRealTimeStrokeResult).GetField("PositionDisplay")
        End If

        ' First, put the person with the lowest total first and assign the 
        ' rank and rank the rest of the column
        Dim objPreviousResult As CRealTimeStrokeResult = Nothing
        For Each objResult As CRealTimeStrokeResult In objResults

            'If new flight then start over.
            If nFlightID <> objResult.FlightID Then
                nPosition = 1
                nTies = 0
                nFlightID = objResult.FlightID
                objPreviousResult = Nothing
            End If

            'If we are waiting for the round to start then don't worry about ranking.
            Dim bIsRoundStarted As Boolean = objResult.RoundStarted
            If Not bIsRoundStarted Then
                ' A result not yet started on its subtotal row can still count as started
                ' through its first round score. Every result must therefore carry at least
                ' one round score.
                bIsRoundStarted = objResult.RoundScores(0).RoundStarted
            End If

            If bIsRoundStarted Then
                'Set the position.


                If (Not bOnlyHouse OrElse objResult.Hole >= nRoundLength) Then
                    If objPreviousResult Is Nothing Then
                        'If first player, set position.
                        objFieldPositionInfo.SetValue(objResult, nPosition)
                        objFieldPositionDisplay.SetValue(objResult, nPosition.ToString)
                        nTies = 1
                    ElseIf (Not bEndOfRound AndAlso objPreviousResult.TotalToPar = objResult.TotalToPar) OrElse _
                            (bEndOfRound AndAlso Convert.ToInt32(objFieldPositionInfo.GetValue(objPreviousResult)) = Convert.ToInt32(objFieldPositionInfo.GetValue(objResult))) Then
                        'If a tie, then tie remaining players.
                        nTies = nTies + 1
                        Dim szDisplay As String = String.Format("T{0}", nPosition)
                        objFieldPositionInfo.SetValue(objResult, nPosition)
                        objFieldPositionDisplay.SetValue(objResult, szDisplay)
                        ' The previous player was first written as a plain number, so it is
                        ' rewritten with the shared "T" display once the tie is found.
                        objFieldPositionInfo.SetValue(objPreviousResult, nPosition)
                        objFieldPositionDisplay.SetValue(objPreviousResult, szDisplay)
                    Else
                        'A new high player.
                        nPosition = nPosition + nTies
                        objFieldPositionInfo.SetValue(objResult, nPosition)
                        objFieldPositionDisplay.SetValue(objResult, nPosition.ToString)
                        nTies = 1
                    End If
                    objPreviousResult = objResult
                Else
                    If bOnlyHouse Then
                        ' nCount + 1 is larger than any position this loop can give, since
                        ' positions never pass the number of results.
                        objFieldPositionInfo.SetValue(objResult, nCount + 1)
                        objFieldPositionDisplay.SetValue(objResult, Nothing)
                    End If

                End If
            End If

        Next


        'Put the players who have not started at the end
        For Each objResult As CRealTimeStrokeResult In objResults
            Dim bIsRoundStarted As Boolean = objResult.RoundStarted

            'Have they actually started round.  Not projected information.
            If Not bIsRoundStarted AndAlso Not objResult.RoundScores(0).RoundStarted Then
                ' This runs after ranking and uses the same nCount + 1 value, so players who
                ' have not started always rank last. The only exception is a player whose
                ' projected round score shows the round as started.
                objFieldPositionInfo.SetValue(objResult, nCount + 1)
                objFieldPositionDisplay.SetValue(objResult, Nothing)
            End If
        Next
    End Sub

    Private Sub GetStrokePlayDataTables(ByVal dsData As DataSet, ByVal bTeams As Boolean, ByVal bGross As Boolean, _
            ByRef dtSubTotal As DataTable, ByRef dtRound As DataTable, ByRef dtHBH As DataTable, ByRef dtPlayerSubTotal As DataTable)

        '********************************************************************************************
        'Description:  This method picks out all the datatables to be used for the later calculation
        '              based on team or not and gross and net.
        '
        'Parameters: dsData - data set from tournament process we are going to look at
        '            bTeams - are we calculating for teams
        '            bGross - do we want gross scores
        '            dtSubTotal - datatable that contains the overall subtotal
        '            dtRound - datatable that contains subtotals for the round
        '            dtHBH - datatable that has the scores hole by hole
        '            dtPlayerSubTotal - datatable that contains the player subtotals for teams
        '
        'Modification history:
        '
        '********************************************************************************************

        If dsData Is Nothing Then Exit Sub

        'If scored for an overall team score
        If bTeams Then

            ' For team scoring the player subtotal table is also picked, so that team members
            ' can be listed. For individual scoring dtPlayerSubTotal is left as passed.
            If bGross Then
                dtSubTotal = dsData.Tables("TEAMGROSS")
                dtRound = dsData.Tables("TEAMGROSSROUND")
            Else
                dtSubTotal = dsData.Tables("TEAMNET")
                dtRound = dsData.Tables("TEAMNETROUND")
            End If
            dtHBH = dsData.Tables("TEAMHBH")
            If bGross Then
                dtPlayerSubTotal = dsData.Tables("PLAYERGROSS")
            Else
                dtPlayerSubTotal = dsData.Tables("PLAYERNET")
            End If

        Else

            If bGross Then
                dtSubTotal = dsData.Tables("PLAYERGROSS")
                dtRound = dsData.Tables("PLAYERGROSSROUND")
            Else
                dtSubTotal = dsData.Tables("PLAYERNET")
                dtRound = dsData.Tables("PLAYERNETROUND")
            End If
            dtHBH = dsData.Tables("PLAYERHBH")

        End If

    End Sub

    Private Sub GetStrokePlayInformation(ByVal bTeams As Boolean, ByVal bTeamsReport As Boolean, _
            ByVal objRounds As BusinessLayer.CTournamentRounds, ByVal objMaxRound As BusinessLayer.CTournamentRound, _
            ByVal drUniverse() As DataRow, _
            ByVal dsData As DataSet, ByVal objPairingResults As CRealTimePairingResults, _
            ByVal bGross As Boolean, ByVal objTPlayers As BusinessLayer.CTournamentPlayers, _
            ByVal objTeams As BusinessLayer.CTeams, ByVal objCourses As BusinessLayer.CTournamentCourses, _
            ByRef objResultsList As CRealTimeStrokeResults, _
            Optional ByVal objTeamMembers As BusinessLayer.CTeamMembers = Nothing, _
            Optional ByVal bProgress As Boolean = False, Optional ByVal nPctStart As Integer = 0, Optional ByVal nPctEnd As Integer = 100)

        '********************************************************************************************
        'Description:  This method will return scores based on stroke play information
        '
        'Parameters: bTeams - calculate for teams or not
        '
        'Modification history:
        '
        ' 01/28/09    Added StatusID variable to get the players status for retired players
        '
        '********************************************************************************************

        'Declare variables.
        Dim drSubTotal As DataRow
        Dim drSubTotals() As DataRow
        Dim drRound As DataRow
        Dim drRounds() As DataRow
        Dim drHole As DataRow
        Dim dtSubTotal As DataTable
        Dim dtRounds As DataTable
        Dim dtHBH As DataTable
        Dim dtPlayerSubTotal As DataTable
        Dim nPlayerOrTeamID As Integer
        Dim nCounter As Integer
        Dim nTeeID As Integer
        Dim objParameters As RealTimeSettings.TPPRealTimeReportOptions = Me.m_objTPP.Parameters.ReportOptions(False)
        Dim objResult As CRealTimeStrokeResult
        Dim objResultRound As CRealTimeStrokeResultRound
        Dim objRound As BusinessLayer.CTournamentRound
        Dim objTPlayer As BusinessLayer.CTournamentPlayer = Nothing
        Dim objSort As CRealTimeStrokeResultsSort = Nothing


        'Set up a sort for team ranking
        If bTeams AndAlso objParameters.PlayersOnTeamReport Then
            If objParameters.PlayerTeamSort = RealTimeSettings.TPPRealTimeHTMLPlayerTeam.Score Then
                objSort = New CRealTimeStrokeResultsSort(CRealTimeStrokeResultsSort.SortMethod.ToPar)
            Else
                objSort = New CRealTimeStrokeResultsSort(CRealTimeStrokeResultsSort.SortMethod.PlayerSeed)
            End If
        End If

        'Get all the source tables referenced
        GetStrokePlayDataTables(dsData, bTeams, bGross, dtSubTotal, dtRounds, dtHBH, dtPlayerSubTotal)

        Dim objTeam As BusinessLayer.CTeam = Nothing
        ' This holds a column name, not an ID. It is used both to read the ID and to build the
        ' Select filters below.
        Dim nPrimaryID As String
        If bTeams Then
            nPrimaryID = "TeamID"
        Else
            nPrimaryID = "TournamentPlayerID"
        End If

        'If no universe, then get all players to calculate
        If drUniverse Is Nothing Then
            ' With no row set given, every row of the subtotal table is used. When no
            ' subtotal table exists for this team or individual mode, no results are added.
            If dtSubTotal Is Nothing Then Exit Sub
            drUniverse = dtSubTotal.Select()
        End If
        Dim nLength As Integer = drUniverse.Length

        'Loop through each player and build object
        Dim szPlayer As String
        Dim szPlayerDetail As String
        For Each drSubTotal In drUniverse

            'Get the player/team information
            nPlayerOrTeamID = Convert.ToInt32(drSubTotal.Item(nPrimaryID))
            szPlayer = Nothing
            szPlayerDetail = Nothing
            If bTeams Then
                objTeam = objTeams.Find(nPlayerOrTeamID)
                If Not objTeam Is Nothing Then
                    szPlayer = modTPPRealTimeFunctions.GetTPPRealTimeHTMLTeamDisplay(objTeam, objParameters.TeamDisplay)
                    szPlayerDetail = Nothing
                End If
            Else
                objTPlayer = objTPlayers.Find(nPlayerOrTeamID, BusinessLayer.TPPTournamentPlayerFind.ID)
                If Not objTPlayer Is Nothing Then
                    szPlayer = GetTPPRealTimeHTMLPlayerName(objTPlayer, objParameters.PlayerName)
                    If bTeamsReport Then
                        'For team player reports, get detail from the team, not the tournament player.
                        szPlayerDetail = GetTPPRealTimeHtmlPlayerDetail(objTPlayer, objParameters.TeamPlayerDetail, Nothing, objTeams)
                    Else
                        szPlayerDetail = GetTPPRealTimeHtmlPlayerDetail(objTPlayer, objParameters.PlayerDetail, Nothing, objTeams)
                    End If
                End If
            End If

            'Get the total for the round and break it down by front and back
            If drSubTotal.Item("TournamentTeeID") Is DBNull.Value Then
                nTeeID = 0
            Else
                nTeeID = Convert.ToInt32(drSubTotal.Item("TournamentTeeID"))
            End If

            objResult = objResultsList.Add( _
                nPlayerOrTeamID, _
                drSubTotal.Item("SubTotalRank").ToString(), _
                Convert.ToInt32(drSubTotal.Item("SubTotalRankNumeric")), _
                szPlayer, _
                szPlayerDetail, _
                GetCourseTeeObject(objCourses, nTeeID), _
                Convert.ToInt32(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(drSubTotal("FlightID"), -1)))
            If bTeams Then
                ' Teams have no separate last name, so the team display name is used for both
                ' name fields when sorting.
                objResult.LastName = objResult.Name
                objResult.Fullname = objResult.Name
            Else
                objResult.LastName = objTPlayer.LastName
                objResult.Fullname = objTPlayer.NameFull()
            End If
            objResult.Total = Convert.ToInt32(drSubTotal.Item("SubTotal"))
            objResult.TotalToPar = Convert.ToInt32(drSubTotal.Item("SubTotalRelToPar"))
            objResult.TotalDisplay = drSubTotal.Item("SubTotalDisplay").ToString()
            objResult.TotalToParDisplay = drSubTotal.Item("SubTotalRelToParDisplay").ToString()
            objResult.Hole = Convert.ToInt32(drSubTotal.Item("HolesComplete"))
            objResult.RoundStarted = Convert.ToBoolean(drSubTotal.Item("RoundStarted"))
            objResult.Round = Convert.ToInt32(drSubTotal.Item("Round"))
            objResult.Status = CType(Convert.ToInt32(drSubTotal.Item("StatusID")), Infrastructure.TPPStatus)

            'Get the seeds for the player
            If Not objTeamMembers Is Nothing Then
                Dim objTeamMember As BusinessLayer.CTeamMember = objTeamMembers.Find(objResult.ID, BusinessLayer.TPPTeamMemberFind.TournamentPlayerID)
                If Not objTeamMember Is Nothing Then
                    objResult.Seed = objTeamMember.Position
                End If
            End If

            'For the given player or team, get all the subtotals for round
            drSubTotals = dtRounds.Select(String.Format("{0}= {1}", nPrimaryID, objResult.ID))
            'Fill in summary scores
            For Each drRound In drSubTotals

                If drRound.Item("TournamentTeeID") Is DBNull.Value Then
                    nTeeID = 0
                Else
                    nTeeID = Convert.ToInt32(drRound.Item("TournamentTeeID"))
                End If
                objRound = objRounds.Find(Convert.ToInt32(drRound.Item("Round")), BusinessLayer.TPPTournamentRoundFind.Round)

                Dim nSide As Infrastructure.TPPSide
                If bTeams Then
                    ' Assigning Nothing to the enum sets it to its zero value. Team rounds
                    ' carry no side.
                    nSide = Nothing
                Else
                    nSide = CType(drRound.Item("Side"), Infrastructure.TPPSide)
                End If
                objResultRound = objResult.RoundScores.Add( _
                    objRound, _
                    Convert.ToInt32(drRound.Item("Total")), _
                    Convert.ToInt32(drRound.Item("TotalRelToPar")), _
                    drRound.Item("TotalDisplay").ToString(), _
                    drRound.Item("TotalRelToParDisplay").ToString(), _
                    Convert.ToInt32(drRound.Item("Front")), _
                    drRound.Item("FrontDisplay").ToString(), _
                    Convert.ToInt32(drRound.Item("Back")), _
                    drRound.Item("BackDisplay").ToString(), _
                    Convert.ToInt32(drRound.Item("HolesComplete")), _
                    Convert.ToBoolean(drRound.Item("RoundStarted")), _
                    GetCourseTeeObject(objCourses, nTeeID), _
                    CType(Convert.ToInt32(drRound.Item("StatusID")), Infrastructure.TPPStatus), _
                    Convert.ToBoolean(drRound.Item("Cut")), nSide)

                'Now add pairings if not teams
                If Not bTeams AndAlso Not objPairingResults Is Nothing Then
                    ' Tee times are matched by round number and player ID, so they only exist
                    ' for individual rows.
                    Dim objPairingResult As CRealTimePairingResult = objPairingResults.Find(objRound.Round)
                    If Not objPairingResult Is Nothing Then
                        Dim objPairingRoundResults As CRealTimePairingRoundResults = objPairingResult.Results
                        If Not objPairingRoundResults Is Nothing Then
                            Dim objPairingRoundResult As CRealTimePairingRoundResult = objPairingRoundResults.Find(nPlayerOrTeamID)
                            If Not objPairingRoundResult Is Nothing Then
                                objResultRound.TeeTime = objPairingRoundResult.TeeTime
                                objResultRound.TeeDisplay = objPairingRoundResult.TeeDisplay
                                objResultRound.Tee = objPairingRoundResult.Tee
                                objResultRound.PairingPosition = objPairingRoundResult.Position
                            End If
                        End If
                    End If
                End If

                'Need to see if we need to copy the scores to the result
                If objResultRound.RoundObject.Round = objResult.Round Then
                    objResult.CopyRoundInformation(objResultRound)
                End If

                'For the given round, get the hole by hole
                drRounds = dtHBH.Select(String.Format("{0} = {1} AND Round = {2}", nPrimaryID, objResult.ID, objResultRound.RoundObject.Round))
                For Each drHole In drRounds
                    If bGross Then
                        ' Unplayed holes are still added, with 0 and no display, so every hole
                        ' keeps its place in the list.
                        If drHole("GrossScoreHoleRaw") Is DBNull.Value Then
                            objResultRound.Holes.Add(Convert.ToInt32(drHole.Item("Hole")), 0, Nothing)
                        Else
                            objResultRound.Holes.Add(Convert.ToInt32(drHole.Item("Hole")), Convert.ToInt32(drHole.Item("GrossScoreHoleRaw")), drHole.Item("GrossScoreHole").ToString())
                        End If
                    Else
                        If drHole("NetScoreHoleRaw") Is DBNull.Value Then
                            objResultRound.Holes.Add(Convert.ToInt32(drHole.Item("Hole")), 0, Nothing)
                        Else
                            objResultRound.Holes.Add(Convert.ToInt32(drHole.Item("Hole")), Convert.ToInt32(drHole.Item("NetScoreHoleRaw")), drHole.Item("NetScoreHole").ToString())
                        End If
                    End If
                Next

            Next

            'Need to fill in player detail scores.
            If bTeams Then

                drRounds = dtPlayerSubTotal.Select(String.Format("TeamID = {0}", objResult.ID))
                ' Subtotals are gross or net depending on scoring interested the team is using.
                ' In real time stroke results.
                GetStrokePlayInformation(False, True, objRounds, objMaxRound, drRounds, dsData, objPairingResults, bGross, objTPlayers, objTeams, objCourses, objResult.PlayerDetails, objTeam.Members(), False, 0, 100)

                'Need to set the order of the players on the team if needed.
                If Not objSort Is Nothing Then
                    objResult.PlayerDetails.Sort(objSort)
                End If

                ' Blank player tee times if different.
                For Each ObjSRTResult As CRealTimeStrokeResult In objResultsList
                    ObjSRTResult.SetPlayerTeeTime(False)
                Next
            End If

            objResult = Nothing
            nCounter += 1
            ' Plain division gives a fraction before scaling. With a range of 40 to 100 and 30
            ' of 60 done, the bar shows 40 + CInt(60 * 0.5) = 70.
            If bProgress Then SetProgressBar(mc_szProgress, nPctStart + CInt((nPctEnd - nPctStart) * (nCounter / nLength)))
        Next

    End Sub

    ''' <summary>	Gets a score for stroke play. </summary>
    Public Function CalculateStrokePlayResults(ByVal bTeams As Boolean) As CRealTimeStrokeResults

        '********************************************************************************************
        'Description:  This method will return real time stroke results based on scoring settings
        '
        'Parameters: bTeams - calculate for teams or not
        '
        'Modification history:
        '
        '********************************************************************************************

        'Run the calculations for stroke play scores calculations
        Dim objScoreRounds As CRounds = Nothing
        ' objScoreRounds comes back filled with the rounds actually scored and is later passed
        ' to the projected cut.
        Dim dsData As DataSet = CalculateStrokePlayScores(bTeams, Nothing, objScoreRounds)

        'Indicate that we are calculating the scores
        SetProgressBar(mc_szProgress, 0)

        'Get results from current or previous round including team level.
        Dim objParameters As RealTimeSettings.CRealTimeSettings
        Dim nRounds() As Integer
        Dim objCourses As BusinessLayer.CTournamentCourses
        Dim objTournament As BusinessLayer.CTournament
        Dim nTeamGroupID As Integer
        Dim objReportOptions As RealTimeSettings.TPPRealTimeReportOptions
        Dim objScoringSettings As RealTimeSettings.TPPRealTimeStrokeScoringItems
        Dim bGross As Boolean
        Dim objResults As CRealTimeStrokeResults
        Dim objPairingResults As CRealTimePairingResults
        Dim objRounds As BusinessLayer.CTournamentRounds
        Dim objLastRound As BusinessLayer.CTournamentRound = Nothing
        Dim objTPlayers As BusinessLayer.CTournamentPlayers
        Dim objTeams As BusinessLayer.CTeams = Nothing
        Dim objTeamGroup As BusinessLayer.CTeamGroup
        Dim objTeamGroups As BusinessLayer.CTeamGroups

        objTournament = Me.m_objTPP.Tournament()
        objCourses = objTournament.Courses()
        objRounds = objTournament.Rounds()

        SetProgressBar(mc_szProgress, 5)

        objParameters = Me.m_objTPP.Parameters()
        objScoringSettings = objParameters.StrokeScoring()

        nRounds = objParameters.SelectedRounds
        bGross = (objScoringSettings.ScoreMethod = RealTimeSettings.TPPRealTimeScoreMethod.Gross)

        'Get the last round information in the list
        If nRounds.Length > 0 Then
            objLastRound = modTPPRealTimeFunctions.GetStrokePlayMaxRound(nRounds, objRounds)
        End If

        'Get the team group if we want to sort by it
        nTeamGroupID = objParameters.TeamGroupID
        objTeamGroups = objTournament.TeamGroups()
        objTeamGroup = objTeamGroups.Find(nTeamGroupID)
        If Not objTeamGroup Is Nothing Then objTeams = objTeamGroup.Teams()
        objTPlayers = objTournament.Players()

        SetProgressBar(mc_szProgress, 10)

        'Now get the initial pairing data
        objPairingResults = CalculatePairings(mc_szProgress, 10, 40, False)
        SetProgressBar(mc_szProgress, 40)
        objResults = New CRealTimeStrokeResults(bTeams)


        If bTeams Then
            ' Team summary.
            ' Gives player level detail scores.
            GetStrokePlayInformation( _
                True, _
                True, _
                objRounds, _
                objLastRound, _
                Nothing, _
                dsData, _
                objPairingResults, _
                bGross, _
                objTPlayers, _
                objTeams, _
                objCourses, _
                objResults, _
                Nothing, True, 40, 100)

        Else
            ' Player level summary.
            GetStrokePlayInformation( _
                False, _
                bTeams, _
                objRounds, _
                objLastRound, _
                Nothing, _
                dsData, _
                objPairingResults, _
                bGross, _
                objTPlayers, _
                objTeams, _
                objCourses, _
                objResults, _
                Nothing, True, 40, 100)
        End If


        ' Add projected cut info.
        If objScoringSettings.IncludeProjectedCut Then

            ' This must be treated as follows:
            ' Match settings to selections.
            ' Player sums on player reports should always be player cut - regardless of team/player setting.
            ' Team reports cut by the selection ('team score - team' means team cut).  
            ' Player detail is not cut.
            Dim bCutTeams As Boolean
            ' A team cut needs both a team group and the team cut setting.
            If objTeamGroup Is Nothing OrElse Not objScoringSettings.ProjectedCutTeams Then
                bCutTeams = False
            Else
                bCutTeams = True
            End If

            ' The cut is added only when the report type matches the cut type. A player report
            ' with the team cut setting gets no cut, and player detail rows are never cut.
            If bTeams = bCutTeams Then

                ' Get flight to be used.
                Dim bFlights As Boolean
                Dim objFlightGroup As BusinessLayer.CFlightGroup = Nothing
                ' Only a positive flight group ID turns on flights for the cut.
                If Me.m_objTPP.Parameters.FlightGroupID > 0 Then
                    objFlightGroup = objTournament.FlightGroups().Find(Me.m_objTPP.Parameters.FlightGroupID)
                End If
                If objFlightGroup Is Nothing Then
                    bFlights = False
                Else
                    bFlights = True
                End If

                ' Get projected cut info.
                Dim objScoring As New Scoring.PostProcess.CScoringPostProcess
                Dim objDT As DataTable = objScoring.CalculateProjectedCut(dsData, objTournament, _
                            objScoringSettings.ProjectedCutCount, _
                            objScoringSettings.ProjectedCutWithin, objScoreRounds, _
                            bCutTeams, bGross, bFlights, objScoringSettings.ScoreType)
                objResults.ProjectedCut = objDT
            End If

        End If


        'Get the maximum round that was possible to play based on the round selection
        'and then set the round.  If they are equal, then set to the maximum round
        Dim bRoundComplete As Boolean = True
        Dim objResult As CRealTimeStrokeResult
        For Each objResult In objResults
            If objResult.Hole < CInt(objLastRound.RoundLength) Then
                bRoundComplete = False
                Exit For
            End If
        Next

        objReportOptions = m_objTPP.Parameters.ReportOptions(False)
        ' Ranking runs twice over the same list, once for Position and once for the house
        ' position. Each pass sorts again, so the second sort sets the final order.
        Me.RankResults(objResults, bRoundComplete, objReportOptions.EndOfRound, CInt(objLastRound.RoundLength), False)
        Me.RankResults(objResults, bRoundComplete, objReportOptions.EndOfRound, CInt(objLastRound.RoundLength), True)

        'Indicate that we are finished calculating the scores
        SetProgressBar(Nothing, 0)

        'Give back the results to the caller
        Return objResults

    End Function

    Private Function GetCourseTeeObject(ByVal objCourses As BusinessLayer.CTournamentCourses, _
            ByVal nTournamentTeeID As Integer) As BusinessLayer.CCourseTee

        'Get tournament information
        Dim objCourseTee As BusinessLayer.CCourseTee = Nothing
        If nTournamentTeeID > 0 Then
            Dim objTournamentTee As BusinessLayer.CTournamentTee
            objTournamentTee = objCourses.FindTee(nTournamentTeeID)
            If Not objTournamentTee Is Nothing Then objCourseTee = objTournamentTee.TeeObject
        End If

        'Give back the course/tee object
        Return objCourseTee

    End Function

#End Region

#Region " Pairings Calculations "

    Public Function CalculatePairings( _
            Optional ByVal szMessage As String = mc_szProgressPairing, _
            Optional ByVal nPctStart As Integer = 0, Optional ByVal nPctEnd As Integer = 100, _
            Optional ByVal bGetScores As Boolean = True) As CRealTimePairingResults

        '********************************************************************************************
        'Description:  This method will build all the pairing objects, this is common to all pairings
        '              report except the field report, but that one can build off of this
        '
        'Parameters: szMessage - progress message to display
        '            nPctStart, nPctEnd - progress range to use
        '            bGetScores - calculate the previous round scores
        '
        'Modification history:
        '
        '********************************************************************************************

        'Indicate that we are calculating the scores
        SetProgressBar(szMessage, nPctStart)

        'Declare variables
        Dim objRound As BusinessLayer.CTournamentRound
        Dim objCurrentResults As CRealTimePairingRoundResults
        Dim objParameters As RealTimeSettings.CRealTimeSettings = Me.m_objTPP.Parameters()
        Dim nRounds() As Integer = objParameters.SelectedRounds()
        Dim objTournamentRounds As BusinessLayer.CTournamentRounds = Me.m_objTPP.Tournament.Rounds()
        Dim objPairings As BusinessLayer.CPairings = Me.m_objTPP.Tournament.Pairings()
        Dim objScoringSettings As RealTimeSettings.TPPRealTimeStrokeScoringItems = Me.m_objTPP.Parameters.StrokeScoring()
        Dim bGross As Boolean = (objScoringSettings.ScoreMethod = RealTimeSettings.TPPRealTimeScoreMethod.Gross)
        Dim dtSubTotal As DataTable = Nothing
        Dim dtRound As DataTable = Nothing
        Dim dtHBH As DataTable = Nothing
        Dim dtPlayerSubTotal As DataTable = Nothing
        Dim bTeamNet As Boolean
        Dim objResults As New CRealTimePairingResults()
        Dim objRounds As ArrayList = modTPPRealTimeFunctions.GetRoundList(nRounds, objTournamentRounds)
        Dim objReportOptions As RealTimeSettings.TPPRealTimeReportOptions = objParameters.ReportOptions(False)
        Dim nTeamGroupID As Integer = objParameters.TeamGroupID
        Dim nFlightGroupID As Integer = objParameters.FlightGroupID
        Dim dRoundModified As Boolean

        'Get the overall scores
        objRound = CType(objRounds(objRounds.Count - 1), BusinessLayer.CTournamentRound)
        If bGetScores Then

            'Get all the source tables referenced
            Dim dsData As DataSet = CalculateStrokePlayScores(bTeamNet, objRound)
            GetStrokePlayDataTables(dsData, bTeamNet, bGross, dtSubTotal, dtRound, dtHBH, dtPlayerSubTotal)

            'Set the column update and add columns as needed
            If Not dtRound Is Nothing Then
                ' Keying the round table on player and round lets
                ' CalculatePairingPreviousScore find a row with Rows.Find, passing the ID and
                ' then the round in this order. Setting the key fails if any player and round
                ' pair appears twice.
                Dim dcKeys(1) As DataColumn
                dcKeys(0) = dtRound.Columns("TournamentPlayerID")
                dcKeys(1) = dtRound.Columns("Round")
                dtRound.PrimaryKey = dcKeys

            End If
        End If

        'Get team information by player.
        Dim objHash As Hashtable = Nothing
        Dim objTeams As BusinessLayer.CTeams = Nothing
        Dim objTeamGroup As BusinessLayer.CTeamGroup
        Dim objTeamGroups As BusinessLayer.CTeamGroups
        Dim objTeamMembers As BusinessLayer.CTeamMembers
        Dim objTeam As BusinessLayer.CTeam
        Dim objTeamMember As BusinessLayer.CTeamMember
        If nTeamGroupID > 0 Then
            objHash = New Hashtable
            objTeamGroups = Me.m_objTPP.Tournament.TeamGroups()
            objTeamGroup = objTeamGroups.Find(nTeamGroupID)
            If Not objTeamGroup Is Nothing Then
                objTeams = objTeamGroup.Teams()

                For Each objTeam In objTeams

                    objTeamMembers = objTeam.Members()
                    For Each objTeamMember In objTeamMembers
                        If Not objTeamMember.Member Is Nothing Then
                            ' Hashtable.Add throws on a duplicate key, so a player may belong
                            ' to only one team within the selected group.
                            objHash.Add(objTeamMember.Member.TournamentPlayerID, objTeam)
                        End If
                    Next

                Next
            Else
                ' An unknown team group ID is treated as no team group from here on.
                nTeamGroupID = 0
            End If
        End If

        'Get flight for player.
        Dim objFlights As BusinessLayer.CFlights
        Dim objFlight As BusinessLayer.CFlight
        Dim objFlightGroup As BusinessLayer.CFlightGroup
        Dim objFlightGroups As BusinessLayer.CFlightGroups
        Dim objFlightMembers As BusinessLayer.CFlightMembers
        Dim objFlightMember As BusinessLayer.CFlightMember
        Dim objTeamMembers2 As BusinessLayer.CTeamMembers
        Dim objTeamMember2 As BusinessLayer.CTeamMember
        Dim objFlightHash As Hashtable = Nothing
        If nFlightGroupID > 0 Then
            objFlightHash = New Hashtable
            objFlightGroups = Me.m_objTPP.Tournament.FlightGroups()
            objFlightGroup = objFlightGroups.Find(nFlightGroupID)
            If Not objFlightGroup Is Nothing Then
                objFlights = objFlightGroup.Flights()

                For Each objFlight In objFlights

                    objFlightMembers = objFlight.Members()
                    For Each objFlightMember In objFlightMembers
                        If objFlightGroup.Players Then
                            If Not objFlightMember.TournamentPlayer Is Nothing Then
                                ' Player flights map each player directly. Team flights are
                                ' expanded to every member, and the same one-entry-per-player
                                ' rule applies.
                                objFlightHash.Add(objFlightMember.TournamentPlayer.TournamentPlayerID, objFlight)
                            End If
                        Else

                            objTeamMembers2 = objFlightMember.Team.Members()
                            For Each objTeamMember2 In objTeamMembers2
                                If Not objTeamMember2.Member Is Nothing Then
                                    objFlightHash.Add(objTeamMember2.Member.TournamentPlayerID, objFlight)
                                End If
                            Next
                        End If

                    Next

                Next
            Else
                ' An unknown flight group ID is treated as no flight group from here on.
                nFlightGroupID = 0
            End If
        End If

        'If team, then don't show their subtotal
        dRoundModified = nTeamGroupID > 0
        ' The team name detail has no meaning in a pairing line. It becomes the team
        ' detail option when teams are in use, and no detail if that is still the team option,
        ' as in BuildPairingReports.
        If objReportOptions.PlayerDetail = RealTimeSettings.TPPRealTimeHTMLPlayerDetail.Team Then

            'If we have teams, then assume the team options, otherwise use the player options
            If dRoundModified Then objReportOptions.PlayerDetail = objReportOptions.TeamPlayerDetail

            'If still team player detail, then set to score so there is no score for indicating
            'that the round is modified
            If objReportOptions.PlayerDetail = RealTimeSettings.TPPRealTimeHTMLPlayerDetail.Team Then
                objReportOptions.PlayerDetail = RealTimeSettings.TPPRealTimeHTMLPlayerDetail.None
            End If

        End If


        'Declare progress variables
        Dim nTotalRounds As Integer
        If objRounds Is Nothing Then
            nTotalRounds = 0
        Else
            nTotalRounds = objRounds.Count
        End If
        Dim nCount As Integer
        Dim nPctStartRound As Integer
        Dim nPctEndRound As Integer

        'Now go through each round and start the pairings
        nPctEndRound = nPctStart + CInt(0.1 * (nPctEnd - nPctStart))
        SetProgressBar(szMessage, nPctEndRound)
        For Each objRound In objRounds

            'Keep track of where where we are
            nCount = nCount + 1
            nPctStartRound = nPctEndRound
            ' Each round's end point is worked out from the whole range, so the last round
            ' always lands exactly on nPctEnd.
            nPctEndRound = nPctStart + CInt(((nPctEnd - nPctStart) * nCount) / nTotalRounds)

            'Add the round
            objCurrentResults = Me.CalculatePairingsPerRound( _
                objPairings, objTeams, objRound, objTournamentRounds, _
                objReportOptions, dtRound, szMessage, _
                objHash, nPctStartRound, nPctEndRound)

            'Set the flight for each player
            If Not objFlightHash Is Nothing AndAlso objFlightHash.Count > 0 Then
                Dim objPairingResult As CRealTimePairingRoundResult
                For Each objPairingResult In objCurrentResults

                    ' If player is in a hashed flight give him the flight.
                    If objFlightHash.Contains(objPairingResult.ID) Then
                        objPairingResult.FlightObject = CType(objFlightHash(objPairingResult.ID), BusinessLayer.CFlight)
                    Else
                        objPairingResult.FlightObject = Nothing
                    End If

                Next
            End If

            'Update the results to hold this round
            objResults.Add(objRound, objCurrentResults)
            SetProgressBar(szMessage, nPctEndRound)

        Next objRound

        'Indicate that we are finished calculating the pairings
        If nPctEnd >= 100 Then
            SetProgressBar(Nothing, 0)
        Else
            SetProgressBar(szMessage, nPctEnd)
        End If

        'Give back the results to the caller
        Return objResults

    End Function

    Private Function CalculatePairingsPerRound(ByVal objPairings As BusinessLayer.CPairings, _
            ByVal objTeams As BusinessLayer.CTeams, _
            ByVal objRound As BusinessLayer.CTournamentRound, _
            ByVal objRounds As BusinessLayer.CTournamentRounds, _
            ByVal objReportOptions As RealTimeSettings.TPPRealTimeReportOptions, _
            ByVal dtRound As DataTable, _
            ByVal szMessage As String, _
            ByVal objTeamHash As Hashtable, _
            ByVal nProgressStart As Integer, _
            ByVal nProgressEnd As Integer) As CRealTimePairingRoundResults

        '********************************************************************************************
        'Description:  This method will build all the pairing  objects, this is common to all pairings
        '              report except the field report, but that one can build off of this.
        '
        'Parameters: objTeams - pass the teams if we are a team event
        '            objRounds - pass the rounds object so we can find the previous round if needed
        '            objReportOptions - report options
        '            objRound - round for which we will be building
        '            objPairings - pairings object
        '
        'Modification history:
        '
        '********************************************************************************************

        'Indicate that we are calculating the scores
        SetProgressBar(szMessage, nProgressStart)

        'Declare variables
        Dim bTeams As Boolean
        Dim objCourse As BusinessLayer.CCourse
        Dim objMatch As BusinessLayer.CMatch
        Dim objPlayer As BusinessLayer.CTournamentPlayer
        Dim objGroupMember As BusinessLayer.CPairingGroupMember
        Dim objGroups As BusinessLayer.CPairingGroups
        Dim objResults As CRealTimePairingRoundResults
        Dim objResult As CRealTimePairingRoundResult = Nothing
        Dim objPRound As BusinessLayer.CTournamentRound
        Dim objTeam As BusinessLayer.CTeam = Nothing
        Dim objWaves As BusinessLayer.CPairingWaves
        Dim nColumn As Integer
        Dim objPairing As BusinessLayer.CPairing
        Dim objCHNs As BusinessLayer.CCourseHoleNames
        Dim objWave As BusinessLayer.CPairingWave
        Dim objCHN As BusinessLayer.CCourseHoleName
        Dim objGroup As BusinessLayer.CPairingGroup
        Dim szTeeDisplay As String
        Dim objGroupMembers As BusinessLayer.CPairingGroupMembers

        'Now build the pairings object
        objResults = New CRealTimePairingRoundResults

        'Find the previous round for the previous scores.
        If Not objRound.RoundType = BusinessLayer.TPPRoundTypes.GroupStageTeam AndAlso objRound.Round > 1 Then
            objPRound = objRounds.Find(objRound.Round - 1, BusinessLayer.TPPTournamentRoundFind.Round)
        Else
            objPRound = Nothing
        End If

        'Go through each pairing
        For Each objPairing In objPairings
            ' Only pairings that belong to this round are added.
            If objPairing.TournamentRound.TournamentRoundID = objRound.TournamentRoundID Then

                objCourse = objPairing.TournamentCourse.CourseObject
                objCHNs = objCourse.HoleNames()

                'Go through each wave
                objWaves = objPairing.Waves()
                For Each objWave In objWaves

                    'Add each group for the round
                    objGroups = objWave.Groups()
                    For Each objGroup In objGroups
                        objGroupMembers = objGroup.Members()

                        ' A named hole is shown in place of the starting tee number when the
                        ' course gives it a name.
                        objCHN = objCHNs.Find(objGroup.Tee)
                        If Not objCHN Is Nothing AndAlso Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(objCHN.Name) Then
                            szTeeDisplay = objCHN.Name
                        Else
                            szTeeDisplay = objGroup.Tee.ToString()
                        End If

                        For Each objGroupMember In objGroupMembers
                            Select Case objPairing.Type
                                Case BusinessLayer.TPPPairingTypes.Match
                                    objMatch = objGroupMember.Match

                                    'Add the match information to the list
                                    If objMatch.AStatus = BusinessLayer.TPPMatchContestantStatus.Active AndAlso objMatch.AMemberID > 0 Then

                                        'Get the fields
                                        nColumn = ((objGroupMember.Position - 1) * 2) + 1
                                        If bTeams Then
                                            objTeam = objMatch.ATeam
                                            CalculatePairingsPerRoundAddTeams(objResults, objReportOptions, objCourse, _
                                                objGroup.Time, objGroup.Tee, szTeeDisplay, objGroup.TeeDisplay(), objTeam, nColumn, Nothing, Nothing)
                                        Else
                                            objPlayer = objMatch.ATournamentPlayer
                                            If Not objTeams Is Nothing Then
                                                ' The Hashtable indexer returns Nothing for a
                                                ' missing key, so a player who is not on any team
                                                ' gets no team.
                                                objTeam = CType(objTeamHash.Item(objPlayer.TournamentPlayerID), BusinessLayer.CTeam)
                                            End If
                                            objResult = objResults.Add(objPlayer.TournamentPlayerID, objPlayer, _
                                                GetTPPRealTimeHTMLPlayerName(objPlayer, objReportOptions.PlayerName), _
                                                modTPPRealTimeFunctions.GetTPPRealTimeHtmlPlayerDetail(objPlayer, objReportOptions.PlayerDetail, Nothing, Nothing), _
                                                objCourse, objGroup.Time, objGroup.Tee, szTeeDisplay, objGroup.TeeDisplay(), nColumn, objTeam)
                                        End If
                                        ' A qualifying score of 9999 marks a missing score,
                                        ' and its display is left empty.
                                        objResult.Total = objMatch.AQualifyingScore
                                        If Not objResult.Total = 9999 Then objResult.TotalDisplay = objResult.Total.ToString()

                                    End If

                                    If objMatch.BStatus = BusinessLayer.TPPMatchContestantStatus.Active AndAlso objMatch.BMemberID > 0 Then

                                        'Get the fields
                                        nColumn = (objGroupMember.Position * 2)
                                        If bTeams Then
                                            objTeam = objMatch.BTeam
                                            CalculatePairingsPerRoundAddTeams(objResults, objReportOptions, objCourse, _
                                                objGroup.Time, objGroup.Tee, szTeeDisplay, objGroup.TeeDisplay(), objTeam, nColumn, Nothing, Nothing)
                                        Else
                                            objPlayer = objMatch.BTournamentPlayer
                                            If Not objTeams Is Nothing Then
                                                objTeam = CType(objTeamHash.Item(objPlayer.TournamentPlayerID), BusinessLayer.CTeam)
                                            End If
                                            objResult = objResults.Add(objPlayer.TournamentPlayerID, objPlayer, _
                                                GetTPPRealTimeHTMLPlayerName(objPlayer, objReportOptions.PlayerName), _
                                                modTPPRealTimeFunctions.GetTPPRealTimeHtmlPlayerDetail(objPlayer, objReportOptions.PlayerDetail, Nothing, Nothing), _
                                                objCourse, objGroup.Time, objGroup.Tee, szTeeDisplay, objGroup.TeeDisplay(), nColumn, objTeam)
                                        End If
                                        objResult.Total = objMatch.BQualifyingScore
                                        If Not objResult.Total = 9999 Then objResult.TotalDisplay = objResult.Total.ToString()

                                    End If
                                Case BusinessLayer.TPPPairingTypes.Players
                                    objPlayer = objGroupMember.TournamentPlayer

                                    'Get the fields
                                    If Not objTeams Is Nothing Then
                                        objTeam = CType(objTeamHash.Item(objPlayer.TournamentPlayerID), BusinessLayer.CTeam)
                                    End If
                                    objResult = objResults.Add(objGroupMember.TournamentPlayerID, objPlayer, _
                                        GetTPPRealTimeHTMLPlayerName(objPlayer, objReportOptions.PlayerName), _
                                        modTPPRealTimeFunctions.GetTPPRealTimeHtmlPlayerDetail(objPlayer, objReportOptions.PlayerDetail, Nothing, Nothing), _
                                        objCourse, objGroup.Time, objGroup.Tee, szTeeDisplay, objGroup.TeeDisplay(), objGroupMember.Position, objTeam)

                                    ' Only stroke play pairings look up the previous round's
                                    ' score. Match pairings show the qualifying score instead.
                                    CalculatePairingPreviousScore(objResult, dtRound, objPRound, objPlayer)
                                Case BusinessLayer.TPPPairingTypes.Teams
                                    ' A team stroke play entry is expanded into one pairing
                                    ' line per team member.
                                    CalculatePairingsPerRoundAddTeams(objResults, objReportOptions, objCourse, _
                                        objGroup.Time, objGroup.Tee, szTeeDisplay, objGroup.TeeDisplay(), objGroupMember.Team, objGroupMember.Position, dtRound, objPRound)
                            End Select
                        Next objGroupMember

                    Next objGroup

                Next objWave

            End If
        Next 'objPairing 


        'Indicate that we are finished calculating the pairings
        SetProgressBar(szMessage, nProgressEnd)

        'Give it back to the client
        Return objResults

    End Function

    ''' <summary>	Gets a previous score. </summary>
    Private Sub CalculatePairingPreviousScore(ByRef objResult As CRealTimePairingRoundResult, _
            ByVal dtRound As DataTable, ByVal objRound As BusinessLayer.CTournamentRound, _
            ByVal objPlayer As BusinessLayer.CTournamentPlayer)

        'Get information from data table.
        If Not dtRound Is Nothing AndAlso Not objRound Is Nothing Then
            Dim drRound As DataRow
            Dim objAData(1) As Object
            objAData(0) = objPlayer.TournamentPlayerID
            objAData(1) = objRound.Round
            ' Rows.Find needs the primary key set in CalculatePairings. The two values must
            ' follow the key's column order, player ID first and then round.
            drRound = dtRound.Rows.Find(objAData)
            If Not drRound Is Nothing Then
                ' A matching row with no subtotal gets 9999 and an empty display, the same
                ' marker used for match qualifying scores. With no matching row, the result
                ' keeps whatever was already set.
                If drRound.Item("SubTotal") Is DBNull.Value Then
                    objResult.Total = 9999
                    objResult.TotalDisplay = Nothing
                Else
                    objResult.Total = Convert.ToInt32(drRound.Item("SubTotal"))
                    objResult.TotalDisplay = drRound.Item("SubTotalDisplay").ToString()
                End If

            End If
        End If

    End Sub

    ''' <summary>	Add team members. </summary>
    Private Sub CalculatePairingsPerRoundAddTeams(ByRef objResults As CRealTimePairingRoundResults, _
            ByVal objReportOptions As RealTimeSettings.TPPRealTimeReportOptions, _
            ByVal objCourse As BusinessLayer.CCourse, _
            ByVal dtTime As DateTime, _
            ByVal nTee As Integer, _
            ByVal szName As String, _
            ByVal szTee As String, _
            ByVal objTeam As BusinessLayer.CTeam, _
            ByVal nPosition As Integer, _
            Optional ByVal dtRound As DataTable = Nothing, _
            Optional ByVal objRoundPrev As BusinessLayer.CTournamentRound = Nothing)

        Dim objMembers As BusinessLayer.CTeamMembers = objTeam.Members()
        Dim objPlayer As BusinessLayer.CTournamentPlayer
        Dim objResult As CRealTimePairingRoundResult
        Dim objMember As BusinessLayer.CTeamMember
        For Each objMember In objMembers

            objPlayer = objMember.Member
            objResult = objResults.Add(objPlayer.TournamentPlayerID, objPlayer, _
                GetTPPRealTimeHTMLPlayerName(objPlayer, objReportOptions.PlayerName), _
                modTPPRealTimeFunctions.GetTPPRealTimeHtmlPlayerDetail(objPlayer, objReportOptions.PlayerDetail, Nothing, Nothing), _
                objCourse, dtTime, nTee, szName, szTee, objTeam.TeamGroup().Size * (nPosition - 1) + objMember.Position, objTeam)
            If Not dtRound Is Nothing Then
                CalculatePairingPreviousScore(objResult, dtRound, objRoundPrev, objPlayer)
            End If
        Next

    End Sub

#End Region

#Region " Standard IDisposable Implementation "

    Public Sub Dispose() Implements System.IDisposable.Dispose

        ' Only the reference is dropped. The host object itself is not disposed here.
        Me.m_objTPP = Nothing

    End Sub

    Public Sub New(ByVal objTPP As TPPRealTime)

        Me.m_objTPP = objTPP

    End Sub

#End Region


    ''' <summary>
    ''' The scoring step's own text and value replace the progress range that the callers use
    ''' while scoring runs.
    ''' </summary>
    Private Sub ScorePostProcess_ProgressChanged(ByVal sender As Object, ByVal e As Scoring.TPPScoringProgressEventArgs)

        '********************************************************************************************
        'Description:  This method will handle the progress of the scoring process, we do this seperately so 
        '              that both rankings and stroke play can do this as well
        '
        'Parameters: 
        '
        'Modification history:
        '
        '********************************************************************************************

        SetProgressBar(e.Text, e.Value)

    End Sub

    ''' <summary>
    ''' Callers pass Nothing and 0 when their work is finished.
    ''' </summary>
    Private Sub SetProgressBar(ByVal szText As String, ByVal nValue As Integer)
        Me.m_objTPP.Host.SetProgressBar(szText, nValue)
    End Sub

End Class
