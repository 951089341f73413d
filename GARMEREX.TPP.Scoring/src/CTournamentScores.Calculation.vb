' Computes tournament results as a DataSet. GetTournamentScoresP walks every round in m_objRounds
' and calls Initialize for each one. Initialize loads that round's settings into shared fields:
' hole count, playoff holes, flight and team groups, and Stableford points. The method then sets
' per-hole ball counts and collects the round's scores through the team path or the player path,
' merging each round into one DataSet. After the last round it subtotals and ranks the merged data
' with the card-match method and any tiebreak ranges, then strips helper columns. Progress goes
' out through ScoringProgressChanged, which raises ProgressChanged only when the text or value
' changes.
Imports GARMEREX.TPP.Infrastructure

Partial Public Class CTournamentScores

    'Const to use with TPPMaterialization class and ScoreExistsForRound.


    Private Function Initialize() As ScoringIDErrors
        Dim bOK As Boolean = True
        Dim tblRound As DataTable
        Dim szSQLocal As String
        Dim nTemp As Integer
        Dim nChicagoQuota As Integer
        Dim nError As ScoringIDErrors

        szSQLocal = "Select * From dbo.ScoringTournamentRound( " & _
                    m_objRound.TournamentRoundID.ToString & ")"

        tblRound = TPPDatabase.PopulateDataTable(szSQLocal, 0)

        ' A round ID with no row from the function ends in InvalidTournament, but only after
        ' tblRound is disposed below.
        bOK = (tblRound.Rows.Count > 0)

        If bOK = False Then
            nError = ScoringIDErrors.InvalidTournament
        Else
            Dim nRound As Integer = CType(tblRound.Rows(0)("Round"), Integer)
            Dim bMax As Boolean = False
            Dim objTieBreakRange As CTieBreakRange
            Dim tblMaxHoles As DataTable
            Dim nMaxPlayoffRequested As Integer
            Dim nMaxPlayoffDefined As Integer
            Dim nSide As TPPSide

            m_szProgressMessage = "For Round " & nRound.ToString
            m_nHoles = CType(tblRound.Rows(0)("RoundLength"), Integer)
            m_nRoundLength = CType(CType(tblRound.Rows(0)("RoundLength"), Integer), TPPRoundLengths)
            nChicagoQuota = CType(tblRound.Rows(0)("ChicagoQuota"), Integer)

            ' The hole count is the integer value of the TPPRoundLengths enum. The playoff block
            ' below may raise it further.
            m_nHoles = CType(m_nRoundLength, Integer)
            m_nTournamentGender = TranslateGender(CStr(tblRound.Rows(0)("Gender")))
            m_nTournamentID = CType(tblRound.Rows(0)("TournamentID"), Integer)

            'figure out if there is tiebreaking.
            If m_objRound.ApplyTieBreaking Then
                ' A plain Playoff method is rewritten as one range (1 to 1, Playoff) and the
                ' method becomes Ranges. The fields persist, so when a later round is initialized
                ' this branch is skipped and the range scan below finds the Playoff entry instead.
                If m_nTieBreakMethod = TPPTieBreakMethod.Playoff Then
                    If Not m_objTieBreakRanges Is Nothing Then
                        m_objTieBreakRanges.Clear()
                        m_objTieBreakRanges = Nothing
                    End If
                    m_objTieBreakRanges = New CTieBreakRanges
                    m_objTieBreakRanges.Add(1, 1, TPPTieBreakMethod.Playoff)
                    m_nTieBreakMethod = TPPTieBreakMethod.Ranges

                    bMax = True
                End If

                If Not bMax Then
                    If Not (m_objTieBreakRanges Is Nothing) Then
                        For nTemp = 0 To m_objTieBreakRanges.Count - 1
                            objTieBreakRange = CType(m_objTieBreakRanges(nTemp), CTieBreakRange)
                            If objTieBreakRange.TieBreakMethod = TPPTieBreakMethod.Playoff Then
                                bMax = True
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If

            ' bMax is True only when tiebreaking applies to this round and Playoff is used, either
            ' as the main method or in some range.
            If bMax Then
                ' Need to figure out how many playoff holes we need for this round.
                ' Percolate on down.
                ' Get max playoff holes defined (yes, only need to do it once, but
                ' we want to be safe).
                szSQLocal = "Select * From dbo.ScoringMaxPlayoffHoles( " & _
                            m_objRound.TournamentRoundID.ToString & ")"

                tblMaxHoles = TPPDatabase.PopulateDataTable(szSQLocal, 0)
                If tblMaxHoles.Rows.Count > 0 Then
                    nMaxPlayoffDefined = CType(tblMaxHoles.Rows(0)("MaxPlayoffHoles"), Integer)
                    ' Extra holes are the defined maximum minus the round's holes. For example, 21
                    ' defined on an 18-hole round gives 3 playoff holes, and m_nHoles becomes 21.
                    ' With no row, the requested count stays 0 and m_nHoles is unchanged.
                    nMaxPlayoffRequested = nMaxPlayoffDefined - m_nHoles
                    If nMaxPlayoffDefined > m_nRoundLength Then
                        m_nHoles = nMaxPlayoffDefined
                    End If
                End If
                If Not tblMaxHoles Is Nothing Then
                    tblMaxHoles.Dispose()
                End If
                tblMaxHoles = Nothing

                'OK: We've figured out how many holes we need. Do we have an array?
                If Not m_objPlayoffHoles Is Nothing Then
                    'This case will occur when somebody calls Result.ActivateRounds.
                    'set up m_objPlayoffHolesRezized so that we'll use it later.
                    m_objPlayoffHolesRezized = m_objPlayoffHoles
                    ' m_objPlayoffHolesRezized points at the same object as m_objPlayoffHoles, so
                    ' resizing here also changes the caller's playoff holes.
                    m_objPlayoffHolesRezized.Resize(nMaxPlayoffRequested)
                Else
                    'Need to take care. For now, get the first defined playoff holes.
                    ' People coming in through 'activate rounds' will set these values.

                    'Figure out gender first.
                    Select Case m_nTournamentGender
                        ' Male and mixed fields use the men's side and female fields the women's
                        ' side. Any other gender leaves nSide at its default.
                        Case TPPGender.Male, TPPGender.Mixed
                            nSide = CType(tblRound.Rows(0)("MenSide"), Integer)
                        Case TPPGender.Female
                            nSide = CType(tblRound.Rows(0)("WomenSide"), Integer)
                    End Select

                    m_objPlayoffHolesRezized = New CPlayoffHoles(m_nTournamentID, nMaxPlayoffRequested, _
                                        CType(tblRound.Rows(0)("MenTournamentTeeID"), Integer), _
                                        CType(tblRound.Rows(0)("WomenTournamentTeeID"), Integer), nSide)

                End If
            Else
                ' With no playoff in this round, the resized playoff holes from an earlier round
                ' are dropped.
                m_objPlayoffHolesRezized = Nothing
            End If


        End If

        If Not tblRound Is Nothing Then
            tblRound.Dispose()

        End If
        tblRound = Nothing

        If bOK = False Then
            Return nError
        End If

        'FlightGroupID.

        If m_nFlightGroupID > 0 Then
            Dim tblFlightData As DataTable
            Dim rowFlightData As DataRow

            szSQLocal = "Select * From dbo.ScoringFlightGroupInformation( " & _
                        m_nFlightGroupID.ToString & ")"

            tblFlightData = TPPDatabase.PopulateDataTable(szSQLocal, 0)
            bOK = (tblFlightData.Rows.Count > 0)

            If bOK = False Then
                nError = ScoringIDErrors.InvalidFlightGroup
            Else
                rowFlightData = tblFlightData.Rows(0)
                ' A flight group that exists but has zero flights returns NoFlights.
                ' GetTournamentScoresP stops without throwing on that value.
                bOK = (CType(rowFlightData("Flights"), Integer)) > 0

                If bOK = False Then
                    nError = ScoringIDErrors.NoFlights
                Else
                    If CType(rowFlightData("Players"), Boolean) Then
                        m_nTeamGroupID = 0
                    Else
                        If rowFlightData.IsNull("TeamGroupID") Then
                            m_nTeamGroupID = 0
                        Else
                            m_nTeamGroupID = CType(rowFlightData("TeamGroupID"), Integer)
                        End If
                    End If
                End If
            End If

            If Not tblFlightData Is Nothing Then
                tblFlightData.Dispose()
            End If
            tblFlightData = Nothing
        End If

        If bOK = False Then
            Return nError
        End If

        ' Teams.
        If m_nTeamGroupID > 0 Then
            Dim tblTeamData As DataTable
            Dim rowTeamData As DataRow

            szSQLocal = "Select * From dbo.ScoringTeamGroupInformation( " & _
                        m_nTeamGroupID.ToString & ")"

            tblTeamData = TPPDatabase.PopulateDataTable(szSQLocal, 0)
            bOK = (tblTeamData.Rows.Count > 0)
            If bOK = False Then
                nError = ScoringIDErrors.InvalidTeamGroup
            Else
                rowTeamData = tblTeamData.Rows(0)
                bOK = (CType(rowTeamData("Teams"), Integer)) > 0
                If bOK = False Then
                    nError = ScoringIDErrors.NoTeams
                Else
                    m_nTeamSize = CType(rowTeamData("TeamSize"), Integer)
                End If
            End If
            If Not tblTeamData Is Nothing Then
                tblTeamData.Dispose()
            End If
            tblTeamData = Nothing
        End If

        If bOK = False Then
            Return nError
        End If

        ' Team mode is derived only from the team group ID resolved above.
        m_bTeams = (m_nTeamGroupID > 0)

        ' Values the user supplied replace both the points table and the Chicago quota. Otherwise
        ' the defaults below are overwritten by the round's database list, and the quota comes
        ' from the round row.
        If Not (m_objStablefordValues Is Nothing) Then
            'Get the values the user specified.
            Dim objStableFordValuesTemp As CStablefordValues

            objStableFordValuesTemp = m_objStablefordValues
            m_nChicagoQuota = objStableFordValuesTemp.GetChicagoQuota
            m_nStableford = objStableFordValuesTemp.GetValues
            objStableFordValuesTemp = Nothing
        Else
            ' Default Stableford points are max(6 - index, 0) for indexes 0..8, giving
            ' 6,5,4,3,2,1,0,0,0. A hole at ToPar 0 (index 4) is worth 2. m_nStableford must
            ' already hold at least 9 slots, because it is not allocated here.
            For nTemp = 0 To 8
                m_nStableford(nTemp) = CType(IIf((6 - nTemp) > 0, 6 - nTemp, 0), Integer)
            Next

            ' Stableford values.
            Dim tblScores As DataTable
            Dim rowScore As DataRow
            Dim nScore As Integer

            szSQLocal = "Select * From dbo.ScoringTournamentStablefordList(" & _
                        m_objRound.TournamentRoundID & ")" & _
                        "Order by ToPar"

            tblScores = TPPDatabase.PopulateDataTable(szSQLocal, 0)

            'May not be worthwhile. But kind of paranoid.
            'Also, Stable Ford values count is 9, and values are assigned by nscore + 4, so...
            For nScore = 1 To tblScores.Rows.Count
                rowScore = tblScores.Rows(nScore - 1)
                ' ToPar -4 to 4 maps to slots 0 to 8. For example, a row with ToPar -1 and 4
                ' points writes slot 3. A ToPar outside that range indexes past the array and
                ' throws.
                m_nStableford(CType(rowScore("ToPar"), Integer) + 4) = CType(rowScore("Points"), Integer)
            Next

            tblScores.Dispose()
            tblScores = Nothing

            m_nChicagoQuota = nChicagoQuota
        End If

        ' Nineteen slots (0 to 18) let hole numbers index the array directly. Slot 0 is filled
        ' later from hole 1.
        ReDim m_nBallsTotal(18)

        Return ScoringIDErrors.OK
    End Function 'Initialize

    ''' <summary>
    ''' Raises ProgressChanged only when the value or the text differs from the last call, so
    ''' repeated identical reports are swallowed. The held pair is updated every time. A Nothing
    ''' szText throws, because CompareTo is called on it.
    ''' </summary>
    Private Sub ScoringProgressChanged(ByVal szText As String, ByVal nValue As Integer)

        If nValue <> m_nProgressHoldValue _
            Or szText.CompareTo(m_szProgressHoldMessage) <> 0 Then
            Dim objEventArgs As TPPScoringProgressEventArgs = New TPPScoringProgressEventArgs(szText, nValue)
            RaiseEvent ProgressChanged(Me, objEventArgs)
            objEventArgs = Nothing
        End If

        m_nProgressHoldValue = nValue
        m_szProgressHoldMessage = szText

    End Sub 'ScoringProgressChanged


    ''' <summary>
    ''' Runs every round in m_objRounds and returns the merged, ranked scores. It returns Nothing
    ''' when a round reports NoTeams or NoFlights or yields no scores. Every exception, including
    ''' the TPPScoringException thrown inside the loop, is caught below and rethrown wrapped in a
    ''' new TPPScoringException. bSetCourseID = False removes the skin columns.
    ''' </summary>
    Private Function GetTournamentScoresP(ByVal bSetCourseID As Boolean) As DataSet

        Dim tblScores As DataSet

        Try

            Dim nRound As Integer
            Dim nHole As Integer
            Dim szUsePro As String
            Dim objectRound As Infrastructure.CRound

            'Get the Ranking stuff by Players:
            szUsePro = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.CardMatchPlayer)
            If szUsePro Is Nothing OrElse szUsePro.Length = 0 Then
                ' An empty player preference leaves the enum's zero value, while the team
                ' preference below defaults to HandicapAllocation. A name that is not a TPPCardMatchMethod
                ' member makes Enum.Parse throw.
                m_nCardMatchPlayer = Nothing
            Else
                m_nCardMatchPlayer = CType(System.Enum.Parse(GetType(Infrastructure.TPPCardMatchMethod), szUsePro), Infrastructure.TPPCardMatchMethod)
            End If

            'Get the Ranking stuff by Team:
            szUsePro = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.CardMatchTeam)
            If szUsePro Is Nothing OrElse szUsePro.Length = 0 Then
                ' With no team preference set, team card matching defaults to HandicapAllocation.
                m_nCardMatchTeam = TPPCardMatchMethod.HandicapAllocation
            Else
                m_nCardMatchTeam = CType(System.Enum.Parse(GetType(Infrastructure.TPPCardMatchMethod), szUsePro), Infrastructure.TPPCardMatchMethod)
            End If


            If Not m_objRounds Is Nothing Then

                Dim bFoundTiebreaks As Boolean
                Dim cTemp As Integer

                m_nRounds = m_objRounds.Count
                m_nlastRoundID = CType(m_objRounds.Item(m_nRounds - 1), GARMEREX.TPP.Infrastructure.CRound).TournamentRoundID

                'We'll let this go; we're not dealing with event stuff.
                For cTemp = 0 To m_nRounds - 1
                    objectRound = m_objRounds.Item(cTemp)
                    ' The loop exits after its first pass, so only the first round's
                    ' ApplyTieBreaking is read.
                    bFoundTiebreaks = objectRound.ApplyTieBreaking
                    Exit For
                Next

                ' When the first round has tiebreaking off, the last round gets it switched on.
                If Not bFoundTiebreaks Then
                    ' FORCE tiebreaking (this works for Chicago).
                    CType(m_objRounds.Item(m_nRounds - 1), GARMEREX.TPP.Infrastructure.CRound).ApplyTieBreaking = True
                End If

                For nRound = 0 To m_nRounds - 1

                    'ParseRounds
                    m_objRound = CType(m_objRounds.Item(nRound), GARMEREX.TPP.Infrastructure.CRound)
                    Dim nResult As ScoringIDErrors

                    ' Initialize reads m_objRound, so m_objRound must be assigned before each
                    ' call. Every later step in this iteration depends on the fields it sets.
                    nResult = Me.Initialize()


                    Select Case nResult
                        Case ScoringIDErrors.InvalidTournament
                            If Not (tblScores Is Nothing) Then
                                tblScores.Clear()
                                tblScores.Dispose()
                                tblScores = Nothing
                            End If

                            Throw New TPPScoringException(m_objRound.TournamentRoundID.ToString & " is an invalid TournamentRoundID")

                        Case ScoringIDErrors.InvalidFlightGroup
                            If Not (tblScores Is Nothing) Then
                                tblScores.Clear()
                                tblScores.Dispose()
                                tblScores = Nothing
                            End If

                            Throw New TPPScoringException(m_nFlightGroupID.ToString & " is an invalid FlightGroupID")

                        Case ScoringIDErrors.InvalidTeamGroup
                            If Not (tblScores Is Nothing) Then
                                tblScores.Clear()
                                tblScores.Dispose()
                                tblScores = Nothing
                            End If

                            Throw New TPPScoringException(m_nTeamGroupID.ToString & " is an invalid TeamGroupID")

                        ' These errors discard the scores merged so far and leave the loop without
                        ' throwing, so the method returns Nothing.
                        Case ScoringIDErrors.NoTeams, ScoringIDErrors.NoFlights
                            If Not (tblScores Is Nothing) Then
                                tblScores.Clear()
                                tblScores.Dispose()
                                tblScores = Nothing
                            End If

                            Exit For

                        Case ScoringIDErrors.OK

                        Case Else
                            ' Any other result skips this round's scoring and merge.
                            Continue For

                    End Select

                    With m_objRound
                        m_nScoreMethod = .ScoringMethod
                        m_bUsePro = .AlwaysUsePro
                    End With

                    ' Variable best ball takes per-hole ball counts. Every other method puts the
                    ' round's single Balls value into all 19 slots.
                    If m_nScoreMethod = TPPScoringMethod.BestBallVariable Then
                        SetVariableBestBall()
                    Else
                        For nHole = 0 To m_nBallsTotal.GetUpperBound(0)
                            m_nBallsTotal(nHole) = m_objRound.Balls
                        Next
                    End If

                    ' Progress at the start of each round is its share of the rounds. For example,
                    ' round index 1 of 4 gives 25.
                    m_nProgress = CType(CDbl(nRound) / m_nRounds * 100, Integer)

                    Dim tblScoresLocal As DataSet

                    If m_nScoreMethod = TPPScoringMethod.Manual And m_bTeams Then
                        tblScoresLocal = GetTournamentScoresByTeams()
                    Else
                        tblScoresLocal = GetTournamentScoresByPlayers()
                    End If

                    ' One round that yields no DataSet throws away all rounds already merged and
                    ' ends the loop.
                    If tblScoresLocal Is Nothing Then
                        If Not (tblScores Is Nothing) Then
                            tblScores.Dispose()
                        End If

                        tblScores = Nothing
                        Exit For
                    Else
                        If tblScores Is Nothing Then
                            ' The first round's result is copied and later rounds are merged into
                            ' it, so tables with the same name gather rows from all rounds.
                            tblScores = tblScoresLocal.Copy()
                        Else
                            tblScores.Merge(tblScoresLocal)
                        End If
                    End If

                Next
            End If

            'TotalScores (by Team):

            If Not (tblScores Is Nothing) Then
                ScoringProgressChanged("Totaling Scores" & "...", 100)
                ' Subtotals and ranks are computed over the merged rounds together, not round by
                ' round.
                SetSubTotals(tblScores)

                'Ranking Process.
                ScoringProgressChanged("Ranking Scores" & "...", 100)
                AddTempRankColumns(tblScores)

                Dim bAddedPairing As Boolean
                Dim objTieBreakRange As CTieBreakRange
                Dim nMethod As TPPTieBreakMethod

                ' First tiebreak range is the main one of the round. If default, course handicap ranking.
                ' therefore, if we don't have a tiebreak range in the round and the main tie break method is 6,
                ' we'll need to stick pairing in.
                ' Then check the TieBreakRanges. Same condition (yes, we'll check the main one again).


                'How do we find out if we need the column?
                ' Answer: if one of the rounds has 6 at the top, or in a range.
                bAddedPairing = (m_nTieBreakMethod = TPPTieBreakMethod.Pairing)
                ' The tiebreak method and ranges checked here are whatever the last Initialize
                ' call left in the fields.
                If Not bAddedPairing AndAlso Not m_objTieBreakRanges Is Nothing Then
                    For Each objTieBreakRange In m_objTieBreakRanges
                        If objTieBreakRange.TieBreakMethod = TPPTieBreakMethod.Pairing Then
                            bAddedPairing = True
                            Exit For
                        End If
                    Next
                End If

                If bAddedPairing Then
                    ' Pairing data is added only for ranking and removed again once all SetRanks
                    ' calls are done.
                    AddPairingInfo(tblScores)
                End If

                nMethod = m_nCardMatchPlayer
                ' The team card-match method applies to team events unless scoring is Manual. The
                ' player method is used otherwise.
                If m_bTeams AndAlso m_nScoreMethod <> CType(TPPScoringMethod.Manual, Integer) Then
                    nMethod = m_nCardMatchTeam
                End If

                ' The two passes match the option mapping used in the loop below: False is the
                ' pass for TotalOnly and True the pass for SubTotalOnly.
                SetRanks(tblScores, False, nMethod)
                SetRanks(tblScores, True, nMethod)

                'Loop for tie break ranges
                If Not m_objTieBreakRanges Is Nothing Then
                    ' nRound is reused here as an index over tiebreak ranges. Each range is ranked
                    ' after the main passes, in collection order.
                    For nRound = 0 To m_objTieBreakRanges.Count - 1
                        'do it if Option = TotalOnly or TotalAndSubtotal.
                        If m_nTieBreakOption = TPPTieBreakOptions.TotalOnly _
                                Or m_nTieBreakOption = TPPTieBreakOptions.SubTotalAndTotal Then
                            SetRanks(CType(m_objTieBreakRanges.Item(nRound), CTieBreakRange), tblScores, False, nMethod)
                        End If


                        'do it again if Option = SubTotalOnly or TotalAndSubtotal.

                        If m_nTieBreakOption = TPPTieBreakOptions.SubTotalOnly _
                                Or m_nTieBreakOption = TPPTieBreakOptions.SubTotalAndTotal Then
                            SetRanks(CType(m_objTieBreakRanges.Item(nRound), CTieBreakRange), tblScores, True, nMethod)
                        End If

                    Next
                End If

                If bAddedPairing Then
                    RemovingPairingInfo(tblScores)
                End If

                ' The temporary rank and card-match columns exist only for the ranking above and
                ' are dropped before returning.
                DeleteTempRankColumns(tblScores)
                RemoveCardMatchColumns(tblScores)

                If bSetCourseID = False Then
                    ' Skin columns are kept only when the caller asks for course IDs.
                    RemoveSkinColumns(tblScores)
                End If

                'That's it. We calculate ranks against the whole thing.

                tblScores = tblScores.Copy()

            End If

            Return tblScores

        Catch myException As Exception
            ' The partial DataSet is cleared and disposed so a failure returns nothing half-built.
            If Not (tblScores Is Nothing) Then
                tblScores.Clear()
                tblScores.Dispose()
            End If

            tblScores = Nothing

            Throw New TPPScoringException(myException)

        End Try

    End Function 'GetTournamentScoresP

    ''' <summary>
    ''' Fills m_nBallsTotal with the number of balls counted on each hole. User-supplied values
    ''' replace the whole array. Otherwise every slot defaults to 1 and the database list overrides
    ''' the holes it names.
    ''' </summary>
    Private Sub SetVariableBestBall()

        If Not (m_objBestBallValues Is Nothing) Then
            'Pass on values.
            m_nBallsTotal = m_objBestBallValues.GetValues
        Else
            'Get the values from DB.
            ReDim m_nBallsTotal(18)

            Dim szSQLocal As String
            Dim tblScores As DataTable
            Dim rowScore As DataRow
            Dim nScore As Integer
            Dim nHole As Integer
            Dim nBalls As Integer

            szSQLocal = "Select * From dbo.ScoringTournamentBestBallList(" & _
                        m_objRound.TournamentRoundID & ")" & _
                        "Order by Hole"

            tblScores = TPPDatabase.PopulateDataTable(szSQLocal, 0)

            ' Holes the database list does not mention count 1 ball.
            For nScore = 0 To m_nBallsTotal.Length - 1
                m_nBallsTotal(nScore) = 1
            Next

            For nScore = 1 To tblScores.Rows.Count
                rowScore = tblScores.Rows(nScore - 1)
                nHole = Convert.ToInt32(rowScore("Hole"))
                nBalls = Convert.ToInt32(rowScore("Balls"))
                ' The Hole value indexes the array directly, so it must be 0 to 18. For example, a
                ' row with Hole 3 and Balls 2 sets slot 3 to 2 and leaves the rest at 1.
                m_nBallsTotal(nHole) = nBalls
            Next


            tblScores.Dispose()
            tblScores = Nothing
        End If

        'We need to set balls total to Hole 1 balance.
        m_nBallsTotal(0) = m_nBallsTotal(1)
    End Sub

    ''' <summary>
    ''' Builds team and player gross and net tables for manual team scoring in the current round.
    ''' Every team row from the SQL function goes through one ScoreCalculator slot (1): load the
    ''' totals, the hole scores and the tee par and handicap, calculate, write to tblScores, then
    ''' reset the slot. Team net is then related to team gross.
    ''' </summary>
    Private Function GetTournamentScoresByTeams() As DataSet

        'Initialize everything.

        'Consider names like: tblGrossIn,  tblNetIn
        'GrossByTeam, tblNetByTeam
        Dim tblScores As New DataSet("Scores")
        Dim tblPlayerGross As DataTable
        Dim tblPlayerNet As DataTable
        Dim tblTeamGross As DataTable
        Dim tblTeamNet As DataTable

        Dim tblTeamHoleSQL As DataTable
        Dim nTeamGroup As Integer
        Dim nFlightID As Integer

        Dim szSQLocal As String
        Dim nRow As Integer
        Dim nMaxRows As Integer
        Dim scoreCalculator As ScoreCalculator
        Dim scoreTotal As HoleScore
        Dim nHoleIdx As Integer

        nTeamGroup = m_nTeamGroupID
        ' Without a flight group, 0 is passed as the flight argument.
        If m_nFlightGroupID > 0 Then
            nFlightID = m_nFlightGroupID
        End If

        ScoringProgressChanged("Getting Gross Scores " & m_szProgressMessage, m_nProgress)

        szSQLocal = "SELECT * FROM dbo.ScoringScoreListManualTeam(" & _
                    m_objRound.TournamentRoundID.ToString & "," & _
                    nTeamGroup.ToString & "," & _
                    nFlightID.ToString & ") " & _
                    CreateInClause()

        ' The tee list is read once per call and matched to each team row by TournamentTeeID.
        tblTeamHoleSQL = GetTournamentTeeHoleList()

        Dim tblGross As DataTable
        Dim tblNet As DataTable
        Dim rowGross As DataRow
        Dim szParline As String
        Dim nholeTemp As Integer
        Dim nCalcProgress As Integer

        tblGross = TPPDatabase.PopulateDataTable(szSQLocal, 0)

        tblTeamGross = CreateTeamDataTable(False)
        tblTeamGross.TableName = mc_szTableTeamGross
        tblTeamNet = CreateTeamDataTable(False)
        tblTeamNet.TableName = mc_szTableTeamNet
        tblPlayerGross = CreatePlayerDataTable(False)
        tblPlayerGross.TableName = mc_szTablePlayerGross
        tblPlayerNet = CreatePlayerDataTable(False)
        tblPlayerNet.TableName = mc_szTablePlayerNet

        ' The four tables are attached before the loop so SetTeamByTeamDataSet can write into them
        ' by name.
        With tblScores.Tables
            .Add(tblTeamGross)
            .Add(tblTeamNet)
            .Add(tblPlayerGross)
            .Add(tblPlayerNet)
        End With

        'Scores and Holes Loop
        If tblGross.Rows.Count > 0 Then
            nMaxRows = tblGross.Rows.Count()

            ' A single calculator slot is reused for every team. Initialize(1) clears it before
            ' the first team and again after each one is written.
            scoreCalculator = New ScoreCalculator(1, m_nHoles, m_bTeams)
            scoreCalculator.ScoreType = m_nScoreType
            ScoringProgressChanged("Calculating Scores " & m_szProgressMessage, m_nProgress)

            'Here is more configuration.
            With scoreCalculator
                .CardMatchPlayer = m_nCardMatchPlayer
                .CardMatchTeam = m_nCardMatchTeam
                .RoundLength = m_nRoundLength
                .Round = CType(tblGross.Rows(0)("Round"), Integer)
                .RoundInProgress = m_bRoundInProgress
            End With

            scoreCalculator.Initialize(1)

            For nRow = 1 To tblGross.Rows.Count

                rowGross = tblGross.Rows(nRow - 1)

                scoreCalculator.PlayerTeamID(1) = CType(rowGross("TeamID"), Integer)
                scoreCalculator.PlayerCourseHandicap(1) = CType(rowGross("CourseHandicap"), Integer)
                scoreCalculator.PlayerFlightID(1) = CType(rowGross("FlightID"), Integer)
                scoreCalculator.PlayerStatusID(1) = CType(rowGross("StatusID"), Integer)
                scoreCalculator.PlayerCut(1) = CType(rowGross("Cut"), Boolean)
                scoreCalculator.PlayerRound(1) = CType(rowGross("Round"), Integer)
                scoreCalculator.PlayerReturnSequence(1) = CType(rowGross("ReturnSequence"), Integer)
                scoreCalculator.PlayerCourseID(1) = CType(rowGross("TournamentCourseID"), Integer)
                scoreCalculator.PlayerGrossSkins(1) = CType(rowGross("TeamGrossSkins"), Boolean)
                scoreCalculator.PlayerNetSkins(1) = CType(rowGross("TeamNetSkins"), Boolean)
                ' HoleScore is reused for each total. Score and Used are set again before every
                ' assignment, so the previous total's values never carry over.
                scoreTotal.Score = CType(rowGross("GrossTotal"), Integer)
                scoreTotal.Used = False
                scoreCalculator.PlayerGrossTotal(1) = scoreTotal
                scoreTotal.Score = CType(rowGross("GrossFront"), Integer)
                scoreTotal.Used = False
                scoreCalculator.PlayerGrossFront(1) = scoreTotal
                scoreTotal.Score = CType(rowGross("GrossBack"), Integer)
                scoreTotal.Used = False
                scoreCalculator.PlayerGrossBack(1) = scoreTotal
                scoreTotal.Score = CType(rowGross("NetTotal"), Integer)
                scoreTotal.Used = False
                scoreCalculator.PlayerNetTotal(1) = scoreTotal
                scoreTotal.Score = CType(rowGross("NetFront"), Integer)
                scoreTotal.Used = False
                scoreCalculator.PlayerNetFront(1) = scoreTotal
                scoreTotal.Score = CType(rowGross("NetBack"), Integer)
                scoreTotal.Used = False
                scoreCalculator.PlayerNetBack(1) = scoreTotal

                'Get: tblGross and tblNet with assignment, notes and score.
                szSQLocal = "Select * From dbo.ScoringTeamHoleScoreList(" & _
                                        rowGross("TeamRoundID").ToString & ")"

                tblNet = TPPDatabase.PopulateDataTable(szSQLocal, 0)

                Dim rowNet As DataRow
                Dim scoreGross As HoleScore
                Dim scoreNet As HoleScore


                For nHoleIdx = 0 To tblNet.Rows.Count - 1
                    rowNet = tblNet.Rows(nHoleIdx)
                    ' A null gross or net score becomes TPPConstants.NoScore, and a null ScoreX
                    ' becomes True. The net X flag copies the gross one.
                    scoreGross.Score = Convert.ToInt32(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(rowNet("Score"), TPPConstants.NoScore))
                    scoreGross.X = Convert.ToBoolean(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(rowNet("ScoreX"), True))
                    scoreNet.Score = Convert.ToInt32(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(rowNet("ScoreNet"), TPPConstants.NoScore))
                    scoreNet.X = scoreGross.X
                    nholeTemp = Convert.ToInt32(rowNet("Hole"))

                    ' Rows with hole 0 are skipped. In a 9-hole round, holes 10 to 18 fold onto 1
                    ' to 9, so hole 12 is stored as hole 3.
                    If nholeTemp > 0 Then
                        If m_nHoles = 9 AndAlso nholeTemp >= 10 AndAlso nholeTemp <= 18 Then
                            nholeTemp = nholeTemp - 9
                        End If

                        scoreCalculator.PlayerSetGross(1, nholeTemp) = scoreGross
                        scoreCalculator.PlayerSetNet(1, nholeTemp) = scoreNet
                    End If

                Next

                ' Row progress fills this round's share on top of m_nProgress. For example, with 4
                ' rounds, m_nProgress 25 and row 10 of 20: 50 / 4 + 25 = 37.5, which rounds to 38.
                ' The result is capped at 100.
                nCalcProgress = CType(CDbl(nRow) / nMaxRows * 100 / m_nRounds + m_nProgress, Integer)
                If nCalcProgress > 100 Then
                    nCalcProgress = 100
                End If

                Dim rowFindResult() As DataRow

                rowFindResult = tblTeamHoleSQL.Select(String.Format("TournamentTeeID = {0}", _
                                        rowGross("TournamentTeeID")))

                ' When no tee row matches, par and handicap are not set for this team inside this
                ' loop.
                If Not (rowFindResult Is Nothing) AndAlso rowFindResult.Length > 0 Then


                    For nHoleIdx = 1 To m_nHoles
                        ' Columns Par1 to ParN and Handicap1 to HandicapN are read up to m_nHoles.
                        ' A missing column or a null value gives 0.
                        szParline = String.Format("Par{0}", nHoleIdx)
                        If tblTeamHoleSQL.Columns.Contains(szParline) Then
                            scoreCalculator.Par(1, nHoleIdx) = Convert.ToInt32(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(rowFindResult(0)(szParline), 0))
                        Else
                            scoreCalculator.Par(1, nHoleIdx) = 0
                        End If
                        szParline = String.Format("Handicap{0}", nHoleIdx)
                        If tblTeamHoleSQL.Columns.Contains(szParline) Then
                            scoreCalculator.HandicapAllocation(1, nHoleIdx) = _
                                                Convert.ToInt32(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(rowFindResult(0)(szParline), 0))
                        Else
                            scoreCalculator.HandicapAllocation(1, nHoleIdx) = 0
                        End If
                    Next
                End If

                scoreCalculator.CalculateScoresTeamByTeam(1)

                ' nRow is the 1-based position of the team row and is passed along with the filled
                ' calculator.
                SetTeamByTeamDataSet(nRow, scoreCalculator, tblScores)

                scoreCalculator.Initialize(1)

                ScoringProgressChanged("Calculating Scores " & m_szProgressMessage, nCalcProgress)
            Next

            ' The calculator exists only when there were gross rows, so disposal stays inside this
            ' branch.
            If Not (scoreCalculator Is Nothing) Then
                scoreCalculator.Dispose()
                scoreCalculator = Nothing
            End If
        End If


        'Assume no Partnerships: use team's first ID.
        'Add the ranks:

        Dim nFieldCount As Integer
        Dim Relations As DataRelationCollection
        Dim FieldArrayParent() As DataColumn
        Dim FieldArrayChild() As DataColumn

        'Relation Net to Gross
        'TeamID, Round, (FlightID).

        nFieldCount = 2

        If m_nFlightGroupID > 0 Then
            nFieldCount += 1
        End If

        Relations = tblScores.Relations

        ReDim FieldArrayParent(nFieldCount - 1)
        ReDim FieldArrayChild(nFieldCount - 1)
        FieldArrayParent(0) = tblTeamGross.Columns("TeamID")
        FieldArrayParent(1) = tblTeamGross.Columns("Round")
        If m_nFlightGroupID > 0 Then
            FieldArrayParent(2) = tblTeamGross.Columns("FlightID")
        End If
        FieldArrayChild(0) = tblTeamNet.Columns("TeamID")
        FieldArrayChild(1) = tblTeamNet.Columns("Round")
        If m_nFlightGroupID > 0 Then
            FieldArrayChild(2) = tblTeamNet.Columns("FlightID")
        End If
        ' The relation is named after the team net table, with gross as parent. By default
        ' DataRelationCollection.Add creates constraints, so each key combination must be unique
        ' in team gross and every team net row needs a matching gross row. It is added even when
        ' there were no team rows.
        Relations.Add(mc_szTableTeamNet, FieldArrayParent, FieldArrayChild)
        Relations = Nothing

        Return tblScores

    End Function 'GetTournamentScoresByTeams


    ''' <summary>
    ''' Reads the round's tee hole rows with 0 as the second argument. In 9-hole rounds each row is
    ''' passed to SetNineHoleAllocations before the table is returned.
    ''' </summary>
    Private Function GetTournamentTeeHoleList() As DataTable
        'Do the SQL.
        Dim szSQLocal As String
        Dim rowHole As DataRow
        Dim tblHoleSQL As DataTable

        szSQLocal = "SELECT *  FROM dbo.ScoringTournamentTeeHoleList(" & _
                            m_objRound.TournamentRoundID & ",0) "

        ScoringProgressChanged("Getting Tee Information " & m_szProgressMessage, m_nProgress)
        tblHoleSQL = TPPDatabase.PopulateDataTable(szSQLocal, 0)

        If m_nHoles = 9 Then
            For Each rowHole In tblHoleSQL.Rows
                SetNineHoleAllocations(rowHole)
            Next
        End If

        Return tblHoleSQL

    End Function 'GetTournamentTeeHoleList

End Class 'CTournamentScores
