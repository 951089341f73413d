Imports System.Data.SqlClient
Imports GARMEREX.TPP.Infrastructure

Partial Public Class CTournamentScores
#Region "Data Members"
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' returns an array of the course ids in the round given the data table from the stored procedure.
    ''' for 36 hole events
    ''' </summary>
    ''' <param name="dtScores"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCourseIDs(ByVal dtScores As DataTable) As Integer()
        ' Returns the distinct course IDs in ascending order. Example: rows with IDs 7, 3, 3 give
        ' {3, 7}.
        Dim anCourseIDs(dtScores.Rows.Count - 1) As Integer
        Dim i As Integer
        For i = 0 To dtScores.Rows.Count - 1
            anCourseIDs(i) = dtScores.Rows(i)("TournamentCourseID")
        Next
        System.Array.Sort(anCourseIDs)
        ' At least one row is required; with none the array is empty and reading element 0 throws
        ' IndexOutOfRangeException.
        Dim nFirstCourseID As Integer = anCourseIDs(0)
        Dim nLastCourseID As Integer = anCourseIDs(anCourseIDs.GetUpperBound(0))
        Dim anFinalCourseIDs(0) As Integer
        anFinalCourseIDs(0) = nFirstCourseID
        For i = nFirstCourseID + 1 To nLastCourseID
            ' Because i is always greater than the first element, a match can never be at index 0,
            ' so "> 0" means found here. The loop tests every integer between the lowest and
            ' highest ID, so the cost grows with the ID range, not with the row count.
            If System.Array.BinarySearch(anCourseIDs, i) > 0 Then
                ReDim Preserve anFinalCourseIDs(anFinalCourseIDs.GetUpperBound(0) + 1)
                anFinalCourseIDs(anFinalCourseIDs.GetUpperBound(0)) = i
            End If
        Next
        Return anFinalCourseIDs
    End Function

    ''' <summary>
    ''' get an array of the current flight ids for the datatable passed in. This could be both player 
    ''' or team. It returns the flights based on whether there is a null flight or not. If no null flight is there 
    ''' in the whole datatable then the first flight in the returned array will be bigger than the second array
    ''' </summary>
    ''' <param name="dtScores"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFlightIDs(ByVal dtScores As DataTable) As Integer()
        Dim anFlightIDs(dtScores.Rows.Count - 1) As Integer
        Dim i As Integer
        For i = 0 To dtScores.Rows.Count - 1
            If dtScores.Rows(i).IsNull("FlightID") Then
                ' A null flight counts as 0, so when any row has no flight, 0 is the first element
                ' of the result.
                anFlightIDs(i) = 0
            Else
                anFlightIDs(i) = dtScores.Rows(i)("FlightID")
            End If
        Next
        System.Array.Sort(anFlightIDs)
        ' At least one row is required; with none, reading element 0 throws
        ' IndexOutOfRangeException. Example: flights null, 5, 2, 5 give {0, 2, 5}.
        Dim nFirstFlightID As Integer = anFlightIDs(0)
        Dim nLastFlightID As Integer = anFlightIDs(anFlightIDs.GetUpperBound(0))
        Dim anFinalFlightIDs(0) As Integer
        anFinalFlightIDs(0) = nFirstFlightID
        For i = nFirstFlightID + 1 To nLastFlightID
            ' A match is never at index 0 because i is always above the first element, so "> 0"
            ' means found.
            If System.Array.BinarySearch(anFlightIDs, i) > 0 Then
                ReDim Preserve anFinalFlightIDs(anFinalFlightIDs.GetUpperBound(0) + 1)
                anFinalFlightIDs(anFinalFlightIDs.GetUpperBound(0)) = i
            End If
        Next
        Return anFinalFlightIDs
    End Function

    ''' <summary>
    ''' Creates the data table to store the Player Skins Information.
    ''' It only stores valid holes information that is skinned.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreatePlayerSkinDataTable() As DataTable
        ' all the hole information
        Dim dtScoresInfo As New DataTable()
        With dtScoresInfo.Columns
            .Add("TournamentRoundID", GetType(System.Int32))
            .Add("Round", GetType(System.Int32))
            .Add("FlightID", GetType(System.Int32))
            .Add("TournamentCourseID", GetType(System.Int32))
            .Add("Hole", GetType(System.Int32))
            .Add("Score", GetType(System.Int32))
            .Add("TournamentPlayerID", GetType(System.Int32))
            .Add("PlayerID", GetType(System.Int32))
            .Add("TournamentTeeID", GetType(System.Int32))
            .Add("CourseHandicap", GetType(System.Int32))
            .Add("TeamID", GetType(System.Int32))
            .Add("Side", GetType(System.Int32))
            .Add("StatusID", GetType(System.Int32))
            .Add("Cut", GetType(System.Boolean))
        End With

        Return dtScoresInfo
    End Function

    ''' <summary>
    ''' Creates the data table to store the Team Skins Information.
    ''' It only stores valid holes information that is skinned.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateTeamSkinDataTable() As DataTable
        ' all the hole information
        Dim dtScoresInfo As New DataTable()
        With dtScoresInfo.Columns
            .Add("TournamentRoundID", GetType(System.Int32))
            .Add("Round", GetType(System.Int32))
            .Add("FlightID", GetType(System.Int32))
            .Add("TournamentCourseID", GetType(System.Int32))
            .Add("Hole", GetType(System.Int32))
            .Add("Score", GetType(System.Int32))
            .Add("TeamID", GetType(System.Int32))
            .Add("CourseHandicap", GetType(System.Int32))
            .Add("StatusID", GetType(System.Int32))
            .Add("Cut", GetType(System.Boolean))
        End With

        Return dtScoresInfo
    End Function

    ''' <summary>
    ''' Creates the player table. That is players for singles events
    ''' and teams for the team event.
    ''' </summary>
    ''' <param name="bStableford"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreatePlayerDataTable(ByVal bStableford As Boolean) As DataTable
        ' all the player information
        Dim dtPlayers As New DataTable()

        With dtPlayers.Columns
            .Add("TournamentRoundID", GetType(System.Int32))
            .Add("TournamentPlayerID", GetType(System.Int32))
            .Add("PlayerID", GetType(System.Int32))
            .Add("TournamentTeeID", GetType(System.Int32))
            .Add("TournamentCourseID", GetType(System.Int32))
            .Add("CourseHandicap", GetType(System.Int32))
            .Add("FlightID", GetType(System.Int32))
            .Add("TeamID", GetType(System.Int32))
            .Add("Side", GetType(System.Int32))
            .Add("Position", GetType(System.Int32))
            .Add("StatusID", GetType(System.Int32))
            .Add("Cut", GetType(System.Boolean))
            .Add("Round", GetType(System.Int32))
            .Add("ReturnSequence", GetType(System.Int32))
            .Add("Skins", GetType(System.Boolean))
            .Add(CTournamentScores.mc_szFieldSubTotal, GetType(System.Int32))
            .Add("SubTotalRelToPar", GetType(System.Int32))
            .Add("SubTotalX", GetType(System.Boolean)) 'whether this total is missing holes.
            .Add(CTournamentScores.mc_szFieldSubTotalRank, GetType(System.String))
            .Add(CTournamentScores.mc_szFieldSubTotalRankNumeric, GetType(System.Int32))
            .Add(CTournamentScores.mc_szFieldRank, GetType(System.String))
            .Add(CTournamentScores.mc_szFieldRankNumeric, GetType(System.Int32))
            .Add(CTournamentScores.mc_szFieldTotal, GetType(System.Int32))
            .Add("TotalX", GetType(System.Boolean))
            .Add("TotalUsed", GetType(System.Boolean))
            .Add("TotalRelToPar", GetType(System.Int32))
            .Add("Front", GetType(System.Int32))
            .Add("FrontX", GetType(System.Boolean))
            .Add("FrontRelToPar", GetType(System.Int32))
            .Add("Back", GetType(System.Int32))
            .Add("BackX", GetType(System.Boolean))
            .Add("BackRelToPar", GetType(System.Int32))
            .Add("HolesComplete", GetType(System.Int32))
            .Add("CardMatch9", GetType(System.Int32))
            .Add("CardMatch6", GetType(System.Int32))
            .Add("CardMatch3", GetType(System.Int32))
            .Add("CardMatch1", GetType(System.Int32))

            ' The player and team tables get one CardMatchAlloc, Hole and HoleX column per hole up
            ' to m_nHoles, so m_nHoles must be set before these tables are built.
            For nHole As Integer = 1 To Me.m_nHoles
                .Add(String.Format("CardMatchAlloc{0}", nHole), GetType(System.Int32))
            Next nHole

            .Add("PlayOff", GetType(System.Int32)) ' playoff information as well.
            'Chicago Tournament
            If (bStableford = True) Then
                .Add(CTournamentScores.mc_szFieldTotalChicago, GetType(System.Int32))
                .Add("ChicagoX", GetType(System.Boolean))
                .Add("ChicagoSubTotal", GetType(System.Int32))
                .Add("ChicagoSubTotalX", GetType(System.Int32))
            End If
            For i As Integer = 1 To Me.m_nHoles
                .Add("Hole" & i.ToString(), GetType(System.Int32))
                .Add("HoleX" & i.ToString(), GetType(System.Boolean))
                ' Only the player table has HoleUsed columns; the team table built below has none.
                .Add("HoleUsed" & i.ToString(), GetType(System.Boolean))
            Next
            'Add a Round Started Cell - used when displaying "*" to indicate a Start
            .Add("RoundStarted", GetType(System.Boolean))
        End With

        Return dtPlayers
    End Function
    ''' <summary>
    ''' Creating the Team data table
    ''' </summary>
    ''' <param name="bStableford"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateTeamDataTable(ByVal bStableford As Boolean) As DataTable
        'table containing the team information
        Dim dtScoreInfo As New DataTable()

        With dtScoreInfo.Columns
            .Add("TournamentRoundID", GetType(System.Int32))
            .Add("TournamentCourseID", GetType(System.Int32))
            .Add("TeamID", GetType(System.Int32))
            .Add("CourseHandicap", GetType(System.Int32))
            .Add("FlightID", GetType(System.Int32))
            .Add("StatusID", GetType(System.Int32))
            .Add("Cut", GetType(System.Boolean))
            .Add("Round", GetType(System.Int32))
            .Add("ReturnSequence", GetType(System.Int32))
            .Add("Skins", GetType(System.Boolean))
            .Add(CTournamentScores.mc_szFieldSubTotal, GetType(System.Int32))
            .Add("SubTotalRelToPar", GetType(System.Int32))
            .Add("SubTotalX", GetType(System.Boolean)) 'whether this total is missing holes.
            .Add(CTournamentScores.mc_szFieldSubTotalRank, GetType(System.String))
            .Add(CTournamentScores.mc_szFieldSubTotalRankNumeric, GetType(System.Int32))
            .Add(CTournamentScores.mc_szFieldRank, GetType(System.String))
            .Add(CTournamentScores.mc_szFieldRankNumeric, GetType(System.Int32))
            .Add(CTournamentScores.mc_szFieldTotal, GetType(System.Int32))
            .Add("TotalX", GetType(System.Boolean))
            .Add("TotalRelToPar", GetType(System.Int32))
            .Add("Front", GetType(System.Int32))
            .Add("FrontX", GetType(System.Boolean))
            .Add("FrontRelToPar", GetType(System.Int32))
            .Add("Back", GetType(System.Int32))
            .Add("BackX", GetType(System.Boolean))
            .Add("BackRelToPar", GetType(System.Int32))
            .Add("HolesComplete", GetType(System.Int32))
            .Add("CardMatch9", GetType(System.Int32))
            .Add("CardMatch6", GetType(System.Int32))
            .Add("CardMatch3", GetType(System.Int32))
            .Add("CardMatch1", GetType(System.Int32))

            For nHole As Integer = 1 To Me.m_nHoles
                .Add(String.Format("CardMatchAlloc{0}", nHole), GetType(System.Int32))
            Next nHole

            .Add("PlayOff", GetType(System.Int32)) ' playoff information as well.
            'Chicago Tournament
            If (bStableford = True) Then
                .Add(CTournamentScores.mc_szFieldTotalChicago, GetType(System.Int32))
                .Add("ChicagoX", GetType(System.Boolean))
                .Add("ChicagoSubTotal", GetType(System.Int32))
                .Add("ChicagoSubTotalX", GetType(System.Int32))
            End If
            For i As Integer = 1 To Me.m_nHoles
                .Add("Hole" & i.ToString(), GetType(System.Int32))
                .Add("HoleX" & i.ToString(), GetType(System.Boolean))
            Next
            'Add a Round Started Cell - used when displaying "*" to indicate a Start
            .Add("RoundStarted", GetType(System.Boolean))
        End With

        Return dtScoreInfo
    End Function

    ''' <summary>
    ''' Creates the datatable for storing the player ESC information.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreatePlayerESCTable() As DataTable

        Dim dtScoreInfo As New DataTable()

        With dtScoreInfo.Columns
            .Add("TournamentRoundID", GetType(System.Int32))
            .Add("TournamentPlayerID", GetType(System.Int32))
            .Add("PlayerID", GetType(System.Int32))
            .Add("TournamentTeeID", GetType(System.Int32))
            .Add("CourseHandicap", GetType(System.Int32))
            .Add("Side", GetType(System.Int32))
            .Add("StatusID", GetType(System.Int32))
            .Add("Cut", GetType(System.Boolean))
            .Add("Round", GetType(System.Int32))
            .Add("ESCTotal", GetType(System.Int32))
            .Add("ESCTotalX", GetType(System.Boolean))
            .Add("ESCFront", GetType(System.Int32))
            .Add("ESCFrontX", GetType(System.Boolean))
            .Add("ESCBack", GetType(System.Int32))
            .Add("ESCBackX", GetType(System.Boolean))
            ' The column count must match the loop bound in SetPlayerESCDataSet. 36-hole rounds
            ' also use 18 because each 18 is written as its own row.
            Dim nHolesPerRound As Integer = IIf(Me.m_nRoundLength = TPPRoundLengths.Holes9, 9, 18)
            For i As Integer = 1 To nHolesPerRound
                .Add("Hole" & i.ToString(), GetType(System.Int32))
                .Add("HoleX" & i.ToString(), GetType(System.Boolean))
            Next
        End With

        Return dtScoreInfo
    End Function

    ''' <summary>
    ''' Produces the table to display the scores for a player in an ESC reporting format (Escalated Score Calc)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetESCScoresByPlayers() As DataSet

        Dim dsScores As New DataSet("Scores")
        Dim nRowCount As Integer
        Dim nESCRowCount As Integer
        Dim hsScore As HoleScore
        Dim sc As ScoreCalculator = Nothing

        Try
            ' get the course handicap related informtion
            Dim szSql As String = String.Concat("SELECT *  ", _
                                "FROM dbo.ScoringTournamentTeeHoleList(", _
                                    Me.m_objRound.TournamentRoundID.ToString, ",0) ")

            ScoringProgressChanged(String.Concat("Getting Tee Information ", m_szProgressMessage), m_nProgress)

            Dim dtCourseInfo As DataTable = TPPDatabase.PopulateDataTable(szSql, 0)

            ' Nine-hole rounds pass every tee row through SetNineHoleAllocations before any score
            ' is read, so the tee lookups below work on those rows.
            If m_nRoundLength = TPPRoundLengths.Holes9 Then
                For Each dtCourseInfoRow As DataRow In dtCourseInfo.Rows()
                    SetNineHoleAllocations(dtCourseInfoRow)
                Next
            End If


            ' get all the scores information.
            szSql = String.Concat("SELECT * ", _
                         "FROM dbo.ScoringScoreListESC(", _
                             Me.m_objRound.TournamentRoundID.ToString, ")")

            ScoringProgressChanged(String.Concat("Getting Score Information ", m_szProgressMessage), m_nProgress)
            Dim dtScores As DataTable = TPPDatabase.PopulateDataTable(szSql, 0)

            If (dtScores.Rows.Count = 0) Then
                dtScores.Dispose()
                dtScores = Nothing
                Return dsScores
            Else
                ' There is no GrossScore column becuase in the view ScoringScoreList()
                'we have only picked the score for the current round,
                'there is one col each for the round score for a player
                ' Now create the data table to store this information for a player. 
                ' we are going to change the foramt to match GolfStat
                ' this table is going to be specific to the table DS
                ' not good programming style - as of now this is the only way to do froma the report model
                Dim dtPlayerESCTable As DataTable = CreatePlayerESCTable()
                ' SetPlayerESCDataSet finds this table by this name, so the name and the
                ' Tables.Add below must come before any row is written.
                dtPlayerESCTable.TableName = CTournamentScores.mc_szTablePlayerESC
                ' store the no rows
                nESCRowCount = dtScores.Rows.Count
                ' ntoerows should be equal to nrows for singles and foursomes
                dsScores.Tables.Add(dtPlayerESCTable)
                nRowCount = nESCRowCount
            End If

            'Create the ScoreCalculator object
            sc = New ScoreCalculator(1, Me.m_nHoles, Me.m_bTeams)
            sc.ScoreType = Me.m_nScoreType
            ScoringProgressChanged(String.Concat("Calculating Scores ", m_szProgressMessage), m_nProgress)

            With sc
                .CardMatchPlayer = Me.m_nCardMatchPlayer
                .CardMatchTeam = Me.m_nCardMatchTeam

            End With

            sc.RoundInProgress = True
            ' With no score rows the method has already returned above, so a first row exists
            ' here. The rows are assumed to share one round,
            ' since only the first row's Round is given to the calculator.
            sc.Round = CInt(dtScores.Rows(0)("Round"))
            sc.RoundLength = Me.m_nRoundLength

            Call sc.Initialize(1)
            Dim nESCRoundPercentage As Integer

            For i As Integer = 1 To nESCRowCount
                ' The loop runs from 1, so row i - 1 is used.
                Dim drScores As DataRow = dtScores.Rows(i - 1)
                With sc
                    .TournamentPlayerID(1) = CType(drScores("TournamentPlayerID"), System.Int32)
                    .PlayerID(1) = CType(drScores("PlayerID"), System.Int32)
                    .PlayerTeeID(1) = CType(drScores("TournamentTeeID"), System.Int32)
                    .PlayerSide(1) = CType(drScores("Side"), System.Int32)
                    .PlayerStatusID(1) = CType(drScores("StatusID"), System.Int32)
                    .PlayerCut(1) = CType(drScores("Cut"), System.Boolean)
                    .PlayerRound(1) = CType(drScores("Round"), System.Int32)

                    .PlayerCourseHandicap(1) = CType(drScores("CourseHandicapRaw"), System.Int32)

                    ' set the player's gross total for the round
                    hsScore.Score = CType(drScores("ESCScore"), System.Int32)
                    hsScore.Used = False
                    .PlayerGrossTotal(1) = hsScore

                    ' Get the required tee information for the round
                    Dim drTeeInfo() As DataRow = dtCourseInfo.Select("TournamentTeeID = " & CStr(drScores("TournamentTeeID")))

                    ' set the required information
                    ' for the 36 hole event may have to change the sort order for the tournament when the scores were
                    ' entered in the database
                    ' Modify to load the handicaps for back nine in the same round
                    If (Me.m_nRoundLength = TPPRoundLengths.Holes36) Then
                        ' In a 36-hole round each player gets two rows in PlayerESC, one for each
                        ' 18, because SetPlayerESCDataSet is called once per pass.
                        For nNoOfLoops As Integer = 0 To 1 ' 0 to 1 as we have to aggregate two rounds from scoring view to get the scoring values
                            Dim j As Integer
                            ' get the course handicap only if it is 0 - when looping for the first time
                            If (nNoOfLoops = 0) Then
                                ' get the required information as it is the first course - front 9
                                For j = 1 To 18
                                    If drTeeInfo.GetUpperBound(0) >= 0 Then
                                        ' the handicap index taken from the tee -ove first tee on the course - there will be 18 values
                                        .HandicapAllocation(1, j) = CType(drTeeInfo(0)("Handicap" & j.ToString), System.Int32)
                                        ' set the par alos for the first 9/18 hole course
                                        .Par(1, j) = CType(drTeeInfo(0)("Par" & j.ToString), System.Int32)
                                    End If
                                Next j

                                ' set the player's gross hole scores
                                szSql = String.Concat("Select * From dbo.ScoringPlayerHoleScoreList(", drScores("TournamentPlayerRoundID").ToString(), ",1,18)")
                                Dim dtHoleScores As DataTable = TPPDatabase.PopulateDataTable(szSql, 0)
                                ' With fewer than 13 hole rows the ESC total is set to 9999 and
                                ' marked X. SetPlayerESCDataSet then reports a total of 9999 as
                                ' ESCTotalX.
                                If dtHoleScores.Rows.Count < 13 Then
                                    hsScore.Score = 9999
                                    hsScore.X = True
                                    .PlayerESCTotal(1) = hsScore
                                End If
                                Dim hsHoleScore As HoleScore
                                For j = 0 To dtHoleScores.Rows.Count - 1
                                    Dim drHoleScore As DataRow = dtHoleScores.Rows(j)
                                    If CInt(drHoleScore("Hole")) > 0 And CInt(drHoleScore("Hole")) < 19 Then
                                        hsHoleScore.X = CBool(drHoleScore("ScoreX"))
                                        hsHoleScore.Score = CInt(drHoleScore("Score"))
                                        .PlayerGross(1, CInt(drHoleScore("Hole"))) = hsHoleScore
                                    End If
                                Next j

                                .CalculateESCScores(sc, 1, False)
                                SetPlayerESCDataSet(sc, dsScores)

                            Else ' only if it is the next time
                                ' handle the situation for 36 hole as two rounds - in the report model the score is added fromthe round so no need to reset it

                                ' get the course handicap and the teeid for the second tee
                                If (CType(drScores("TournamentTeeID36"), System.Int32) > 0) Then
                                    .PlayerTeeID(1) = CType(drScores("TournamentTeeID36"), System.Int32)
                                End If
                                ' reset the tee information and the course handicaps
                                Dim drTeeInfo36() As DataRow = dtCourseInfo.Select("TournamentTeeID = " & .PlayerTeeID(1).ToString)
                                'change the way in which we get the course handicap
                                .PlayerCourseHandicap(1) = GetCourseHandicap(drScores("HandicapIndex"), drTeeInfo36(0)("Slope18"))

                                For j = 1 To 18
                                    If drTeeInfo36.GetUpperBound(0) >= 0 Then
                                        ' the handicap index taken from the tee -ove first tee on the course - there will be 18 values
                                        .HandicapAllocation(1, j) = CType(drTeeInfo36(0)("Handicap" & j.ToString), System.Int32)
                                        ' set the par alos for the second 18 hole course
                                        .Par(1, j) = CType(drTeeInfo36(0)("Par" & j.ToString), System.Int32)
                                    End If
                                Next j

                                ' set the player's gross hole scores for the second 18
                                szSql = String.Concat("Select * From dbo.ScoringPlayerHoleScoreList(", drScores("TournamentPlayerRoundID").ToString(), ",18,36)")
                                Dim dtHoleScores As DataTable = TPPDatabase.PopulateDataTable(szSql, 0)
                                If dtHoleScores.Rows.Count < 13 Then
                                    hsScore.Score = 9999
                                    hsScore.X = True
                                    .PlayerESCTotal(1) = hsScore
                                End If
                                Dim hsHoleScore As HoleScore
                                For j = 0 To dtHoleScores.Rows.Count - 1
                                    Dim drHoleScore As DataRow = dtHoleScores.Rows(j)
                                    ' The query asks for holes 18 to 36, but this filter keeps
                                    ' only 19 to 36, so hole 18 from the first course is not
                                    ' loaded again into this pass.
                                    If CInt(drHoleScore("Hole")) > 18 And CInt(drHoleScore("Hole")) < 37 Then
                                        hsHoleScore.X = CBool(drHoleScore("ScoreX"))
                                        hsHoleScore.Score = CInt(drHoleScore("Score"))
                                        ' Holes 19 to 36 are stored in calculator slots 1 to 18,
                                        ' so hole 19 lands in slot 1 and hole 36 in slot 18,
                                        ' matching the 18 allocations and pars loaded from the
                                        ' second tee.
                                        .PlayerGross(1, CInt(drHoleScore("Hole")) - 18) = hsHoleScore
                                    End If
                                Next j

                                .CalculateESCScores(sc, 1, False)
                                SetPlayerESCDataSet(sc, dsScores)

                                ' reset the player information
                                .Initialize(1)

                            End If
                        Next
                    Else

                        ' get the required information based on the side information 
                        Select Case .PlayerSide(1)
                            Case 0
                                For j As Integer = 1 To 18
                                    If drTeeInfo.GetUpperBound(0) >= 0 Then
                                        .HandicapAllocation(1, j) = CType(drTeeInfo(0)("Handicap" & j.ToString), System.Int32)
                                        .Par(1, j) = CType(drTeeInfo(0)("Par" & j.ToString), System.Int32)
                                    End If
                                Next j

                                ' set the player's gross hole scores
                                szSql = String.Concat("Select * From dbo.ScoringPlayerHoleScoreList(", drScores("TournamentPlayerRoundID").ToString(), ",1,18)")
                                Dim dtHoleScores As DataTable = TPPDatabase.PopulateDataTable(szSql, 0)
                                If dtHoleScores.Rows.Count < 13 Then
                                    hsScore.Score = 9999
                                    hsScore.X = True
                                    .PlayerESCTotal(1) = hsScore
                                End If
                                Dim hsHoleScore As HoleScore
                                For j As Integer = 0 To dtHoleScores.Rows.Count - 1
                                    Dim drHoleScore As DataRow = dtHoleScores.Rows(j)
                                    If CInt(drHoleScore("Hole")) > 0 And CInt(drHoleScore("Hole")) < 19 Then
                                        hsHoleScore.X = CBool(drHoleScore("ScoreX"))
                                        hsHoleScore.Score = CInt(drHoleScore("Score"))
                                        .PlayerGross(1, CInt(drHoleScore("Hole"))) = hsHoleScore
                                    End If
                                Next j
                            Case 1
                                ' front nine
                                For j As Integer = 1 To 9
                                    If drTeeInfo.GetUpperBound(0) >= 0 Then
                                        .HandicapAllocation(1, j) = CType(drTeeInfo(0)("Handicap" & j.ToString), System.Int32)
                                        .Par(1, j) = CType(drTeeInfo(0)("Par" & j.ToString), System.Int32)
                                    End If
                                Next j

                                ' set the player's gross hole scores
                                szSql = String.Concat("Select * From dbo.ScoringPlayerHoleScoreList(", drScores("TournamentPlayerRoundID").ToString(), ",1,9)")
                                Dim dtHoleScores As DataTable = TPPDatabase.PopulateDataTable(szSql, 0)
                                ' A nine-hole side needs at least 7 hole rows. With fewer, no
                                ' gross scores are loaded and the total is not set to 9999 either,
                                ' which differs from the 18-hole paths.
                                If dtHoleScores.Rows.Count >= 7 Then
                                    Dim hsHoleScore As HoleScore
                                    For j As Integer = 0 To dtHoleScores.Rows.Count - 1
                                        Dim drHoleScore As DataRow = dtHoleScores.Rows(j)
                                        If CInt(drHoleScore("Hole")) > 0 And CInt(drHoleScore("Hole")) < 10 Then
                                            hsHoleScore.X = CBool(drHoleScore("ScoreX"))
                                            hsHoleScore.Score = CInt(drHoleScore("Score"))
                                            .PlayerGross(1, CInt(drHoleScore("Hole"))) = hsHoleScore
                                        End If
                                    Next j
                                End If
                            Case 2
                                ' back nine
                                For j As Integer = 10 To 18
                                    If drTeeInfo.GetUpperBound(0) >= 0 Then
                                        ' Reads the tee's Handicap10 to Handicap18 and Par10 to
                                        ' Par18 and stores them in slots 1 to 9, so a back-nine
                                        ' side uses the same slot numbers as a front-nine side.
                                        .HandicapAllocation(1, j - 9) = CType(drTeeInfo(0)("Handicap" & j.ToString), System.Int32)
                                        .Par(1, j - 9) = CType(drTeeInfo(0)("Par" & j.ToString), System.Int32)
                                    End If
                                Next j

                                ' set the player's gross hole scores
                                szSql = String.Concat("Select * From dbo.ScoringPlayerHoleScoreList(", drScores("TournamentPlayerRoundID").ToString(), ",10,18)")
                                Dim dtHoleScores As DataTable = TPPDatabase.PopulateDataTable(szSql, 0)
                                If dtHoleScores.Rows.Count >= 7 Then
                                    Dim hsHoleScore As HoleScore
                                    For j As Integer = 0 To dtHoleScores.Rows.Count - 1
                                        Dim drHoleScore As DataRow = dtHoleScores.Rows(j)
                                        If CInt(drHoleScore("Hole")) > 9 And CInt(drHoleScore("Hole")) < 19 Then
                                            hsHoleScore.X = CBool(drHoleScore("ScoreX"))
                                            hsHoleScore.Score = CInt(drHoleScore("Score"))
                                            ' Back-nine holes 10 to 18 go into slots 1 to 9, in
                                            ' step with the allocations and pars shifted by 9
                                            ' above.
                                            .PlayerGross(1, CInt(drHoleScore("Hole")) - 9) = hsHoleScore
                                        End If
                                    Next j
                                End If

                        End Select

                        ' Calcluate total the score, front nine and back nine
                        ' if the loop range has to be changed the change the function CalculateESCScores() also
                        .CalculateESCScores(sc, 1, False)
                        SetPlayerESCDataSet(sc, dsScores)

                        ' initialize the values again
                        .Initialize(1)

                    End If

                End With

                ' Calculate the round by round percentage comelete for total esc reporting - usually 2 rounds for ESC report
                nESCRoundPercentage = CType(i / nESCRowCount * 100 / Me.m_nRounds + m_nProgress, Integer)
                ' The result is capped so a round beyond m_nRounds cannot report more than 100.
                If (nESCRoundPercentage > 100) Then
                    nESCRoundPercentage = 100
                End If

                ScoringProgressChanged(String.Concat("Calculating Scores ", m_szProgressMessage), nESCRoundPercentage)

            Next i

            ' sc is created outside the loop and freed here only when the loop finishes; on an
            ' exception the Catch below disposes it.
            If Not sc Is Nothing Then
                sc.Dispose()
                sc = Nothing
            End If

            ScoringProgressChanged(String.Concat("Organizing Scores ", m_szProgressMessage), nESCRoundPercentage)

            Return dsScores

        Catch ex As Exception
            ' Every failure in this method, including database errors, leaves as a
            ' TPPScoringException wrapping the original exception.
            If Not sc Is Nothing Then
                sc.Dispose()
                sc = Nothing
            End If
            Throw New TPPScoringException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Helper function to set the player escalated information
    ''' Sets the values from the score calculate to the datatable datset
    ''' </summary>
    ''' <param name="sc"></param>
    ''' <param name="ds"></param>
    ''' <remarks></remarks>
    Private Sub SetPlayerESCDataSet(ByRef sc As ScoreCalculator, ByRef ds As System.Data.DataSet)

        ' The PlayerESC table must already be in the data set; a missing table gives Nothing here
        ' and the NewRow call fails.
        Dim dlPlayerESC As System.Data.DataTable = ds.Tables(CTournamentScores.mc_szTablePlayerESC)

        Dim i, nhighHoleNumber As Integer
        Dim drPlayerESC As DataRow


        With sc
            Dim nESCGross() As HoleScore = .PlayerESC(1)
            ' populate the table from the result
            drPlayerESC = dlPlayerESC.NewRow()
            drPlayerESC("TournamentRoundID") = Me.m_objRound.TournamentRoundID
            drPlayerESC("TournamentPlayerID") = .TournamentPlayerID(1)
            drPlayerESC("PlayerID") = .PlayerID(1)

            drPlayerESC("TournamentTeeID") = .PlayerTeeID(1)
            drPlayerESC("CourseHandicap") = .PlayerCourseHandicap(1)
            drPlayerESC("Side") = .PlayerSide(1)

            drPlayerESC("StatusID") = .PlayerStatusID(1)
            drPlayerESC("Cut") = .PlayerCut(1)
            drPlayerESC("Round") = .PlayerRound(1)
            drPlayerESC("ESCTotal") = .PlayerESCTotal(1).Score
            ' X columns here come only from the 9999 value and not from the X flag of the
            ' HoleScore.
            drPlayerESC("ESCTotalX") = (.PlayerESCTotal(1).Score = 9999)

            drPlayerESC("ESCBack") = .PlayerESCBack(1).Score
            drPlayerESC("ESCBackX") = (.PlayerESCBack(1).Score = 9999)

            drPlayerESC("ESCFront") = .PlayerESCFront(1).Score
            drPlayerESC("ESCFrontX") = (.PlayerESCFront(1).Score = 9999)

            'nhole number set for the for loop incase of the 9 hole reporting.
            nhighHoleNumber = CType(IIf(Me.m_nRoundLength = TPPRoundLengths.Holes9, 9, 18), Integer)
            ' set the gross scores
            For i = 1 To nhighHoleNumber
                ' Slots holding 99999 are left unset, so those hole cells stay DBNull in
                ' PlayerESC. This is separate from the 9999 used for totals.
                If nESCGross(i).Score <> 99999 Then
                    drPlayerESC("Hole" & i.ToString()) = nESCGross(i).Score
                    drPlayerESC("HoleX" & i.ToString()) = nESCGross(i).X
                End If
            Next

            dlPlayerESC.Rows.Add(drPlayerESC)
        End With

    End Sub

    ''' <summary>
    ''' Removes the pairing information from the datasets
    ''' </summary>
    ''' <param name="ds"></param>
    ''' <remarks></remarks>
    Private Sub RemovingPairingInfo(ByRef ds As DataSet)

        For Each dt As DataTable In ds.Tables()
            Dim icount As Integer = 0
            ' The index moves forward only when nothing was removed, because Remove shifts the
            ' later columns down into the current position.
            While icount < dt.Columns.Count
                Dim dc As DataColumn = dt.Columns(icount)
                If dc.ColumnName.StartsWith("PairingTie") Then
                    Dim szColumnName As String = dc.ColumnName
                    dt.Columns.Remove(szColumnName)
                Else
                    icount += 1
                End If
            End While
        Next

    End Sub

#End Region
End Class
