' Turns one team's calculated scores into gross, net and, when requested, Stableford rows in the
' output DataSet, and then post-processes those tables. SetTeamDataSet picks the side the team
' played, loads the per-hole ball counts into the shared ScoreCalculator, runs the team
' calculation and per-player output, and then copies the team results into new rows.
' SetTeamByTeamDataSet fills the same team tables from player 1 of a calculator. SetSubTotals
' later walks every table and writes running subtotals across rounds. The smaller helpers re-rank
' hole handicaps per nine, build a player filter clause, recompute the team X flags and look up a
' tournament player's gender.
Option Strict On
Option Explicit On

Imports System.Text

Imports GARMEREX.TPP.Database
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Utility
Imports GARMEREX.Utility


Partial Public Class CTournamentScores
#Region "Enums"
  ''' <summary>
  ''' Result codes for checking the tournament, flight and team set-up before scoring; OK is zero
  ''' and every failure is non-zero.
  ''' </summary>
  Private Enum ScoringIDErrors
    OK = 0
    InvalidTournament = 1
    InvalidFlightGroup = 2
    InvalidTeamGroup = 3
    NoTeams = 4
    NoFlights = 5
  End Enum
#End Region


#Region "Constants"

#End Region


#Region "Types"
  ''' <summary>
  ''' Signature for progress notifications raised while scoring, carrying a
  ''' TPPScoringProgressEventArgs.
  ''' </summary>
  Public Delegate Sub ProgressChangedEventHandler(ByVal sender As Object, ByVal e As TPPScoringProgressEventArgs)
#End Region


#Region "Member Variables"
#End Region


