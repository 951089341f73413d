' Copies one player's computed round scores from a ScoreCalculator into new rows of the per-player
' tables of a dataset the caller supplies. A gross row and a net row are always built. A gross
' Stableford row and a net Stableford row are also built when m_bReturnStablefordScores is True.
' Each row gets the same identifying columns, then totals with X flags, relative-to-par values,
' card-match values and one Hole/HoleUsed/HoleX column set per hole from 1 to m_nHoles. The tables
' must already exist in the dataset with every column named here; the sub only appends rows and
' never creates columns. It reads shared class state: m_objRound, m_nHoles,
' m_bLeaveMostLikelyScores, m_bReturnStablefordScores and the table-name constants.
Option Strict On
Option Explicit On 

Imports System.Data.SqlClient

Imports GARMEREX.TPP.Infrastructure
Imports GARMEREXMiscUtilities.CNumericMisc
Imports GHINADOUtilities.CADOUtility

Partial Public Class CTournamentScores

    '************** Used for returning the roundscores dataset: *****************

    Private Sub SetPlayerDataSet(ByRef sc As ScoreCalculator, _
                    ByRef ds As DataSet, ByVal nPlayer As Integer)
        'This sub assumes that the gross/net tables and the corresponding 
        ' dataset tables WITHOUT data WILL BE PASSED IN. THIS CAN BE EASILY
        ' MODIFIED IF NECESSARY.

        Dim dtGross As DataTable
        ' The two Stableford table variables are assigned only when m_bReturnStablefordScores is
        ' True. They are read only inside the later block guarded by the same flag, so they stay
        ' Nothing when they are never used.
        Dim dtGrossStableford As DataTable
        Dim dtNet As DataTable
        Dim dtNetStableford As DataTable


        ' Tables are looked up by name. A DataTableCollection lookup with an unknown name returns
        ' Nothing, so the NewRow call below would then fail with a NullReferenceException.
        dtGross = ds.Tables(mc_szTablePlayerGross)
        dtNet = ds.Tables(mc_szTablePlayerNet)
        If m_bReturnStablefordScores Then
            dtGrossStableford = ds.Tables(mc_szTablePlayerGrossStableford)
            dtNetStableford = ds.Tables(mc_szTablePlayerNetStableford)
        End If

        Dim drPGross As DataRow
        Dim drPGrossStableford As DataRow
        Dim drPNet As DataRow
        Dim drPNetStableford As DataRow

        Dim nHoleNum As Integer

        ' Each per-hole array is indexed by hole number from 1 to m_nHoles, and the loops below
        ' read only that range. Each array must hold at least m_nHoles + 1 elements, or the loops
        ' below throw.
        Dim aPlayerGross() As HoleScore
        Dim aPlayerNet() As HoleScore

        Dim aPlayerGrossStableford() As HoleScore
        Dim aPlayerNetStableford() As HoleScore

        With sc

            ' The gross and net hole arrays are fetched once here and reused by the per-hole loop
            ' further down.
            aPlayerGross = .PlayerGross(nPlayer)
            aPlayerNet = .PlayerNet(nPlayer)

            ' NewRow gives a detached row that has the table's schema and defaults. The row joins
            ' the table only at Rows.Add further down, so an exception while filling it leaves the
            ' table without a partial row.
            drPGross = dtGross.NewRow
            drPNet = dtNet.NewRow

            ' These identifying columns are filled the same way in all four rows, so rows from
            ' different tables for one player share the same key values.
            drPGross("TournamentRoundID") = m_objRound.TournamentRoundID
            drPGross("TournamentPlayerID") = .TournamentPlayerID(nPlayer)
            drPGross("PlayerID") = .PlayerID(nPlayer)
            drPGross("TournamentTeeID") = .PlayerTeeID(nPlayer)
            drPGross("TournamentCourseID") = .PlayerCourseID(nPlayer)
            drPGross("CourseHandicap") = .PlayerCourseHandicap(nPlayer)
            ' FlightID and TeamID are written only when the ID is positive. For zero or a negative
            ' ID, the column keeps the default NewRow gave it, which is DBNull unless the table
            ' sets another default.
            If .PlayerFlightID(nPlayer) > 0 Then
                drPGross("FlightID") = .PlayerFlightID(nPlayer)
            End If
            If .PlayerTeamID(nPlayer) > 0 Then
                drPGross("TeamID") = .PlayerTeamID(nPlayer)
            End If
            drPGross("Side") = .PlayerSide(nPlayer)
            drPGross("Position") = .PlayerPosition(nPlayer)
            drPGross("StatusID") = .PlayerStatusID(nPlayer)
            drPGross("Cut") = .PlayerCut(nPlayer)
            drPGross("Round") = .PlayerRound(nPlayer)
            drPGross("ReturnSequence") = .PlayerReturnSequence(nPlayer)
            ' The gross row takes gross skins. The net row and the Stableford rows take their
            ' skins from the matching stroke getters further down.
            drPGross("Skins") = .PlayerGrossSkins(nPlayer)
            drPGross(mc_szFieldTotal) = .PlayerGrossTotal(nPlayer).Score
            ' A total of 9999 or more sets the X flag. For example, a Score of 9999 gives True and
            ' 72 gives False. The raw Score is still stored in the Total column either way.
            drPGross("TotalX") = .PlayerGrossTotal(nPlayer).Score >= 9999
            drPGross("TotalUsed") = .PlayerGrossTotal(nPlayer).Used
            drPGross("Front") = .PlayerGrossFront(nPlayer).Score
            drPGross("FrontX") = .PlayerGrossFront(nPlayer).Score >= 9999
            drPGross("Back") = .PlayerGrossBack(nPlayer).Score
            drPGross("BackX") = .PlayerGrossBack(nPlayer).Score >= 9999
            drPGross("TotalRelToPar") = .PlayerGrossRelToParTotal(nPlayer)
            drPGross("FrontRelToPar") = .PlayerGrossReltoParFront(nPlayer)
            drPGross("BackRelToPar") = .PlayerGrossRelToParBack(nPlayer)
            drPGross("HolesComplete") = .PlayerHolesComplete(nPlayer)
            drPGross("RoundStarted") = .PlayerRoundStarted(nPlayer)
            ' Each card-match column asks the calculator for the same player with a different
            ' TPPCardMatchHoles value: last 9, last 6, last 3 and last 1 holes.
            drPGross("CardMatch9") = .PlayerGrossCardMatch(nPlayer, TPPCardMatchHoles.Last9)
            drPGross("CardMatch6") = .PlayerGrossCardMatch(nPlayer, TPPCardMatchHoles.Last6)
            drPGross("CardMatch3") = .PlayerGrossCardMatch(nPlayer, TPPCardMatchHoles.Last3)
            drPGross("CardMatch1") = .PlayerGrossCardMatch(nPlayer, TPPCardMatchHoles.Last1)
            ' Column names are built as CardMatchAlloc1 up to CardMatchAlloc followed by m_nHoles.
            ' A missing column makes the DataRow indexer throw ArgumentException, so the table
            ' must define one column for each hole.
            For nHoleNum = 1 To m_nHoles
                drPGross(String.Format("CardMatchAlloc{0}", nHoleNum)) = .PlayerGrossCardMatchAlloc(nPlayer, nHoleNum)
            Next
            drPGross("PlayOff") = .PlayerGrossPlayOff(nPlayer)

            ' The net row mirrors the gross row column for column. Only the score getters change
            ' to their net versions, so a new column added to one row probably needs adding to the
            ' other as well.
            drPNet("TournamentRoundID") = m_objRound.TournamentRoundID
            drPNet("TournamentPlayerID") = .TournamentPlayerID(nPlayer)
            drPNet("PlayerID") = .PlayerID(nPlayer)
            drPNet("TournamentTeeID") = .PlayerTeeID(nPlayer)
            drPNet("TournamentCourseID") = .PlayerCourseID(nPlayer)
            drPNet("CourseHandicap") = .PlayerCourseHandicap(nPlayer)
            If .PlayerFlightID(nPlayer) > 0 Then
                drPNet("FlightID") = .PlayerFlightID(nPlayer)
            End If
            If .PlayerTeamID(nPlayer) > 0 Then
                drPNet("TeamID") = .PlayerTeamID(nPlayer)
            End If
            drPNet("Side") = .PlayerSide(nPlayer)
            drPNet("Position") = .PlayerPosition(nPlayer)
            drPNet("StatusID") = .PlayerStatusID(nPlayer)
            drPNet("Cut") = .PlayerCut(nPlayer)
            drPNet("Round") = .PlayerRound(nPlayer)
            drPNet("ReturnSequence") = .PlayerReturnSequence(nPlayer)
            drPNet("Skins") = .PlayerNetSkins(nPlayer)
            drPNet(mc_szFieldTotal) = .PlayerNetTotal(nPlayer).Score
            drPNet("TotalX") = .PlayerNetTotal(nPlayer).Score >= 9999
            drPNet("TotalUsed") = .PlayerNetTotal(nPlayer).Used
            drPNet("Front") = .PlayerNetFront(nPlayer).Score
            drPNet("FrontX") = .PlayerNetFront(nPlayer).Score >= 9999
            drPNet("Back") = .PlayerNetBack(nPlayer).Score
            drPNet("BackX") = .PlayerNetBack(nPlayer).Score >= 9999
            drPNet("TotalRelToPar") = .PlayerNetRelToParTotal(nPlayer)
            drPNet("FrontRelToPar") = .PlayerNetRelToParFront(nPlayer)
            drPNet("BackRelToPar") = .PlayerNetRelToParBack(nPlayer)
            ' HolesComplete and RoundStarted are shared by gross and net, so both rows get the
            ' same value.
            drPNet("HolesComplete") = .PlayerHolesComplete(nPlayer)
            drPNet("RoundStarted") = .PlayerRoundStarted(nPlayer)
            drPNet("CardMatch9") = .PlayerNetCardMatch(nPlayer, TPPCardMatchHoles.Last9)
            drPNet("CardMatch6") = .PlayerNetCardMatch(nPlayer, TPPCardMatchHoles.Last6)
            drPNet("CardMatch3") = .PlayerNetCardMatch(nPlayer, TPPCardMatchHoles.Last3)
            drPNet("CardMatch1") = .PlayerNetCardMatch(nPlayer, TPPCardMatchHoles.Last1)
            For nHoleNum = 1 To m_nHoles
                drPNet(String.Format("CardMatchAlloc{0}", nHoleNum)) = .PlayerNetCardMatchAlloc(nPlayer, nHoleNum)
            Next
            drPNet("PlayOff") = .PlayerNetPlayOff(nPlayer)

            ' The missing-score check reads only the gross hole. When the gross score equals
            ' gc_nScoreMissing, the net hole's Hole, HoleUsed and HoleX columns are also left
            ' unset, whatever the net array holds.
            For nHoleNum = 1 To m_nHoles
                ' Logic elsewhere will handle printing X's and running scores
                If aPlayerGross(nHoleNum).Score <> gc_nScoreMissing Then

                    ' With m_bLeaveMostLikelyScores True, the hole's Score, Used and X are copied
                    ' as they are, so an X-flagged hole still shows its stored score.
                    If m_bLeaveMostLikelyScores Then
                        drPGross("Hole" & nHoleNum.ToString) = aPlayerGross(nHoleNum).Score
                        drPGross("HoleUsed" & nHoleNum.ToString) = aPlayerGross(nHoleNum).Used
                        drPGross("HoleX" & nHoleNum.ToString) = aPlayerGross(nHoleNum).X
                    Else
                        ' With most-likely scores off, a hole that already holds
                        ' NoScore or is flagged X is written as
                        ' NoScore with HoleX True, so the calculated score is not
                        ' shown. Used is still copied from the hole.
                        If aPlayerGross(nHoleNum).Score = TPPConstants.NoScore Or aPlayerGross(nHoleNum).X Then
                            ' Example: a hole with Score 5 and X True is written as NoScore with
                            ' HoleX True, so the 5 is hidden. A hole with Score 5 and X False goes
                            ' to the Else branch and is copied unchanged.
                            drPGross("Hole" & nHoleNum.ToString) = TPPConstants.NoScore
                            drPGross("HoleUsed" & nHoleNum.ToString) = aPlayerGross(nHoleNum).Used
                            drPGross("HoleX" & nHoleNum.ToString) = True
                        Else
                            drPGross("Hole" & nHoleNum.ToString) = aPlayerGross(nHoleNum).Score
                            drPGross("HoleUsed" & nHoleNum.ToString) = aPlayerGross(nHoleNum).Used
                            drPGross("HoleX" & nHoleNum.ToString) = aPlayerGross(nHoleNum).X
                        End If
                    End If

                    ' The net hole is written whenever the gross hole was not missing, taking the
                    ' net array's Score and Used for the same hole number.
                    drPNet("Hole" & nHoleNum.ToString) = aPlayerNet(nHoleNum).Score
                    drPNet("HoleUsed" & nHoleNum.ToString) = aPlayerNet(nHoleNum).Used
                    ' Net HoleX is True only when the score equals NoScore. The
                    ' net hole's own X flag is not read, and m_bLeaveMostLikelyScores has no
                    ' effect on the net row.
                    drPNet("HoleX" & nHoleNum.ToString) = aPlayerNet(nHoleNum).Score = TPPConstants.NoScore

                Else
                    'Leave the Hole and HoleX columns as DBNULL

                End If

            Next

            ' Both stroke rows are added only after every column has been set. The Stableford rows
            ' are added separately at the end, so a failure inside the Stableford block leaves the
            ' stroke rows already in their tables.
            dtGross.Rows.Add(drPGross)
            dtNet.Rows.Add(drPNet)

            If m_bReturnStablefordScores Then
                ' The Stableford hole arrays follow the same indexing as the stroke arrays, 1 to
                ' m_nHoles.
                aPlayerGrossStableford = .PlayerGrossStableford(nPlayer)
                aPlayerNetStableford = .PlayerNetStableford(nPlayer)

                drPGrossStableford = dtGrossStableford.NewRow
                drPNetStableford = dtNetStableford.NewRow

                drPGrossStableford("TournamentRoundID") = m_objRound.TournamentRoundID
                drPGrossStableford("TournamentPlayerID") = .TournamentPlayerID(nPlayer)
                drPGrossStableford("PlayerID") = .PlayerID(nPlayer)
                drPGrossStableford("TournamentTeeID") = .PlayerTeeID(nPlayer)
                drPGrossStableford("TournamentCourseID") = .PlayerCourseID(nPlayer)
                drPGrossStableford("CourseHandicap") = .PlayerCourseHandicap(nPlayer)
                If .PlayerFlightID(nPlayer) > 0 Then
                    drPGrossStableford("FlightID") = .PlayerFlightID(nPlayer)
                End If
                If .PlayerTeamID(nPlayer) > 0 Then
                    drPGrossStableford("TeamID") = .PlayerTeamID(nPlayer)
                End If
                drPGrossStableford("Side") = .PlayerSide(nPlayer)
                drPGrossStableford("Position") = .PlayerPosition(nPlayer)
                drPGrossStableford("StatusID") = .PlayerStatusID(nPlayer)
                drPGrossStableford("Cut") = .PlayerCut(nPlayer)
                drPGrossStableford("Round") = .PlayerRound(nPlayer)
                drPGrossStableford("ReturnSequence") = .PlayerReturnSequence(nPlayer)
                ' The Stableford rows take their skins from the stroke skin getters, gross here
                ' and net in the net Stableford row.
                drPGrossStableford("Skins") = .PlayerGrossSkins(nPlayer)
                drPGrossStableford(mc_szFieldTotal) = .PlayerGrossStablefordTotal(nPlayer).Score
                ' The Stableford X flags compare the absolute value, so a negative score of -9999
                ' or lower is flagged as well as +9999 or higher. For example, Score -9999 gives
                ' True and Score 36 gives False.
                drPGrossStableford("TotalX") = Math.Abs(.PlayerGrossStablefordTotal(nPlayer).Score) >= 9999
                drPGrossStableford("TotalUsed") = .PlayerGrossStablefordTotal(nPlayer).Used
                drPGrossStableford("Front") = .PlayerGrossStablefordFront(nPlayer).Score
                drPGrossStableford("FrontX") = Math.Abs(.PlayerGrossStablefordFront(nPlayer).Score) >= 9999
                drPGrossStableford("Back") = .PlayerGrossStablefordBack(nPlayer).Score
                drPGrossStableford("BackX") = Math.Abs(.PlayerGrossStablefordBack(nPlayer).Score) >= 9999
                ' The Chicago total is stored in its own column, named by mc_szFieldTotalChicago,
                ' with a ChicagoX flag. It appears only in the Stableford rows and uses the same
                ' absolute-value test as the other Stableford totals.
                drPGrossStableford(mc_szFieldTotalChicago) = .PlayerGrossChicago(nPlayer)
                drPGrossStableford("ChicagoX") = Math.Abs(.PlayerGrossChicago(nPlayer)) >= 9999
                ' The relative-to-par columns in the Stableford rows come from the stroke-play
                ' getters, so they match the gross row and are not a Stableford figure.
                drPGrossStableford("TotalRelToPar") = .PlayerGrossRelToParTotal(nPlayer)
                drPGrossStableford("FrontRelToPar") = .PlayerGrossReltoParFront(nPlayer)
                drPGrossStableford("BackRelToPar") = .PlayerGrossRelToParBack(nPlayer)
                drPGrossStableford("HolesComplete") = .PlayerHolesComplete(nPlayer)
                drPGrossStableford("RoundStarted") = .PlayerRoundStarted(nPlayer)
                ' Card-match values here come from the Stableford-specific getters, so tie-break
                ' figures can differ from those in the stroke rows.
                drPGrossStableford("CardMatch9") = .PlayerGrossStablefordCardMatch(nPlayer, TPPCardMatchHoles.Last9)
                drPGrossStableford("CardMatch6") = .PlayerGrossStablefordCardMatch(nPlayer, TPPCardMatchHoles.Last6)
                drPGrossStableford("CardMatch3") = .PlayerGrossStablefordCardMatch(nPlayer, TPPCardMatchHoles.Last3)
                drPGrossStableford("CardMatch1") = .PlayerGrossStablefordCardMatch(nPlayer, TPPCardMatchHoles.Last1)
                For nHoleNum = 1 To m_nHoles
                    drPGrossStableford(String.Format("CardMatchAlloc{0}", nHoleNum)) = .PlayerGrossStablefordCardMatchAlloc(nPlayer, nHoleNum)
                Next
                drPGrossStableford("PlayOff") = .PlayerGrossStablefordPlayOff(nPlayer)

                ' The net Stableford row repeats the gross Stableford layout with net getters. The
                ' only shared values are the identifiers, HolesComplete, RoundStarted, and the
                ' skins and relative-to-par figures taken from the net stroke getters.
                drPNetStableford("TournamentRoundID") = m_objRound.TournamentRoundID
                drPNetStableford("TournamentPlayerID") = .TournamentPlayerID(nPlayer)
                drPNetStableford("PlayerID") = .PlayerID(nPlayer)
                drPNetStableford("TournamentTeeID") = .PlayerTeeID(nPlayer)
                drPNetStableford("TournamentCourseID") = .PlayerCourseID(nPlayer)
                drPNetStableford("CourseHandicap") = .PlayerCourseHandicap(nPlayer)
                If .PlayerFlightID(nPlayer) > 0 Then
                    drPNetStableford("FlightID") = .PlayerFlightID(nPlayer)
                End If
                If .PlayerTeamID(nPlayer) > 0 Then
                    drPNetStableford("TeamID") = .PlayerTeamID(nPlayer)
                End If
                drPNetStableford("Side") = .PlayerSide(nPlayer)
                drPNetStableford("Position") = .PlayerPosition(nPlayer)
                drPNetStableford("StatusID") = .PlayerStatusID(nPlayer)
                drPNetStableford("Cut") = .PlayerCut(nPlayer)
                drPNetStableford("Round") = .PlayerRound(nPlayer)
                drPNetStableford("ReturnSequence") = .PlayerReturnSequence(nPlayer)
                drPNetStableford("Skins") = .PlayerNetSkins(nPlayer)
                drPNetStableford(mc_szFieldTotal) = .PlayerNetStablefordTotal(nPlayer).Score
                drPNetStableford("TotalX") = Math.Abs(.PlayerNetStablefordTotal(nPlayer).Score) >= 9999
                drPNetStableford("TotalUsed") = .PlayerNetStablefordTotal(nPlayer).Used
                drPNetStableford("Front") = .PlayerNetStablefordFront(nPlayer).Score
                drPNetStableford("FrontX") = Math.Abs(.PlayerNetStablefordFront(nPlayer).Score) >= 9999
                drPNetStableford("Back") = .PlayerNetStablefordBack(nPlayer).Score
                drPNetStableford("BackX") = Math.Abs(.PlayerNetStablefordBack(nPlayer).Score) >= 9999
                drPNetStableford(mc_szFieldTotalChicago) = .PlayerNetChicago(nPlayer)
                drPNetStableford("ChicagoX") = Math.Abs(.PlayerNetChicago(nPlayer)) >= 9999
                drPNetStableford("TotalRelToPar") = .PlayerNetRelToParTotal(nPlayer)
                drPNetStableford("FrontRelToPar") = .PlayerNetRelToParFront(nPlayer)
                drPNetStableford("BackRelToPar") = .PlayerNetRelToParBack(nPlayer)
                drPNetStableford("HolesComplete") = .PlayerHolesComplete(nPlayer)
                drPNetStableford("RoundStarted") = .PlayerRoundStarted(nPlayer)
                drPNetStableford("CardMatch9") = .PlayerNetStablefordCardMatch(nPlayer, TPPCardMatchHoles.Last9)
                drPNetStableford("CardMatch6") = .PlayerNetStablefordCardMatch(nPlayer, TPPCardMatchHoles.Last6)
                drPNetStableford("CardMatch3") = .PlayerNetStablefordCardMatch(nPlayer, TPPCardMatchHoles.Last3)
                drPNetStableford("CardMatch1") = .PlayerNetStablefordCardMatch(nPlayer, TPPCardMatchHoles.Last1)
                For nHoleNum = 1 To m_nHoles
                    drPNetStableford(String.Format("CardMatchAlloc{0}", nHoleNum)) = .PlayerNetStablefordCardMatchAlloc(nPlayer, nHoleNum)
                Next
                drPNetStableford("PlayOff") = .PlayerNetStablefordPlayOff(nPlayer)

                ' Unlike the stroke-play loop, this loop has no gc_nScoreMissing check, so every
                ' Stableford hole from 1 to m_nHoles gets a value.
                For nHoleNum = 1 To m_nHoles
                    drPGrossStableford("Hole" & nHoleNum.ToString) = aPlayerGrossStableford(nHoleNum).Score
                    drPGrossStableford("HoleUsed" & nHoleNum.ToString) = aPlayerGrossStableford(nHoleNum).Used
                    ' The per-hole Stableford HoleX uses equality on the absolute value, while the
                    ' totals use 9999 or more. So Score 9999 or -9999 gives True, but 10000 gives
                    ' False here even though it would flag a total.
                    drPGrossStableford("HoleX" & nHoleNum.ToString) = Math.Abs(aPlayerGrossStableford(nHoleNum).Score) = 9999

                    drPNetStableford("Hole" & nHoleNum.ToString) = aPlayerNetStableford(nHoleNum).Score
                    drPNetStableford("HoleUsed" & nHoleNum.ToString) = aPlayerNetStableford(nHoleNum).Used
                    drPNetStableford("HoleX" & nHoleNum.ToString) = Math.Abs(aPlayerNetStableford(nHoleNum).Score) = 9999
                Next

                ' The Stableford rows are appended together once all hole columns are written, in
                ' the same gross-then-net order as the stroke rows.
                dtGrossStableford.Rows.Add(drPGrossStableford)
                dtNetStableford.Rows.Add(drPNetStableford)
            End If

        End With

    End Sub

End Class
