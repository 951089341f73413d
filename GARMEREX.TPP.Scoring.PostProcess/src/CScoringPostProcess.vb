' Turns the raw scoring DataSets from CTournamentScores into display tables: totals with formatted
' display strings, hole-by-hole rows, subtotal and per-round tables, ESC totals, skins, newspaper
' lines, ringer results and projected cut lines. The Run methods create the scorer and relay its
' progress. They then pass its tables through Shared helpers that copy, prune, rename and join
' DataTables by the name constants declared here. The value 9999 marks a missing or uncounted
' score throughout. The newspaper and ringer paths call RunScoring first and read its tables by
' name, and CalculateProjectedCut expects a DataSet shaped like RunScoring's multi-round output.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.ADO.DataTableFunctions
Imports System.Text

''' <summary>
''' The ProgressChanged event is the only instance state. The Shared helpers keep nothing between
''' calls and act only on the DataTables and DataSets passed to them, and several of them change
''' those tables in place.
''' </summary>
Public Class CScoringPostProcess

    ''' <summary>
    ''' Per-hole averages for one course, held in three 18-slot arrays indexed by hole minus one, so
    ''' holes must be 1 to 18. CalculateProjectedCutHoleAvgs feeds scores through AddScore and then
    ''' calls CalculateAverages once. Until that call Average returns 0 for every hole, and it stays
    ''' 0 for holes that never received a score.
    ''' </summary>
    Private Class CourseAvgs
        Dim m_nCount() As Integer
        Dim m_nScore() As Integer
        Dim m_decAvg() As Decimal

        Sub New()
            ' ReDim with an upper bound of 17 creates 18 elements, indices 0 to 17, one per hole.
            ReDim m_nCount(17)
            ReDim m_nScore(17)
            ReDim m_decAvg(17)
        End Sub

        Sub AddScore(ByVal nHole As Integer, ByVal nScore As Integer)
            m_nScore(nHole - 1) = m_nScore(nHole - 1) + nScore
            m_nCount(nHole - 1) = m_nCount(nHole - 1) + 1
        End Sub

        Sub CalculateAverages()
            For nIndex As Integer = 0 To 17
                If m_nCount(nIndex) > 0 Then
                    ' VB's "/" on two Integers yields a Double, so the fraction survives: scores
                    ' 4, 5 and 5 give 14 / 3 = 4.666…, which the rounding below turns into 4.7.
                    ' Holes with a zero count are skipped here, which avoids a division by zero
                    ' and leaves their average at 0.
                    m_decAvg(nIndex) = Convert.ToDecimal(m_nScore(nIndex) / m_nCount(nIndex))
                End If
                ' Math.Round on a Decimal to one place uses banker's rounding by default, so 4.25
                ' becomes 4.2 and 4.35 becomes 4.4.
                m_decAvg(nIndex) = Math.Round(m_decAvg(nIndex), 1)
            Next
        End Sub

        Function Average(ByVal nHole As Integer) As Decimal
            Return m_decAvg(nHole - 1)
        End Function

    End Class

    ''' <summary>
    ''' Comparer handed to ArrayList.Sort for cut scores. Both items are converted to Int32, so the
    ''' list may hold boxed integers. Ascending order puts the lowest score first and descending
    ''' order puts the highest first.
    ''' </summary>
    Private Class CutScoreSort : Implements IComparer
        Private m_bAscending As Boolean

        ''' <summary>
        ''' CalculateProjectedCutForFlight passes True only for GrossNet stroke scoring, so
        ''' point-based score types sort highest first.
        ''' </summary>
        Sub New(ByVal bAscending As Boolean)
            m_bAscending = bAscending
        End Sub

        Sub New()
            m_bAscending = True
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim nScoreX As Integer = Convert.ToInt32(x)
            Dim nScoreY As Integer = Convert.ToInt32(y)

            If m_bAscending Then
                Return nScoreX.CompareTo(nScoreY)
            Else
                Return nScoreY.CompareTo(nScoreX)
            End If
        End Function

    End Class

    ''' <summary>
    ''' Raised through ScoringProgressChanged in two cases: when CTournamentScores reports progress
    ''' during a run, and when RunScoringWithRinger reports its own stages from 0 to 100.
    ''' </summary>
    Public Event ProgressChanged(ByVal sender As Object, ByVal e As TPPScoringProgressEventArgs)

    ''' <summary>
    ''' Table names used when reading CTournamentScores output and when naming the tables this class
    ''' adds. GetScoringDataTable, the newspaper builder, the ringer and the projected cut all look
    ''' tables up by these strings, so renaming one breaks those lookups.
    ''' </summary>
    Public Const ScoringTablePlayerGross = "PLAYERGROSS"
    Public Const ScoringTablePlayerNet = "PLAYERNET"
    Public Const ScoringTablePlayerHBH = "PLAYERHBH"
    Public Const ScoringTablePlayerESC = "PLAYERESC"
    Public Const ScoringTableTeamGross = "TEAMGROSS"
    Public Const ScoringTableTeamNet = "TEAMNET"
    Public Const ScoringTableTeamHBH = "TEAMHBH"

    ''' <summary>
    ''' GetScoringDataTable returns these for every score type other than GrossNet.
    ''' </summary>
    Public Const ScoringTablePlayerGrossStableford = "PLAYERGROSSSTABLEFORD"
    Public Const ScoringTablePlayerNetStableford = "PLAYERNETSTABLEFORD"
    Public Const ScoringTableTeamGrossStableford = "TEAMGROSSSTABLEFORD"
    Public Const ScoringTableTeamNetStableford = "TEAMNETSTABLEFORD"

    ''' <summary>
    ''' The multi-round ScoringPostProcess names its round tables by appending "Round" to the gross
    ''' or net name, for example "PLAYERGROSSRound". Lookups with these upper-case constants still
    ''' succeed, because DataTableCollection falls back to a case-insensitive match when only one
    ''' table fits.
    ''' </summary>
    Public Const ScoringTablePlayerGrossRound = "PLAYERGROSSROUND"
    Public Const ScoringTablePlayerNetRound = "PLAYERNETROUND"
    Public Const ScoringTableTeamGrossRound = "TEAMGROSSROUND"
    Public Const ScoringTableTeamNetRound = "TEAMNETROUND"

    ''' <summary>
    ''' Names of the tables NewspaperBuildTable creates; RunScoringWithNewspaper adds them to the
    ''' scoring DataSet.
    ''' </summary>
    Public Const ScoringTablePlayerGrossNewspaper = "PLAYERGROSSNEWSPAPER"
    Public Const ScoringTablePlayerNetNewspaper = "PLAYERNETNEWSPAPER"
    Public Const ScoringTableTeamGrossNewspaper = "TEAMGROSSNEWSPAPER"
    Public Const ScoringTableTeamNetNewspaper = "TEAMNETNEWSPAPER"

    ''' <summary>
    ''' Column names shared with the raw scoring tables. Hole, HoleX and HoleUsed are also prefixes
    ''' followed by a hole number, such as Hole7 or HoleX7. The Total, SubTotal, Front and Back
    ''' names are combined with "Display", "X" or "RelToPar" to reach related columns.
    ''' </summary>
    Private Const mc_szColumnHole = "Hole"
    Private Const mc_szColumnHoleX = "HoleX"
    Private Const mc_szColumnHoleUsed = "HoleUsed"
    Private Const mc_szColumnScoreHole = "ScoreHole"
    Private Const mc_szColumnScoreHoleRaw = "ScoreHoleRaw"
    Private Const mc_szColumnScoreHoleWithUsed = "ScoreHoleWithUsed"
    Private Const mc_szColumnTotalDisplay = "TotalDisplay"
    Private Const mc_szColumnTotal = "Total"
    Private Const mc_szColumnTotalX = "TotalX"
    Private Const mc_szColumnFront = "Front"
    Private Const mc_szColumnBack = "Back"
    Private Const mc_szColumnStatusDisplay = "StatusDisplay"
    Private Const mc_szColumnCardMatch = "CardMatch"
    Private Const mc_szColumnSide = "Side"
    Private Const mc_szColumnTotalDisplayWithUsed = "TotalDisplayWithUsed"
    Private Const mc_szColumnTotalUsed = "TotalUsed"
    Private Const mc_szColumnSubTotalDisplay = "SubTotalDisplay"
    Private Const mc_szColumnSubTotalRankNumeric = "SubTotalRankNumeric"
    Private Const mc_szColumnSubTotalRank = "SubTotalRank"
    Private Const mc_szColumnSubTotal = "SubTotal"
    Private Const mc_szColumnSubTotalX = "SubTotalX"
    Private Const mc_szColumnFlightID = "FlightID"
    Private Const mc_szColumnFrontDisplay = "FrontDisplay"
    Private Const mc_szColumnBackDisplay = "BackDisplay"
    Private Const mc_szColumnTotalRelToParDisplay = "TotalRelToParDisplay"
    Private Const mc_szColumnTotalRelToPar = "TotalRelToPar"
    Private Const mc_szColumnSubTotalRelToParDisplay = "SubTotalRelToParDisplay"
    Private Const mc_szColumnSubTotalRelToPar = "SubTotalRelToPar"
    Private Const mc_szColumnRound = "Round"
    Private Const mc_szColumnESCTotal = "ESCTotal"
    Private Const mc_szColumnESCTotalX = "ESCTotalX"
    Private Const mc_szColumnESCFront = "ESCFront"
    Private Const mc_szColumnESCFrontX = "ESCFrontX"
    Private Const mc_szColumnESCBack = "ESCBack"
    Private Const mc_szColumnESCBackX = "ESCBackX"
    Private Const mc_szColumnRank = "Rank"
    Private Const mc_szColumnRankNumeric = "RankNumeric"
    Private Const mc_szColumnScore = "Score"
    Private Const mc_szColumnNewspaper = "Newspaper"
    Private Const mc_szColumnPosition = "Position"

    ''' <summary>
    ''' mc_szIDPlayer or mc_szIDTeam is passed around as the ID column name, and that choice alone
    ''' switches many helpers between player and team processing.
    ''' </summary>
    Private Const mc_szIDRound = "TournamentRoundID"
    Private Const mc_szIDCourse = "TournamentCourseID"
    Private Const mc_szIDPlayer = "TournamentPlayerID"
    Private Const mc_szIDTeam = "TeamID"
    Private Const mc_szIDTee = "TournamentTeeID"

    ''' <summary>
    ''' HolesComplete starts with "Hole", so ScoringPostProcessByType keeps it by an explicit name
    ''' check when it drops the per-hole columns.
    ''' </summary>
    Private Const mc_szHolesComplete = "HolesComplete"
    Private Const mc_szRoundStarted = "RoundStarted"

    Private Const mc_szColumnStatusID = "StatusID"
    Private Const mc_szColumnCut = "Cut"

    ''' <summary>
    ''' Skins output names. The gross and net ID and score columns are renamed to these so both
    ''' sides can sit in one joined row without a name clash.
    ''' </summary>
    Private Const mc_szColumnGrossScore = "GrossScore"
    Private Const mc_szColumnNetScore = "NetScore"
    Private Const mc_szIDGrossPlayer = "GrossTournamentPlayerID"
    Private Const mc_szIDGrossTeam = "GrossTeamID"
    Private Const mc_szIDNetPlayer = "NetTournamentPlayerID"
    Private Const mc_szIDNetTeam = "NetTeamID"

    ''' <summary>
    ''' Sentinel for a missing, uncounted or statused score. Code tests it with &gt;= or &lt; rather
    ''' than equality, so a sum that includes it, such as 9999 + 4, still reads as missing.
    ''' </summary>
    Private Const mc_nScoreNull = 9999


    ''' <summary>
    ''' Renames or drops the columns of one skins table in place. The round, course, tee, flight and
    ''' hole columns stay as they are. The team, player and score columns get a Gross or Net name
    ''' depending on bGross, and every other column is removed. The kept columns remain the same
    ''' DataColumn objects, so references to them taken before this call stay valid.
    ''' </summary>
    Private Shared Sub ScoringPostProcessSkinsRemove(ByRef dtTable As DataTable,
        ByVal bGross As Boolean)
        With dtTable
            Dim nIndex As Integer = 0
            Do While nIndex < .Columns.Count

                Dim dcColumn As DataColumn = .Columns(nIndex)
                Dim szColumnName As String = dcColumn.ColumnName
                Select Case szColumnName
                    ' This case is deliberately empty: the join key columns are kept unchanged.
                    Case mc_szIDRound, mc_szIDCourse, mc_szIDTee, mc_szColumnFlightID, mc_szColumnHole
                    Case mc_szIDTeam
                        If bGross Then
                            dcColumn.ColumnName = mc_szIDGrossTeam
                        Else
                            dcColumn.ColumnName = mc_szIDNetTeam
                        End If
                    Case mc_szIDPlayer
                        If bGross Then
                            dcColumn.ColumnName = mc_szIDGrossPlayer
                        Else
                            dcColumn.ColumnName = mc_szIDNetPlayer
                        End If
                    Case mc_szColumnScore
                        If bGross Then
                            dcColumn.ColumnName = mc_szColumnGrossScore
                        Else
                            dcColumn.ColumnName = mc_szColumnNetScore
                        End If
                    Case Else
                        ' RemoveAt shifts the following columns one place left. Decrementing here
                        ' cancels the increment below, so the column that moved into this slot is
                        ' examined next.
                        .Columns.RemoveAt(nIndex)
                        nIndex -= 1
                End Select
                nIndex += 1
            Loop
        End With
    End Sub

    ''' <summary>
    ''' Merges the gross and net skins tables, expected at index 0 and 1 of dsResult, into one
    ''' "SkinsResults" table. Each row covers one round, course, flight and hole and carries the
    ''' gross and net ID and score columns side by side. The tables inside dsResult are renamed and
    ''' pruned in place, and the result is a new DataSet holding only the joined table.
    ''' </summary>
    Public Shared Function ScoringPostProcessSkins(ByRef dsResult As DataSet,
     ByVal bTeams As Boolean) As DataSet
        ' Four join keys per side: round, course, flight and hole, filled in the same order for
        ' both tables.
        Dim dcPlayerTeam(3) As DataColumn
        Dim dcNetTeamPlayer(3) As DataColumn

        ' The null cleanup runs before the renaming below. ScoringPostProcessSkinsTable reads
        ' Score, TeamID and TournamentPlayerID by their original names, and
        ' ScoringPostProcessSkinsRemove changes those names.
        For Each dtSource As DataTable In dsResult.Tables
            ScoringPostProcessSkinsTable(dtSource, bTeams)
        Next

        Dim dtGross As DataTable = dsResult.Tables(0)
        dtGross.TableName = "Gross"
        Dim dtNet As DataTable = dsResult.Tables(1)
        dtNet.TableName = "Net"
        With dtGross
            ' Key columns are captured before pruning. ScoringPostProcessSkinsRemove keeps these
            ' columns and their objects, so the references stay usable for the join.
            dcPlayerTeam(0) = .Columns(mc_szIDRound)
            dcPlayerTeam(1) = .Columns(mc_szIDCourse)
            dcPlayerTeam(2) = .Columns(mc_szColumnFlightID)
            dcPlayerTeam(3) = .Columns(mc_szColumnHole)
        End With
        With dtNet
            dcNetTeamPlayer(0) = .Columns(mc_szIDRound)
            dcNetTeamPlayer(1) = .Columns(mc_szIDCourse)
            dcNetTeamPlayer(2) = .Columns(mc_szColumnFlightID)
            dcNetTeamPlayer(3) = .Columns(mc_szColumnHole)
        End With

        Dim nIndex As Integer = 0
        ScoringPostProcessSkinsRemove(dtGross, True)
        ' Column count of the pruned gross table. The cleanup loop after the join starts at this
        ' index and treats every later column as coming from the net side.
        Dim nGrossStop As Integer = dtGross.Columns.Count

        ScoringPostProcessSkinsRemove(dtNet, False)

        Dim dtTable As DataTable = JoinDataTables(dtGross, dtNet, dcPlayerTeam, dcNetTeamPlayer, JoinDataTablesType.FullOuterJoin, False, False)
        dtTable.TableName = "SkinsResults"
        nIndex = nGrossStop
        With dtTable
            ' After the gross block, only the four renamed ID columns and the two renamed score
            ' columns stay; every other column is removed. The index advances only when a column
            ' is kept, because RemoveAt pulls the next column into the current slot.
            Do Until nIndex >= .Columns.Count
                Dim szColumnName As String = .Columns(nIndex).ColumnName
                Select Case szColumnName
                    Case mc_szIDGrossPlayer, mc_szIDGrossTeam, mc_szIDNetTeam, mc_szIDNetPlayer
                        nIndex += 1
                    Case mc_szColumnNetScore, mc_szColumnGrossScore
                        nIndex += 1
                    Case Else
                        .Columns.RemoveAt(nIndex)
                End Select
            Loop
        End With

        Dim dsSkin As New DataSet
        dsSkin.Tables.Add(dtTable)

        Return dsSkin
    End Function

    ''' <summary>
    ''' Normalises one raw skins table in place before joining. A null FlightID becomes 0 and a
    ''' Score of 9999 becomes DBNull. A null TeamID (teams) or TournamentPlayerID (individuals)
    ''' becomes 0. Only the ID column for the chosen mode is read, so that column must exist.
    ''' </summary>
    Private Shared Sub ScoringPostProcessSkinsTable(ByRef dtResult As DataTable, ByVal bTeams As Boolean)
        For Each drRow As DataRow In dtResult.Rows
            If drRow(mc_szColumnFlightID) Is System.DBNull.Value Then
                drRow(mc_szColumnFlightID) = 0
            End If


            If drRow(mc_szColumnScore) IsNot DBNull.Value Then
                ' Convert.ToInt32 is reached only after the DBNull check, since converting DBNull
                ' to Int32 throws.
                If Convert.ToInt32(drRow(mc_szColumnScore)) = mc_nScoreNull Then
                    drRow(mc_szColumnScore) = DBNull.Value
                End If
            End If

            If bTeams Then
                If drRow(mc_szIDTeam) Is System.DBNull.Value Then
                    drRow(mc_szIDTeam) = 0
                End If
            Else
                If drRow(mc_szIDPlayer) Is System.DBNull.Value Then
                    drRow(mc_szIDPlayer) = 0
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs ScoringPostProcessByType on the gross table and on the net table with hole-by-hole
    ''' output switched on, returning both results through dsGross and dsNet. The two hole-by-hole
    ''' tables, named with an "HBH" suffix, are then full-outer-joined on ID, Round and Hole, plus
    ''' TeamID when bTeams, into one table with gross and net scores per hole. dtGrossPlayer is
    ''' passed to both calls only for its Side lookup.
    ''' </summary>
    Private Shared Function ScoringPostProcessGetGrossNet(ByVal dtGross As DataTable, ByVal dtGrossPlayer As DataTable, ByVal szGross As String, ByVal dtNet As DataTable, ByVal szNet As String,
        ByVal nScoreType As TPPScoreType, ByVal szIDName As String, ByRef dsGross As DataSet, ByRef dsNet As DataSet, ByVal bRoundInProgress As Boolean,
        ByVal bTeams As Boolean) As DataTable

        Dim dcGross(), dcNet() As DataColumn
        Dim dtGross3Net2 As DataTable
        ' Upper bound of the key arrays, not a round count: 2 gives three keys, and teams raise it
        ' to 3 for a fourth key, TeamID.
        Dim nNumRounds As Integer = 2
        If bTeams Then nNumRounds += 1
        ReDim dcGross(nNumRounds)
        ReDim dcNet(nNumRounds)

        ' ScoringPostProcessByType gives both HBH tables Hole, ID, Round and, for teams, TeamID
        ' columns, so every join key exists on each side. Only the three score columns differ, by
        ' their Gross or Net prefix.
        dsGross = ScoringPostProcessByType(dtGross, dtGrossPlayer, szGross, nScoreType, bTeams, szIDName, "Gross", szGross & "HBH", True, bRoundInProgress)
        dsNet = ScoringPostProcessByType(dtNet, dtGrossPlayer, szNet, nScoreType, bTeams, szIDName, "Net", szNet & "HBH", True, bRoundInProgress)

        With dsGross.Tables(szGross & "HBH")
            dcGross(0) = .Columns(szIDName)
            dcGross(1) = .Columns(mc_szColumnRound)
            dcGross(2) = .Columns(mc_szColumnHole)
            If bTeams Then
                dcGross(3) = .Columns(mc_szIDTeam)
            End If
        End With
        With dsNet.Tables(szNet & "HBH")
            dcNet(0) = .Columns(szIDName)
            dcNet(1) = .Columns(mc_szColumnRound)
            dcNet(2) = .Columns(mc_szColumnHole)
            If bTeams Then
                dcNet(3) = .Columns(mc_szIDTeam)
            End If
        End With
        dtGross3Net2 = JoinDataTablesNTo1(dsGross.Tables(szGross & "HBH"), dsNet.Tables(szNet & "HBH"), dcGross, dcNet, JoinDataTablesType.FullOuterJoin, False, False)

        Dim nIndex As Integer = 0
        With dtGross3Net2
            Do Until nIndex >= .Columns.Count
                With .Columns(nIndex)
                    ' After the join, every column whose name ends in "2" is dropped, whatever its
                    ' source, so the score and key columns that should survive must not end in
                    ' that digit. The index moves on only when a column is kept.
                    If .ColumnName.EndsWith("2") Then
                        dtGross3Net2.Columns.RemoveAt(nIndex)
                    Else
                        nIndex += 1
                    End If
                End With
            Loop
        End With

        Return dtGross3Net2
    End Function

    ''' <summary>
    ''' Multi-round post-processing. Trims the final round's rows to the leaderboard, builds the
    ''' gross, net and joined hole-by-hole tables, then derives a subtotal table and a per-round
    ''' table from each side's totals. It adds five tables to dsResult: szGross, szNet, szGross
    ''' &amp; "Round", szNet &amp; "Round" and szHBH. None of these names may already be in
    ''' dsResult.
    ''' </summary>
    Private Shared Sub ScoringPostProcess(ByRef dsResult As DataSet, ByVal dtGross As DataTable, ByVal dtNet As DataTable, ByVal dtPlayerGross As DataTable,
            ByVal nScoreType As TPPScoreType, ByVal szGross As String, ByVal szNet As String, ByVal szIDName As String,
            ByVal nMaxRound As Integer, ByVal nLeaderboard As TPPScoringLeaderboard, ByVal nLeaderboardValue As Integer, ByVal szHBH As String,
            ByVal bRoundInProgress As Boolean, ByVal objRounds As CRounds, ByVal objTRounds As CTournamentRounds,
            ByVal bIncludeStatusedPlayers As Boolean, ByVal bTeams As Boolean)

        ' nMaxRound is passed as the round filter, so only rows of the final round are tested
        ' against the leaderboard. ESC is not used on this path.
        ScoringPostProcessLeaderboard(dtGross, dtNet, Nothing, szIDName, nLeaderboard, nLeaderboardValue, nMaxRound)

        Dim dsGross As DataSet
        Dim dsNet As DataSet
        Dim dtGrossNetHBH As DataTable
        Dim dtSubTotalGross, dtSubTotalNet As DataTable
        Dim dtRoundGross, dtRoundNet As DataTable

        dtGrossNetHBH = ScoringPostProcessGetGrossNet(dtGross, dtPlayerGross, szGross, dtNet, szNet, nScoreType, szIDName, dsGross, dsNet, bRoundInProgress, bTeams)

        ' Tables(0) is the total table, because ScoringPostProcessByType adds it before the HBH
        ' table. Subtotals take only final-round rows, plus statused players if asked; round
        ' tables keep every round.
        dtSubTotalGross = ScoringPostProcessCopyTableSubTotal(dsGross.Tables(0), szIDName, nMaxRound, bRoundInProgress, objRounds, objTRounds, bIncludeStatusedPlayers)
        dtSubTotalNet = ScoringPostProcessCopyTableSubTotal(dsNet.Tables(0), szIDName, nMaxRound, bRoundInProgress, objRounds, objTRounds, bIncludeStatusedPlayers)
        dtRoundGross = ScoringPostProcessCopyTableRound(dsGross.Tables(0), szIDName, bRoundInProgress)
        dtRoundNet = ScoringPostProcessCopyTableRound(dsNet.Tables(0), szIDName, bRoundInProgress)

        ' Both derived tables start with the source table's name, so the round tables are given
        ' distinct names before any of the four is added.
        dtSubTotalGross.TableName = szGross
        dtSubTotalNet.TableName = szNet
        dtRoundGross.TableName = szGross & mc_szColumnRound
        dtRoundNet.TableName = szNet & mc_szColumnRound
        dsResult.Tables.Add(dtSubTotalGross)
        dsResult.Tables.Add(dtSubTotalNet)
        dsResult.Tables.Add(dtRoundGross)
        dsResult.Tables.Add(dtRoundNet)

        dtGrossNetHBH.TableName = szHBH
        dsResult.Tables.Add(dtGrossNetHBH)

    End Sub

    ''' <summary>
    ''' Single-pass post-processing, used when rounds are not split into subtotals. Applies the
    ''' leaderboard across all rows and to the ESC table, and builds the gross, net and joined
    ''' hole-by-hole tables plus an optional ESC table. For pairing it shifts their Round numbers by
    ''' one. It then adds the gross and net totals, the HBH table named szHBH and, when present, the
    ''' ESC table to dsResult.
    ''' </summary>
    Private Shared Sub ScoringPostProcess(ByRef dsResult As DataSet, ByVal dtGross As DataTable, ByVal dtNet As DataTable, ByVal dtPlayerGross As DataTable, ByVal nScoreType As TPPScoreType, ByVal dtESC As DataTable, ByVal szGross As String, ByVal szNet As String,
                                          ByVal szESC As String, ByVal szHBH As String, ByVal szIDName As String, ByVal nLeaderboard As TPPScoringLeaderboard, ByVal nLeaderboardValue As Integer, ByVal bPairing As Boolean,
                                          ByVal bRoundInProgress As Boolean, ByVal bTeams As Boolean)


        ' No round filter is passed here, so the leaderboard test applies to rows of every round.
        ScoringPostProcessLeaderboard(dtGross, dtNet, dtESC, szIDName, nLeaderboard, nLeaderboardValue)

        Dim dsGross As DataSet
        Dim dsNet As DataSet
        Dim dtGrossNetHBH As DataTable
        Dim dtESCTable As DataTable

        dtGrossNetHBH = ScoringPostProcessGetGrossNet(dtGross, dtPlayerGross, szGross, dtNet, szNet, nScoreType, szIDName, dsGross, dsNet, bRoundInProgress, bTeams)
        ' dtESCTable stays Nothing when no ESC data is supplied; both later uses check for that.
        If dtESC IsNot Nothing Then
            dtESCTable = ScoringPostProcessESC(dtESC, szESC, szIDName)
        End If

        ' Copies are needed because the originals already belong to dsGross and dsNet. A DataTable
        ' can belong to only one DataSet, so adding an original would throw. The copies keep the
        ' szGross and szNet names.
        Dim dtGrossCopy As DataTable = dsGross.Tables(szGross).Copy
        Dim dtNetCopy As DataTable = dsNet.Tables(szNet).Copy
        ' Pairing adds 1 to every Round value in the output tables; the source tables in dsGross
        ' and dsNet are left unchanged.
        If bPairing Then
            ScoringPostProcessPairing(dtGrossCopy)
            ScoringPostProcessPairing(dtNetCopy)
            ScoringPostProcessPairing(dtGrossNetHBH)
            If dtESCTable IsNot Nothing Then ScoringPostProcessPairing(dtESCTable)
        End If


        dsResult.Tables.Add(dtGrossCopy)
        dsResult.Tables.Add(dtNetCopy)
        dtGrossNetHBH.TableName = szHBH
        dsResult.Tables.Add(dtGrossNetHBH)
        If dtESCTable IsNot Nothing Then dsResult.Tables.Add(dtESCTable)

    End Sub

    ''' <summary>
    ''' Adds 1 to the Round value of each row, changing the table in place. A null table is skipped;
    ''' a DBNull Round fails the conversion to Integer.
    ''' </summary>
    Private Shared Sub ScoringPostProcessPairing(ByVal dt As DataTable)
        Try
            If dt IsNot Nothing Then
                For Each dr As DataRow In dt.Rows
                    Dim nNewRound As Integer = dr(mc_szColumnRound)
                    nNewRound += 1
                    dr(mc_szColumnRound) = nNewRound
                Next
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Removes rows ranked worse than nLeaderboardValue from both score tables and the ESC table,
    ''' keeping the sides in step. nLeaderboard picks which table's SubTotalRankNumeric decides;
    ''' None, or any other value, leaves all tables untouched. With nRound 0 every row is tested,
    ''' otherwise only rows of that round. Example with a value of 10: a kept-side row ranked 12
    ''' first removes its partner row, found by ID and Round. The loop stays on the same index,
    ''' finds no partner the next time, and removes the row itself.
    ''' </summary>
    Private Shared Sub ScoringPostProcessLeaderboard(ByVal dtGross As DataTable, ByVal dtNet As DataTable, ByVal dtESC As DataTable, ByVal szIDColumn As String, ByVal nLeaderboard As TPPScoringLeaderboard, ByVal nLeaderboardValue As Integer, Optional ByVal nRound As Integer = 0)
        Dim drDelete As DataRow
        Dim dtKeep, dtRemove As DataTable

        Select Case nLeaderboard
            Case TPPScoringLeaderboard.Gross
                dtKeep = dtGross
                dtRemove = dtNet
            Case TPPScoringLeaderboard.Net
                dtKeep = dtNet
                dtRemove = dtGross
            Case TPPScoringLeaderboard.None
                dtKeep = Nothing
        End Select

        If dtKeep Is Nothing Then Exit Sub

        Dim dcKeep(1) As DataColumn
        Dim dcRemove(1) As DataColumn
        Dim dcESC(1) As DataColumn

        ' These primary keys let Rows.Find look up rows by ID and Round. The pair must be unique
        ' in each table, or a constraint exception is thrown. The keys stay on the tables after
        ' this method returns.
        With dtRemove
            dcKeep(0) = .Columns(szIDColumn)
            dcKeep(1) = .Columns(mc_szColumnRound)
            .PrimaryKey = dcKeep
        End With
        With dtKeep
            dcRemove(0) = .Columns(szIDColumn)
            dcRemove(1) = .Columns(mc_szColumnRound)
            .PrimaryKey = dcRemove
        End With
        If dtESC IsNot Nothing Then
            With dtESC
                dcESC(0) = .Columns(szIDColumn)
                dcESC(1) = .Columns(mc_szColumnRound)
                .PrimaryKey = dcESC
            End With
        End If

        Dim nIndex As Integer = 0
        Dim drKeepGross As DataRow
        Dim dvarKeepPlayer(1) As Object
        Do Until nIndex >= dtKeep.Rows.Count
            drKeepGross = dtKeep.Rows(nIndex)
            If nRound = 0 OrElse nRound = Convert.ToInt32(drKeepGross(mc_szColumnRound)) Then
                ' Convert.ToInt32 throws on DBNull, so every tested row needs a rank. A rank equal
                ' to nLeaderboardValue is kept.
                If Convert.ToInt32(drKeepGross(mc_szColumnSubTotalRankNumeric)) > nLeaderboardValue Then
                    dvarKeepPlayer(0) = drKeepGross(dcKeep(0).ColumnName)
                    dvarKeepPlayer(1) = drKeepGross(dcKeep(1).ColumnName)
                    If dtESC IsNot Nothing Then
                        ' Find needs a two-element key in primary-key order: ID first, then Round.
                        drDelete = dtESC.Rows.Find(dvarKeepPlayer)
                        If drDelete IsNot Nothing Then
                            dtESC.Rows.Remove(drDelete)
                        End If
                    End If

                    drDelete = dtRemove.Rows.Find(dvarKeepPlayer)
                    If drDelete IsNot Nothing Then
                        dtRemove.Rows.Remove(drDelete)
                    Else
                        ' No partner row is left, so the kept-side row goes. The index is not
                        ' advanced, because the next row now occupies this position.
                        dtKeep.Rows.Remove(drKeepGross)
                    End If
                Else
                    nIndex += 1
                End If
            Else
                nIndex += 1
            End If
        Loop
    End Sub

    'Copy the table... but only the round result table
    Private Shared Function ScoringPostProcessCopyTableRound(ByVal dtTableSource As DataTable, ByVal szIDColumn As String, ByVal bRoundInProgress As Boolean) As DataTable
        ' Copies the whole total table, then removes every column not on the round list. The ID,
        ' Round, rank, total, front, back, relative-to-par, team, flight, tee, status, cut and
        ' TotalX columns are always kept. The course, progress, subtotal and Side columns are kept
        ' only while a round is in progress. The index advances only on a kept column.
        Dim dcColumn As DataColumn
        Dim dtTable As DataTable = dtTableSource.Copy
        With dtTable
            Dim nIndex As Integer = 0
            Dim szColumnName As String
            Do Until nIndex >= .Columns.Count
                dcColumn = .Columns(nIndex)
                szColumnName = dcColumn.ColumnName
                Select Case szColumnName
                    Case szIDColumn, mc_szColumnRound, mc_szColumnRank, mc_szColumnRankNumeric,
                         mc_szColumnTotalDisplay, mc_szColumnTotal, mc_szColumnTotalDisplayWithUsed, mc_szColumnBackDisplay, _
                         mc_szColumnFrontDisplay, mc_szColumnBack, mc_szColumnFront, mc_szColumnTotalRelToPar, _
                         mc_szColumnTotalRelToParDisplay, _
                         mc_szIDTeam, mc_szColumnFlightID, mc_szIDTee,
                         mc_szColumnStatusID, mc_szColumnCut, mc_szColumnTotalX
                        nIndex += 1
                    Case mc_szIDCourse, mc_szHolesComplete, mc_szRoundStarted, mc_szColumnSubTotalDisplay, _
                    mc_szColumnSubTotalRelToParDisplay, mc_szColumnSubTotalRelToPar, mc_szColumnSubTotal, mc_szColumnSubTotalRank, mc_szColumnSubTotalRankNumeric, _
                    mc_szColumnSide
                        If bRoundInProgress Then
                            nIndex += 1
                        Else
                            .Columns.RemoveAt(nIndex)
                        End If
                    Case Else
                        .Columns.RemoveAt(nIndex)
                End Select
            Loop
        End With

        Return dtTable
    End Function


    ''' <summary>
    ''' Builds a fresh subtotal table with a fixed schema, one row per ID for round nRound. Columns
    ''' are filled by name, so any the source lacks stay DBNull. TeamID is added only when the ID
    ''' column is the player ID, compared case-insensitively. Side, tee, HolesComplete and
    ''' RoundStarted are added only while a round is in progress.
    ''' </summary>
    Private Shared Function ScoringPostProcessCopyTableSubTotal(ByVal dtTableSource As DataTable, ByVal szIDColumn As String,
        ByVal nRound As Integer, ByVal bRoundInProgress As Boolean, ByVal objRounds As CRounds, ByVal objTRounds As CTournamentRounds,
        ByVal bIncludeStatusedPlayers As Boolean) As DataTable
        Dim dtResult As New DataTable(dtTableSource.TableName)
        With dtResult.Columns
            .Add(New DataColumn(szIDColumn, GetType(Integer)))
            If String.Compare(szIDColumn, mc_szIDPlayer, True) = 0 Then
                .Add(New DataColumn(mc_szIDTeam, GetType(Integer)))
            End If
            .Add(New DataColumn(mc_szColumnSubTotalDisplay, GetType(String)))
            .Add(New DataColumn(mc_szColumnSubTotalRelToParDisplay, GetType(String)))
            .Add(New DataColumn(mc_szColumnSubTotalRelToPar, GetType(Integer)))
            .Add(New DataColumn(mc_szColumnSubTotal, GetType(Integer)))
            .Add(New DataColumn(mc_szColumnSubTotalRank, GetType(String)))
            .Add(New DataColumn(mc_szColumnSubTotalRankNumeric, GetType(Integer)))
            .Add(New DataColumn(mc_szColumnRound, GetType(Integer)))
            .Add(New DataColumn(mc_szColumnStatusID, GetType(Integer)))
            .Add(New DataColumn(mc_szColumnCut, GetType(Boolean)))
            .Add(New DataColumn(mc_szColumnSubTotalX, GetType(Boolean)))
            .Add(New DataColumn(mc_szColumnFlightID, GetType(Integer)))
            If bRoundInProgress Then
                .Add(New DataColumn(mc_szColumnSide, GetType(Integer)))
                .Add(New DataColumn(mc_szIDTee, GetType(Integer)))
                .Add(New DataColumn(mc_szHolesComplete, GetType(Integer)))
                .Add(New DataColumn(mc_szRoundStarted, GetType(Boolean)))
            End If
        End With

        Dim drSource, drDest As DataRow
        Dim adrSource As DataRow()

        'Copy the new rounds for this table first.
        adrSource = dtTableSource.Select(String.Format("Round = {0}", nRound))
        ' The filter names the Round column literally and inserts the integer round number, giving
        ' for example "Round = 3".
        For Each drSource In adrSource
            drDest = dtResult.NewRow
            For Each dc As DataColumn In dtResult.Columns
                If drSource.Table.Columns.Contains(dc.ColumnName) Then
                    drDest(dc.ColumnName) = drSource(dc.ColumnName)
                End If
            Next
            dtResult.Rows.Add(drDest)
        Next

        ' For each selected round earlier than nRound, rows whose StatusID is above 1 are copied
        ' in as well, with Round rewritten to nRound. Example: with nRound 3 and rounds 1 to 3
        ' selected, such rows from rounds 1 and 2 are listed among the round-3 rows.
        If bIncludeStatusedPlayers Then
            'Cutwire and withdrawn people ... add them if they are defunct.
            For Each objRound As CRound In objRounds
                ' Translates the selected round's ID into its tournament round, to get the round
                ' number compared below.
                Dim objRoundDefunct As CTournamentRound = objTRounds.Find(objRound.TournamentRoundID, TPPTournamentRoundFind.ID)
                If objRoundDefunct.Round < nRound Then
                    adrSource = dtTableSource.Select(String.Format("Round = {0} and StatusID > 1", objRoundDefunct.Round))
                    For Each drSource In adrSource
                        drDest = dtResult.NewRow
                        For Each dc As DataColumn In dtResult.Columns
                            If drSource.Table.Columns.Contains(dc.ColumnName) Then
                                Select Case dc.ColumnName
                                    Case mc_szColumnRound
                                        drDest(dc.ColumnName) = nRound
                                    Case Else
                                        drDest(dc.ColumnName) = drSource(dc.ColumnName)
                                End Select
                            End If
                        Next
                        dtResult.Rows.Add(drDest)
                    Next
                End If
            Next
        End If

        Return dtResult
    End Function

    ''' <summary>
    ''' Builds the ESC output table, named szESC, from the round, ID and six ESC columns of dtESC,
    ''' in the order they appear there. Each row is copied field by field. When ESCTotalX is true,
    ''' ESCTotal is cleared to DBNull; NullToValue makes a null ESCTotalX count as False.
    ''' </summary>
    Private Shared Function ScoringPostProcessESC(ByVal dtESC As DataTable, ByVal szESC As String, ByVal szIDColumn As String) As DataTable
        Dim dtTable As New DataTable(szESC)
        Dim nIndex As Integer = 0
        Dim drOriginal, drNew As DataRow
        Dim dc, dcTable As DataColumn
        For Each dc In dtESC.Columns
            With dc
                Select Case dc.ColumnName
                    Case mc_szColumnRound, szIDColumn, mc_szColumnESCTotal, mc_szColumnESCTotalX, _
                    mc_szColumnESCBack, mc_szColumnESCBackX, mc_szColumnESCFront, mc_szColumnESCFrontX
                        dtTable.Columns.Add(.ColumnName, .DataType)
                End Select
            End With
        Next
        For Each drOriginal In dtESC.Rows
            drNew = dtTable.NewRow
            For Each dcTable In dtTable.Columns
                drNew(dcTable.ColumnName) = drOriginal(dcTable.ColumnName)
            Next
            If CType(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(drOriginal(mc_szColumnESCTotalX), False), Boolean) Then
                drNew(mc_szColumnESCTotal) = DBNull.Value
            End If
            dtTable.Rows.Add(drNew)

        Next
        dtTable.TableName = szESC
        Return dtTable
    End Function

    ''' <summary>
    ''' Splits one raw score table into a total table and, when bIncludeHBH is set, a hole-by-hole
    ''' table. The total table keeps every source column except the per-hole ones and adds seven
    ''' display columns, filled from status, side and score type. Each source row also yields one
    ''' HBH row per hole. The returned DataSet holds the total table first and the HBH table second,
    ''' and callers rely on that order through Tables(0).
    ''' </summary>
    Private Shared Function ScoringPostProcessByType(ByVal dtScore As DataTable, ByVal dtScorePlayers As DataTable, ByVal szNameTotal As String, ByVal nScoreType As TPPScoreType, ByVal bTeams As Boolean, Optional ByVal szIDColumn As String = Nothing, Optional ByVal szColumnPrefix As String = Nothing, Optional ByVal szNameHBH As String = Nothing, Optional ByVal bIncludeHBH As Boolean = False, Optional ByVal bRoundInProgress As Boolean = False) As DataSet
        Dim dtHBH As DataTable
        Dim nNumHoles As Integer
        Dim dtTotal As New DataTable(szNameTotal)
        Dim dsReturn As New DataSet
        Dim dc As DataColumn
        Dim drSourceTotal, drDestTotal As DataRow
        Dim drDestHBH As DataRow
        Dim nIhole As Integer
        Dim eScoreStatus As TPPStatus
        Dim eSideGolfer As TPPSide
        Dim adrAvailableSides As DataRow()
        Dim drSide As DataRow
        Dim eSideRow As TPPSide
        Dim bCopy As Boolean
        Dim szDestinationColumnNameTotal As String
        Dim szStatusColumnNameCurrent As String

        Dim nIscore As Integer
        Dim nIHoleActual As Integer
        Dim szColumnHole As String
        Dim szColumnHoleUsed As String
        Dim bAddHoleUsed As Boolean
        Dim szColumnHoleX As String
        Dim szInScoreRaw As String


        If bIncludeHBH Then
            dtHBH = New DataTable(szNameHBH)
            ' Counts consecutive hole columns. With Hole1 to Hole18 present, the loop stops at 19
            ' and the decrement leaves 18. A gap stops the count, and without Hole1 the count is
            ' 0, giving no HBH rows.
            nNumHoles = 1
            Do While dtScore.Columns.Contains(mc_szColumnHole & CType(nNumHoles, String))
                nNumHoles += 1
            Loop
            nNumHoles -= 1
            With dtHBH.Columns
                .Add(New DataColumn(mc_szColumnHole, GetType(Integer)))
                ' The first four HBH columns are the hole number and three prefixed score columns.
                ' Every column after them is copied by name from the source row later, so the
                ' source must have the ID, Round and, for teams, TeamID columns.
                .Add(New DataColumn(szColumnPrefix & mc_szColumnScoreHole, GetType(String)))
                .Add(New DataColumn(szColumnPrefix & mc_szColumnScoreHoleRaw, GetType(Integer)))
                .Add(New DataColumn(szColumnPrefix & mc_szColumnScoreHoleWithUsed, GetType(String)))
                ' Only the last hole's HoleUsed column is checked. When it exists, HoleUsed is
                ' later read for every hole from 1 up, so all of those columns must exist.
                bAddHoleUsed = dtScore.Columns.Contains(mc_szColumnHoleUsed & CType(nNumHoles, String))

                .Add(New DataColumn(szIDColumn, GetType(Integer)))
                .Add(New DataColumn(mc_szColumnRound, GetType(Integer)))
                If bTeams Then
                    .Add(mc_szIDTeam, GetType(Integer))
                End If
            End With
        End If

        With dtTotal.Columns
            For Each dc In dtScore.Columns
                With dc
                    ' StartsWith is case-sensitive, so Hole1, HoleX1 and HoleUsed1 are dropped,
                    ' while HolesComplete is kept by the explicit check.
                    If Not .ColumnName.StartsWith(mc_szColumnHole) OrElse String.Compare(.ColumnName, mc_szHolesComplete, True) = 0 Then
                        dtTotal.Columns.Add(New DataColumn(.ColumnName, .DataType))
                    End If
                End With
            Next

            ' These seven display columns are appended last, and the copy loop below depends on
            ' that. It stops at Count - 8, so with 20 kept source columns (27 in all) it visits
            ' indexes 0 to 19 and never the display columns.
            .Add(New DataColumn(mc_szColumnTotalDisplayWithUsed, GetType(String)))
            .Add(New DataColumn(mc_szColumnTotalDisplay, GetType(String)))
            .Add(New DataColumn(mc_szColumnSubTotalDisplay, GetType(String)))
            .Add(New DataColumn(mc_szColumnFrontDisplay, GetType(String)))
            .Add(New DataColumn(mc_szColumnBackDisplay, GetType(String)))
            .Add(New DataColumn(mc_szColumnTotalRelToParDisplay, GetType(String)))
            .Add(New DataColumn(mc_szColumnSubTotalRelToParDisplay, GetType(String)))
        End With

        For Each drSourceTotal In dtScore.Rows
            drDestTotal = dtTotal.NewRow

            'Get the Side.
            eSideGolfer = TPPSide.Side18
            ' Side decides which nine holes count. A Side column on the score row wins. Otherwise
            ' the player table's rows with the same TeamID and Round are scanned: the first Side18
            ' or Front ends the search, and Back is used only if neither appears. Example: members
            ' with Back, then Front, give Front. With neither source, the default Side18 stays.
            If drSourceTotal.Table.Columns.Contains(mc_szColumnSide) Then
                eSideGolfer = drSourceTotal(mc_szColumnSide)
            ElseIf dtScorePlayers IsNot Nothing AndAlso dtScorePlayers.Columns.Contains(mc_szColumnSide) Then
                adrAvailableSides = dtScorePlayers.Select(String.Format("{0} = {1} AND {2} = {3}", mc_szIDTeam, drSourceTotal(mc_szIDTeam), mc_szColumnRound, drSourceTotal(mc_szColumnRound)))
                If (adrAvailableSides IsNot Nothing) AndAlso (adrAvailableSides.Length > 0) Then
                    For Each drSide In adrAvailableSides
                        eSideRow = drSide(mc_szColumnSide)
                        Select Case eSideRow
                            Case TPPSide.Side18, TPPSide.Front
                                eSideGolfer = eSideRow
                                Exit For
                            Case TPPSide.Back
                                eSideGolfer = TPPSide.Back
                            Case Else
                                Continue For
                        End Select
                    Next
                End If
            End If

            ' Walks only the copied source columns. The status is read once per column but is the
            ' same for the whole row.
            For nIscore = 0 To dtTotal.Columns.Count - 8

                bCopy = True
                dc = dtTotal.Columns(nIscore)
                eScoreStatus = drSourceTotal(mc_szColumnStatusID)

                ' For the four score columns, the display column is the name plus "Display" and
                ' the status flag is the source name plus "X"; Total, for example, reads TotalX
                ' into TotalDisplay. Under Chicago scoring, SubTotal and Total read from the
                ' ChicagoSubTotal and Chicago columns instead, and their flags become
                ' ChicagoSubTotalX and ChicagoX.
                Select Case dc.ColumnName.ToUpper
                    Case "SUBTOTAL", "TOTAL", "FRONT", "BACK"
                        szColumnHoleUsed = dc.ColumnName
                        szDestinationColumnNameTotal = String.Format("{0}Display", szColumnHoleUsed)
                        Select Case dc.ColumnName.ToUpper
                            Case "SUBTOTAL"
                                If nScoreType = TPPScoreType.Chicago Then
                                    szColumnHoleUsed = "ChicagoSubTotal"
                                End If
                            Case "TOTAL"
                                If nScoreType = TPPScoreType.Chicago Then
                                    szColumnHoleUsed = "Chicago"
                                End If
                        End Select
                        szStatusColumnNameCurrent = String.Format("{0}X", szColumnHoleUsed)

                        ' Active and Mover rows show "Incomplete" when the flag is set, and the
                        ' score otherwise. Front is blanked for golfers on the Back side, and Back
                        ' for those on the Front. Any other status writes 9999 into the score
                        ' column and the status name into the display, and bCopy stops the raw
                        ' value from overwriting the 9999.
                        Select Case eScoreStatus
                            Case TPPStatus.Active, TPPStatus.Mover
                                If CType(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(drSourceTotal(szStatusColumnNameCurrent), False), Boolean) Then
                                    drDestTotal(szDestinationColumnNameTotal) = TPPStatus.Incomplete.ToString
                                Else
                                    Select Case dc.ColumnName.ToUpper
                                        Case "SUBTOTAL", "TOTAL"
                                            ' The format's three sections cover positive, negative
                                            ' and zero values: 3 gives "+3", -2 gives "-2" and 0
                                            ' gives "Even".
                                            If (nScoreType = TPPScoreType.Chicago) AndAlso (Not drSourceTotal.IsNull(szColumnHoleUsed)) Then
                                                drDestTotal(szDestinationColumnNameTotal) = Convert.ToInt32(drSourceTotal(szColumnHoleUsed)).ToString("+#####;-#####;Even")
                                            Else
                                                drDestTotal(szDestinationColumnNameTotal) = drSourceTotal(szColumnHoleUsed)
                                            End If
                                        Case "FRONT"
                                            If eSideGolfer <> TPPSide.Back Then
                                                drDestTotal(szDestinationColumnNameTotal) = drSourceTotal(szColumnHoleUsed)
                                            Else
                                                drDestTotal(szDestinationColumnNameTotal) = DBNull.Value
                                            End If
                                        Case "BACK"
                                            If eSideGolfer <> TPPSide.Front Then
                                                drDestTotal(szDestinationColumnNameTotal) = drSourceTotal(szColumnHoleUsed)
                                            Else
                                                drDestTotal(szDestinationColumnNameTotal) = DBNull.Value
                                            End If
                                    End Select
                                End If
                            Case Else
                                drDestTotal(szColumnHoleUsed) = Convert.ToInt32(mc_nScoreNull)
                                drDestTotal(szDestinationColumnNameTotal) = eScoreStatus.ToString
                                bCopy = False
                        End Select

                    ' Dropping the eight characters of "RelToPar" and adding "Display" names the
                    ' display already written for this row; TotalRelToPar, for example, reads
                    ' TotalDisplay. A numeric display gets the relative score formatted with a
                    ' sign; otherwise its text ("Incomplete" or a status) is copied. Total and
                    ' SubTotal must come before their RelToPar columns in the source, or the
                    ' display is still null here.
                    Case "TOTALRELTOPAR", "SUBTOTALRELTOPAR"
                        szInScoreRaw = dc.ColumnName.Substring(0, dc.ColumnName.Length - 8) & "Display"
                        szDestinationColumnNameTotal = dc.ColumnName & "Display"
                        If IsNumeric(drDestTotal(szInScoreRaw).ToString) Then
                            drDestTotal(szDestinationColumnNameTotal) = CType(drSourceTotal(dc.ColumnName), Integer).ToString("+#####;-#####;Even")
                        Else
                            drDestTotal(szDestinationColumnNameTotal) = drDestTotal(szInScoreRaw)
                        End If
                End Select

                ' Runs after the Total display was set in the same pass. An asterisk is added when
                ' the source has a TotalUsed column set to true. TotalUsed converts implicitly to
                ' Boolean, so a DBNull there would fail.
                Select Case dc.ColumnName.ToUpper
                    Case "TOTAL"
                        'Total Column
                        drDestTotal(mc_szColumnTotalDisplayWithUsed) = drDestTotal(mc_szColumnTotalDisplay)
                        If dtScore.Columns.Contains(mc_szColumnTotalUsed) Then
                            If drSourceTotal(mc_szColumnTotalUsed) Then
                                drDestTotal(mc_szColumnTotalDisplayWithUsed) = drDestTotal(mc_szColumnTotalDisplay).ToString & "*"
                            End If
                        End If
                End Select


                'Fillin the raw data
                If bCopy Then
                    ' bCopy is False only for statused rows of the four score columns, which keeps
                    ' the 9999 written above.
                    drDestTotal(dc.ColumnName) = drSourceTotal(dc.ColumnName)
                End If
            Next
            dtTotal.Rows.Add(drDestTotal)

            If bIncludeHBH Then
                With dtHBH.Columns
                    ' One HBH row per hole per source row. For Back-side golfers the stored hole
                    ' number is shifted by nine, so source column Hole1 becomes hole 10, while the
                    ' source columns are still read by nIhole.
                    For nIhole = 1 To nNumHoles
                        drDestHBH = dtHBH.NewRow
                        nIHoleActual = nIhole
                        If eSideGolfer = TPPSide.Back Then
                            nIHoleActual += 9
                        End If
                        szColumnHole = String.Format("{0}{1}", mc_szColumnHole, nIhole)
                        szColumnHoleX = String.Format("{0}{1}", mc_szColumnHoleX, nIhole)

                        drDestHBH(mc_szColumnHole) = nIHoleActual
                        drDestHBH(szColumnPrefix & mc_szColumnScoreHoleRaw) = drSourceTotal(szColumnHole)

                        ' While a round is in progress, a missing or 9999 score shows blank, or
                        ' "X" when the HoleX column holds any value. After the round, "X" appears
                        ' when HoleX is true or the score is 9999 or more. Any other score, null
                        ' included, is shown as it is.
                        If bRoundInProgress Then
                            If drSourceTotal(szColumnHole) Is DBNull.Value OrElse Convert.ToInt32(drSourceTotal(szColumnHole)) >= mc_nScoreNull Then
                                If drSourceTotal(szColumnHoleX) Is DBNull.Value Then
                                    drDestHBH(szColumnPrefix & mc_szColumnScoreHole) = DBNull.Value
                                Else
                                    drDestHBH(szColumnPrefix & mc_szColumnScoreHole) = "X"
                                End If
                            Else
                                drDestHBH(szColumnPrefix & mc_szColumnScoreHole) = drDestHBH(szColumnPrefix & mc_szColumnScoreHoleRaw)
                            End If
                        Else
                            If (Not drSourceTotal.IsNull(szColumnHoleX) AndAlso Convert.ToBoolean(drSourceTotal(szColumnHoleX))) OrElse _
                             (drSourceTotal(szColumnHole) IsNot DBNull.Value AndAlso Convert.ToInt32(drSourceTotal(szColumnHole)) >= mc_nScoreNull) Then
                                drDestHBH(szColumnPrefix & mc_szColumnScoreHole) = "X"
                            Else
                                drDestHBH(szColumnPrefix & mc_szColumnScoreHole) = drDestHBH(szColumnPrefix & mc_szColumnScoreHoleRaw)
                            End If
                        End If

                        ' The "with used" copy is taken before the asterisk is appended, so the
                        ' asterisk lands in ScoreHole and not in ScoreHoleWithUsed.
                        drDestHBH(szColumnPrefix & mc_szColumnScoreHoleWithUsed) = drDestHBH(szColumnPrefix & mc_szColumnScoreHole)
                        If bAddHoleUsed Then
                            If drSourceTotal(mc_szColumnHoleUsed & CType(nIhole, String)) IsNot DBNull.Value AndAlso drSourceTotal(mc_szColumnHoleUsed & CType(nIhole, String)) Then
                                drDestHBH(szColumnPrefix & mc_szColumnScoreHole) = drDestHBH(szColumnPrefix & mc_szColumnScoreHole).ToString & "*"
                            End If
                        End If

                        'Take data
                        For nIcolumn As Integer = 4 To .Count - 1
                            ' Copies the columns from index 4 on (ID, Round and, for teams,
                            ' TeamID) by name from the source row.
                            dc = .Item(nIcolumn)
                            drDestHBH(dc.ColumnName) = drSourceTotal(dc.ColumnName)
                        Next

                        dtHBH.Rows.Add(drDestHBH)
                    Next
                End With
            End If
        Next


        dsReturn.Tables.Add(dtTotal)
        If bIncludeHBH Then dsReturn.Tables.Add(dtHBH)
        Return dsReturn
    End Function

    ''' <summary>
    ''' Picks one of the eight player/team, gross/net result tables. Only GrossNet maps to the
    ''' stroke tables; every other score type, Chicago included, maps to the Stableford table.
    ''' DataTableCollection.Item returns Nothing when the name is absent.
    ''' </summary>
    Public Shared Function GetScoringDataTable(ByVal dsScoring As DataSet, ByVal bGross As Boolean, ByVal bTeams As Boolean, ByVal nScoreType As TPPScoreType) As DataTable
        If bGross Then
            If bTeams Then
                If nScoreType = TPPScoreType.GrossNet Then
                    Return dsScoring.Tables.Item(ScoringTableTeamGross)
                Else
                    Return dsScoring.Tables.Item(ScoringTableTeamGrossStableford)
                End If
            Else
                If nScoreType = TPPScoreType.GrossNet Then
                    Return dsScoring.Tables.Item(ScoringTablePlayerGross)
                Else
                    Return dsScoring.Tables.Item(ScoringTablePlayerGrossStableford)
                End If
            End If
        Else
            If bTeams Then
                If nScoreType = TPPScoreType.GrossNet Then
                    Return dsScoring.Tables.Item(ScoringTableTeamNet)
                Else
                    Return dsScoring.Tables.Item(ScoringTableTeamNetStableford)
                End If
            Else
                If nScoreType = TPPScoreType.GrossNet Then
                    Return dsScoring.Tables.Item(ScoringTablePlayerNet)
                Else
                    Return dsScoring.Tables.Item(ScoringTablePlayerNetStableford)
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Shared handler for CTournamentScores.ProgressChanged and for the ringer's own progress
    ''' reports; it re-raises the event unchanged.
    ''' </summary>
    Private Sub ScoringProgressChanged(ByVal sender As Object, ByVal e As TPPScoringProgressEventArgs)
        RaiseEvent ProgressChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Computes skins through CTournamentScores with GrossNet scoring and merges its gross and net
    ''' tables into one result. A flight group is applied only when its ID is positive, and that
    ''' also switches on ranking flights individually. The team group is applied only for teams. The
    ''' progress handler is attached for the duration of GetSkins.
    ''' </summary>
    Public Function RunScoringSkins(ByVal bTeam As Boolean, ByVal objRounds As CRounds, _
        Optional ByVal nTeamGroupID As Integer = 0, Optional ByVal nFlightGroupID As Integer = 0) As DataSet

        Dim objScoring As New CTournamentScores(objRounds, TPPScoreType.GrossNet)
        AddHandler objScoring.ProgressChanged, AddressOf ScoringProgressChanged
        If nFlightGroupID > 0 Then
            objScoring.FlightGroupID = nFlightGroupID
            objScoring.RankFlightsIndividually = True
        End If
        If bTeam Then
            objScoring.TeamGroupID = nTeamGroupID
        End If
        Dim dsSkins As DataSet = objScoring.GetSkins
        Dim dsSkinResult As DataSet = ScoringPostProcessSkins(dsSkins, bTeam)

        RemoveHandler objScoring.ProgressChanged, AddressOf ScoringProgressChanged
        Return dsSkinResult
    End Function

    'Return the largest data set (3x) as it has each players scores.
    Public Function RunScoring(ByVal objTournament As CTournament, ByVal bTeam As Boolean,
        ByVal bFlighted As Boolean, ByVal bMultiple As Boolean, ByVal nHandicapMethod As TPPHandicapMethod, ByVal nScoreType As TPPScoreType, ByVal nTieBreak As TPPTieBreakMethod,
        ByVal nLeaderboard As TPPScoringLeaderboard, ByVal objRounds As CRounds, _
        Optional ByVal nTeamGroupID As Integer = 0, Optional ByVal nLeaderboardValue As Integer = 0,
        Optional ByVal nFlightGroupID As Integer = 0, Optional ByVal bPairing As Boolean = False,
        Optional ByVal bESCRequired As Boolean = False, Optional ByVal bRoundInProgress As Boolean = False,
        Optional ByVal bIncludeStatusedPlayers As Boolean = False) As DataSet

        Dim objScoring As New CTournamentScores(objRounds, nScoreType)
        Dim objRound As CTournamentRound
        Dim objRounds2 As CTournamentRounds = objTournament.Rounds
        ' The final round is taken from the last item in objRounds, not from the highest round
        ' number. Its Round value is passed to the multi-round path as nMaxRound.
        objRound = objRounds2.Find(CType(objRounds.Item(objRounds.Count - 1), CRound).TournamentRoundID, TPPTournamentRoundFind.ID)
        ' CardMatch sets nothing and leaves the scorer's own tie-break setting. CardMatch1stOnly
        ' installs a single range covering only position 1 with card matching, and any other
        ' method is set directly.
        Select Case nTieBreak
            Case TPPTieBreakMethod.CardMatch
            Case TPPTieBreakMethod.CardMatch1stOnly
                Dim objHash As New CTieBreakRanges
                objHash.Add(1, 1, GARMEREX.TPP.Infrastructure.TPPTieBreakMethod.CardMatch)
                objScoring.TieBreakRanges = objHash
            Case Else
                objScoring.TieBreakMethod = nTieBreak
        End Select

        AddHandler objScoring.ProgressChanged, AddressOf ScoringProgressChanged

        Dim dsFinal As New DataSet
        If bFlighted Then
            objScoring.FlightGroupID = nFlightGroupID
            objScoring.RankFlightsIndividually = True
        End If
        If bTeam Then
            objScoring.TeamGroupID = nTeamGroupID
        End If
        objScoring.TieBreakOption = TPPTieBreakOptions.SubTotalAndTotal
        objScoring.HandicapMethod = nHandicapMethod
        objScoring.RoundInProgress = bRoundInProgress
        ' dsDB holds the raw tables named by the ScoringTable constants, and every call below
        ' reads from it through GetScoringDataTable. The leaderboard step deletes rows from those
        ' tables in place.
        Dim dsDB As DataSet = objScoring.GetTournamentScores
        ' In team runs the player pass gets bTeams True, which adds TeamID to the player HBH table
        ' and to its join keys. The team pass gets False: TeamID is already its ID column, and
        ' adding it again would create a duplicate column. The player gross table is passed to
        ' every call for the Side lookup.
        If bTeam Then
            If bMultiple Then
                ScoringPostProcess(dsFinal, GetScoringDataTable(dsDB, True, False, nScoreType), GetScoringDataTable(dsDB, False, False, nScoreType), GetScoringDataTable(dsDB, True, False, nScoreType), nScoreType, ScoringTablePlayerGross, ScoringTablePlayerNet, mc_szIDPlayer, objRound.Round, TPPScoringLeaderboard.None, 0, ScoringTablePlayerHBH, bRoundInProgress, objRounds, objRounds2, bIncludeStatusedPlayers, True)
                ScoringPostProcess(dsFinal, GetScoringDataTable(dsDB, True, True, nScoreType), GetScoringDataTable(dsDB, False, True, nScoreType), GetScoringDataTable(dsDB, True, False, nScoreType), nScoreType, ScoringTableTeamGross, ScoringTableTeamNet, mc_szIDTeam, objRound.Round, nLeaderboard, nLeaderboardValue, ScoringTableTeamHBH, bRoundInProgress, objRounds, objRounds2, bIncludeStatusedPlayers, False)
            Else
                ScoringPostProcess(dsFinal, GetScoringDataTable(dsDB, True, False, nScoreType), GetScoringDataTable(dsDB, False, False, nScoreType), GetScoringDataTable(dsDB, True, False, nScoreType), nScoreType, Nothing, ScoringTablePlayerGross, ScoringTablePlayerNet, Nothing, ScoringTablePlayerHBH, mc_szIDPlayer, TPPScoringLeaderboard.None, 0, bPairing, bRoundInProgress, True)
                ScoringPostProcess(dsFinal, GetScoringDataTable(dsDB, True, True, nScoreType), GetScoringDataTable(dsDB, False, True, nScoreType), GetScoringDataTable(dsDB, True, False, nScoreType), nScoreType, Nothing, ScoringTableTeamGross, ScoringTableTeamNet, Nothing, ScoringTableTeamHBH, mc_szIDTeam, nLeaderboard, nLeaderboardValue, bPairing, bRoundInProgress, False)
            End If
        Else
            If bMultiple Then
                ScoringPostProcess(dsFinal, GetScoringDataTable(dsDB, True, False, nScoreType), GetScoringDataTable(dsDB, False, False, nScoreType), GetScoringDataTable(dsDB, True, False, nScoreType), nScoreType, ScoringTablePlayerGross, ScoringTablePlayerNet, mc_szIDPlayer, objRound.Round, nLeaderboard, nLeaderboardValue, ScoringTablePlayerHBH, bRoundInProgress, objRounds, objRounds2, bIncludeStatusedPlayers, False)
            Else
                ' ESC is fetched only for a single-pass individual run with bESCRequired.
                ' Otherwise dtEsc stays Nothing and no ESC table is added.
                Dim dtEsc As DataTable
                If bESCRequired Then
                    Dim dsESC As DataSet = objScoring.GetESCScores
                    If dsESC IsNot Nothing Then
                        dtEsc = dsESC.Tables.Item("PlayerESC")
                    End If
                End If
                ScoringPostProcess(dsFinal, GetScoringDataTable(dsDB, True, False, nScoreType), GetScoringDataTable(dsDB, False, False, nScoreType), GetScoringDataTable(dsDB, True, False, nScoreType), nScoreType, dtEsc, ScoringTablePlayerGross, ScoringTablePlayerNet, ScoringTablePlayerESC, ScoringTablePlayerHBH, mc_szIDPlayer, nLeaderboard, nLeaderboardValue, bPairing, bRoundInProgress, False)
            End If
        End If

        RemoveHandler objScoring.ProgressChanged, AddressOf ScoringProgressChanged
        Return dsFinal
    End Function

    ''' <summary>
    ''' Runs RunScoring with bMultiple forced on, so the per-round and subtotal tables exist, then
    ''' appends newspaper tables. For every run it adds player-level gross and net lines; in team
    ''' runs each is joined to the player listing by TournamentPlayerID. Team runs also add
    ''' team-level gross and net lines. Rounds are separated by dashes when more than one round is
    ''' selected.
    ''' </summary>
    Public Function RunScoringWithNewspaper(ByVal objTournament As CTournament, ByVal bTeam As Boolean,
        ByVal bFlighted As Boolean, ByVal nHandicapMethod As TPPHandicapMethod, ByVal nScoreType As TPPScoreType, ByVal nTieBreak As TPPTieBreakMethod,
        ByVal nLeaderboard As TPPScoringLeaderboard, ByVal objRounds As CRounds, _
        Optional ByVal nTeamGroupID As Integer = 0, Optional ByVal nLeaderboardValue As Integer = 0,
        Optional ByVal nFlightGroupID As Integer = 0, Optional ByVal bPairing As Boolean = False,
        Optional ByVal bESCRequired As Boolean = False, Optional ByVal bRoundInProgress As Boolean = False,
        Optional ByVal bIncludeStatusedPlayers As Boolean = False) As DataSet
        Dim dsScoring As DataSet
        Dim dtNewspaper, dtNewspaperPlayer As DataTable
        Dim objTRounds As CTournamentRounds = objTournament.Rounds
        ' As in RunScoring, the last selected round is treated as the final one, and its Round
        ' number marks where the overall result is appended to each line.
        Dim objTRound As CTournamentRound = objTRounds.Find(CType(objRounds.Item(objRounds.Count - 1), CRound).TournamentRoundID, TPPTournamentRoundFind.ID)
        dsScoring = RunScoring(objTournament, bTeam, bFlighted, True, nHandicapMethod, nScoreType, nTieBreak, nLeaderboard, objRounds, nTeamGroupID, nLeaderboardValue, nFlightGroupID, bPairing, bESCRequired, bRoundInProgress, bIncludeStatusedPlayers)
        dtNewspaper = NewspaperBuildTable(False, bTeam, objTRound.Round, (objRounds.Count > 1), True, dsScoring, nScoreType)
        If bTeam Then
            dtNewspaperPlayer = NewspaperPlayerListing(objTournament.TournamentID)
        End If
        Dim dtNewspaperResult As DataTable
        If bTeam Then
            ' The player listing, fetched once above, is reused for both joins. The
            ' TournamentPlayerID2 column is removed afterwards, leaving one player ID column.
            dtNewspaperResult = JoinDataTablesNTo1(dtNewspaper, dtNewspaperPlayer, dtNewspaper.Columns(mc_szIDPlayer), dtNewspaperPlayer.Columns(mc_szIDPlayer), JoinDataTablesType.FullOuterJoin, False, False)
            dtNewspaperResult.Columns.Remove(String.Format("{0}2", mc_szIDPlayer))
        Else
            dtNewspaperResult = dtNewspaper
        End If
        dsScoring.Tables.Add(dtNewspaperResult)

        dtNewspaper = NewspaperBuildTable(False, bTeam, objTRound.Round, (objRounds.Count > 1), False, dsScoring, nScoreType)
        If bTeam Then
            dtNewspaperResult = JoinDataTablesNTo1(dtNewspaper, dtNewspaperPlayer, dtNewspaper.Columns(mc_szIDPlayer), dtNewspaperPlayer.Columns(mc_szIDPlayer), JoinDataTablesType.FullOuterJoin, False, False)
            dtNewspaperResult.Columns.Remove(String.Format("{0}2", mc_szIDPlayer))
        Else
            dtNewspaperResult = dtNewspaper
        End If
        dsScoring.Tables.Add(dtNewspaperResult)

        If bTeam Then
            dtNewspaper = NewspaperBuildTable(True, False, objTRound.Round, (objRounds.Count > 1), True, dsScoring, nScoreType)
            dsScoring.Tables.Add(dtNewspaper)

            dtNewspaper = NewspaperBuildTable(True, False, objTRound.Round, (objRounds.Count > 1), False, dsScoring, nScoreType)
            dsScoring.Tables.Add(dtNewspaper)
        End If

        Return dsScoring
    End Function

    ''' <summary>
    ''' Ranks rows in place through a DataView sorted by flight, status, X flag, score and optional
    ''' card match, all ascending. Ranks restart at 1 in each flight. Rows with equal score and
    ''' status share a rank shown with a "T" prefix, and the numeric column holds the shared number.
    ''' Example: 70, 72, 72, 75 in one flight become "1", "T2", "T2", "4", numeric 1, 2, 2, 4. Only
    ''' the rank columns, which are not sort keys, are written, so the view keeps its order.
    ''' </summary>
    Private Sub ScoringInformationRankResults(ByRef dtInfo As DataTable, ByVal szColumnRank As String, ByVal szColumnRankNumeric As String, Optional ByVal szColumnFlightID As String = mc_szColumnFlightID, Optional ByVal szColumnStatusID As String = mc_szColumnStatusID, Optional ByVal szColumnScore As String = mc_szColumnSubTotal, Optional ByVal szColumnScoreX As String = mc_szColumnSubTotalX, Optional ByVal nTieBreak As TPPTieBreakMethod = TPPTieBreakMethod.None)
        Dim nNumericRank As Integer
        Dim nCurrentRank As Integer
        Dim nLastScore As Integer
        Dim nLastStatus As Integer
        Dim nCurrentScore As Integer
        Dim nCurrentStatus As Integer
        Dim nCurrentFlight As Integer
        Dim nLastFlight As Integer
        Dim bTied As Boolean
        Dim szSort As String
        Dim szTieBreak As String = Nothing
        Dim szLastTeam As String = Nothing
        Dim drvFirst As DataRowView
        Dim dvTable As New DataView(dtInfo)
        Dim szTeam As String

        szSort = String.Format("{0}, {1}, {2}, {3}", szColumnFlightID, szColumnStatusID, szColumnScoreX, szColumnScore)

        ' Card match breaks ties only when the table has a CardMatch column. It is also the last
        ' sort key, so the lower card-match string ranks first.
        Select Case nTieBreak
            Case TPPTieBreakMethod.CardMatch, TPPTieBreakMethod.CardMatch1stOnly
                If dtInfo.Columns.Contains(mc_szColumnCardMatch) Then
                    szTieBreak = mc_szColumnCardMatch
                End If
        End Select

        If Not StringEmpty(szTieBreak) Then
            szSort = String.Format("{0}, {1}", szSort, szTieBreak)
        End If
        dvTable.Sort = szSort

        ' -1 matches no flight, so the first row always starts a new flight and resets both
        ' counters.
        nLastFlight = -1
        For Each drvSource As DataRowView In dvTable
            ' An empty flight column name, or a null flight, puts the row in flight 0.
            If StringEmpty(szColumnFlightID) OrElse drvSource(szColumnFlightID) Is DBNull.Value Then
                nCurrentFlight = 0
            Else
                nCurrentFlight = Convert.ToInt32(drvSource(szColumnFlightID))
            End If

            If nLastFlight <> nCurrentFlight Then
                nNumericRank = 1
                nCurrentRank = 1
                nLastFlight = nCurrentFlight
            End If

            If StringEmpty(szColumnStatusID) Then
                nCurrentStatus = 0
            Else
                nCurrentStatus = Convert.ToInt32(drvSource(szColumnStatusID))
            End If

            nCurrentScore = Convert.ToInt32(drvSource(szColumnScore))
            szTeam = Nothing
            If (Not StringEmpty(szTieBreak)) AndAlso (Not drvSource.Row.IsNull(szTieBreak)) Then
                szTeam = drvSource(szTieBreak).ToString
            End If

            ' bTied is True when this row starts a new rank, that is when it is the flight's
            ' first row or score or status differs from the previous row. Equal score and
            ' status share the rank.
            If (nNumericRank = 1) OrElse (nCurrentScore <> nLastScore) OrElse (nCurrentStatus <> nLastStatus) Then
                bTied = True
            Else
                bTied = False
            End If

            ' With CardMatch, rows tied on score and status still get separate ranks when their
            ' card-match strings differ, compared case-insensitively. CardMatch1stOnly does this
            ' only while the current rank is 1, so only ties for first are broken.
            Select Case nTieBreak
                Case TPPTieBreakMethod.CardMatch
                    If Not bTied Then
                        bTied = String.Compare(szLastTeam, szTeam, True) <> 0
                    End If
                Case TPPTieBreakMethod.CardMatch1stOnly
                    If (Not bTied) AndAlso (nCurrentRank = 1) Then
                        bTied = String.Compare(szLastTeam, szTeam, True) <> 0
                    End If
            End Select

            ' A new rank takes the running position, so after two rows tied for 2nd the next row
            ' is 4th, not 3rd. drvFirst remembers the first row of the rank so it can be
            ' relabelled with "T" if a tie follows.
            If bTied Then
                nLastScore = nCurrentScore
                nLastStatus = nCurrentStatus
                szLastTeam = szTeam
                nCurrentRank = nNumericRank
                drvSource(szColumnRank) = nCurrentRank.ToString
                drvFirst = drvSource
            Else
                Dim szTieBreak2 As String
                szTieBreak2 = String.Format("T{0}", nCurrentRank)
                ' Only the first tied row needs relabelling; clearing drvFirst keeps a third or
                ' later tied row from redoing it.
                If Not drvFirst Is Nothing Then
                    drvFirst(szColumnRank) = szTieBreak2
                    drvFirst = Nothing
                End If
                drvSource(szColumnRank) = szTieBreak2
            End If

            drvSource(szColumnRankNumeric) = nCurrentRank
            nNumericRank += 1
        Next
    End Sub

    ''' <summary>
    ''' Builds a 16-character tie-break key from the sums of the last 9, last 6, last 3 and last 1
    ''' entries of nScore, in that order, each as four hex digits. Example: 18 holes of 4 give 36,
    ''' 24, 12 and 4, so "00240018000C0004". The fixed width makes string order follow numeric
    ''' order, so a lower back-nine sum sorts first. The array needs at least nine entries. bClear
    ''' returns all "F", which sorts at or after any real key.
    ''' </summary>
    Public Function CalculateCardMatch(ByVal nScore() As Integer, ByVal bClear As Boolean) As String
        Dim nIScore, nIcolumn As Integer
        Dim nColumn(3) As Integer
        Dim szCardMatch As String
        If bClear Then
            Return New String("F"c, 16)
        End If
        ' Counts down through the last nine indexes. Each condition adds the score into every
        ' window it falls in, so the last entry lands in all four sums.
        For nIScore = nScore.Length - 1 To nScore.Length - 9 Step -1
            If nIScore = nScore.Length - 1 Then
                nColumn(3) = nScore(nIScore)
            End If
            If nIScore >= nScore.Length - 3 Then
                nColumn(2) += nScore(nIScore)
            End If
            If nIScore >= nScore.Length - 6 Then
                nColumn(1) += nScore(nIScore)
            End If
            nColumn(0) += nScore(nIScore)
        Next
        For nIcolumn = 0 To 3
            szCardMatch = szCardMatch & GetHexKey(nColumn(nIcolumn))
        Next

        Return szCardMatch
    End Function

    ''' <summary>
    ''' Formats the number as upper-case hex, left-padded to four digits: 300 gives "12C" and then
    ''' "012C". Values above 65535, and negatives, which Hex renders as eight digits, clamp to
    ''' "FFFF".
    ''' </summary>
    Private Function GetHexKey(ByVal nNumber As Integer) As String
        Dim szReturn As String
        szReturn = Hex(nNumber)
        If szReturn.Length > 4 Then
            szReturn = "FFFF"
        End If
        Return szReturn.PadLeft(4, "0"c)
    End Function

    ''' <summary>
    ''' Builds gross and net ringer tables from a single-pass individual RunScoring. Each player
    ''' with an Active, Mover or EndOfRound row in the highest selected round gets one row in each
    ''' table. BestScore sums the player's best round totals; the other modes combine, per hole, the
    ''' lowest scores over the selected rounds, up to a ball count per hole. Rows are then ranked
    ''' per flight and optionally trimmed to a leaderboard, with progress reported from 0 to 100.
    ''' </summary>
    Public Function RunScoringWithRinger(ByVal objTournament As CTournament, ByVal bFlighted As Boolean,
        ByVal nTieBreak As TPPTieBreakMethod, ByVal nLeaderboard As TPPScoringLeaderboard, ByVal objRounds As CRounds, ByVal nScoring As TPPRingerValues,
        ByVal nBallCount As Integer, ByVal nSide As TPPSide, Optional ByVal nLeaderboardValue As Integer = 0,
        Optional ByVal nFlightGroupID As Integer = 0, Optional ByVal bRoundInProgress As Boolean = False) As DataSet

        Dim dvHBH As DataView
        Dim nBallStart, nBallEnd As Integer
        Dim nCount As Integer
        Dim oTotalPar As CTournamentCourses
        Dim objRound As CTournamentRound
        Dim objTRounds As CTournamentRounds = objTournament.Rounds
        Dim objRoundFind As CRound
        Dim objTRound As CTournamentRound
        ' Keeps the selected round with the highest Round number. Once a candidate exists, a round
        ' ID with no tournament round is skipped.
        For Each objRoundFind In objRounds
            objTRound = objTRounds.Find(objRoundFind.TournamentRoundID, TPPTournamentRoundFind.ID)
            If objRound Is Nothing Then
                objRound = objTRound
            ElseIf objTRound IsNot Nothing AndAlso objRound.Round < objTRound.Round Then
                objRound = objTRound
            End If
        Next

        ' Arguments by position: individual, single pass, handicap method Nothing, GrossNet
        ' scoring, no leaderboard, no pairing, no ESC and no statused players. dsFinal therefore
        ' holds PLAYERGROSS, PLAYERNET and PLAYERHBH.
        Dim dsFinal As DataSet = RunScoring(objTournament, False, bFlighted, False, Nothing, TPPScoreType.GrossNet, nTieBreak, TPPScoringLeaderboard.None, objRounds, 0, 0, nFlightGroupID, False, False, bRoundInProgress, False)
        Dim ea As New TPPScoringProgressEventArgs("Building Ringer...", 0)
        ScoringProgressChanged(Me, ea)

        Dim dtBHB As DataTable = dsFinal.Tables(ScoringTablePlayerHBH)
        Dim dtGross As DataTable = dsFinal.Tables(ScoringTablePlayerGross)
        Dim dtNet As DataTable = dsFinal.Tables(ScoringTablePlayerNet)
        Dim dtRingerGross As DataTable = New DataTable(ScoringTablePlayerGross)
        Dim dtRingerNet As DataTable = New DataTable(ScoringTablePlayerNet)
        Dim dsRinger As DataSet = New DataSet("Ringer")
        dsRinger.Tables.Add(dtRingerGross)
        dsRinger.Tables.Add(dtRingerNet)

        Dim nRound As Integer
        Dim nIrow As Integer
        For Each dtRinger As DataTable In dsRinger.Tables
            With dtRinger.Columns
                .Add(mc_szIDPlayer, GetType(Integer))
                .Add(mc_szColumnStatusID, GetType(Integer))
                .Add(mc_szColumnSubTotalRank, GetType(String))
                .Add(mc_szColumnSubTotalRankNumeric, GetType(Integer))
                .Add(mc_szColumnFlightID, GetType(Integer))
                .Add(mc_szColumnSubTotal, GetType(Integer))
                .Add(mc_szColumnSubTotalX, GetType(Boolean))
                .Add(mc_szColumnSubTotalDisplay, GetType(String))
                .Add(mc_szColumnSubTotalRelToPar, GetType(Integer))
                .Add(mc_szColumnSubTotalRelToParDisplay, GetType(String))
                ' BestScore needs only the subtotal columns. The other modes also carry front,
                ' back, card match and 18 raw and 18 display hole columns, which
                ' RingerCalculateBestBallScores writes.
                If nScoring <> TPPRingerValues.BestScore Then
                    .Add(mc_szColumnFront, GetType(Integer))
                    .Add(mc_szColumnFrontDisplay, GetType(String))
                    .Add(mc_szColumnBack, GetType(Integer))
                    .Add(mc_szColumnBackDisplay, GetType(String))
                    .Add(mc_szColumnCardMatch, GetType(String))
                    For nRound = 1 To 18
                        .Add(String.Format("{0}{1}", mc_szColumnScoreHoleRaw, nRound), GetType(Integer))
                        .Add(String.Format("{0}{1}", mc_szColumnScoreHole, nRound), GetType(String))
                    Next
                End If
            End With
        Next

        ea.Value = 5
        ScoringProgressChanged(Me, ea)

        ' Number of scores counted on each hole, indexed by hole minus one. A fixed count is used
        ' only for BestBall with a positive nBallCount; otherwise the tournament's
        ' VariableBestBall gives a count per hole.
        Dim oNumBalls(17) As Integer
        If nScoring <> TPPRingerValues.BestScore Then
            'Get the # of Balls in the game...
            If nBallCount > 0 AndAlso nScoring = TPPRingerValues.BestBall Then
                'Just put the constant # of balls in it, and not a variable one.
                For nIhole As Integer = 0 To 17
                    oNumBalls(nIhole) = nBallCount
                Next
            Else
                Dim oVariableBestBall As CTournamentBestBall = objTournament.VariableBestBall
                For nRound = 1 To 18
                    oNumBalls(nRound - 1) = oVariableBestBall.Balls(nRound)
                Next
            End If

            dvHBH = New DataView(dtBHB)
            ' Side18 covers holes 1 to 18, Back 10 to 18 and Front 1 to 9. Any other side leaves
            ' both bounds at 0.
            Select Case nSide
                Case TPPSide.Side18
                    nBallStart = 1
                    nBallEnd = 18
                Case TPPSide.Back
                    nBallStart = 10
                    nBallEnd = 18
                Case TPPSide.Front
                    nBallStart = 1
                    nBallEnd = 9
            End Select
        End If

        ea.Value = 10
        ScoringProgressChanged(Me, ea)

        ' Only gross total rows of the chosen final round are used, and each gives at most one
        ' player row in both ringer tables.
        Dim dvNewspaperNet As DataView = New DataView(dsFinal.Tables.Item(ScoringTablePlayerGross))
        dvNewspaperNet.RowFilter = String.Format("{0} = {1}", mc_szIDRound, objRound.TournamentRoundID)
        Dim oHashCours As New Hashtable
        If nScoring <> TPPRingerValues.BestScore Then
            oTotalPar = objTournament.Courses
        End If
        For Each drvGross As DataRowView In dvNewspaperNet
            Dim drGross As DataRow = drvGross.Row
            Select Case Convert.ToInt32(drGross(mc_szColumnStatusID))
                Case TPPStatus.Active, TPPStatus.Mover, TPPStatus.EndOfRound
                    Dim nPlayerID As Integer
                    nPlayerID = Convert.ToInt32(drGross(mc_szIDPlayer))
                    Dim drNewRingerGross As DataRow = dtRingerGross.NewRow
                    Dim drNewRingerNet As DataRow = dtRingerNet.NewRow
                    drNewRingerGross(mc_szIDPlayer) = nPlayerID
                    drNewRingerGross(mc_szColumnStatusID) = drGross(mc_szColumnStatusID)
                    drNewRingerGross(mc_szColumnFlightID) = drGross(mc_szColumnFlightID)
                    drNewRingerNet(mc_szIDPlayer) = nPlayerID
                    drNewRingerNet(mc_szColumnStatusID) = drGross(mc_szColumnStatusID)
                    drNewRingerNet(mc_szColumnFlightID) = drGross(mc_szColumnFlightID)
                    If nScoring <> TPPRingerValues.BestScore Then
                        'Calculate the low score... must take into account par for the course.
                        Dim nTeeID As Integer = Convert.ToInt32(drGross(mc_szIDTee))
                        ' Hole data is cached per tee ID, so each tee is looked up once. Par
                        ' defaults to 4 for any hole the tee does not list or lists with par 0.
                        Dim oHoles As CCourseHoles = Nothing
                        If oHashCours.ContainsKey(nTeeID) Then
                            oHoles = CType(oHashCours.Item(nTeeID), CCourseHoles)
                        Else
                            Dim oTeeTotalPar As CTournamentTee
                            oTeeTotalPar = oTotalPar.FindTee(nTeeID)
                            oHoles = oTeeTotalPar.TeeObject.Holes
                            oHashCours.Add(nTeeID, oHoles)
                        End If

                        Dim nHolePar(17) As Integer
                        For nIrow = 0 To 17
                            nHolePar(nIrow) = 4
                        Next
                        If Not oHoles Is Nothing Then
                            Dim objHole As CCourseHole

                            For Each objHole In oHoles
                                If objHole.Par > 0 Then
                                    nHolePar(objHole.Hole - 1) = objHole.Par
                                End If
                            Next
                        End If

                        ' Both calls share dvHBH and each resets its filter and sort. The Gross or
                        ' Net prefix selects the raw score column read from it.
                        RingerCalculateBestBallScores(drNewRingerGross, nSide, oNumBalls, dvHBH, nPlayerID, "Gross", nBallStart, nBallEnd, nHolePar)
                        RingerCalculateBestBallScores(drNewRingerNet, nSide, oNumBalls, dvHBH, nPlayerID, "Net", nBallStart, nBallEnd, nHolePar)
                    Else
                        Dim nRingerTotal As Integer
                        ' Total minus TotalRelToPar is the par of the player's round: a 78 at +6
                        ' gives 72, which is then multiplied by the ball count for the relative
                        ' score.
                        nRingerTotal = Convert.ToInt32(drGross(mc_szColumnTotal)) - Convert.ToInt32(drGross(mc_szColumnTotalRelToPar))
                        RingerCalculateBestScoreScores(drNewRingerGross, dtGross, nBallCount, nPlayerID, nRingerTotal)
                        RingerCalculateBestScoreScores(drNewRingerNet, dtNet, nBallCount, nPlayerID, nRingerTotal)
                    End If
                    dtRingerGross.Rows.Add(drNewRingerGross)
                    dtRingerNet.Rows.Add(drNewRingerNet)
            End Select

            nCount += 1
            ' Spreads progress over 10 to 90: with 20 rows, the 5th gives 10 + 400 / 20 = 30.
            ' Inside the loop the view is never empty, so Count is at least 1.
            ea.Value = 10 + Convert.ToInt32((nCount * 80) / dvNewspaperNet.Count)
            ScoringProgressChanged(Me, ea)
        Next

        ea.Value = 90
        ScoringProgressChanged(Me, ea)

        Dim dvTieBreakCardMatch As String = Nothing
        If nTieBreak = TPPTieBreakMethod.CardMatch Then
            dvTieBreakCardMatch = mc_szColumnCardMatch
        End If
        'The ranking... order by Flight First
        ScoringInformationRankResults(dtRingerGross, mc_szColumnSubTotalRank, mc_szColumnSubTotalRankNumeric, mc_szColumnFlightID, mc_szColumnStatusID, mc_szColumnSubTotal, mc_szColumnSubTotalX, nTieBreak)
        ea.Value = 93
        ScoringProgressChanged(Me, ea)
        ScoringInformationRankResults(dtRingerNet, mc_szColumnSubTotalRank, mc_szColumnSubTotalRankNumeric, mc_szColumnFlightID, mc_szColumnStatusID, mc_szColumnSubTotal, mc_szColumnSubTotalX, nTieBreak)

        ea.Value = 96
        ScoringProgressChanged(Me, ea)

        ' The chosen table drops rows whose numeric rank exceeds nLeaderboardValue and records the
        ' kept player IDs. The other table then keeps only those IDs, whatever its own ranks. With
        ' the default value of 0, every rank exceeds it and both tables end up empty.
        If nLeaderboard <> TPPScoringLeaderboard.None Then
            'Delete the unwanted players from the leaderboard.
            Dim dtKeep As DataTable
            Dim dtDelete As DataTable

            If nLeaderboard = TPPScoringLeaderboard.Gross Then
                dtKeep = dtRingerGross
                dtDelete = dtRingerNet
            Else
                dtKeep = dtRingerNet
                dtDelete = dtRingerGross
            End If

            Dim nIindex As Integer = 0
            Dim nSubtotal As Integer
            Dim nPlayerKeep As Integer
            Dim htPlayers As New Hashtable
            Dim drGross, drDelete As DataRow
            Do Until nIindex >= dtKeep.Rows.Count
                drGross = dtKeep.Rows(nIindex)
                nSubtotal = Convert.ToInt32(drGross(mc_szColumnSubTotalRankNumeric))
                If nSubtotal > nLeaderboardValue Then
                    ' RemoveAt moves the next row into this index, so the index advances only on a
                    ' kept row.
                    dtKeep.Rows.RemoveAt(nIindex)
                Else
                    nIindex += 1
                    nPlayerKeep = Convert.ToInt32(drGross(mc_szIDPlayer))
                    htPlayers.Add(nPlayerKeep, nPlayerKeep)
                End If
            Loop

            nIindex = 0
            Do Until nIindex >= dtDelete.Rows.Count
                drDelete = dtDelete.Rows(nIindex)
                Dim nPlayerDelete As Integer = Convert.ToInt32(drDelete(mc_szIDPlayer))
                If htPlayers.ContainsKey(nPlayerDelete) Then
                    nIindex += 1
                Else
                    dtDelete.Rows.RemoveAt(nIindex)
                End If
            Loop

        End If

        ea.Value = 100
        ScoringProgressChanged(Me, ea)
        ea.Clear()
        ScoringProgressChanged(Me, ea)
        Return dsRinger
    End Function

    ''' <summary>
    ''' Best-score ringer. Counts only the player's rows with an Active, Mover or EndOfRound status,
    ''' TotalX false and Total below 9999, sorted by Total. With at least nBalls such rows, the
    ''' nBalls lowest totals are summed. Example: totals 74, 76 and 80 with two balls give 150, and
    ''' with a round par of 72 the relative score is 150 - 144 = +6. With fewer rows the subtotal is
    ''' marked Incomplete, with 9999 values.
    ''' </summary>
    Private Sub RingerCalculateBestScoreScores(ByVal drNew As DataRow, ByVal dtScores As DataTable, _
        ByVal nBalls As Integer, ByVal nPlayerID As Integer, ByVal nPar As Integer)

        ' Placeholders: {0} and {1} are the player column and ID, {2} is TotalX, {3} and {4} are
        ' Total and the 9999 limit, and {5} is StatusID, with the three accepted status values in
        ' {6} to {8}.
        Dim szFilter As String = "{0} = {1} AND ({5} = {6} OR {5} = {7} OR {5} = {8}) AND {2} = 0 AND {3} < {4}"
        Dim dvScores As DataView
        Dim szFilterC As String
        Dim szSort As String
        Dim nTotalPar As Integer
        Dim nTotalPar2 As Integer
        Dim nIball2 As Integer
        szFilterC = String.Format(szFilter, mc_szIDPlayer, nPlayerID, mc_szColumnTotalX, mc_szColumnTotal, mc_nScoreNull, mc_szColumnStatusID, Convert.ToInt32(TPPStatus.Active), Convert.ToInt32(TPPStatus.Mover), Convert.ToInt32(TPPStatus.EndOfRound))
        szSort = mc_szColumnTotal
        dvScores = New DataView(dtScores, szFilterC, szSort, DataViewRowState.CurrentRows)

        If dvScores.Count >= nBalls Then
            nTotalPar = 0
            For nIball2 = 1 To nBalls
                nTotalPar += Convert.ToInt32(dvScores.Item(nIball2 - 1)(mc_szColumnTotal))
            Next
            drNew(mc_szColumnSubTotal) = nTotalPar
            drNew(mc_szColumnSubTotalX) = False
            drNew(mc_szColumnSubTotalDisplay) = nTotalPar.ToString
            nTotalPar2 = nTotalPar - (nPar * nBalls)
            drNew(mc_szColumnSubTotalRelToPar) = nTotalPar2
            drNew(mc_szColumnSubTotalRelToParDisplay) = nTotalPar2.ToString("+#####;-#####;Even")
        Else
            drNew(mc_szColumnSubTotalRelToPar) = mc_nScoreNull
            drNew(mc_szColumnSubTotalRelToParDisplay) = TPPStatus.Incomplete.ToString
            drNew(mc_szColumnSubTotal) = mc_nScoreNull
            drNew(mc_szColumnSubTotalX) = True
            drNew(mc_szColumnSubTotalDisplay) = TPPStatus.Incomplete.ToString
        End If
    End Sub

    ''' <summary>
    ''' Best-ball ringer for one player. The view is filtered to the player and sorted by hole then
    ''' raw score, so each hole's rows start with its lowest scores over all selected rounds. For
    ''' each hole the first nBalls scores are summed and compared with par times nBalls; a hole with
    ''' fewer scores becomes "X" and 9999. Hole sums feed the front (1–9) and back (10–18) totals,
    ''' the relative-to-par total and the card-match array. Example: two balls on a par 4 with
    ''' scores 3, 4 and 5 give 7, one under par 8.
    ''' </summary>
    Private Sub RingerCalculateBestBallScores(ByVal drNew As DataRow, ByVal nSide As TPPSide, ByVal nBalls() As Integer,
        ByVal dvHBH As DataView, ByVal nPlayerID As Integer, ByVal szGrossOrNet As String, ByVal nHoleStart As Integer, ByVal nHoleEnd As Integer, ByVal nParHole() As Integer)
        Dim nFrontScore As Integer
        Dim nBackScore As Integer
        Dim nLastScore As Integer
        Dim nScoreHold As Integer
        Dim nPard As Integer
        Dim nScoreHole(nHoleEnd - nHoleStart) As Integer

        dvHBH.RowFilter = String.Format("{0} = {1}", mc_szIDPlayer, nPlayerID)
        dvHBH.Sort = String.Format("{0}, {1}{2}", mc_szColumnHole, szGrossOrNet, mc_szColumnScoreHoleRaw)

        'loop through each player's data... it acts different then most other post processing
        'Just loop through the hbh for each player.. the raw data is all that is required
        Dim nIrow As Integer
        Dim nScorecount As Integer
        nIrow = 0
        nScorecount = 0
        Dim nHole As Integer = 0
        Dim drvHole As DataRowView
        Dim nHoleDv As Integer
        Dim sz_ScoreRaw, sz_Score As String
        Dim nParTotal As Integer

        ' The loop runs one step past the last row, with drvHole Nothing and hole -1, so the final
        ' hole is written by the same change-of-hole branch as the others.
        Do While nIrow <= dvHBH.Count
            drvHole = Nothing
            If nIrow < dvHBH.Count Then
                drvHole = dvHBH.Item(nIrow)
            End If
            nHoleDv = -1
            If Not drvHole Is Nothing Then
                nHoleDv = Convert.ToInt32(drvHole(mc_szColumnHole))
            End If
            ' A hole is written when the next row belongs to another hole. Only holes in the
            ' requested range are stored, and the counters are cleared after each stored hole.
            If nHole <> nHoleDv Then
                If nHole >= nHoleStart AndAlso nHole <= nHoleEnd Then
                    If nBalls(nHole - 1) <= nScorecount Then
                        nScoreHole(nHole - nHoleStart) = nScoreHold
                        drNew(sz_ScoreRaw) = nScoreHold
                        drNew(sz_Score) = nScoreHold.ToString
                        nPard = nParHole(nHole - 1) * nBalls(nHole - 1)
                        nParTotal += nScoreHold - nPard
                        If nHole <= 9 Then
                            nFrontScore += nScoreHold
                        Else
                            nBackScore += nScoreHold
                        End If
                    Else
                        ' A missing hole sets its side total to 9999. Later holes keep adding to
                        ' it, so it stays at or above the sentinel and the side shows "X".
                        nScoreHole(nHole - nHoleStart) = mc_nScoreNull
                        drNew(sz_Score) = "X"
                        drNew(sz_ScoreRaw) = mc_nScoreNull
                        If nHole <= 9 Then
                            nFrontScore = mc_nScoreNull
                        Else
                            nBackScore = mc_nScoreNull
                        End If
                        If nHole <= 9 Then
                            nFrontScore = mc_nScoreNull
                        Else
                            nBackScore = mc_nScoreNull
                        End If
                    End If
                    nScorecount = 0
                    nScoreHold = 0
                End If
                nHole = nHoleDv
                sz_ScoreRaw = String.Format("{0}{1}", mc_szColumnScoreHoleRaw, nHole)
                sz_Score = String.Format("{0}{1}", mc_szColumnScoreHole, nHole)
            End If

            ' Once nBalls scores are taken, further rows for the same hole are skipped; because of
            ' the sort, these are the higher scores.
            If Not drvHole Is Nothing AndAlso nScorecount < nBalls(nHole - 1) Then
                nLastScore = Convert.ToInt32(drvHole(szGrossOrNet & mc_szColumnScoreHoleRaw))
                nScoreHold += nLastScore
                nScorecount += 1
            End If
            nIrow += 1
        Loop

        'add it to the row
        If nSide <> TPPSide.Back Then
            If nFrontScore < mc_nScoreNull Then
                drNew(mc_szColumnFront) = nFrontScore
                drNew(mc_szColumnFrontDisplay) = nFrontScore.ToString
            Else
                drNew(mc_szColumnFront) = mc_nScoreNull
                drNew(mc_szColumnFrontDisplay) = "X"
            End If
        End If
        ' Back is written unless only the front is played, just as Front above is written unless
        ' only the back is played. A nine-hole ringer therefore leaves the other side's columns
        ' empty.
        If nSide <> TPPSide.Front Then
            If nBackScore < mc_nScoreNull Then
                drNew(mc_szColumnBack) = nBackScore
                drNew(mc_szColumnBackDisplay) = nBackScore.ToString
            Else
                drNew(mc_szColumnBack) = mc_nScoreNull
                drNew(mc_szColumnBackDisplay) = "X"
            End If
        End If
        ' The subtotal is valid only if neither side reached the sentinel. For a nine-hole ringer
        ' the unused side stays 0 and does not affect the sum.
        If nFrontScore + nBackScore < mc_nScoreNull Then
            drNew(mc_szColumnSubTotal) = nBackScore + nFrontScore
            drNew(mc_szColumnSubTotalX) = False
            drNew(mc_szColumnSubTotalDisplay) = (nFrontScore + nBackScore).ToString
            drNew(mc_szColumnSubTotalRelToPar) = nParTotal
            drNew(mc_szColumnSubTotalRelToParDisplay) = nParTotal.ToString("+#####;-#####;Even")
        Else
            drNew(mc_szColumnSubTotal) = mc_nScoreNull
            drNew(mc_szColumnSubTotalX) = True
            drNew(mc_szColumnSubTotalRelToPar) = mc_nScoreNull
            drNew(mc_szColumnSubTotalRelToParDisplay) = TPPStatus.Incomplete.ToString

            drNew(mc_szColumnSubTotalDisplay) = TPPStatus.Incomplete.ToString
        End If

        ' nScoreHole has one slot per hole in the range, 18 or 9, and either size is enough for
        ' the card-match windows. Holes with no rows at all stay 0 in it.
        Dim szFinal As String = CalculateCardMatch(nScoreHole, False)
        drNew(mc_szColumnCardMatch) = szFinal

    End Sub

    ''' <summary>
    ''' Returns the tee used for par and averages. For individuals this is the row's own tee. For
    ''' teams it is the tee of the first member with the same TeamID in the player gross table; if
    ''' none is found, the function falls through and returns 0.
    ''' </summary>
    Private Function CalculateProjectedCutTeeID(ByVal dsData As DataSet, ByVal bTeams As Boolean, ByVal drCurrent As DataRow) As Integer
        If bTeams Then
            Dim nTeamID As Integer = Convert.ToInt32(drCurrent(mc_szIDTeam))
            Dim adrMember As DataRow() = dsData.Tables(ScoringTablePlayerGross).Select(String.Format("{0} = {1}", mc_szIDTeam, nTeamID))
            If (Not adrMember Is Nothing) AndAlso (adrMember.Length > 0) Then
                Return Convert.ToInt32(adrMember(0)(mc_szIDTee))
            End If
        Else
            Return Convert.ToInt32(drCurrent(mc_szIDTee))
        End If
    End Function

    ''' <summary>
    ''' Computes one cut line for flight nFlightID, or for all rows when it is 0. Each Active or
    ''' Mover row contributes a score: its SubTotal once the cut round is complete, otherwise a
    ''' projection if all its other selected rounds are complete. The scores are sorted and the cut
    ''' position is read, then widened for the within-lead rule and for ties. One row with score,
    ''' relative-to-par and count is added to dtResult.
    ''' </summary>
    Private Sub CalculateProjectedCutForFlight(ByVal dtResult As DataTable, ByVal dsData As DataSet, ByVal dtCurrent As DataTable, _
        ByVal dtPrevious As DataTable, ByVal dtHBH As DataTable, ByVal objTournament As CTournament, ByVal bTeams As Boolean,
        ByVal szIDColumn As String, ByVal szColumnPrefix As String, ByVal nFlightID As Integer,
        ByVal nScoreType As TPPScoreType, ByVal nCutRound As Integer, ByVal nCutRoundLength As Integer,
         ByVal nCutPosition As Integer, ByVal nCutWithinLead As Integer, ByVal objRounds As CRounds, _
         ByVal objCutRound As CTournamentRound, ByVal objTRounds As CTournamentRounds, ByVal objHashAvg As Hashtable, ByVal objTeeHoles As Hashtable)

        Dim objArrayList As New ArrayList
        Dim objCourseAvgs As CourseAvgs
        Dim objCourseHoles As CCourseHoles
        Dim objCutSort As CutScoreSort
        Dim drNew As DataRow
        Dim bProjectedCut As Boolean
        Dim drRoundOther As DataRow
        Dim objRound As CRound
        Dim objTRound As CTournamentRound
        Dim dblTotal As Decimal
        Dim adrHoleRaw(), drHole As DataRow
        Dim nHoleRaw, nScoreRawSpecific As Integer
        Dim szHoleRawRound As String
        Dim nToPar As Integer
        Dim nCutRank As Integer
        Dim nScore As Integer
        Dim nTournamentPar As Integer
        Dim nIcut As Integer
        For Each drCurrent As DataRow In dtCurrent.Rows
            ' nCutRank holds the row's FlightID here and is used to filter rows to the flight.
            If nFlightID > 0 Then
                nCutRank = Convert.ToInt32(drCurrent(mc_szColumnFlightID))
            End If
            If nFlightID = 0 OrElse nFlightID = nCutRank Then
                Select Case CType(drCurrent(mc_szColumnStatusID), TPPStatus)
                    Case TPPStatus.Active, TPPStatus.Mover
                        If Convert.ToInt32(drCurrent(mc_szHolesComplete)) >= nCutRoundLength Then
                            objArrayList.Add(Convert.ToInt32(drCurrent(mc_szColumnSubTotal)))
                        Else
                            bProjectedCut = True
                            ' The other rounds are looked up in the round table by ID and round
                            ' number. A row whose other rounds include one short of its length
                            ' gets no projected score and is left out of the list.
                            If objRounds.Count > 1 Then
                                For Each objRound In objRounds
                                    If objRound.TournamentRoundID <> objCutRound.TournamentRoundID Then
                                        objTRound = objTRounds.Find(objRound.TournamentRoundID, TPPTournamentRoundFind.ID)
                                        drRoundOther = dtPrevious.Rows.Find(New Object() {drCurrent(szIDColumn), objTRound.Round})
                                        If Convert.ToInt32(drRoundOther(mc_szHolesComplete)) < CType(objTRound.RoundLength, Integer) Then
                                            bProjectedCut = False
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                            ' Projection: the current subtotal, plus the course average for every
                            ' cut-round hole that has no score or a 9999 score. Example: 140 with
                            ' holes 16 to 18 averaging 4.3, 3.2 and 4.6 gives 152.1, rounded to
                            ' 152. Math.Round on a Decimal uses banker's rounding, so 150.5
                            ' becomes 150.
                            If bProjectedCut Then
                                'Do projected cut
                                'Get the cut score
                                'Get the average score for each hole-
                                'Loop through each hole -- if not complete... add average.
                                nTournamentPar = CalculateProjectedCutTeeID(dsData, bTeams, drCurrent)
                                ' The tee holes and course averages come from the hashtables
                                ' CalculateProjectedCutHoleAvgs built for this flight, keyed by
                                ' tee ID and by course ID.
                                objCourseHoles = CType(objTeeHoles(nTournamentPar), CCourseHoles)
                                objCourseAvgs = CType(objHashAvg(objCourseHoles.CourseTee.CourseID), CourseAvgs)
                                dblTotal = Convert.ToDecimal(drCurrent(mc_szColumnSubTotal))
                                adrHoleRaw = dtHBH.Select(String.Format("{0} = {1} AND Round = {2}", szIDColumn, drCurrent(szIDColumn), nCutRound))
                                For Each drHole In adrHoleRaw
                                    nHoleRaw = Convert.ToInt32(drHole(mc_szColumnHole))
                                    szHoleRawRound = String.Format("{0}{1}", szColumnPrefix, mc_szColumnScoreHoleRaw)
                                    If drHole(szHoleRawRound) IsNot DBNull.Value Then
                                        nScoreRawSpecific = Convert.ToInt32(drHole(szHoleRawRound))
                                        If nScoreRawSpecific >= mc_nScoreNull Then
                                            dblTotal = dblTotal + objCourseAvgs.Average(nHoleRaw)
                                        End If
                                    Else
                                        dblTotal = dblTotal + objCourseAvgs.Average(nHoleRaw)
                                    End If
                                Next
                                dblTotal = Math.Round(dblTotal, 0)
                                objArrayList.Add(CType(dblTotal, Integer))
                            End If
                        End If

                End Select
            End If
        Next

        ' Ascending for GrossNet, so the lowest stroke score comes first; descending for
        ' point-based types, so the highest comes first.
        objCutSort = New CutScoreSort(nScoreType = TPPScoreType.GrossNet)
        objArrayList.Sort(objCutSort)
        drNew = dtResult.NewRow
        drNew("TournamentID") = objTournament.TournamentID
        ' nCutPosition is one-based and must be below the score count. Example with no within-lead
        ' margin: sorted 68, 69, 70, 70, 71, 72, 72, 72, 74, 75 with position 6 gives a score of
        ' 72 from index 5. The tie loop scans from index 6, meets 74 at index 8, and sets Count to
        ' 7.
        If nCutPosition < objArrayList.Count Then
            nScore = Convert.ToInt32(objArrayList(nCutPosition - 1))
            Dim nCutScoreFirst As Integer
            nCutScoreFirst = Convert.ToInt32(objArrayList(0))

            ' Within-lead rule: when the cut score is within nCutWithinLead of the leader, nScore
            ' moves down to the last following score still within that margin. With a leader of 66
            ' and a margin of 10, it moves to the last score of 76 or less.
            If nCutWithinLead > 0 AndAlso Math.Abs(nScore - nCutScoreFirst) <= nCutWithinLead Then
                'Adjust the cutpostion.... if score is within X # of strokes of the lead
                Dim nCutScore As Integer
                For nIcut = nCutPosition To objArrayList.Count - 1
                    nCutScore = Convert.ToInt32(objArrayList(nIcut))
                    If Math.Abs(nCutScore - nCutScoreFirst) <= nCutWithinLead Then
                        nScore = nCutScore
                    Else
                        nCutPosition = nIcut - 1
                        Exit For
                    End If
                Next
            End If

            'Do the adjustment for ties....
            For nIcut = nCutPosition To (objArrayList.Count - 1)
                If Convert.ToInt32(objArrayList.Item(nIcut)) <> nScore Then
                    nCutPosition = nIcut - 1
                    Exit For
                End If
            Next

            drNew("Count") = nCutPosition
            drNew(mc_szColumnScore) = nScore
            drNew("ScoreDisplay") = nScore.ToString
            ' For GrossNet the par is the total par, over the selected rounds, of the player in
            ' the first row of the gross round table, so every flight uses that player's tees.
            ' Chicago subtracts the tournament's quota, and Stableford reports the score itself.
            Select Case nScoreType
                Case TPPScoreType.GrossNet
                    If dtCurrent.Rows.Count > 0 Then
                        Dim dtPreData As DataTable = dsData.Tables.Item(ScoringTablePlayerGrossRound)
                        Dim nIplayer As Integer = Convert.ToInt32(dtPreData.Rows.Item(0)(mc_szIDPlayer))
                        Dim objPlayer As CTournamentPlayer = objTournament.Players.Find(nIplayer, TPPTournamentPlayerFind.ID)
                        nToPar = TotalTournamentPar(objPlayer, objRounds)
                        nToPar = nScore - nToPar
                    Else
                        nToPar = nScore
                    End If
                Case TPPScoreType.Chicago
                    nToPar = nScore - objTournament.ChicagoQuota
                Case TPPScoreType.Stableford
                    nToPar = nScore
            End Select
            drNew("ToPar") = nToPar
            drNew("ToParDisplay") = nToPar.ToString("+#####;-#####;Even")
        Else
            ' There are too few scores for the cut position, so the score and relative values are
            ' 9999, the displays are null and Count is 0.
            drNew(mc_szColumnScore) = mc_nScoreNull
            drNew("ScoreDisplay") = Nothing
            drNew("ToPar") = mc_nScoreNull
            drNew("ToParDisplay") = Nothing
            drNew("Count") = 0
        End If
        If nFlightID > 0 Then
            drNew(mc_szColumnFlightID) = nFlightID
        End If

        dtResult.Rows.Add(drNew)
    End Sub

    ''' <summary>
    ''' Builds fresh hashtables of tee holes and per-course hole averages for one flight from the
    ''' cut-round HBH rows, replacing whatever the caller held. GrossNet averages raw scores. Other
    ''' types first subtract the hole's par and convert the result through the tournament's
    ''' Stableford points, so a 5 on a par 4 adds Points(1). Missing and 9999 scores are skipped,
    ''' and the averages are finalised once all rows are added.
    ''' </summary>
    Private Sub CalculateProjectedCutHoleAvgs(ByVal objTournament As CTournament, ByVal nCutRound As Integer, ByVal drHBHList() As DataRow, ByVal dtCurrent As DataTable, ByVal dtPrevious As DataTable, _
     ByVal szIDColumn As String, ByVal szColumnPrefix As String, ByVal bTeams As Boolean, ByVal nFlightID As Integer, ByVal nScoreType As TPPScoreType, ByVal objStableford As CTournamentStableford, _
     ByRef objHashAvg As Hashtable, ByRef objTeeHoles As Hashtable)


        objHashAvg = New Hashtable
        objTeeHoles = New Hashtable
        Dim objCourseAvgs As CourseAvgs
        Dim objCourseHoles As CCourseHoles
        Dim drNew As DataRow
        Dim nCutRank As Integer
        Dim nHoleRaw As Integer
        Dim szHoleRawRound As String
        Dim nScoreRawSpecific As Integer
        Dim nTournamentPar As Integer
        Dim nCourseID As Integer
        For Each drHBH As DataRow In drHBHList
            ' Find on dtCurrent needs the single-column ID key that CalculateProjectedCut sets
            ' before calling this method.
            drNew = dtCurrent.Rows.Find(New Object() {drHBH(szIDColumn)})
            If nFlightID > 0 Then
                nCutRank = Convert.ToInt32(drNew(mc_szColumnFlightID))
            End If
            If nFlightID = 0 OrElse nFlightID = nCutRank Then
                nHoleRaw = Convert.ToInt32(drHBH(mc_szColumnHole))
                nTournamentPar = CalculateProjectedCutTeeID(dtCurrent.DataSet, bTeams, drNew)
                If objTeeHoles.ContainsKey(nTournamentPar) Then
                    objCourseHoles = CType(objTeeHoles.Item(nTournamentPar), CCourseHoles)
                Else
                    Dim objTeeTotalPar As CTournamentTee = objTournament.Courses.FindTee(nTournamentPar)
                    objCourseHoles = objTeeTotalPar.TeeObject.Holes
                    objTeeHoles.Add(nTournamentPar, objCourseHoles)
                End If
                nCourseID = objCourseHoles.CourseTee.CourseID
                If objHashAvg.ContainsKey(nCourseID) Then
                    objCourseAvgs = CType(objHashAvg.Item(nCourseID), CourseAvgs)
                Else
                    objCourseAvgs = New CourseAvgs
                    objHashAvg.Add(nCourseID, objCourseAvgs)
                End If

                szHoleRawRound = String.Format("{0}{1}", szColumnPrefix, mc_szColumnScoreHoleRaw)
                If drHBH(szHoleRawRound) IsNot DBNull.Value Then
                    nScoreRawSpecific = Convert.ToInt32(drHBH(szHoleRawRound))
                    If nScoreRawSpecific < mc_nScoreNull Then
                        If nScoreType = TPPScoreType.GrossNet Then
                            'STROKE PLAY Cut.
                            objCourseAvgs.AddScore(nHoleRaw, nScoreRawSpecific)
                        Else
                            'STABLFORD PLAY CUT
                            Dim objHole As CCourseHole = objCourseHoles.Find(Convert.ToInt16(nHoleRaw))
                            If objHole IsNot Nothing Then
                                nScoreRawSpecific -= objHole.Par
                                nScoreRawSpecific = objStableford.Points(nScoreRawSpecific)
                                objCourseAvgs.AddScore(nHoleRaw, nScoreRawSpecific)
                            End If
                        End If
                    End If
                End If
            End If
        Next

        'Calculate the average scores for each course
        For Each objCourseAvgs In objHashAvg.Values
            objCourseAvgs.CalculateAverages()
        Next

    End Sub

    ''' <summary>
    ''' Computes one projected cut row per flight, or one overall row, for the highest-numbered
    ''' selected round. The flags choose the ID column, the gross or net prefix and the tables of
    ''' dsData. Primary keys are set here on the gross round table and the current result table;
    ''' they stay on dsData's tables and need unique IDs, with Round for the round table. For each
    ''' flight the hole averages are built first, then the cut row.
    ''' </summary>
    Public Function CalculateProjectedCut(ByVal dsData As DataSet, ByVal objTournament As CTournament, _
        ByVal nCutPosition As Integer, ByVal nCutWithinLead As Integer, ByVal objRounds As CRounds, _
        ByVal bTeams As Boolean, ByVal bGross As Boolean, ByVal bFlighted As Boolean, _
        ByVal nScoreType As TPPScoreType) As DataTable


        Dim dtHBH, dtCurrent, dtPrevious, dtCutTotal As DataTable
        Dim drHBHList As DataRow()
        Dim nCutRound As Integer
        Dim nCutRoundLength As Integer
        Dim objCutRound As CTournamentRound
        Dim objArrayList As ArrayList
        Dim objHashAvg, objTeeHoles As Hashtable
        Dim objStableford As CTournamentStableford
        Dim objTRounds As CTournamentRounds = objTournament.Rounds
        Dim objTRound As CTournamentRound
        objStableford = objTournament.Stableford
        Dim szColumnPrefix As String
        For Each objRound As CRound In objRounds
            objTRound = objTRounds.Find(objRound.TournamentRoundID, TPPTournamentRoundFind.ID)
            If objCutRound Is Nothing Then
                objCutRound = objTRound
            Else
                If objCutRound.Round < objTRound.Round Then
                    objCutRound = objTRound
                End If
            End If
        Next
        nCutRound = objCutRound.Round
        nCutRoundLength = CType(objCutRound.RoundLength, Integer)

        If bGross Then
            szColumnPrefix = "Gross"
        Else
            szColumnPrefix = "Net"
        End If

        Dim szIDColumn As String
        If bTeams Then
            szIDColumn = mc_szIDTeam
        Else
            szIDColumn = mc_szIDPlayer
        End If
        dtCutTotal = New DataTable(String.Format("Cut{0}", szColumnPrefix))
        With dtCutTotal.Columns
            .Add("TournamentID", GetType(Integer))
            .Add(mc_szColumnScore, GetType(Integer))
            .Add("ScoreDisplay", GetType([String]))
            .Add("ToPar", GetType(Integer))
            .Add("ToParDisplay", GetType([String]))
            .Add("Count", GetType(Integer))
            If bFlighted Then
                .Add(mc_szColumnFlightID, GetType(Integer))
            End If
        End With

        If bTeams Then
            dtHBH = dsData.Tables(ScoringTableTeamHBH)
            ' Only HolesComplete is read from the round table, so the gross round table serves
            ' both gross and net cuts.
            dtPrevious = dsData.Tables(ScoringTableTeamGrossRound)
        Else
            dtHBH = dsData.Tables(ScoringTablePlayerHBH)
            dtPrevious = dsData.Tables(ScoringTablePlayerGrossRound)
        End If
        dtPrevious.PrimaryKey = New DataColumn() {dtPrevious.Columns(szIDColumn), dtPrevious.Columns(mc_szColumnRound)}

        dtCurrent = GetScoringDataTable(dsData, bGross, bTeams, nScoreType)
        dtCurrent.PrimaryKey = New DataColumn() {dtCurrent.Columns(szIDColumn)}

        objArrayList = New ArrayList
        drHBHList = dtHBH.Select(String.Format("Round = {0}", nCutRound))
        Dim nFlightID As Integer
        ' Flights are collected in the order they first appear in the current table. FlightID must
        ' be non-null for flighted runs.
        If bFlighted Then
            Dim drCurrent As DataRow
            For Each drCurrent In dtCurrent.Rows
                nFlightID = Convert.ToInt32(drCurrent(mc_szColumnFlightID))
                If Not objArrayList.Contains(nFlightID) Then
                    objArrayList.Add(nFlightID)
                End If
            Next
        Else
            objArrayList.Add(0)
        End If
        For Each nFlightID In objArrayList
            CalculateProjectedCutHoleAvgs(objTournament, nCutRound, drHBHList, dtCurrent, dtPrevious, szIDColumn, szColumnPrefix, bTeams, nFlightID, nScoreType, objStableford, objHashAvg, objTeeHoles)
            CalculateProjectedCutForFlight(dtCutTotal, dsData, dtCurrent, dtPrevious, dtHBH, objTournament, bTeams, szIDColumn, szColumnPrefix, nFlightID, nScoreType, nCutRound, nCutRoundLength, nCutPosition, nCutWithinLead, objRounds, objCutRound, objTRounds, objHashAvg, objTeeHoles)
        Next


        Return dtCutTotal
    End Function

    ''' <summary>
    ''' Sums the par of every hole on the player's tee for each of the player's rounds whose ID
    ''' objRounds.Contains accepts. Example: two selected rounds on par-72 tees give 144.
    ''' </summary>
    Public Function TotalTournamentPar(ByVal objPlayer As CTournamentPlayer, ByVal objRounds As CRounds) As Integer
        Dim nTotalPar As Integer
        Dim objRounds2 As CTournamentPlayerRounds = objPlayer.PlayerRounds
        Dim objHoles As CCourseHoles
        For Each objRound2 As CTournamentPlayerRound In objRounds2
            If objRounds.Contains(objRound2.TournamentRoundID) Then
                objHoles = objRound2.TournamentTee.TeeObject.Holes
                For Each objHole As CCourseHole In objHoles
                    nTotalPar += objHole.Par
                Next
            End If
        Next
        Return nTotalPar
    End Function

    ''' <summary>
    ''' Formats the integer tournament ID into a call of the dbo.ReportScoringNewspaperPlayer
    ''' function and returns the rows TPPDatabase.PopulateDataTable reads.
    ''' </summary>
    Private Function NewspaperPlayerListing(ByVal nTournamentID As Integer) As DataTable
        Dim szSQL As String

        szSQL = String.Format("SELECT * FROM dbo.ReportScoringNewspaperPlayer({0})", nTournamentID)
        Return TPPDatabase.PopulateDataTable(szSQL)

    End Function

    ''' <summary>
    ''' Builds one newspaper line per ID from the round table, sorted by ID and round. With several
    ''' rounds, the round totals are joined by "-" and the final round adds "--" and the overall
    ''' subtotal, as in "70-72-68--210". With one round the line is front, back and total, as in
    ''' "36-35--71". When bPlayersAndTeams is set, each player is keyed with TeamID and gets a
    ''' position within the team by overall rank.
    ''' </summary>
    Private Function NewspaperBuildTable(ByVal bTeams As Boolean, ByVal bPlayersAndTeams As Boolean,
        ByVal nMaxRound As Integer, ByVal bMultipleRounds As Boolean, ByVal bGross As Boolean,
        ByVal dsResult As DataSet, ByVal nScoreType As TPPScoreType) As DataTable
        Dim nPlayerPrevious, nPlayerCurrent, nCurrentRound, nPosition As Integer
        Dim dtTotal, dtRound, dtOrigin As DataTable
        Dim sbSort As StringBuilder
        Dim dvDisplay As DataView
        Dim hbScoreline As StringBuilder

        Dim drLit, drNew As DataRow


        Dim szIDColumn As String
        Dim szPositionRoundText As String = Nothing
        Dim nTeamPrevious As Integer
        Dim szTable As String
        Dim szTableComplete As String
        Dim szTableRound As String
        If bGross Then
            If bTeams Then
                szTableComplete = ScoringTableTeamGrossNewspaper
                szTableRound = ScoringTableTeamGrossRound
                szTable = ScoringTableTeamGross
            Else
                szTableComplete = ScoringTablePlayerGrossNewspaper
                szTableRound = ScoringTablePlayerGrossRound
                szTable = ScoringTablePlayerGross
            End If
        Else
            If bTeams Then
                szTableComplete = ScoringTableTeamNetNewspaper
                szTableRound = ScoringTableTeamNetRound
                szTable = ScoringTableTeamNet
            Else
                szTableComplete = ScoringTablePlayerNetNewspaper
                szTableRound = ScoringTablePlayerNetRound
                szTable = ScoringTablePlayerNet
            End If
        End If

        dtRound = dsResult.Tables(szTableRound)
        dtTotal = New DataTable(szTableComplete)
        With dtTotal.Columns
            If bTeams Then
                .Add(mc_szIDTeam, GetType(Integer))
                szIDColumn = mc_szIDTeam
            Else
                szIDColumn = mc_szIDPlayer
                .Add(mc_szIDPlayer, GetType(Integer))
                If bPlayersAndTeams Then
                    .Add(mc_szIDTeam, GetType(Integer))
                    .Add(mc_szColumnPosition, GetType(Integer))
                End If
            End If
            .Add(mc_szColumnNewspaper, GetType(String))
        End With

        ' Works on a copy, so setting its primary key leaves the table in dsResult unchanged. The
        ' key is the ID plus TeamID when players are listed with teams.
        dtOrigin = dsResult.Tables(szTable).Copy
        If Not bTeams AndAlso bPlayersAndTeams Then
            dtOrigin.PrimaryKey = New DataColumn() {dtOrigin.Columns(szIDColumn), dtOrigin.Columns(mc_szIDTeam)}
        Else
            dtOrigin.PrimaryKey = New DataColumn() {dtOrigin.Columns(szIDColumn)}
        End If

        sbSort = New StringBuilder
        sbSort.Append(szIDColumn)
        sbSort.Append(",")
        sbSort.Append(mc_szColumnRound)
        dvDisplay = New DataView(dtRound)
        dvDisplay.Sort = sbSort.ToString
        hbScoreline = New StringBuilder

        Dim nTeamID As Integer
        nPlayerPrevious = 0
        For Each drvGolfer As DataRowView In dvDisplay
            nPlayerCurrent = Convert.ToInt32(drvGolfer(szIDColumn))
            If bPlayersAndTeams Then
                nTeamID = Convert.ToInt32(drvGolfer(mc_szIDTeam))
            End If
            ' Control break: a new ID, or a new team for the same player, first flushes the
            ' finished line. A line is written only when nPlayerPrevious is positive, so IDs must
            ' be above 0.
            If nPlayerCurrent <> nPlayerPrevious OrElse (bPlayersAndTeams AndAlso nTeamID <> nTeamPrevious) Then
                If nPlayerPrevious > 0 Then
                    drLit = dtTotal.NewRow
                    drLit(szIDColumn) = nPlayerPrevious
                    If bPlayersAndTeams Then
                        drLit(mc_szIDTeam) = nTeamPrevious
                        drLit(mc_szColumnPosition) = nPosition
                    End If
                    drLit(mc_szColumnNewspaper) = hbScoreline.ToString
                    dtTotal.Rows.Add(drLit)
                End If

                nPlayerPrevious = nPlayerCurrent
                nTeamPrevious = nTeamID

                ' Setting Length to 0 empties the builder for the next ID. The origin row supplies
                ' that ID's rank and subtotal text.
                hbScoreline.Length = 0
                If bPlayersAndTeams Then
                    drNew = dtOrigin.Rows.Find(New Object() {nPlayerCurrent, nTeamID})
                Else
                    drNew = dtOrigin.Rows.Find(nPlayerCurrent)
                End If

                If Not drNew Is Nothing Then
                    nPosition = Convert.ToInt32(drNew(mc_szColumnSubTotalRankNumeric))
                    szPositionRoundText = Convert.ToString(drNew(mc_szColumnSubTotalDisplay))
                End If
            End If

            nCurrentRound = Convert.ToInt32(drvGolfer(mc_szColumnRound))
            With hbScoreline
                If bMultipleRounds Then
                    If .Length > 0 Then
                        .Append("-")
                    End If
                    .Append(Convert.ToString(drvGolfer(mc_szColumnTotalDisplay)))

                    If nMaxRound = nCurrentRound Then
                        .Append("--")
                        .Append(szPositionRoundText)
                    End If
                Else
                    .Append(Convert.ToString(drvGolfer(mc_szColumnFrontDisplay)))
                    .Append("-")
                    .Append(Convert.ToString(drvGolfer(mc_szColumnBackDisplay)))
                    .Append("--")
                    .Append(Convert.ToString(drvGolfer(mc_szColumnTotalDisplay)))
                End If
            End With
        Next
        ' Flushes the last ID, which has no following row to trigger the break.
        If nPlayerPrevious > 0 Then
            drLit = dtTotal.NewRow
            drLit(szIDColumn) = nPlayerPrevious
            If bPlayersAndTeams Then
                drLit(mc_szIDTeam) = nTeamPrevious
                drLit(mc_szColumnPosition) = nPosition
            End If
            drLit(mc_szColumnNewspaper) = hbScoreline.ToString
            dtTotal.Rows.Add(drLit)
        End If

        ' Replaces each position with a 1-based place within the team, ordered by overall rank:
        ' members ranked 12, 3 and 40 become 2, 1 and 3.
        If bPlayersAndTeams Then
            Dim nTeamPosition As Integer
            dvDisplay = New DataView(dtTotal)
            sbSort.Length = 0
            sbSort.Append(mc_szIDTeam)
            sbSort.Append(",")
            sbSort.Append(mc_szColumnPosition)
            dvDisplay.Sort = sbSort.ToString

            nPlayerPrevious = 0

            For Each dvPos As DataRowView In dvDisplay
                nPlayerCurrent = Convert.ToInt32(dvPos(mc_szIDTeam))
                If nPlayerCurrent <> nPlayerPrevious Then
                    nTeamPosition = 1
                    nPlayerPrevious = nPlayerCurrent
                End If
                dvPos.Row(mc_szColumnPosition) = nTeamPosition
                nTeamPosition += 1
            Next
        End If

        Return dtTotal
    End Function


    ''' <summary>
    ''' Runs individual skins scoring over every round of one tournament, loaded by a fixed ID, and
    ''' writes the result as XML. Any exception is shown in a message box.
    ''' </summary>
    Shared Sub Test()
        Dim objScores As New CScoringPostProcess
        Dim objEngine As New GARMEREX.TPP.BusinessLayer.CTPPEngine(True)
        Dim objTournament As CTournament = objEngine.Tournaments.Find(117)
        Dim objRounds As New CRounds
        For Each objRound As CTournamentRound In objTournament.Rounds
            objRounds.Add(objRound.TournamentRoundID)
        Next

        Dim dsResult As DataSet
        Try
            dsResult = objScores.RunScoringSkins(False, objRounds)
            dsResult.WriteXml("c:\ac.xml")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

End Class
