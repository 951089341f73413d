Namespace Global.GARMEREX.TPP.Infrastructure.Scoring.Stroke

    ''' <summary>
    ''' Stroke play standings and starting times for the scoring screen, read from the tournament's
    ''' hole scores and pairings. A 0 ID leaves that filter out.
    ''' </summary>
    Public Class CStrokeScoring

        Private Const mc_szTableSummary As String = "Summary"
        Private Const mc_szEven As String = "Even"
        ''' <summary>Rank of players who are not ranked: no holes scored, or a status such as WD.</summary>
        Public Const NotRanked As Integer = 9999

        Private Const mc_szSQLScores As String = _
            "SELECT tp.TournamentPlayerID, tpr.TournamentRoundID, tpr.StatusID, tpr.Cut, tpr.CourseHandicap, r.RoundLength, h.Hole, h.Score, ch.Handicap AS HoleHandicap, ch.Par " & _
            "FROM TournamentPlayer tp " & _
            "LEFT JOIN TournamentPlayerRound tpr ON tpr.TournamentPlayerID = tp.TournamentPlayerID " & _
            "LEFT JOIN TournamentRound r ON r.TournamentRoundID = tpr.TournamentRoundID " & _
            "LEFT JOIN TournamentPlayerRoundHole h ON h.TournamentPlayerRoundID = tpr.TournamentPlayerRoundID AND h.Score > 0 " & _
            "LEFT JOIN TournamentTee tt ON tt.TournamentTeeID = tpr.TournamentTeeID " & _
            "LEFT JOIN CourseHole ch ON ch.CourseTeeID = tt.CourseTeeID AND ch.Hole = h.Hole " & _
            "WHERE tp.TournamentID = @nTournamentID " & _
            "AND (@nFlightID = 0 OR tp.TournamentPlayerID IN (SELECT TournamentPlayerID FROM FlightMember WHERE FlightID = @nFlightID)) " & _
            "ORDER BY tp.TournamentPlayerID, tpr.TournamentRoundID"

        Private Const mc_szSQLPairings As String = _
            "SELECT COALESCE(m.TournamentPlayerID, tm.TournamentPlayerID) AS TournamentPlayerID, m.Position, g.Hour, g.Minute, g.Tee, g.SubTee, " & _
            "COALESCE(hn.Name, CAST(g.Tee AS varchar(10))) AS TeeName, p.TournamentCourseID " & _
            "FROM Pairing p " & _
            "JOIN TournamentRound r ON r.TournamentRoundID = p.TournamentRoundID " & _
            "JOIN TournamentCourse tc ON tc.TournamentCourseID = p.TournamentCourseID " & _
            "JOIN PairingWave w ON w.PairingID = p.PairingID " & _
            "JOIN PairingGroup g ON g.PairingWaveID = w.PairingWaveID " & _
            "JOIN PairingGroupMembers m ON m.PairingGroupID = g.PairingGroupID " & _
            "LEFT JOIN TeamMember tm ON tm.TeamID = m.TeamID " & _
            "LEFT JOIN CourseNameHoleName hn ON hn.CourseID = tc.CourseID AND hn.Hole = g.Tee " & _
            "WHERE r.TournamentID = @nTournamentID " & _
            "AND (@nTournamentCourseID = 0 OR p.TournamentCourseID = @nTournamentCourseID) " & _
            "AND (@nTournamentRoundID = 0 OR p.TournamentRoundID = @nTournamentRoundID) " & _
            "AND (@nFlightID = 0 OR COALESCE(m.TournamentPlayerID, tm.TournamentPlayerID) IN (SELECT TournamentPlayerID FROM FlightMember WHERE FlightID = @nFlightID)) " & _
            "ORDER BY g.Hour, g.Minute, g.Tee, m.Position"

        ''' <summary>Totals of one player while the scores are summed.</summary>
        Private Class CPlayerTotal
            Public ID As Integer
            Public Strokes, Par, Holes As Integer
            Public TodayStrokes, TodayPar, TodayHoles As Integer
            Public PlaysToday As Boolean
            Public StatusID As Integer = TPPStatus.Active
            Public Cut As Boolean
            Public Rank As Integer = NotRanked
            Public Tied As Boolean
        End Class

        ''' <summary>
        ''' Returns a DataSet with a Summary table, one row a player: ID, Rank, RankText, ToParText,
        ''' TodayToParText, Holes (scored today), ScoreText, TodayScoreText and StatusID. The rounds in
        ''' anTournamentRoundIDs are summed; the last of them is today's round.
        ''' </summary>
        ''' <param name="bGross">False takes each hole net of the strokes the course handicap gives.</param>
        ''' <param name="bRankToday">Ranks on today's score instead of the total.</param>
        ''' <param name="bIncludeCut">Lists players cut in one of the rounds.</param>
        ''' <param name="bIncludeStatused">Lists players whose round today has a status such as WD or DQ (unranked).</param>
        ''' <param name="bTodayPlayersOnly">Lists only players with a round today.</param>
        ''' <param name="bCompleteRoundsOnly">Counts a round only once all its holes are scored.</param>
        Public Shared Function PlayerStrokeScoring(ByVal nTournamentID As Integer, ByVal anTournamentRoundIDs() As Integer, ByVal nFlightID As Integer, _
                ByVal bGross As Boolean, ByVal bRankToday As Boolean, ByVal bIncludeCut As Boolean, ByVal bIncludeStatused As Boolean, _
                ByVal bTodayPlayersOnly As Boolean, ByVal bCompleteRoundsOnly As Boolean) As DataSet

            Dim dt As DataTable = Query(mc_szSQLScores, nTournamentID, 0, 0, nFlightID)
            Dim nToday As Integer = anTournamentRoundIDs(anTournamentRoundIDs.Length - 1)
            Dim alPlayers As New ArrayList
            Dim objTotal As CPlayerTotal = Nothing

            ' Rows come ordered by player, one row a scored hole (or one empty row for a round or a
            ' player without holes).
            Dim nRow As Integer = 0
            Do While nRow < dt.Rows.Count
                Dim dr As DataRow = dt.Rows(nRow)
                Dim nID As Integer = Convert.ToInt32(dr("TournamentPlayerID"))
                If objTotal Is Nothing OrElse objTotal.ID <> nID Then
                    objTotal = New CPlayerTotal
                    objTotal.ID = nID
                    alPlayers.Add(objTotal)
                End If
                If dr.IsNull("TournamentRoundID") OrElse Array.IndexOf(anTournamentRoundIDs, Convert.ToInt32(dr("TournamentRoundID"))) < 0 Then
                    nRow += 1
                Else
                    ' Gather the holes of this player round.
                    Dim nRoundID As Integer = Convert.ToInt32(dr("TournamentRoundID"))
                    Dim nCH As Integer = If(dr.IsNull("CourseHandicap"), 0, Convert.ToInt32(dr("CourseHandicap")))
                    Dim nStrokes As Integer = 0, nPar As Integer = 0, nHoles As Integer = 0
                    If Convert.ToBoolean(dr("Cut")) Then objTotal.Cut = True
                    If nRoundID = nToday Then
                        objTotal.PlaysToday = True
                        objTotal.StatusID = Convert.ToInt32(dr("StatusID"))
                    End If
                    Do While nRow < dt.Rows.Count AndAlso Convert.ToInt32(dt.Rows(nRow)("TournamentPlayerID")) = nID _
                            AndAlso Not dt.Rows(nRow).IsNull("TournamentRoundID") AndAlso Convert.ToInt32(dt.Rows(nRow)("TournamentRoundID")) = nRoundID
                        Dim drHole As DataRow = dt.Rows(nRow)
                        If Not drHole.IsNull("Score") Then
                            Dim nScore As Integer = Convert.ToInt32(drHole("Score"))
                            If Not bGross AndAlso Not drHole.IsNull("HoleHandicap") Then nScore -= HandicapStrokes(nCH, Convert.ToInt32(drHole("HoleHandicap")))
                            nStrokes += nScore
                            If Not drHole.IsNull("Par") Then nPar += Convert.ToInt32(drHole("Par"))
                            nHoles += 1
                        End If
                        nRow += 1
                    Loop
                    If nRoundID = nToday Then objTotal.TodayHoles = nHoles
                    If Not bCompleteRoundsOnly OrElse nHoles >= Convert.ToInt32(dr("RoundLength")) Then
                        objTotal.Strokes += nStrokes
                        objTotal.Par += nPar
                        objTotal.Holes += nHoles
                        If nRoundID = nToday Then
                            objTotal.TodayStrokes = nStrokes
                            objTotal.TodayPar = nPar
                        End If
                    End If
                End If
            Loop

            ' Leave out the players the options exclude.
            Dim alListed As New ArrayList
            For Each objTotal In alPlayers
                If (bIncludeCut OrElse Not objTotal.Cut) AndAlso (bIncludeStatused OrElse Not IsStatused(objTotal.StatusID)) _
                        AndAlso (Not bTodayPlayersOnly OrElse objTotal.PlaysToday) Then
                    alListed.Add(objTotal)
                End If
            Next

            RankPlayers(alListed, bRankToday)

            Dim ds As New DataSet
            Dim dtSummary As DataTable = ds.Tables.Add(mc_szTableSummary)
            With dtSummary.Columns
                .Add("ID", GetType(Integer))
                .Add("Rank", GetType(Integer))
                .Add("RankText", GetType(String))
                .Add("ToParText", GetType(String))
                .Add("TodayToParText", GetType(String))
                .Add("Holes", GetType(Integer))
                .Add("ScoreText", GetType(String))
                .Add("TodayScoreText", GetType(String))
                .Add("StatusID", GetType(Integer))
            End With
            For Each objTotal In alListed
                Dim drNew As DataRow = dtSummary.NewRow
                drNew("ID") = objTotal.ID
                drNew("Rank") = objTotal.Rank
                If IsStatused(objTotal.StatusID) Then
                    drNew("RankText") = CType(objTotal.StatusID, TPPStatus).ToString
                ElseIf objTotal.Rank <> NotRanked Then
                    drNew("RankText") = If(objTotal.Tied, "T", "") & objTotal.Rank.ToString
                End If
                If objTotal.Holes > 0 Then
                    drNew("ToParText") = ToParText(objTotal.Strokes - objTotal.Par)
                    drNew("ScoreText") = objTotal.Strokes.ToString
                End If
                If objTotal.TodayHoles > 0 Then
                    drNew("TodayToParText") = ToParText(objTotal.TodayStrokes - objTotal.TodayPar)
                    drNew("TodayScoreText") = objTotal.TodayStrokes.ToString
                End If
                If objTotal.PlaysToday Then drNew("Holes") = objTotal.TodayHoles
                drNew("StatusID") = objTotal.StatusID
                dtSummary.Rows.Add(drNew)
            Next

            Return ds
        End Function

        ''' <summary>
        ''' Returns one row a paired player of the tournament, keyed on TournamentPlayerID: Position,
        ''' Hour, Minute, Tee, SubTee, TeeName (the hole's name, else its number) and TournamentCourseID.
        ''' Players of a team pairing come through their team. A player paired twice keeps the earlier
        ''' start.
        ''' </summary>
        Public Shared Function PlayerPairings(ByVal nTournamentID As Integer, ByVal nTournamentCourseID As Integer, ByVal nTournamentRoundID As Integer, ByVal nFlightID As Integer) As DataTable
            Dim dt As DataTable = Query(mc_szSQLPairings, nTournamentID, nTournamentCourseID, nTournamentRoundID, nFlightID)
            Dim objSeen As New Hashtable
            For nRow As Integer = dt.Rows.Count - 1 To 0 Step -1
                ' Walking backwards, a later duplicate goes and the earlier row stays.
                Dim dr As DataRow = dt.Rows(nRow)
                If dr.IsNull("TournamentPlayerID") Then
                    dt.Rows.RemoveAt(nRow)
                Else
                    If objSeen.ContainsKey(dr("TournamentPlayerID")) Then dt.Rows.Remove(DirectCast(objSeen(dr("TournamentPlayerID")), DataRow))
                    objSeen(dr("TournamentPlayerID")) = dr
                End If
            Next
            dt.PrimaryKey = New DataColumn() {dt.Columns("TournamentPlayerID")}
            Return dt
        End Function

        ''' <summary>
        ''' Strokes a course handicap gives (or, when below zero, takes back) on a hole of the given
        ''' stroke index: one a hole for each full 18, and one more on the hardest holes for the rest.
        ''' A handicap of 20 gives 2 on holes 1 and 2 and 1 on the others; -2 takes 1 on holes 17 and 18.
        ''' </summary>
        Public Shared Function HandicapStrokes(ByVal nCourseHandicap As Integer, ByVal nHoleHandicap As Integer) As Integer
            If nCourseHandicap >= 0 Then
                Return nCourseHandicap \ 18 + If(nHoleHandicap <= nCourseHandicap Mod 18, 1, 0)
            End If
            Dim nPlus As Integer = -nCourseHandicap
            Return -(nPlus \ 18 + If(nHoleHandicap > 18 - nPlus Mod 18, 1, 0))
        End Function

        ''' <summary>"Even" for 0, else the score with its sign: "+3", "-2".</summary>
        Public Shared Function ToParText(ByVal nToPar As Integer) As String
            If nToPar = 0 Then Return mc_szEven
            Return nToPar.ToString("+0;-0")
        End Function

        ''' <summary>
        ''' Ranks the players with holes scored and no status on their to-par (total, or today's with
        ''' bRankToday), equal scores sharing a rank and marked tied: -3, -1, -1, +2 rank 1, T2, T2, 4.
        ''' The rest stay NotRanked.
        ''' </summary>
        Private Shared Sub RankPlayers(ByVal alPlayers As ArrayList, ByVal bRankToday As Boolean)
            Dim alRanked As New ArrayList
            Dim anToPar As New ArrayList
            For Each objTotal As CPlayerTotal In alPlayers
                Dim nHoles As Integer = If(bRankToday, objTotal.TodayHoles, objTotal.Holes)
                If nHoles > 0 AndAlso Not IsStatused(objTotal.StatusID) Then
                    alRanked.Add(objTotal)
                    anToPar.Add(If(bRankToday, objTotal.TodayStrokes - objTotal.TodayPar, objTotal.Strokes - objTotal.Par))
                End If
            Next
            Dim aobjRanked() As Object = alRanked.ToArray
            Dim anKeys() As Object = anToPar.ToArray
            Array.Sort(anKeys, aobjRanked)
            For nIndex As Integer = 0 To aobjRanked.Length - 1
                Dim objTotal As CPlayerTotal = DirectCast(aobjRanked(nIndex), CPlayerTotal)
                If nIndex > 0 AndAlso CInt(anKeys(nIndex)) = CInt(anKeys(nIndex - 1)) Then
                    objTotal.Rank = DirectCast(aobjRanked(nIndex - 1), CPlayerTotal).Rank
                    objTotal.Tied = True
                    DirectCast(aobjRanked(nIndex - 1), CPlayerTotal).Tied = True
                Else
                    objTotal.Rank = nIndex + 1
                End If
            Next
        End Sub

        ''' <summary>A status that ends a player's tournament: cut, disqualified, no card, withdrawn, no show.</summary>
        Private Shared Function IsStatused(ByVal nStatusID As Integer) As Boolean
            Select Case CType(nStatusID, TPPStatus)
                Case TPPStatus.Cut, TPPStatus.DQ, TPPStatus.NC, TPPStatus.WD, TPPStatus.NS
                    Return True
            End Select
            Return False
        End Function

        ''' <summary>Runs szSQL with those of the four IDs it names as parameters.</summary>
        Private Shared Function Query(ByVal szSQL As String, ByVal nTournamentID As Integer, ByVal nTournamentCourseID As Integer, ByVal nTournamentRoundID As Integer, ByVal nFlightID As Integer) As DataTable
            Dim dt As New DataTable
            Using con As SqlClient.SqlConnection = TPPDatabase.GetOpenConnection()
                Dim com As New SqlClient.SqlCommand(szSQL, con)
                Dim aszNames() As String = {"@nTournamentID", "@nTournamentCourseID", "@nTournamentRoundID", "@nFlightID"}
                Dim anValues() As Integer = {nTournamentID, nTournamentCourseID, nTournamentRoundID, nFlightID}
                For nIndex As Integer = 0 To aszNames.Length - 1
                    If szSQL.Contains(aszNames(nIndex) & " ") Then com.Parameters.Add(aszNames(nIndex), SqlDbType.Int).Value = anValues(nIndex)
                Next
                Dim da As New SqlClient.SqlDataAdapter(com)
                da.Fill(dt)
            End Using
            Return dt
        End Function

    End Class

End Namespace