#Region "Private Subs"
  ''***************************************************************
  ''* Procedure Name: SetTeamDataSet                                  *
  ''* Abstract:  Populates the output dataset for one team        *
  ''***************************************************************
  Private Sub SetTeamDataSet(ByVal nTeamPlayers As Integer, ByRef sc As ScoreCalculator, ByRef ds As DataSet)
    ' Builds one gross and one net team row, plus Stableford rows when m_bReturnStablefordScores
    ' is set, and appends each to its table in ds. The calculator must already hold the team's
    ' players, because PlayerSide is read for players 1 to nTeamPlayers before the team
    ' calculation runs.
    Dim adtGross As DataTable, adtNet As DataTable, adtGrossStableford As DataTable, adtNetStableford As DataTable
    Dim gross As HoleScore()
    Dim net As HoleScore()
    Dim nPlayer As Integer
    Dim grrow As DataRow
    Dim nrrow As DataRow
    Dim balls() As Integer
    Dim nMaxBall As Integer
    Dim nStartBall As Integer
    Dim nHole As Integer
    Dim nSide As TPPSide
    Dim nPlayerSide As TPPSide
    Dim scCalculator As ScoreCalculator = sc
    Dim gs As HoleScore()
    Dim ns As HoleScore()
    Dim grrowS As DataRow
    Dim nrrowS As DataRow

    'This dataset has team events for 1 team

    ' Determine which players play 1 and which one plays 2
    nSide = TPPSide.Side18
    ' The first player on Side18 or Front decides the side and ends the search.
    ' Back is only kept if no player names a single side, and other values are ignored. A
    ' team with no recognised side stays on Side18.
    For nPlayer = 1 To nTeamPlayers
      nPlayerSide = CType(scCalculator.PlayerSide(nPlayer), TPPSide)
      Select Case nPlayerSide
        Case TPPSide.Side18, TPPSide.Front
          nSide = nPlayerSide
          Exit For
        Case TPPSide.Back
          nSide = TPPSide.Back
        Case Else
      End Select
    Next nPlayer
    nMaxBall = 18
    ' Only Side18 gets an 18-slot ball array; Front and Back get 9. m_nHoles must
    ' not exceed nMaxBall, or the copy loop below runs past the end of balls.
    If nSide <> TPPSide.Side18 Then
      nMaxBall = 9
    End If
    ' ReDim takes the upper bound, so balls has nMaxBall + 1 slots (0 to 18 or 0 to 9), and holes
    ' use indices 1 and up.
    ReDim balls(nMaxBall)
    If nSide = TPPSide.Back Then
      nStartBall = 9
    Else
      nStartBall = 0
    End If

    'Get balls
    For nHole = 1 To m_nHoles
      ' For Back the counts are read from offset 9, so balls(1) takes m_nBallsTotal(10).
      ' m_nBallsTotal must then reach index m_nHoles + 9.
      balls(nHole) = m_nBallsTotal(nHole + nStartBall)
    Next nHole

    ' Slot 0 is not filled by the copy loop, so it is given the first hole's count instead of
    ' being left at zero.
    balls(0) = balls(1)
    ' Balls has to be assigned before CalculateScoresTeam, and every TeamGross, TeamNet and
    ' Stableford value read below comes from this single calculation.
    scCalculator.Balls = balls
    scCalculator.CalculateScoresTeam()

    'Now calculate scores for each player
    For nPlayer = 1 To nTeamPlayers
      ' Player rows are written after the team calculation, using the same calculator and dataset,
      ' so each player is output once per team call.
      SetPlayerDataSet(sc, ds, nPlayer)
    Next nPlayer

    'Get data tables
    adtGross = ds.Tables(mc_szTableTeamGross)
    adtNet = ds.Tables(mc_szTableTeamNet)
    gross = scCalculator.TeamGross
    net = scCalculator.TeamNet
    grrow = adtGross.NewRow()
    nrrow = adtNet.NewRow()

    ' The gross and net rows share their key columns (round, course, team, handicap, flight,
    ' status, cut, round number, sequence). They differ only in the skins, totals,
    ' relative-to-par, card-match and hole values.
    grrow("TournamentRoundID") = m_objRound.TournamentRoundID
    grrow("TournamentCourseID") = scCalculator.TeamCourseID
    grrow("TeamID") = scCalculator.TeamTeamID
    grrow("CourseHandicap") = scCalculator.TeamCourseHandicap
    ' FlightId is set only for a positive flight; otherwise the column keeps the new row's
    ' default.
    If scCalculator.TeamFlightID > 0 Then
      grrow("FlightId") = scCalculator.TeamFlightID
    End If
    grrow("StatusID") = scCalculator.TeamStatusID
    grrow("Cut") = scCalculator.TeamCut
    grrow("Round") = scCalculator.TeamRound
    grrow("ReturnSequence") = scCalculator.TeamReturnSequence
    grrow("Skins") = scCalculator.TeamGrossSkins
    grrow(mc_szFieldTotal) = scCalculator.TeamGrossTotal.Score
    ' Each X flag is true once its score reaches the 9999 cap. For example, a total of 9999 sets
    ' TotalX, and a total of 85 leaves it False.
    grrow("TotalX") = (scCalculator.TeamGrossTotal.Score >= 9999)
    grrow("Front") = scCalculator.TeamGrossFront.Score
    grrow("FrontX") = (scCalculator.TeamGrossFront.Score >= 9999)
    grrow("Back") = scCalculator.TeamGrossBack.Score
    grrow("BackX") = (scCalculator.TeamGrossBack.Score >= 9999)
    grrow("TotalRelToPar") = scCalculator.TeamGrossRelToParTotal
    grrow("FrontRelToPar") = scCalculator.TeamGrossRelToParFront
    grrow("BackRelToPar") = scCalculator.TeamGrossRelToParBack
    grrow("HolesComplete") = scCalculator.TeamHolesComplete
    grrow("RoundStarted") = scCalculator.TeamRoundStarted
    grrow("CardMatch9") = scCalculator.TeamGrossCardMatch(TPPCardMatchHoles.Last9)
    grrow("CardMatch6") = scCalculator.TeamGrossCardMatch(TPPCardMatchHoles.Last6)
    grrow("CardMatch3") = scCalculator.TeamGrossCardMatch(TPPCardMatchHoles.Last3)
    grrow("CardMatch1") = scCalculator.TeamGrossCardMatch(TPPCardMatchHoles.Last1)
    ' Card-match allocation columns are named CardMatchAlloc1 up to CardMatchAlloc{m_nHoles}, so
    ' the table must define one for each hole scored.
    For nHole = 1 To m_nHoles
      grrow(String.Format("CardMatchAlloc{0}", nHole)) = scCalculator.TeamGrossCardMatchAlloc(nHole)
    Next nHole
    grrow("PlayOff") = scCalculator.TeamGrossPlayOff

    ' The net row's card-match values come from the net calculation, so gross and net ties can be
    ' split differently.
    nrrow("CardMatch9") = scCalculator.TeamNetCardMatch(TPPCardMatchHoles.Last9)
    nrrow("CardMatch6") = scCalculator.TeamNetCardMatch(TPPCardMatchHoles.Last6)
    nrrow("CardMatch3") = scCalculator.TeamNetCardMatch(TPPCardMatchHoles.Last3)
    nrrow("CardMatch1") = scCalculator.TeamNetCardMatch(TPPCardMatchHoles.Last1)
    For nHole = 1 To m_nHoles
      nrrow(String.Format("CardMatchAlloc{0}", nHole)) = scCalculator.TeamNetCardMatchAlloc(nHole)
    Next nHole
    nrrow("PlayOff") = scCalculator.TeamNetPlayOff
    nrrow("TournamentRoundID") = m_objRound.TournamentRoundID
    nrrow("TournamentCourseID") = scCalculator.TeamCourseID
    nrrow("TeamID") = scCalculator.TeamTeamID
    nrrow("CourseHandicap") = scCalculator.TeamCourseHandicap
    If scCalculator.TeamFlightID > 0 Then
      nrrow("FlightId") = scCalculator.TeamFlightID
    End If
    nrrow("StatusID") = scCalculator.TeamStatusID
    nrrow("Cut") = scCalculator.TeamCut
    nrrow("Round") = scCalculator.TeamRound
    nrrow("ReturnSequence") = scCalculator.TeamReturnSequence
    nrrow("Skins") = scCalculator.TeamNetSkins
    nrrow(mc_szFieldTotal) = scCalculator.TeamNetTotal.Score
    nrrow("TotalX") = (scCalculator.TeamNetTotal.Score >= 9999)
    nrrow("Front") = scCalculator.TeamNetFront.Score
    nrrow("FrontX") = (scCalculator.TeamNetFront.Score >= 9999)
    nrrow("Back") = scCalculator.TeamNetBack.Score
    nrrow("BackX") = (scCalculator.TeamNetBack.Score >= 9999)
    nrrow("TotalRelToPar") = scCalculator.TeamNetRelToParTotal
    nrrow("FrontRelToPar") = scCalculator.TeamNetRelToParFront
    nrrow("BackRelToPar") = scCalculator.TeamNetRelToParBack
    nrrow("HolesComplete") = scCalculator.TeamHolesComplete
    nrrow("RoundStarted") = scCalculator.TeamRoundStarted

    For nHole = 1 To m_nHoles
      ' Per-hole X flags use equality with 9999, not the >= test used for totals. In these
      ' assignments the second = is a comparison, so the column gets a Boolean.
      grrow("Hole" & nHole.ToString) = gross(nHole).Score
      grrow("HoleX" & nHole.ToString) = gross(nHole).Score = 9999
      nrrow("Hole" & nHole.ToString) = net(nHole).Score
      nrrow("HoleX" & nHole.ToString) = net(nHole).Score = 9999
    Next nHole

    'Add the rows to the data table
    adtGross.Rows.Add(grrow)
    adtNet.Rows.Add(nrrow)

    'Do Stableford's if they are needed
    If m_bReturnStablefordScores Then
      gs = scCalculator.TeamGrossStableford
      ns = scCalculator.TeamNetStableford

      adtGrossStableford = ds.Tables(mc_szTableTeamGrossStableford)
      adtNetStableford = ds.Tables(mc_szTableTeamNetStableford)
      grrowS = adtGrossStableford.NewRow()
      nrrowS = adtNetStableford.NewRow()

      grrowS("TournamentRoundID") = m_objRound.TournamentRoundID
      grrowS("TournamentCourseID") = scCalculator.TeamCourseID
      grrowS("TeamID") = scCalculator.TeamTeamID
      grrowS("CourseHandicap") = scCalculator.TeamCourseHandicap
      If scCalculator.TeamFlightID > 0 Then
        grrowS("FlightId") = scCalculator.TeamFlightID
      End If
      grrowS("StatusID") = scCalculator.TeamStatusID
      grrowS("Cut") = scCalculator.TeamCut
      grrowS("Round") = scCalculator.TeamRound
      grrowS("ReturnSequence") = scCalculator.TeamReturnSequence
      grrowS("Skins") = scCalculator.TeamGrossSkins
      grrowS(mc_szFieldTotal) = scCalculator.TeamGrossStablefordTotal.Score
      ' Stableford values are compared by absolute value, so -9999 raises the X flag as well as
      ' 9999.
      grrowS("TotalX") = (Math.Abs(scCalculator.TeamGrossStablefordTotal.Score) >= 9999)
      grrowS("Front") = scCalculator.TeamGrossStablefordFront.Score
      grrowS("FrontX") = (Math.Abs(scCalculator.TeamGrossStablefordFront.Score) >= 9999)
      grrowS("Back") = scCalculator.TeamGrossStablefordBack.Score
      grrowS("BackX") = (Math.Abs(scCalculator.TeamGrossStablefordBack.Score) >= 9999)
      ' The relative-to-par columns in the Stableford rows take the stroke-play gross and net
      ' values, not Stableford ones.
      grrowS("TotalRelToPar") = scCalculator.TeamGrossRelToParTotal
      grrowS("FrontRelToPar") = scCalculator.TeamGrossRelToParFront
      grrowS("BackRelToPar") = scCalculator.TeamGrossRelToParBack
      grrowS("HolesComplete") = scCalculator.TeamHolesComplete
      grrowS("RoundStarted") = scCalculator.TeamRoundStarted
      ' The Chicago total and its X flag appear only in the Stableford rows, and SetSubTotals
      ' later accumulates them.
      grrowS(mc_szFieldTotalChicago) = scCalculator.TeamGrossChicago
      grrowS("ChicagoX") = (Math.Abs(scCalculator.TeamGrossChicago) >= 9999)

      grrowS("CardMatch9") = scCalculator.TeamGrossStablefordCardMatch(TPPCardMatchHoles.Last9)
      grrowS("CardMatch6") = scCalculator.TeamGrossStablefordCardMatch(TPPCardMatchHoles.Last6)
      grrowS("CardMatch3") = scCalculator.TeamGrossStablefordCardMatch(TPPCardMatchHoles.Last3)
      grrowS("CardMatch1") = scCalculator.TeamGrossStablefordCardMatch(TPPCardMatchHoles.Last1)
      For nHole = 1 To m_nHoles
        grrowS(String.Format("CardMatchAlloc{0}", nHole)) = scCalculator.TeamGrossStablefordCardMatchAlloc(nHole)
      Next nHole

      nrrowS("CardMatch9") = scCalculator.TeamNetStablefordCardMatch(TPPCardMatchHoles.Last9)
      nrrowS("CardMatch6") = scCalculator.TeamNetStablefordCardMatch(TPPCardMatchHoles.Last6)
      nrrowS("CardMatch3") = scCalculator.TeamNetStablefordCardMatch(TPPCardMatchHoles.Last3)
      nrrowS("CardMatch1") = scCalculator.TeamNetStablefordCardMatch(TPPCardMatchHoles.Last1)
      For nHole = 1 To m_nHoles
        nrrowS(String.Format("CardMatchAlloc{0}", nHole)) = scCalculator.TeamNetStablefordCardMatchAlloc(nHole)
      Next nHole
      nrrowS("TournamentRoundID") = m_objRound.TournamentRoundID
      nrrowS("TournamentCourseID") = scCalculator.TeamCourseID
      nrrowS("TeamID") = scCalculator.TeamTeamID
      nrrowS("CourseHandicap") = scCalculator.TeamCourseHandicap
      If scCalculator.TeamFlightID > 0 Then
        nrrowS("FlightId") = scCalculator.TeamFlightID
      End If
      nrrowS("StatusID") = scCalculator.TeamStatusID
      nrrowS("Cut") = scCalculator.TeamCut
      nrrowS("Round") = scCalculator.TeamRound
      nrrowS("ReturnSequence") = scCalculator.TeamReturnSequence
      nrrowS("Skins") = scCalculator.TeamNetSkins
      nrrowS(mc_szFieldTotal) = scCalculator.TeamNetStablefordTotal.Score
      nrrowS("TotalX") = (Math.Abs(scCalculator.TeamNetStablefordTotal.Score) >= 9999)
      nrrowS("Front") = scCalculator.TeamNetStablefordFront.Score
      nrrowS("FrontX") = (Math.Abs(scCalculator.TeamNetStablefordFront.Score) >= 9999)
      nrrowS("Back") = scCalculator.TeamNetStablefordBack.Score
      nrrowS("BackX") = (Math.Abs(scCalculator.TeamNetStablefordBack.Score) >= 9999)
      nrrowS("TotalRelToPar") = scCalculator.TeamNetRelToParTotal
      nrrowS("FrontRelToPar") = scCalculator.TeamNetRelToParFront
      nrrowS("BackRelToPar") = scCalculator.TeamNetRelToParBack
      nrrowS("HolesComplete") = scCalculator.TeamHolesComplete
      nrrowS("RoundStarted") = scCalculator.TeamRoundStarted
      nrrowS(mc_szFieldTotalChicago) = scCalculator.TeamNetChicago
      nrrowS("ChicagoX") = (Math.Abs(scCalculator.TeamNetChicago) >= 9999)

      For nHole = 1 To m_nHoles
        ' Hole values come from the arrays read before the rows were built, so they reflect the
        ' same CalculateScoresTeam call.
        grrowS("Hole" & nHole.ToString) = gs(nHole).Score
        grrowS("HoleX" & nHole.ToString) = (Math.Abs(gs(nHole).Score) = 9999)
        nrrowS("Hole" & nHole.ToString) = ns(nHole).Score
        nrrowS("HoleX" & nHole.ToString) = (Math.Abs(ns(nHole).Score) = 9999)
      Next nHole

      adtGrossStableford.Rows.Add(grrowS)
      adtNetStableford.Rows.Add(nrrowS)

    End If

    scCalculator = Nothing
    nTeamPlayers = 0
  End Sub

  ''' <summary>
  ''' Writes one gross and one net team row using only player 1 of the calculator, so the team's
  ''' IDs, totals and holes are that player's own values. Unlike SetTeamDataSet, it runs no
  ''' calculation itself, so the calculator's player results must already be computed.
  ''' </summary>
  Private Sub SetTeamByTeamDataSet(ByVal i As Integer, ByRef sc As ScoreCalculator, ByRef ds As DataSet)
    Dim nHole As Integer
    Dim adtGross As DataTable, adtNet As DataTable
    Dim gross As HoleScore()
    Dim net As HoleScore()
    Dim grrow As DataRow
    Dim nrrow As DataRow
    Dim scCalculator As ScoreCalculator = sc

    'Get data tables
    adtGross = ds.Tables(mc_szTableTeamGross)
    adtNet = ds.Tables(mc_szTableTeamNet)
    gross = scCalculator.PlayerGross(1)
    net = scCalculator.PlayerNet(1)
    grrow = adtGross.NewRow()
    nrrow = adtNet.NewRow()

    'Get data
    grrow("TournamentRoundID") = m_objRound.TournamentRoundID
    grrow("TournamentCourseID") = scCalculator.PlayerCourseID(1)
    grrow("TeamID") = scCalculator.PlayerTeamID(1)
    grrow("CourseHandicap") = scCalculator.PlayerCourseHandicap(1)
    ' FlightID is written unconditionally here, including zero, whereas SetTeamDataSet skips
    ' non-positive flights.
    grrow("FlightID") = scCalculator.PlayerFlightID(1)
    grrow("StatusID") = scCalculator.PlayerStatusID(1)
    grrow("Cut") = scCalculator.PlayerCut(1)
    grrow("Round") = scCalculator.PlayerRound(1)
    grrow("ReturnSequence") = scCalculator.PlayerReturnSequence(1)
    grrow("Skins") = scCalculator.PlayerGrossSkins(1)
    grrow(mc_szFieldTotal) = scCalculator.PlayerGrossTotal(1).Score
    grrow("TotalX") = (scCalculator.PlayerGrossTotal(1).Score >= 9999)
    grrow("Front") = scCalculator.PlayerGrossFront(1).Score
    grrow("FrontX") = (scCalculator.PlayerGrossFront(1).Score >= 9999)
    grrow("Back") = scCalculator.PlayerGrossBack(1).Score
    grrow("BackX") = (scCalculator.PlayerGrossBack(1).Score >= 9999)
    grrow("TotalRelToPar") = scCalculator.PlayerGrossRelToParTotal(1)
    grrow("FrontRelToPar") = scCalculator.PlayerGrossReltoParFront(1)
    grrow("BackRelToPar") = scCalculator.PlayerGrossRelToParBack(1)
    grrow("HolesComplete") = scCalculator.PlayerHolesComplete(1)
    grrow("RoundStarted") = scCalculator.PlayerRoundStarted(1)

    nrrow("TournamentRoundID") = m_objRound.TournamentRoundID
    nrrow("TournamentCourseID") = scCalculator.PlayerCourseID(1)
    nrrow("TeamID") = scCalculator.PlayerTeamID(1)
    nrrow("CourseHandicap") = scCalculator.PlayerCourseHandicap(1)
    nrrow("FlightID") = scCalculator.PlayerFlightID(1)
    nrrow("StatusID") = scCalculator.PlayerStatusID(1)
    nrrow("Cut") = scCalculator.PlayerCut(1)
    nrrow("Round") = scCalculator.PlayerRound(1)
    nrrow("ReturnSequence") = scCalculator.PlayerReturnSequence(1)
    nrrow("Skins") = scCalculator.PlayerNetSkins(1)
    nrrow(mc_szFieldTotal) = scCalculator.PlayerNetTotal(1).Score
    nrrow("TotalX") = (scCalculator.PlayerNetTotal(1).Score >= 9999)
    nrrow("Front") = scCalculator.PlayerNetFront(1).Score
    nrrow("FrontX") = (scCalculator.PlayerNetFront(1).Score >= 9999)
    nrrow("Back") = scCalculator.PlayerNetBack(1).Score
    nrrow("BackX") = (scCalculator.PlayerNetBack(1).Score >= 9999)
    nrrow("TotalRelToPar") = scCalculator.PlayerNetRelToParTotal(1)
    nrrow("FrontRelToPar") = scCalculator.PlayerNetRelToParFront(1)
    nrrow("BackRelToPar") = scCalculator.PlayerNetRelToParBack(1)
    nrrow("HolesComplete") = scCalculator.PlayerHolesComplete(1)
    nrrow("RoundStarted") = scCalculator.PlayerRoundStarted(1)

    For nHole = 1 To m_nHoles
      ' A hole whose score is 99999 is left unset in both columns. Other holes copy the
      ' HoleScore's own X flag instead of deriving it from 9999.
      If gross(nHole).Score <> 99999 Then
        grrow("Hole" & nHole.ToString) = gross(nHole).Score
        grrow("HoleX" & nHole.ToString) = gross(nHole).X
      End If
      If net(nHole).Score <> 99999 Then
        nrrow("Hole" & nHole.ToString) = net(nHole).Score
        nrrow("HoleX" & nHole.ToString) = net(nHole).X
      End If
    Next nHole

    ' Card-match columns are filled after the holes but before the row is added, so the order of
    ' these blocks does not affect the result.
    grrow("CardMatch9") = scCalculator.PlayerGrossCardMatch(1, TPPCardMatchHoles.Last9)
    grrow("CardMatch6") = scCalculator.PlayerGrossCardMatch(1, TPPCardMatchHoles.Last6)
    grrow("CardMatch3") = scCalculator.PlayerGrossCardMatch(1, TPPCardMatchHoles.Last3)
    grrow("CardMatch1") = scCalculator.PlayerGrossCardMatch(1, TPPCardMatchHoles.Last1)
    For nHole = 1 To m_nHoles
      grrow(String.Format("CardMatchAlloc{0}", nHole)) = scCalculator.PlayerGrossCardMatchAlloc(1, nHole)
    Next nHole

    nrrow("CardMatch9") = scCalculator.PlayerNetCardMatch(1, TPPCardMatchHoles.Last9)
    nrrow("CardMatch6") = scCalculator.PlayerNetCardMatch(1, TPPCardMatchHoles.Last6)
    nrrow("CardMatch3") = scCalculator.PlayerNetCardMatch(1, TPPCardMatchHoles.Last3)
    nrrow("CardMatch1") = scCalculator.PlayerNetCardMatch(1, TPPCardMatchHoles.Last1)
    For nHole = 1 To m_nHoles
      nrrow(String.Format("CardMatchAlloc{0}", nHole)) = scCalculator.PlayerNetCardMatchAlloc(1, nHole)
    Next nHole

    'Add the rows to the data table
    adtGross.Rows.Add(grrow)
    adtNet.Rows.Add(nrrow)

    scCalculator = Nothing
  End Sub

  ''' <summary>
  ''' Replaces each hole's handicap with its rank within its own nine. All nine values are read into
  ''' the list before any is written back, because the writes overwrite the very columns being read.
  ''' </summary>
  Private Sub SetNineHoleAllocations(ByRef dr As DataRow)
    Dim al As ArrayList = New ArrayList()
    Dim ha As HoleAllocation
    Dim nHole As Integer

    For nHole = 1 To 9
      ha = New HoleAllocation(nHole, CType(dr.Item("Handicap" & nHole.ToString), Integer))
      al.Add(ha)
    Next nHole
    ' ArrayList.Sort uses HoleAllocation's own comparison, so that comparison decides which hole
    ' gets rank 1.
    al.Sort()
    For nHole = 1 To 9
      ha = CType(al(nHole - 1), HoleAllocation)
      ' The hole at sort position n gets rank n, so Handicap1 to Handicap9 end up holding each of
      ' 1 to 9 exactly once.
      dr.Item("Handicap" & ha.Hole.ToString) = nHole
    Next nHole
    al.Clear()
    ' The back nine is ranked on its own and also gets ranks 1 to 9, not 10 to 18.
    For nHole = 10 To 18
      ha = New HoleAllocation(nHole, CType(dr.Item("Handicap" & nHole.ToString), Integer))
      al.Add(ha)
    Next nHole
    al.Sort()
    For nHole = 1 To 9
      ha = CType(al(nHole - 1), HoleAllocation)
      dr.Item("Handicap" & ha.Hole.ToString) = nHole
    Next nHole
  End Sub

  ''***************************************************************
  ''* Procedure Name: CreateInClause                                  *
  ''* Abstract: Creates where clause to limit the tournament      *
  ''* players being scored.                                        *
  ''***************************************************************
  Private Function CreateInClause() As String
    ' sb collects the column prefix and sbWhere the ID list, and the two are joined with a closing
    ' bracket only when a filter was set.
    Dim sb As StringBuilder = New StringBuilder()
    Dim sbWhere As StringBuilder = New StringBuilder()

    If Not m_objTournamentPlayerIds Is Nothing Then
      sb.Append("WHERE TournamentPlayerID In(")
      sbWhere.Append(m_objTournamentPlayerIds.InClause())
    End If
    If Not m_objFlightIds Is Nothing Then
      sb.Append("WHERE FlightID In(")
      sbWhere.Append(m_objFlightIds.InClause())
    End If
    If Not m_objTeamIds Is Nothing Then
      sb.Append("WHERE TeamID In(")
      sbWhere.Append(m_objTeamIds.InClause())
    End If
    ' With only the flight list set, for example, the result is "WHERE FlightID In(" followed by
    ' that list's InClause text and ")".
    If sb.Length > 0 Then
      sb.Append(sbWhere.ToString())
      sb.Append(")")
      Return sb.ToString()
    End If

    ' Nothing, not an empty string, means "score everyone", so callers must test for Nothing
    ' before appending the clause.
    Return Nothing
  End Function

  ' Accumulates the SubTotal values per player across rounds.
  Private Sub SetSubTotals(ByRef ds As DataSet)
    ' Player tables that also carry a TeamID column are grouped by player and team, so subtotals
    ' restart when a player changes team.
    Dim bTeamTable As Boolean
    Dim adt() As DataTable

    ' Every table in the dataset is examined; tables without the expected columns would fail at
    ' the Item lookups below.
    GetTablesToDo(adt, ds, True)
    Dim nTable As Integer
    Dim szPlayerId As String
    Dim bStableford As Boolean
    Dim ndv As DataView
    Dim i As Integer
    Dim nPlayerId As Integer
    Dim nChicago As Integer
    Dim nTotal As Integer
    Dim nTotalRel As Integer
    Dim nID As Integer
    Dim nPrevTeamID As Integer

    For nTable = 0 To adt.GetUpperBound(0)
      If Not adt(nTable) Is Nothing Then
        ' Stableford tables are recognised by a case-insensitive name suffix, and only they get
        ' Chicago subtotals.
        bStableford = (adt(nTable).TableName.ToUpper.EndsWith("STABLEFORD"))
        ' Tables whose names begin with "Team" are keyed by TeamID alone, so bTeamTable is cleared
        ' to avoid grouping by TeamID twice.
        bTeamTable = adt(nTable).TableName.StartsWith("Team")
        If bTeamTable Then
          bTeamTable = False
          szPlayerId = "TeamID"
        Else
          bTeamTable = adt(nTable).Columns.Contains("TeamID")
          szPlayerId = "PlayerId"
        End If
        ndv = New DataView(adt(nTable))
        ' Rows with a key of zero or less are filtered out and get no subtotal.
        ndv.RowFilter = String.Format("{0} > 0", szPlayerId)
        If bTeamTable Then
          ' Sorting by key, then team, then Round makes each group's rows adjacent and in round
          ' order, which the running sum depends on. The loop writes only subtotal columns, never
          ' a sort or filter column, so the view does not reorder mid-loop.
          ndv.Sort = String.Format("{0} ASC, TeamID ASC, Round ASC", szPlayerId)
        Else
          ndv.Sort = String.Format("{0} ASC, Round ASC", szPlayerId)
        End If

        nPlayerId = 0
        nPrevTeamID = 0
        For i = 0 To ndv.Count - 1
          If bTeamTable Then
            If ndv(i).Row.IsNull("TeamID") Then
              nID = 0
            Else
              nID = Convert.ToInt32(ndv(i).Item("TeamID"))
            End If
          End If

          ' The sums restart whenever the key changes from the previous row, or, in grouped
          ' tables, the team does.
          If CType(ndv(i).Item(szPlayerId), Integer) <> nPlayerId OrElse (bTeamTable AndAlso nID <> nPrevTeamID) Then
            nTotal = 0
            nTotalRel = 0
            nChicago = 0
          End If

          nTotal = nTotal + CType(ndv(i).Item(mc_szFieldTotal), Integer)
          nTotalRel = nTotalRel + CType(ndv(i).Item("TotalRelToPar"), Integer)
          ' For example, totals of 72 and 75 for rounds 1 and 2 give subtotals 72 and 147. Once
          ' the running total passes 9999, both it and the relative-to-par sum are pinned at 9999,
          ' and later rounds stay there.
          If nTotal > 9999 Then
            nTotal = 9999
            nTotalRel = 9999
          End If

          ndv(i).Item(mc_szFieldSubTotal) = nTotal
          ndv(i).Item("SubTotalRelToPar") = nTotalRel
          ndv(i).Item("SubTotalX") = (nTotal = 9999)
          If bStableford Then
            nChicago = nChicago + CType(ndv(i).Item(mc_szFieldTotalChicago), Integer)
            ' The Chicago sum is capped separately, so its X flag can differ from SubTotalX.
            If nChicago > 9999 Then nChicago = 9999
            ndv(i).Item("ChicagoSubTotal") = nChicago
            ndv(i).Item("ChicagoSubTotalX") = nChicago = 9999
          End If

          ' The current key and team are remembered for the change test on the next row.
          nPlayerId = CType(ndv(i).Item(szPlayerId), Integer)
          nPrevTeamID = nID
        Next i
      End If
    Next nTable
  End Sub

  Private Sub GetTablesToDo(ByRef dt() As DataTable, ByRef ds As DataSet, ByVal bSubTotal As Boolean)
    Dim i As Integer
    Dim nCount As Integer

    ' An empty dataset gives an upper bound of -1, which yields an empty array, so callers' loops
    ' do nothing.
    nCount = ds.Tables.Count - 1
    ReDim dt(nCount)

    For i = 0 To nCount
      dt(i) = ds.Tables.Item(i)
    Next i
  End Sub

  ''' <summary>
  ''' Recomputes every X flag column in the two team tables from its base column after the rows
  ''' exist. The base name is the column name with every "X" removed: HoleX5 maps to Hole5 and
  ''' TotalX to Total.
  ''' </summary>
  Private Sub SetManualTeamXbits(ByVal ds As DataSet)
    Dim i As Integer
    Dim x As Integer
    Dim colName As String
    Dim baseColName As String
    Dim dt As DataTable

    dt = ds.Tables(mc_szTableTeamGross)
    For i = 0 To dt.Columns.Count - 1
      colName = (dt.Columns(i).ColumnName)
      ' Any column whose name contains an X is treated as a flag column, so each one must have a
      ' matching base column; DataRow.IsNull throws for an unknown column name.
      If InStr(colName, "X") > 0 Then
        baseColName = colName.Replace("X", "")
        For x = 0 To dt.Rows.Count - 1
          If Not dt.Rows(x).IsNull(baseColName) Then
            ' Rows whose base value is null keep their existing flag. Otherwise the flag is true
            ' only when the base equals exactly 9999.
            dt.Rows(x).Item(colName) = (CType(dt.Rows(x).Item(baseColName), Integer) = 9999)
          End If
        Next x
      End If
    Next i

    dt = ds.Tables(mc_szTableTeamNet)
    For i = 0 To dt.Columns.Count - 1
      colName = (dt.Columns(i).ColumnName)
      If InStr(colName, "X") > 0 Then
        baseColName = colName.Replace("X", "")
        For x = 0 To dt.Rows.Count - 1
          If Not dt.Rows(x).IsNull(baseColName) Then
            dt.Rows(x).Item(colName) = (CType(dt.Rows(x).Item(baseColName), Integer) = 9999)
          End If
        Next x
      End If
    Next i
  End Sub

  Private Function GetTournamentPlayerGender(ByVal nTournamentPlayerID As Integer) As TPPGender
    Dim sSQL As String
    Dim szGender As String

    ' The ID is an Integer, so the concatenated SQL contains only digits. The second argument, 1,
    ' is passed to the database function as is.
    sSQL = "SELECT dbo.TournamentPlayerGender(" & nTournamentPlayerID & ", 1)"
    ' The scalar result is cast to String and handed to TranslateGender, which produces the
    ' TPPGender value.
    szGender = CType(TPPDatabase.ExecuteScalar(sSQL, Nothing), String)
    Return TranslateGender(szGender)

  End Function

#End Region

End Class
