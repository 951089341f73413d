' Loads one player's or team's stored scores for the current round into the scoring grid
' grdScoring and the score calculator m_SC. Each loader picks its row from m_dsScores by ID and
' round, builds par and handicap-allocation arrays indexed by real hole number with GetParArray
' and GetHandicapAllocationArray, and copies them into the calculator with
' LoadHoleInformationIntoCalculator. It then sets the calculator's settings, runs a calculation
' and writes the results into fixed grid rows and columns. Hole by hole loaders shift hole numbers
' by 9 when m_nSide is Back, while full round and total loaders fill only total columns. Player
' loaders finish by loading the team when a team group is set.
#Region " Imports "

Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Scoring
Imports GARMEREX.TPP.ClientControls

Imports GARMEREX.TPP.ScoringPostProcess

#End Region

Partial Public Class frmScoring
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Windows Form Designer generated code "

#End Region

#Region " Form Variables "

    'Module Level Variables


#End Region

#Region " Loading Scores, Leaderboard, Header for Manual Team Hole by Hole "

    ''' <summary>
    ''' This sub is used for both Team Hole By Hole and Team Full round.  
    ''' This sub assumes that the team already has a row in TournamentPlayerRounds
    ''' </summary>
    ''' <param name="nID">ID</param>
    ''' <param name="Position">Position in the score calculator</param>
    ''' <remarks></remarks>
    Private Sub LoadManualTeamHBH(ByVal nID As Integer, ByVal Position As Integer)
        ' Works on a team that already has rows in both the TeamGross and TeamNet tables for this
        ' round. It reads per-hole gross and net values from those rows and has m_SC compute the
        ' totals and Stableford points. It then fills grid rows 0 to 2 and 8 to 11, per hole and
        ' in the front (10), back (20) and overall (21) columns.
        Dim drGross As DataRow
        Dim drNet As DataRow
        'Loop through all of the holes and setup the holeScore object
        Dim nCount As Integer

        Dim GrossScores() As HoleScore 'Holds gross scores for team
        Dim NetScores() As HoleScore 'Holds Net scores for team
        Dim GrossStablefordScores() As HoleScore
        Dim NetStablefordScores() As HoleScore
        ' The team is looked up by the same nID that filters the score tables, and its Name fills
        ' the header cell and m_szNameInProgress.
        Dim TournamentTeam As BusinessLayer.CTeam = m_objTeamGroup.Teams().Find(nID)
        Dim szFilter As String

        ' For team 5 in round 2 the filter reads "TeamID =5 AND Round = 2". Select(...)(0) takes
        ' the first match, so an empty result makes the index fail before anything is loaded.
        szFilter = "TeamID =" & nID.ToString & " AND Round = " & m_objRound.Round.ToString
        drGross = m_dsScores.Tables("TeamGross").Select(szFilter)(0)
        drNet = m_dsScores.Tables("TeamNet").Select(szFilter)(0)

        ' Declaring with upper bound m_nHoles gives m_nHoles + 1 slots, so holes are addressed 1
        ' to m_nHoles and slot 0 is left unused.
        GrossScores = New HoleScore(m_nHoles) {}
        NetScores = New HoleScore(m_nHoles) {}
        GrossStablefordScores = New HoleScore(m_nHoles) {}
        NetStablefordScores = New HoleScore(m_nHoles) {}
        Dim x As Integer
        Dim nSide As TPPSide
        Dim nTeeID As Integer

        ' nTeeID and nSide are used after this call: the tee picks the par and allocation arrays,
        ' and the side picks the grid layout and the column 21 par.
        LoadManualTeamTeeAndSide(TournamentTeam, nTeeID, nSide)
        SetScoreGrid(nSide)

        'Load Gross/Net Arrays
        For nCount = 1 To m_nHoles

            ' Data row columns are named by position in the round (Hole1, HoleX1 and so on) and
            ' read with nCount directly, without the back-nine offset that the par arrays and grid
            ' columns use.
            Dim szHoleName As String = String.Format("Hole{0}", nCount)
            Dim szHoleXName As String = String.Format("HoleX{0}", nCount)
            'Load both gross and net at the same time
            GrossScores(nCount).Score = Convert.ToInt32(drGross(szHoleName))
            GrossScores(nCount).X = Convert.ToBoolean(drGross(szHoleXName))
            NetScores(nCount).Score = Convert.ToInt32(drNet(szHoleName))
            NetScores(nCount).X = Convert.ToBoolean(drNet(szHoleXName))
        Next nCount

        Dim ftGrossTotal As HoleScore
        Dim ftGrossBackTotal As HoleScore
        Dim ftGrossFrontTotal As HoleScore
        Dim ftNetTotal As HoleScore
        Dim ftNetBackTotal As HoleScore
        Dim ftNetFrontTotal As HoleScore
        Dim ftGrossStablefordTotal As HoleScore
        Dim ftGrossStablefordBack As HoleScore
        Dim ftGrossStablefordFront As HoleScore
        Dim ftStablefordNetTotal As HoleScore
        Dim ftStablefordNetBack As HoleScore
        Dim ftStablefordNetFront As HoleScore

        With m_SC
            .Initialize(1) 'only doing player by player

            .StablefordValues = m_nPoints
            .ChicagoQuota = g_objTournament.ChicagoQuota
            .HandicapMethod = m_objScoringSettings.HandicapMethod
            'Course Handicap is the same for both gross and net
            .PlayerCourseHandicap(Position) = drGross("CourseHandicap")
            ' Course handicap and ID go into slot Position, while hole information below is loaded
            ' into slot 1.
            .TournamentPlayerID(Position) = nID

            'Calculate holes with information
            Dim nHoleInfo() As Integer = GetParArray(nTeeID)
            ' Both arrays are indexed by real hole number 1 to 18. The calculator copy below
            ' shifts them by 9 when m_nSide is Back.
            Dim nHandicaps() As Integer = GetHandicapAllocationArray(nTeeID)
            LoadHoleInformationIntoCalculator(1, m_SC, nHoleInfo, nHandicaps)
            SetupHoleDisplay(nTeeID)
            'Dont forget to set HoleScore array - score and X!!!
            For nCount = 1 To m_nHoles
                'Load score into scoring calculator
                .PlayerSetGross(Position, nCount) = GrossScores(nCount)
                ' Gross and net are both entered here, unlike the player loaders, which enter
                ' gross only and read net back from the calculator.
                .PlayerSetNet(Position, nCount) = NetScores(nCount)
            Next

            .RoundInProgress = True
            .RoundLength = m_objRound.RoundLength
            .ScoreType = m_objScoringSettings.ScoreType
            .ScoringMethod = m_objScoringSettings.ScoringMethod
            ' The calculation must run after every setter above and before any total or Stableford
            ' value is read back below.
            .CalculateScoresTeamByTeam(Position)
            'Get values we need to place in the grid
            GrossStablefordScores = .PlayerGrossStableford(Position)
            ' These Stableford arrays replace the empty arrays allocated earlier.
            NetStablefordScores = .PlayerNetStableford(Position)
            'Get values we need to place in the grid
            ftGrossTotal = .PlayerGrossTotal(Position)
            ftGrossBackTotal = .PlayerGrossBack(Position)
            ftGrossFrontTotal = .PlayerGrossFront(Position)
            'Get values we need to place in the grid
            ftNetTotal = .PlayerNetTotal(Position)
            ftNetBackTotal = .PlayerNetBack(Position)
            ftNetFrontTotal = .PlayerNetFront(Position)
            ftGrossStablefordTotal = .PlayerGrossStablefordTotal(Position)
            ftGrossStablefordBack = .PlayerGrossStablefordBack(Position)
            ftGrossStablefordFront = .PlayerGrossStablefordFront(Position)

            ftStablefordNetTotal = .PlayerNetStablefordTotal(Position)
            ftStablefordNetBack = .PlayerNetStablefordBack(Position)
            ftStablefordNetFront = .PlayerNetStablefordFront(Position)

        End With

        ' The team grid layout uses row 0 for the name, row 1 for par, row 2 for handicap
        ' allocation, and rows 8 to 11 for team gross, net, gross Stableford and net Stableford.
        With grdScoring
            m_szNameInProgress = TournamentTeam.Name
            .Item(0, 0) = TournamentTeam.Name
            .Item(8, 0) = "Team Gross"
            .Item(9, 0) = "Team Net"

            Dim nTotalPar As Integer
            Dim nFrontPar As Integer


            For nCount = 1 To m_nHoles
                x = nCount
                ' x is the real hole number: on a back nine, nCount 1 becomes hole 10, which
                ' selects the grid column and sorts par into the front or back sum.
                If m_nSide = TPPSide.Back Then x += 9
                Dim nCurrentPar As Integer
                'The score array still has full score stored using 10 - 18 as the back holes, but
                'grid only displays one 9 at a time so the nee to make the fix
                nCurrentPar = m_SC.Par(1, nCount)

                ' The par shown comes from calculator slot 1 at nCount, which already holds the
                ' shifted value loaded above.
                Dim eColumn As ScoringGridColumns = GetScoringGridColumnFromHole(x)

                .Item(2, eColumn) = m_SC.HandicapAllocation(1, nCount)
                .Item(1, eColumn) = nCurrentPar
                .Item(8, eColumn) = ScoreFormat(GrossScores(nCount))
                .Item(9, eColumn) = ScoreFormat(NetScores(nCount))
                .Item(10, eColumn) = ScoreFormat(GrossStablefordScores(nCount))
                .Item(11, eColumn) = ScoreFormat(NetStablefordScores(nCount))

                If x > 9 Then
                    ' Despite its name, nTotalPar collects only holes 10 to 18 and is written to
                    ' the back-total column 20.
                    nTotalPar += nCurrentPar
                Else
                    nFrontPar += nCurrentPar
                End If

            Next

            .Item(1, 10) = nFrontPar
            .Item(1, 20) = nTotalPar
            ' Column 21 shows par for the side being played. For an 18-hole round with 36 out and
            ' 36 in, columns 10 and 20 show 36 and column 21 shows 72. If nSide is none of the
            ' three cases, column 21 is left untouched.
            Select Case nSide
                Case TPPSide.Back
                    .Item(1, 21) = nTotalPar
                Case TPPSide.Front
                    .Item(1, 21) = nFrontPar
                Case TPPSide.Side18
                    .Item(1, 21) = nFrontPar + nTotalPar
            End Select

            ' Only the Score part of each total is formatted here, so any X flag on a total is not
            ' shown.
            .Item(8, 10) = ScoreFormat(ftGrossFrontTotal.Score)
            .Item(8, 20) = ScoreFormat(ftGrossBackTotal.Score)
            .Item(8, 21) = ScoreFormat(ftGrossTotal.Score)

            .Item(9, 10) = ScoreFormat(ftNetFrontTotal.Score)
            .Item(9, 20) = ScoreFormat(ftNetBackTotal.Score)
            .Item(9, 21) = ScoreFormat(ftNetTotal.Score)

            .Item(10, 10) = ScoreFormat(ftGrossStablefordFront.Score)
            .Item(10, 20) = ScoreFormat(ftGrossStablefordBack.Score)
            .Item(10, 21) = ScoreFormat(ftGrossStablefordTotal.Score)

            .Item(11, 10) = ScoreFormat(ftStablefordNetFront.Score)
            .Item(11, 20) = ScoreFormat(ftStablefordNetBack.Score)
            .Item(11, 21) = ScoreFormat(ftStablefordNetTotal.Score)

        End With

    End Sub


#End Region

#Region " Load Scoring Hole by Hole "

    ''' <summary>
    ''' Loads the scoring actuals into the grid and places the data into the holescore array
    ''' </summary>
    ''' <param name="dr"></param>
    ''' <remarks></remarks>
    Private Sub LoadScoringHBHGrid(ByVal dr As DataRow, ByRef nScores() As HoleScore, ByVal nPars() As Integer, ByVal nHAllocs() As Integer)
        ' Reads per-hole gross scores and X flags from dr into nScores, which is passed ByRef so
        ' the caller keeps them for the calculator. It writes the formatted score into grid row 3
        ' and the par and allocation into rows 1 and 2. The par and allocation arrays are indexed
        ' by real hole number, so they need at least m_nHoles + nAdd + 1 elements; those from
        ' GetParArray have 19.
        Dim nCount As Integer
        Dim nAdd As Integer
        ' nAdd maps positions 1 to 9 of a back nine onto holes 10 to 18 for grid columns and array
        ' lookups, while data row columns stay Hole1 to Hole9.
        If (m_nSide = TPPSide.Back) Then nAdd = 9
        With grdScoring
            For nCount = 1 To m_nHoles
                Dim szHoleName As String = String.Format("Hole{0}", nCount)
                Dim szHoleXName As String = String.Format("HoleX{0}", nCount)
                nScores(nCount).Score = Convert.ToInt32(dr(szHoleName))
                nScores(nCount).X = Convert.ToBoolean(dr(szHoleXName))

                Dim eHole As ScoringGridColumns = GetScoringGridColumnFromHole(nCount + nAdd)
                .Item(3, eHole) = ScoreFormat(nScores(nCount))
                'Load the actual Par and HCP alloc into the grid
                .Item(1, eHole) = nPars(nCount + nAdd).ToString
                .Item(2, eHole) = nHAllocs(nCount + nAdd).ToString
            Next nCount
        End With

    End Sub


#End Region

#Region " Load Header, Leaderboard, and Scores for Players "

    ''' <summary>
    ''' Loads one player's hole by hole round. It reads the PlayerGross row for the player and
    ''' round, fills gross scores and rows 1 to 3 through LoadScoringHBHGrid, and has m_SC compute
    ''' net, ESC and Stableford values. It then fills rows 3 to 7 per hole and in columns 10, 20 and
    ''' 21. If the round belongs to a team group it also loads the player's team.
    ''' </summary>
    Private Sub LoadPlayerHBH(ByVal nID As Integer, ByVal Position As Integer)
        Dim drGrossPlayerInfo As DataRow

        Dim nCount As Integer
        Dim dEscFront As HoleScore
        Dim dEscBack As HoleScore
        Dim dEscTotal As HoleScore
        Dim dGrossFront As HoleScore
        Dim dGrossBack As HoleScore
        Dim dGrossTotal As HoleScore
        Dim dNetFront As HoleScore
        Dim dNetBack As HoleScore
        Dim dNetTotal As HoleScore
        Dim nPars() As Integer
        Dim nHAllocs() As Integer

        Dim GrossScores() As HoleScore
        Dim NetScores() As HoleScore
        Dim EscScores() As HoleScore
        Dim GrossStablefordScores() As HoleScore
        Dim NetStablefordScores() As HoleScore
        Dim ftGrossStablefordTotal As HoleScore
        Dim ftGrossStablefordBack As HoleScore
        Dim ftGrossStablefordFront As HoleScore
        Dim ftStablefordNetTotal As HoleScore
        Dim ftStablefordNetBack As HoleScore
        Dim ftStablefordNetFront As HoleScore
        Dim lTotalPar As Integer
        Dim lFrontPar As Integer
        Dim lPar As Integer

        Dim nTournamentTeeID As Integer
        Dim Tee As CCourseHoles

        Dim dPlayer As CTournamentPlayer = m_objPlayers.Find(nID, TPPTournamentPlayerFind.ID)

        Dim dTPR As CTournamentPlayerRound = m_objPlayerRounds.Find(nID, TPPTournamentPlayerRoundFind.TournamentPlayerID)
        Dim szFilter As String

        szFilter = "TournamentPlayerID =" & nID.ToString & " AND Round = " & m_objRound.Round.ToString
        ' The first row matching the player and round is used, so a missing row stops the load at
        ' this index.
        drGrossPlayerInfo = m_dsScores.Tables("PlayerGross").Select(szFilter)(0)

        ' The tee is taken from the score row, not from the round record that the full round
        ' loaders use.
        nTournamentTeeID = drGrossPlayerInfo("TournamentTeeID")

        Tee = CType(m_objTeeHoles(nTournamentTeeID.ToString), CCourseHoles)

        GrossScores = New HoleScore(m_nHoles) {}
        NetScores = New HoleScore(m_nHoles) {}
        EscScores = New HoleScore(m_nHoles) {}
        GrossStablefordScores = New HoleScore(m_nHoles) {}
        NetStablefordScores = New HoleScore(m_nHoles) {}


        Dim nSide As TPPSide

        With grdScoring
            m_szNameInProgress = dPlayer.NameReverse
            .Item(3, 0) = dPlayer.NameLastFirstInitial

            ' The grid is laid out for the side stored on the player's round record before any
            ' per-hole cells are filled.
            SetScoreGrid(dTPR.Side())
        End With

        'Calculate holes with information
        nPars = GetParArray(nTournamentTeeID)
        ' Gross scores must be read into GrossScores by LoadScoringHBHGrid before the calculator
        ' loop below enters them.
        nHAllocs = GetHandicapAllocationArray(nTournamentTeeID)
        LoadScoringHBHGrid(drGrossPlayerInfo, GrossScores, nPars, nHAllocs)
        SetupHoleDisplay(nTournamentTeeID)

        With m_SC
            nSide = dTPR.Side

            ' The calculator is given 18 holes only for Side18, so Front and Back rounds are both
            ' treated as 9-hole rounds.
            If nSide = TPPSide.Side18 Then
                .RoundLength = TPPRoundLengths.Holes18
            Else
                .RoundLength = TPPRoundLengths.Holes9
            End If

            .Initialize(1) 'only doing player by player
            .StablefordValues = m_nPoints
            .ChicagoQuota = g_objTournament.ChicagoQuota
            .HandicapMethod = m_objScoringSettings.HandicapMethod
            .PlayerCourseHandicap(Position) = drGrossPlayerInfo("CourseHandicap")
            .TournamentPlayerID(Position) = nID

            .RoundInProgress = True
            .ScoreType = m_objScoringSettings.ScoreType
            .ScoringMethod = m_objScoringSettings.ScoringMethod

            LoadHoleInformationIntoCalculator(Position, m_SC, nPars, nHAllocs)
            'Dont forget to set HoleScore array - score and X!!!
            For nCount = 1 To m_nHoles
                'Load score into scoring calculator
                .PlayerSetGross(Position, nCount) = GrossScores(nCount)
            Next
            ' ESC is calculated before the main player calculation. The last argument is True only
            ' when the entry method is PlayerHBH.
            .CalculateESCScores(m_SC, Position, m_objScoringSettings.ScoreEntryMethod = ScoreEntryMethod.PlayerHBH)
            .CalculateScoresPlayer(Position)

            'Entering score hole by hole, not fullround
            '***************************************************

            'Get values we need to place in the grid
            NetScores = .PlayerNet(Position)
            ' Only gross was entered, so the per-hole net values come back from the calculator
            ' together with the Stableford values.
            GrossStablefordScores = .PlayerGrossStableford(Position)
            NetStablefordScores = .PlayerNetStableford(Position)
            dGrossTotal = .PlayerGrossTotal(Position)
            dGrossBack = .PlayerGrossBack(Position)
            dGrossFront = .PlayerGrossFront(Position)
            dNetTotal = .PlayerNetTotal(Position)
            dNetBack = .PlayerNetBack(Position)
            dNetFront = .PlayerNetFront(Position)
            EscScores = .PlayerESC(Position)
            dEscTotal = .PlayerESCTotal(Position)
            dEscFront = .PlayerESCFront(Position)
            dEscBack = .PlayerESCBack(Position)
            ftGrossStablefordTotal = .PlayerGrossStablefordTotal(Position)
            ftGrossStablefordBack = .PlayerGrossStablefordBack(Position)
            ftGrossStablefordFront = .PlayerGrossStablefordFront(Position)

            ftStablefordNetTotal = .PlayerNetStablefordTotal(Position)
            ftStablefordNetBack = .PlayerNetStablefordBack(Position)
            ftStablefordNetFront = .PlayerNetStablefordFront(Position)

        End With

        With grdScoring

            Dim nAdd As Integer = 0
            ' The per-hole loop below uses the same back-nine offset as LoadScoringHBHGrid, so the
            ' hole columns stay lined up with row 3.
            If (m_nSide = TPPSide.Back) Then nAdd = 9

            For nCount = 1 To m_nHoles
                Dim eHole As ScoringGridColumns = GetScoringGridColumnFromHole(nCount + nAdd)
                ' lPar sums every hole shown, lFrontPar holes 1 to 9 and lTotalPar holes 10 to 18.
                ' For a front nine with par 36, columns 10, 20 and 21 show 36, 0 and 36.
                lPar += nPars(nCount + nAdd)
                If nCount + nAdd < 10 Then
                    lFrontPar += nPars(nCount + nAdd)
                Else
                    lTotalPar += nPars(nCount + nAdd)
                End If
                ' The ESC cell is formatted together with the matching gross score, here and in
                ' the ESC total columns below.
                .Item(5, eHole) = ScoreFormat(EscScores(nCount), GrossScores(nCount))
                .Item(4, eHole) = ScoreFormat(NetScores(nCount))
                .Item(6, eHole) = ScoreFormat(GrossStablefordScores(nCount))
                .Item(7, eHole) = ScoreFormat(NetStablefordScores(nCount))
                SetScoreColor(nCount + nAdd)
            Next

            .Item(1, 10) = lFrontPar
            .Item(1, 20) = lTotalPar
            .Item(1, 21) = lPar

            .Item(3, 10) = ScoreFormat(dGrossFront.Score)
            .Item(3, 20) = ScoreFormat(dGrossBack.Score)
            .Item(3, 21) = ScoreFormat(dGrossTotal.Score)
            .Item(4, 10) = ScoreFormat(dNetFront.Score)
            .Item(4, 20) = ScoreFormat(dNetBack.Score)
            .Item(4, 21) = ScoreFormat(dNetTotal.Score)
            .Item(5, 10) = ScoreFormat(dEscFront, dGrossFront)
            .Item(5, 20) = ScoreFormat(dEscBack, dGrossBack)
            .Item(5, 21) = ScoreFormat(dEscTotal, dGrossTotal)
            .Item(6, 10) = ScoreFormat(ftGrossStablefordFront.Score)
            .Item(6, 20) = ScoreFormat(ftGrossStablefordBack.Score)
            .Item(6, 21) = ScoreFormat(ftGrossStablefordTotal.Score)

            .Item(7, 10) = ScoreFormat(ftStablefordNetFront.Score)
            .Item(7, 20) = ScoreFormat(ftStablefordNetBack.Score)
            .Item(7, 21) = ScoreFormat(ftStablefordNetTotal.Score)

        End With
        '**********************************************************
        'Load Team and Team Leaderboard if it Exists
        '**********************************************************
        If m_objScoringSettings.TeamGroupID > 0 Then
            ' A null TeamID is passed on as 0, so LoadTeamHBH still runs for a player without a
            ' team.
            Dim nTeamID As Integer
            If (drGrossPlayerInfo.IsNull("TeamID")) Then
                nTeamID = 0
            Else
                nTeamID = Convert.ToInt32(drGrossPlayerInfo("TeamID"))
            End If

            LoadTeamHBH(nTeamID)
        End If


    End Sub

    ''' <summary>
    ''' Loads a full round player from front and back nine totals on the round record instead of
    ''' per-hole scores. It enters these into m_SC with RoundInProgress off and runs the player and
    ''' ESC calculations. It loads the team if needed and then writes gross front, back and total,
    ''' net total and ESC into grid row 3.
    ''' </summary>
    Private Sub LoadPlayerFB(ByVal nID As Integer, ByVal Position As Integer)
        Dim drGrossPlayerInfo As DataRow
        Dim dPlayer As CTournamentPlayer = m_objPlayers.Find(nID, TPPTournamentPlayerFind.ID)
        Dim dTPR As CTournamentPlayerRound = m_objPlayerRounds.Find(nID, TPPTournamentPlayerRoundFind.TournamentPlayerID)
        Dim szFilter As String

        szFilter = "TournamentPlayerID =" & nID.ToString & " AND Round = " & m_objRound.Round.ToString
        drGrossPlayerInfo = m_dsScores.Tables("PlayerGross").Select(szFilter)(0)

        'Full round is just assigning each score from the total columns
        Dim dEscTotal As HoleScore
        ' 9999 marks a missing nine. If either nine is 9999 the total is kept at 9999 instead of
        ' being summed, so 40 and 38 give 78, but 40 and 9999 give 9999.
        Dim dGrossFront As HoleScore
        Dim dGrossBack As HoleScore
        Dim dGrossTotal As HoleScore
        Dim dNetFront As HoleScore
        Dim dNetBack As HoleScore
        Dim dNetTotal As HoleScore

        dGrossFront.Score = dTPR.GrossScoreFront
        dGrossBack.Score = dTPR.GrossScoreBack
        If dGrossFront.Score = 9999 OrElse dGrossBack.Score = 9999 Then
            dGrossTotal.Score = 9999
        Else
            dGrossTotal.Score = dGrossFront.Score + dGrossBack.Score
        End If

        dNetFront.Score = dTPR.NetScoreFront
        dNetBack.Score = dTPR.NetScoreBack
        If dNetFront.Score = 9999 OrElse dNetBack.Score = 9999 Then
            dNetTotal.Score = 9999
        Else
            dNetTotal.Score = dNetFront.Score + dNetBack.Score
        End If

        dEscTotal.Score = dTPR.ESCScore()

        m_szNameInProgress = dPlayer.NameReverse
        grdScoring.Item(3, 0) = dPlayer.NameLastFirstInitial

        '*****************************

        Dim nPars() As Integer
        Dim nHAllocs() As Integer

        'Calculate holes with information
        nPars = GetParArray(dTPR.TournamentTeeID)
        ' The tee comes from the round record here, and the arrays still fill the calculator's
        ' per-hole par and allocation even though no hole scores are entered.
        nHAllocs = GetHandicapAllocationArray(dTPR.TournamentTeeID)

        With m_SC
            'Set up basic information
            .Initialize(1) 'only doing player by player
            ' Front and back values, not per-hole scores, are what the calculator receives for
            ' this player.
            .StablefordValues = m_nPoints
            .ChicagoQuota = g_objTournament.ChicagoQuota
            .HandicapMethod = m_objScoringSettings.HandicapMethod
            .PlayerCourseHandicap(Position) = drGrossPlayerInfo("CourseHandicap")
            .TournamentPlayerID(Position) = nID
            LoadHoleInformationIntoCalculator(Position, m_SC, nPars, nHAllocs)
            .PlayerGrossFront(Position) = dGrossFront
            .PlayerGrossBack(Position) = dGrossBack
            .PlayerNetFront(Position) = dNetFront
            .PlayerNetBack(Position) = dNetBack
            .PlayerESCTotal(Position) = dEscTotal

            .RoundInProgress = False ' If this is true, it recalculates childs of front into back
            .RoundLength = m_objRound.RoundLength
            .ScoreType = m_objScoringSettings.ScoreType
            .ScoringMethod = m_objScoringSettings.ScoringMethod

            ' The player calculation runs before the ESC calculation here, the reverse of the hole
            ' by hole load.
            .CalculateScoresPlayer(Position)
            .CalculateESCScores(m_SC, Position, m_objScoringSettings.ScoreEntryMethod = ScoreEntryMethod.PlayerHBH)

            ' A stored ESC flagged X or equal to 9999 is replaced by the calculator's ESC total.
            ' Otherwise the stored value is kept for display.
            If dEscTotal.X OrElse dEscTotal.Score = 9999 Then
                dEscTotal = .PlayerESCTotal(Position)
            End If
            ' The total columns show the calculator's gross and net totals.
            dGrossTotal = .PlayerGrossTotal(Position)
            dNetTotal = .PlayerNetTotal(Position)

        End With

        '*************************************************
        '      Load team if team
        '*************************************************
        If m_objScoringSettings.TeamGroupID > 0 Then
            'Need to set grid correctly before putting information in it

            Dim nTeamID As Integer
            ' A player without a team still reaches LoadTeamFB, with team ID 0, as in the hole by
            ' hole load.
            If (drGrossPlayerInfo.IsNull("TeamID")) Then
                ' Only the team load depends on this ID. The player's own cells are written after
                ' LoadTeamFB returns.
                nTeamID = 0
            Else
                nTeamID = Convert.ToInt32(drGrossPlayerInfo("TeamID"))
            End If
            LoadTeamFB(nTeamID)

        End If

        With grdScoring
            ' Full round layout uses row 3 with column 10 for front, 20 for back, 21 for gross
            ' total, 22 for net total and 23 for ESC.
            .Item(3, 10) = ScoreFormat(dGrossFront.Score)
            .Item(3, 20) = ScoreFormat(dGrossBack.Score)
            .Item(3, 21) = ScoreFormat(dGrossTotal.Score)
            .Item(3, 22) = ScoreFormat(dNetTotal.Score)
            .Item(3, 23) = ScoreFormat(dEscTotal, dGrossTotal)

        End With
    End Sub

    ''' <summary>
    ''' Returns par per real hole in slots 1 to 18, with slot 0 unused, taken from the tee's hole
    ''' collection in m_objTeeHoles keyed by the tee ID string.
    ''' </summary>
    Private Function GetParArray(ByVal nTeeID As Integer) As Integer()
        Dim nPars(18) As Integer 'zero unused index simplifies code
        Dim Tee As CCourseHoles = CType(m_objTeeHoles(nTeeID.ToString), CCourseHoles)
        Dim nHole As Integer

        ' A tee ID that is missing from m_objTeeHoles leaves every slot at 0, so all 18 holes fall
        ' back to par 4 below, for a total of 72.
        If Not Tee Is Nothing Then
            Dim Hole As CCourseHole
            For Each Hole In Tee
                nHole = Hole.Hole
                ' Each hole's number is used directly as the index, so only hole numbers 0 to 18
                ' fit the array.
                nPars(nHole) = Hole.Par
            Next
        End If

        Dim x As Integer

        For x = 1 To 18
            ' Comparing an Integer with Nothing tests for 0, so a hole that is absent or stored
            ' with par 0 gets par 4.
            If nPars(x) = Nothing Then
                nPars(x) = 4
            End If
        Next
        Return nPars
    End Function

    ''' <summary>
    ''' Returns handicap allocation per real hole in slots 1 to 18, filling gaps with defaults. For
    ''' 9-hole rounds it renumbers the played nine so its allocations run 1 to 9.
    ''' </summary>
    Private Function GetHandicapAllocationArray(ByVal nTeeID As Integer) As Integer()
        Dim nHAllocs(18) As Integer 'zero unused index simplifies code
        Dim Tee As CCourseHoles = CType(m_objTeeHoles(nTeeID.ToString), CCourseHoles)
        Dim nHole As Integer

        If Not Tee Is Nothing Then
            Dim Hole As CCourseHole
            For Each Hole In Tee
                nHole = Hole.Hole
                nHAllocs(nHole) = Hole.Handicap
            Next
        End If

        Dim x As Integer

        For x = 1 To 18
            ' Missing or zero allocations get defaults. With 18 holes, front holes get even values
            ' 2, 4 up to 18, and back holes get odd values, since hole 10 gives (1 * 2) - 1 = 1
            ' and hole 18 gives 17. With 9 holes each hole gets its own number.
            If nHAllocs(x) = Nothing Then
                If m_nHoles = 18 Then
                    If x < 10 Then
                        nHAllocs(x) = x * 2
                    Else
                        nHAllocs(x) = ((x - 9) * 2) - 1
                    End If
                Else
                    nHAllocs(x) = x
                End If
            End If
        Next

        'When players in hole by hole play with the back, 
        'even with a course that has no back ninx allocations
        'the allocations get backed out through 9.  
        If m_nHoles = 9 Then
            Dim nStartHole As Integer
            If m_nSide = TPPSide.Front Then
                nStartHole = 1
            Else
                nStartHole = 10
            End If
            Dim nEndHole As Integer = nStartHole + 8
            Dim nPosition As Integer
            Dim sl As New SortedList
            For nPosition = nStartHole To nEndHole
                ' The SortedList is keyed by allocation, so its values come out as hole positions
                ' in ascending allocation order. Two equal allocations within the nine make Add
                ' raise an exception.
                sl.Add(nHAllocs(nPosition), nPosition)
            Next nPosition

            Dim nHCount As Integer = 1
            For Each nPosition In sl.Values
                ' Each hole gets its rank within the nine. For example, back-nine defaults 10 to
                ' 18 become 1 to 9, and front allocations 2, 4 up to 18 become 1 to 9 in the same
                ' order.
                nHAllocs(nPosition) = nHCount
                nHCount += 1
            Next
        End If

        Return nHAllocs
    End Function


    ''' <summary>
    ''' Copies par and handicap allocation for the m_nHoles played holes into calculator holes 1 to
    ''' m_nHoles. When m_nSide is Back, calculator hole 1 takes real hole 10. Par always goes to
    ''' calculator slot 1, while allocation goes to slot nPosition.
    ''' </summary>
    Private Sub LoadHoleInformationIntoCalculator(ByVal nPosition As Integer, ByRef objSC As ScoreCalculator, ByVal nPars() As Integer, ByVal nHAllocs() As Integer)
        Dim nCount As Integer
        Dim nR As Integer
        For nCount = 1 To m_nHoles
            If m_nSide = TPPSide.Back Then
                nR = nCount + 9
            Else
                nR = nCount
            End If
            objSC.Par(1, nCount) = nPars(nR)
            objSC.HandicapAllocation(nPosition, nCount) = nHAllocs(nR)
        Next
    End Sub

    ''' <summary>
    ''' Loads a player scored by total only. Gross, net and ESC totals come from the round record
    ''' with X flags cleared and are placed directly into m_SC without the main player calculation.
    ''' Only the ESC calculation runs. The team is loaded when a team group exists, and then totals
    ''' go into grid row 3, columns 21 to 23.
    ''' </summary>
    Private Sub LoadPlayerTS(ByVal nID As Integer, ByVal Position As Integer)
        Dim drGrossPlayerInfo As DataRow
        Dim dPlayer As CTournamentPlayer = m_objPlayers.Find(nID, TPPTournamentPlayerFind.ID)
        Dim dTPR As CTournamentPlayerRound = m_objPlayerRounds.Find(nID, TPPTournamentPlayerRoundFind.TournamentPlayerID)
        Dim szFilter As String

        szFilter = "TournamentPlayerID =" & nID.ToString & " AND Round = " & m_objRound.Round.ToString
        drGrossPlayerInfo = m_dsScores.Tables("PlayerGross").Select(szFilter)(0)


        '******************************************
        '    Full Round - load grosses/net totals
        '******************************************


        'Full round is just assigning each score from the total columns
        Dim dEscTotal As New HoleScore

        ' X is cleared on each total, so only a 9999 score can make the ESC check below fall back
        ' to the calculator.
        Dim dGrossTotal As New HoleScore
        Dim dNetTotal As New HoleScore

        dGrossTotal.Score = dTPR.GrossScore
        dGrossTotal.X = False

        dNetTotal.Score = dTPR.NetScore
        dNetTotal.X = False

        dEscTotal.Score = dTPR.ESCScore
        dEscTotal.X = False

        m_szNameInProgress = dPlayer.NameReverse
        grdScoring.Item(3, 0) = dPlayer.NameLastFirstInitial

        Dim nPars() As Integer
        Dim nHAllocs() As Integer
        Dim nTeamID As Integer
        Dim nLeaderboardScore As Integer

        'Calculate holes with information
        nPars = GetParArray(dTPR.TournamentTeeID)
        ' The arrays give the calculator per-hole par and allocation for the ESC calculation,
        ' since no hole scores are loaded.
        nHAllocs = GetHandicapAllocationArray(dTPR.TournamentTeeID)


        With m_SC
            'Set up basic information
            .Initialize(1) 'only doing player by player
            ' A course handicap of 999 on the round record is entered as 0.
            .StablefordValues = m_nPoints
            .ChicagoQuota = g_objTournament.ChicagoQuota
            .HandicapMethod = m_objScoringSettings.HandicapMethod
            If dTPR.CourseHandicap = 999 Then
                .PlayerCourseHandicap(Position) = 0
            Else
                .PlayerCourseHandicap(Position) = dTPR.CourseHandicap
            End If

            'Calculate holes with information
            LoadHoleInformationIntoCalculator(Position, m_SC, nPars, nHAllocs)
            ' The totals are set directly because this entry type holds no hole scores to sum.
            .TournamentPlayerID(Position) = nID

            .RoundInProgress = False
            .RoundLength = m_objRound.RoundLength
            .ScoreType = m_objScoringSettings.ScoreType
            .ScoringMethod = m_objScoringSettings.ScoringMethod
            .PlayerGrossTotal(Position) = dGrossTotal
            .PlayerNetTotal(Position) = dNetTotal

            .CalculateESCScores(m_SC, Position, m_objScoringSettings.ScoreEntryMethod = ScoreEntryMethod.PlayerHBH) 'Because player is a manual esc
            If dEscTotal.X OrElse dEscTotal.Score = 9999 Then
                dEscTotal = .PlayerESCTotal(Position)
            Else
                .PlayerESCTotal(Position) = dEscTotal
            End If

        End With

        '*************************************************
        '      Load team if team
        '*************************************************
        If m_objScoringSettings.TeamGroupID > 0 Then
            'Need to set grid correctly before putting information in it
            If (drGrossPlayerInfo.IsNull("TeamID")) Then
                ' As in the other player loaders, a null TeamID is passed on as team 0.
                nTeamID = 0
            Else
                nTeamID = Convert.ToInt32(drGrossPlayerInfo("TeamID"))
            End If
            LoadTeamTS(nTeamID)

        End If

        With grdScoring
            .Item(1, 21) = nLeaderboardScore
            .Item(3, 21) = ScoreFormat(dGrossTotal.Score)
            .Item(3, 22) = ScoreFormat(dNetTotal.Score)
            .Item(3, 23) = ScoreFormat(dEscTotal, dGrossTotal)

        End With

    End Sub


#End Region

#Region " Variable Best Ball "
    ''' <summary>
    ''' When player by player is used with variable best ball, this is used to setup the balls
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadBestBallBalls()
        'Need to load Best Ball balls into Team scoring calculator
        Dim objVariableBestBall As CTournamentBestBall
        ' Sets the number of balls per hole in the team calculator m_SCTeam. With ScoringMethod
        ' 999 the count comes per hole from the tournament's variable best ball setting, shifted
        ' to holes 10 to 18 on a back nine. Otherwise every hole, slot 0 included, gets the single
        ' ball count from the scoring settings.
        Dim nActualHole As Integer
        Dim nHole As Integer
        With m_SCTeam

            If m_objScoringSettings.ScoringMethod = 999 Then
                'goes team by team
                objVariableBestBall = g_objTournament.VariableBestBall()
                For nHole = 1 To m_nHoles
                    nActualHole = nHole
                    If m_nSide = TPPSide.Back Then
                        nActualHole += 9
                    End If
                    .Balls(nHole) = objVariableBestBall.Balls(nActualHole)
                Next
            Else
                For nHole = 0 To m_nHoles
                    .Balls(nHole) = m_objScoringSettings.Balls
                Next nHole
            End If
        End With

    End Sub

#End Region
End Class
