' Builds prize result tables from scoring data and fills them with prize values. BuildDataTable
' filters a scoring table into a result table keyed by ID, or by ID plus round. AssignPrizes and
' AssignRoundPrizes then write Prize and PrizeDisplay from a CPrizeDistribution,
' MergeOverallAndRoundPrizes folds round amounts into the overall table as a bonus, and
' Remove2Prizes settles entries that appear in both the gross and net tables. Every step reports
' progress through the engine by changing one shared args object, scaled into the range
' StartPercentage to StartPercentage + PercentageSize.
Option Strict Off
Option Explicit On 
Imports System.Text
Imports System.Data

Friend Class CPrizeDistributionCalculation

    ''' <summary>
    ''' Column names read from the scoring tables; result tables reuse the Rank, FlightID and Round
    ''' names, so the constants serve both sides.
    ''' </summary>
    Friend Const mc_szScoringColumnTournamentPlayerID As String = "TournamentPlayerID"
    Friend Const mc_szScoringColumnTeamID As String = "TeamID"
    Friend Const mc_szScoringColumnSubTotalRankNumeric As String = "SubTotalRankNumeric"
    Friend Const mc_szScoringColumnSubTotalRank As String = "SubTotalRank"
    Friend Const mc_szScoringColumnTotalRankNumeric As String = "RankNumeric"
    Friend Const mc_szScoringColumnTotalRank As String = "Rank"
    Friend Const mc_szScoringColumnStatusID As String = "StatusID"
    Friend Const mc_szScoringColumnCut As String = "Cut"
    Friend Const mc_szScoringColumnSubTotalX As String = "SubTotalX"
    Friend Const mc_szScoringColumnTotalX As String = "TotalX"
    Friend Const mc_szScoringColumnFlightID As String = "FlightID"
    Friend Const mc_szScoringColumnRoundID As String = "Round"

    ''' <summary>
    ''' Maps this object's local progress fractions into the caller's overall range: with
    ''' StartPercentage 50 and PercentageSize 20, the 0.25 checkpoint reports 55.
    ''' </summary>
    Public StartPercentage As Double
    Public PercentageSize As Double

    Private m_objEngine As CTPPPrizeEngine

    ''' <summary>
    ''' One args object is changed and raised by every progress call, so Text carries over to later
    ''' calls that set only Value.
    ''' </summary>
    Private m_objArgs As TPPPrizeEngineProgressEventArgs = New TPPPrizeEngineProgressEventArgs

    ''' <summary>
    ''' When False, progress values still update m_objArgs but no event is raised; AssignPrizes
    ''' still reads m_objArgs.Value at its end.
    ''' </summary>
    Private m_bEvents As Boolean

    Public Sub New(ByVal objEngine As CTPPPrizeEngine, Optional ByVal bEvents As Boolean = True)
        MyBase.New()

        m_objEngine = objEngine

        m_bEvents = bEvents

        StartPercentage = 0
        PercentageSize = 100

        m_objArgs.Text = "Building Distribution"
        m_objArgs.Value = 0

    End Sub

    Private Sub SendProgressMessage(ByVal dblPct As Double)
        ' Convert.ToInt32 rounds to the nearest integer, with halves going to the even number, so
        ' 12.5 reports 12; the Text from the previous call is kept.
        m_objArgs.Value = Convert.ToInt32(dblPct)
        If m_bEvents Then
            m_objEngine.RaiseProgressEvent(m_objArgs)
        End If
    End Sub

    Private Sub SendProgressMessage(ByVal szText As String, ByVal dblPct As Double)
        m_objArgs.Text = szText
        SendProgressMessage(dblPct)
    End Sub

    ''' <summary>
    ''' Changes only the text; Value keeps whatever the last percentage call set.
    ''' </summary>
    Private Sub SendProgressMessage(ByVal szText As String)
        m_objArgs.Text = szText
        If m_bEvents Then
            m_objEngine.RaiseProgressEvent(m_objArgs)
        End If
    End Sub

    Public Sub SendProgressMessage()
        ' Clears both fields before raising; AssignPrizes sends this once the reported value
        ' reaches 100.
        m_objArgs.Text = Nothing
        m_objArgs.Value = 0
        If m_bEvents Then
            m_objEngine.RaiseProgressEvent(m_objArgs)
        End If
    End Sub

    ''' <summary>
    ''' Counts distinct values in the Round column; an empty table returns 0, and ArrayList.Contains
    ''' searches linearly, so cost grows with rows times rounds.
    ''' </summary>
    Public Function RoundCount(ByVal dtScoring As DataTable) As Integer

        Dim nCount As Integer
        Dim alRounds As ArrayList = New ArrayList
        Dim drScoring As DataRow
        Dim nRound As Integer

        For Each drScoring In dtScoring.Rows
            nRound = Convert.ToInt32(drScoring(mc_szScoringColumnRoundID))
            If Not alRounds.Contains(nRound) Then
                nCount = nCount + 1
                alRounds.Add(nRound)
            End If
        Next

        Return nCount

    End Function

    Public Function MultipleRound(ByVal dsScoring As DataSet) As Boolean
        ' Expects the DataSet to hold a table named PLAYERGROSSROUND; True only when it holds more
        ' than one distinct round.
        Return (RoundCount(dsScoring.Tables("PLAYERGROSSROUND")) > 1)
    End Function

    ''' <summary>
    ''' Deletes every row whose rank is above nLastRank. The index advances only when a row stays,
    ''' because RemoveAt shifts the following rows down into the current slot. AcceptChanges commits
    ''' the deletions so that later loops see only the rows that remain.
    ''' </summary>
    Public Sub ReduceListSize(ByRef dt As DataTable, ByVal nLastRank As Integer, Optional ByVal szRankColumn As String = "Rank")

        Dim nIdx As Integer = 0
        Dim drCur As DataRow
        Dim nRank As Integer

        Do While nIdx < dt.Rows.Count
            drCur = dt.Rows(nIdx)
            nRank = Convert.ToInt32(drCur(szRankColumn))
            If nRank > nLastRank Then
                dt.Rows.RemoveAt(nIdx)
            Else
                nIdx = nIdx + 1
            End If
        Loop
        dt.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Averages distribution values over a block of nCount entries tied at nStartRank. Without
    ''' AwardFull each entry takes the next position: with values 100, 60 and 40 and three entries
    ''' tied at rank 2, it sums indexes 1, 2 and 3 as 60 + 40 + 0, since index 3 is past Count, or
    ''' the cut value when bUseNonCutValue is set, and gets 100/3. With AwardFull every entry uses
    ''' the rank-2 value, so the average is 60. Callers always pass nCount of at least 1.
    ''' </summary>
    Private Function NumericTiedPrizes(ByVal nStartRank As Integer, ByVal nCount As Integer, ByVal objDetail As CPrizeDistributionDetail, ByVal bUseNonCutValue As Boolean, ByVal decNonCutValue As Decimal, ByVal bAwardFull As Boolean) As Decimal

        Dim decValue As Decimal
        Dim decCurrent As Decimal
        Dim nIdx As Integer
        Dim nRank As Integer
        Dim nSize As Integer = objDetail.Count

        For nIdx = 0 To nCount - 1
            If bAwardFull Then
                nRank = nStartRank - 1
            Else
                nRank = nStartRank + nIdx - 1
            End If
            If nRank >= nSize Then
                If bUseNonCutValue Then
                    decCurrent = decNonCutValue
                Else
                    decCurrent = 0
                End If
            Else
                decCurrent = objDetail.ValueRawDecimal(nRank)
            End If
            decValue = decValue + decCurrent
        Next

        decValue = decValue / nCount

        Return decValue

    End Function

    ''' <summary>
    ''' Appends one result row built from a scoring view row. Round tables copy the total rank
    ''' fields and the round number; other tables copy the subtotal rank fields. ID comes from
    ''' TeamID or TournamentPlayerID depending on bTeams. Prize columns are left empty for
    ''' AssignPrizes to fill.
    ''' </summary>
    Private Function AddRowToResults(ByRef dtResult As DataTable, ByRef drvScoring As DataRowView, ByVal bTeams As Boolean, ByVal bRound As Boolean) As DataRow

        Dim drResult As DataRow
        drResult = dtResult.NewRow

        If bRound Then
            drResult(mc_szScoringColumnTotalRank) = drvScoring(mc_szScoringColumnTotalRankNumeric)
            drResult("RankDisplay") = drvScoring(mc_szScoringColumnTotalRank)
            drResult(mc_szScoringColumnRoundID) = drvScoring(mc_szScoringColumnRoundID)
        Else
            drResult(mc_szScoringColumnTotalRank) = drvScoring(mc_szScoringColumnSubTotalRankNumeric)
            drResult("RankDisplay") = drvScoring(mc_szScoringColumnSubTotalRank)
        End If

        drResult(mc_szScoringColumnFlightID) = drvScoring(mc_szScoringColumnFlightID)

        Dim nID As Integer
        If bTeams Then
            nID = Convert.ToInt32(drvScoring(mc_szScoringColumnTeamID))
        Else
            nID = Convert.ToInt32(drvScoring(mc_szScoringColumnTournamentPlayerID))
        End If
        drResult("ID") = nID

        dtResult.Rows.Add(drResult)

        Return drResult

    End Function

    ' Rebuilds the RankDisplay column from the Rank column
    ' necessary as the RankDisplay is manipulated
    ' when a prize is assigned to a rank:
    Public Shared Sub RankDisplay(ByRef dtValue As DataTable, Optional ByVal nFlightID As Integer = 0)

        ' True once the first row of the current rank group has been relabeled with the T prefix.
        Dim bSeen As Boolean
        Dim objCurrentRowView As DataRowView

        Dim dv As DataView = New DataView(dtValue)

        If nFlightID > 0 Then
            dv.RowFilter = String.Format("{0} = {1}", mc_szScoringColumnFlightID, nFlightID)
        End If
        ' Sorting by the numeric rank places tied rows next to each other, which the single pass
        ' below relies on.
        dv.Sort = mc_szScoringColumnTotalRank

        Dim nCurrentRank As Integer
        Dim nRank As Integer
        Dim drvCurrent As DataRowView
        For Each drvCurrent In dv
            nRank = Convert.ToInt32(drvCurrent(mc_szScoringColumnTotalRank))
            ' Ranks 1, 2, 2, 4 become "1", "T2", "T2", "4": the first row of a tie is relabeled
            ' when the second row appears. Rows ranked Integer.MaxValue get no display.
            If nRank = Integer.MaxValue Then
                drvCurrent.Row("RankDisplay") = System.DBNull.Value
            ElseIf nCurrentRank <> nRank Then
                objCurrentRowView = drvCurrent
                drvCurrent.Row("RankDisplay") = nRank.ToString
                nCurrentRank = nRank
                bSeen = False
            Else
                If Not bSeen Then
                    objCurrentRowView.Row("RankDisplay") = String.Format("T{0}", nRank)
                    bSeen = True
                End If
                drvCurrent.Row("RankDisplay") = String.Format("T{0}", nRank)
            End If
        Next

    End Sub

    Public Sub CombineDataTable(ByRef dtResult As DataTable, ByRef dtFlightResult As DataTable)

        Dim dr As DataRow
        Dim drObject() As Object

        For Each dr In dtFlightResult.Rows
            drObject = dr.ItemArray
            dtResult.Rows.Add(drObject)
        Next

    End Sub

    Public Function BuildDataTable(ByVal bTeams As Boolean, ByVal szTableName As String, ByVal dtScoringResults As DataTable, Optional ByVal nFlightID As Integer = 0, Optional ByVal bRoundOnly As Boolean = False) As DataTable

        Dim dv As DataView
        Dim dt As DataTable

        ' Progress checkpoints here are 0, 5, 10 and 25 percent of PercentageSize.
        SendProgressMessage(StartPercentage)
        dt = New DataTable(szTableName)
        With dt.Columns
            .Add("ID", GetType(System.Int32))
            .Add(mc_szScoringColumnTotalRank, GetType(System.Int32))
            .Add(mc_szScoringColumnFlightID, GetType(System.Int32))
            .Add("RankDisplay", GetType(System.String))
            .Add("Prize", GetType(System.Decimal))
            .Add("PrizeDisplay", GetType(System.String))
            If bRoundOnly Then
                .Add(mc_szScoringColumnRoundID, GetType(System.Int32))
            End If
        End With

        SendProgressMessage(StartPercentage + (0.05 * PercentageSize))
        Dim sb As System.Text.StringBuilder = New StringBuilder
        With sb
            If bRoundOnly Then
                .Append(mc_szScoringColumnTotalX)
            Else
                .Append(mc_szScoringColumnSubTotalX)
            End If
            .Append(" = 0 AND ")
            .Append(mc_szScoringColumnCut)
            .Append(" = 0 AND ")
            .Append(mc_szScoringColumnStatusID)
            .Append(" = ")
            .Append(Convert.ToInt32(1))

            If nFlightID > 0 Then
                .Append(" AND ")
                .Append(mc_szScoringColumnFlightID)
                .Append(" = ")
                .Append(nFlightID)

            End If

        End With

        Dim szSort As String
        If bRoundOnly Then
            szSort = mc_szScoringColumnTotalRankNumeric
        Else
            szSort = mc_szScoringColumnSubTotalRankNumeric
        End If

        dv = New DataView(dtScoringResults, sb.ToString, szSort, DataViewRowState.CurrentRows)
        SendProgressMessage(StartPercentage + (0.1 * PercentageSize))

        Dim drvScoring As DataRowView
        For Each drvScoring In dv
            AddRowToResults(dt, drvScoring, bTeams, bRoundOnly)
        Next

        If bRoundOnly Then
            ' Round tables need ID plus Round as the key because a player appears once per round;
            ' Remove2Prizes and MergeOverallAndRoundPrizes rely on Rows.Find with these keys.
            dt.PrimaryKey = New DataColumn() {dt.Columns("ID"), dt.Columns(mc_szScoringColumnRoundID)}
        Else
            dt.PrimaryKey = New DataColumn() {dt.Columns("ID")}
        End If
        dt.AcceptChanges()
        SendProgressMessage(StartPercentage + (0.25 * PercentageSize))

        Return dt

    End Function

    Public Sub MergeOverallAndRoundPrizes(ByVal nType As TPPPrizeTypes, ByVal nDecimal As Integer, ByRef dtResult As DataTable, ByRef dtResultRound As DataTable, Optional ByVal nFlightID As Integer = 0)

        ' Missing columns are added so the method can run on a table that already has them.
        With dtResult.Columns
            If Not .Contains("Overall") Then
                .Add("Overall", GetType(Decimal))
            End If
            If Not .Contains("OverallDisplay") Then
                .Add("OverallDisplay", GetType(String))
            End If
            If Not .Contains("Bonus") Then
                .Add("Bonus", GetType(Decimal))
            End If
            If Not .Contains("BonusDisplay") Then
                .Add("BonusDisplay", GetType(String))
            End If
        End With

        Dim drResult As DataRow
        Dim drResultRound As DataRow

        Dim decCurrent As Decimal
        Dim decTotal As Decimal
        Dim decBonus As Decimal
        Dim nIdx As Integer
        Dim nID As Integer
        ' Clear out existing totals
        For Each drResult In dtResult.Rows
            ' Overall keeps the prize held before bonuses and Bonus starts at zero, so the round
            ' amounts added below are tracked apart from it.
            drResult("Overall") = drResult("Prize")
            drResult("OverallDisplay") = drResult("PrizeDisplay")
            drResult("Bonus") = Decimal.Zero
            drResult("BonusDisplay") = CPrizeDistributionDetail.ValueFormatted(0, nType, nDecimal)
        Next

        nIdx = 0
        Do While nIdx < dtResult.Rows.Count

            ' Rows ranked Integer.MaxValue are removed before merging; the index advances only
            ' when a row is kept.
            If Convert.ToInt32(dtResult.Rows(nIdx)(mc_szScoringColumnTotalRank)) = Integer.MaxValue Then
                dtResult.Rows.RemoveAt(nIdx)
            Else
                nIdx = nIdx + 1
            End If

        Loop

        ' Each round prize row is found by ID alone, so dtResult needs a single-column ID primary
        ' key. A player who wins two rounds gets both amounts: an overall 500 plus round prizes of
        ' 100 and 50 gives Prize 650, Bonus 150 and Overall 500.
        For Each drResultRound In dtResultRound.Rows

            decCurrent = Convert.ToDecimal(drResultRound("Prize"))
            nID = Convert.ToInt32(drResultRound("ID"))
            drResult = dtResult.Rows.Find(nID)
            If drResult Is Nothing Then
                ' It's possible that some people won round prizes but not overall prizes
                drResult = dtResult.NewRow
                ' Rows added for round-only winners get the Unranked rank and no rank display;
                ' FlightID is set only when a flight is given.
                drResult(mc_szScoringColumnTotalRank) = TPPMerchandiseConstants.Unranked
                drResult("RankDisplay") = System.DBNull.Value
                drResult("Bonus") = Decimal.Zero
                drResult("BonusDisplay") = CPrizeDistributionDetail.ValueFormatted(0, nType, nDecimal)
                drResult("Overall") = Decimal.Zero
                drResult("OverallDisplay") = CPrizeDistributionDetail.ValueFormatted(0, nType, nDecimal)
                If nFlightID <> 0 Then
                    drResult(mc_szScoringColumnFlightID) = nFlightID
                End If

                drResult("ID") = nID
                dtResult.Rows.Add(drResult)
                decTotal = decCurrent
            Else
                decTotal = Convert.ToDecimal(drResult("Prize"))
                decTotal = decTotal + decCurrent
            End If
            drResult("Prize") = decTotal
            drResult("PrizeDisplay") = CPrizeDistributionDetail.ValueFormatted(decTotal, nType, nDecimal)
            decBonus = Convert.ToDecimal(drResult("Bonus"))
            decBonus = decBonus + decCurrent
            drResult("Bonus") = decBonus
            drResult("BonusDisplay") = CPrizeDistributionDetail.ValueFormatted(decBonus, nType, nDecimal)
        Next

        dtResult.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Splits each round's RoundValue equally among the round's leaders. ReduceListSize first drops
    ''' every row ranked above 1, across all flights and not only the filtered one. The first pass
    ''' counts rows per round in round order; the second writes the share. Two players tied in a
    ''' round with RoundValue 50 each receive 25.
    ''' </summary>
    Public Sub AssignRoundPrizes(ByRef dtResult As DataTable, ByVal objDist As CPrizeDistribution, ByVal dsScoring As DataSet, ByVal bTeams As Boolean, ByVal bGross As Boolean, Optional ByVal nFlightID As Integer = 0)

        Dim hsPrizes As Hashtable = New Hashtable

        ReduceListSize(dtResult, 1, mc_szScoringColumnTotalRank)

        Dim dv As DataView = New DataView(dtResult)
        If nFlightID > 0 Then
            dv.RowFilter = String.Format("{0} = {1}", mc_szScoringColumnFlightID, nFlightID)
        End If
        dv.Sort = mc_szScoringColumnRoundID

        Dim drv As DataRowView
        Dim nCurrentRound As Integer
        Dim nRound As Integer
        Dim nCount As Integer
        Dim decValue As Decimal
        Dim szValue As String

        For Each drv In dv
            nRound = Convert.ToInt32(drv(mc_szScoringColumnRoundID))
            If nCurrentRound <> nRound Then
                ' The group that just ended is recorded only after nCurrentRound has been set to a
                ' positive round, so the zero start value never adds an entry.
                If nCurrentRound > 0 Then
                    decValue = objDist.RoundValue / nCount
                    hsPrizes.Add(nCurrentRound, decValue)
                End If
                nCurrentRound = nRound
                nCount = 1
            Else
                nCount = nCount + 1
            End If
        Next

        If nCurrentRound > 0 Then

            decValue = objDist.RoundValue / nCount
            hsPrizes.Add(nCurrentRound, decValue)

        End If

        nCurrentRound = 0
        For Each drv In dv
            nRound = Convert.ToInt32(drv(mc_szScoringColumnRoundID))
            ' The formatted text is built once per round and reused for each tied row in that
            ' round.
            If nCurrentRound <> nRound Then
                decValue = Convert.ToDecimal(hsPrizes(nRound))
                szValue = CPrizeDistributionDetail.ValueFormatted(decValue, objDist.Type, objDist.DecimalPlaces)
                nCurrentRound = nRound
            End If
            drv.Row("Prize") = decValue
            drv.Row("PrizeDisplay") = szValue
        Next

    End Sub

    '******************************************************************************************
    ' This subroutine assigns prizes to the Prize column of the datatable passed in
    '******************************************************************************************
    Public Sub AssignPrizes(ByRef dtResult As DataTable, ByVal objDist As CPrizeDistribution, Optional ByVal bTrimList As Boolean = True, Optional ByVal nFlightID As Integer = 0, Optional ByVal szRankColumn As String = "Rank", Optional ByVal szFlightColumn As String = "FlightID", Optional ByVal szPrizeColumn As String = "Prize", Optional ByVal szPrizeColumnDisplay As String = "PrizeDisplay", Optional ByVal bZeroAsNull As Boolean = False)

        Dim dv As DataView

        Dim objDetail As CPrizeDistributionDetail
        Dim objPrizeType As TPPPrizeTypes

        ' Prizes are assigned in three steps: optional trimming of rows past the distribution,
        ' then writing merchandise text by rank, or for cash types averaging the distribution over
        ' tied ranks with NumericTiedPrizes and writing the result to every row of the tie.
        objDetail = objDist.Detail
        objPrizeType = objDist.Type

        SendProgressMessage(StartPercentage + (0.5 * PercentageSize))

        If bTrimList Then
            ' For merchandise, or when no cut value is used, rows ranked past the distribution's
            ' Count can win nothing and are removed: a Count of 10 gives the filter "Rank > 10".
            ' Select returns a separate array, so rows can be removed while looping over it.
            ' Otherwise those rows stay to receive CutValue.
            If objPrizeType = TPPPrizeTypes.Merchandise OrElse Not objDist.CutValueUse Then
                Dim nSize As Integer = objDetail.Count
                Dim szFilter As String = String.Format("{0} > {1}", szRankColumn, nSize)
                'Reduce the size of the result datatable to the number of values in the distribution
                Dim drToRemove() As DataRow = dtResult.Select(szFilter)
                For n As Integer = 0 To drToRemove.Length - 1
                    dtResult.Rows.Remove(drToRemove(n))
                Next
            End If
        End If
        SendProgressMessage(StartPercentage + (0.6 * PercentageSize))

        dv = New DataView(dtResult)
        If nFlightID > 0 Then
            dv.RowFilter = String.Format("{0} = {1}", szFlightColumn, nFlightID)
        End If
        dv.Sort = szRankColumn

        ' Merchandise is not averaged across ties: each row takes the raw string at its own rank,
        ' so tied rows share one item.
        If objPrizeType = TPPPrizeTypes.Merchandise Then

            Dim drv As DataRowView
            Dim nRank As Integer
            Dim szValue As String
            Dim nCurrent As Integer = 0
            Dim nTotal As Integer = dv.Count

            For Each drv In dv
                'Determine rank of the player
                nRank = Convert.ToInt32(drv.Item(szRankColumn))
                'Get prize from the distribution of the player's rank
                szValue = objDetail.ValueRawString(nRank - 1)

                'Store both prize value and prize value display string
                drv.Row(szPrizeColumnDisplay) = szValue
                ' For merchandise the Prize column holds the rank number, not a money value.
                drv.Row(szPrizeColumn) = nRank
                nCurrent = nCurrent + 1
                Call SendProgressMessage(StartPercentage + (0.6 + 0.4 * nCurrent / nTotal) * PercentageSize)
            Next

        Else

            Dim nRank As Integer
            Dim szValue As String
            Dim hsPrizes As Hashtable = New Hashtable
            Dim drv As Data.DataRowView
            Dim nCurrent As Integer = 0
            Dim nTotal As Integer = dv.Count
            Dim nPrizePos As Integer
            Dim nCurrentRank As Integer = 0
            Dim nCount As Integer
            Dim decPrize As Decimal

            ' First pass: walks the rank-sorted view and counts the size of each tie group. Ranks
            ' 1, 2, 2, 4 give groups (1, 1), (2, 2) and (4, 1), and each group's average is stored
            ' by rank.
            While nPrizePos < dv.Count

                drv = dv.Item(nPrizePos)
                nRank = Convert.ToInt32(drv.Item(szRankColumn))

                If nRank <> nCurrentRank Then
                    If nCurrentRank > 0 Then
                        ' Calculate prize and add to hashtable
                        decPrize = NumericTiedPrizes(nCurrentRank, nCount, objDetail, objDist.CutValueUse, objDist.CutValue, objDist.AwardFull)
                        hsPrizes.Add(nCurrentRank, decPrize)
                    End If
                    nCurrentRank = nRank
                    nCount = 1
                Else
                    nCount = nCount + 1
                End If

                ' Increment the loop
                nPrizePos = nPrizePos + 1
                nCurrent = nCurrent + 1
                Call SendProgressMessage(StartPercentage + (0.6 + 0.3 * nCurrent / nTotal) * PercentageSize)
            End While

            If nCurrentRank > 0 Then
                ' Calculate prize and add to hashtable
                decPrize = NumericTiedPrizes(nCurrentRank, nCount, objDetail, objDist.CutValueUse, objDist.CutValue, objDist.AwardFull)
                hsPrizes.Add(nCurrentRank, decPrize)
            End If

            ' add the pricing information back to the result table
            nCurrent = 0
            nTotal = dv.Count
            For Each drv In dv
                nRank = Convert.ToInt32(drv.Item(szRankColumn))
                decPrize = Decimal.Zero
                ' Ranks with no stored prize, such as rank 0 or lower, get zero.
                If hsPrizes.ContainsKey(nRank) Then
                    decPrize = Convert.ToDecimal(hsPrizes(nRank))
                End If
                drv.Row(szPrizeColumn) = decPrize
                ' Value Formatted
                szValue = CPrizeDistributionDetail.ValueFormatted(decPrize, objPrizeType, objDist.DecimalPlaces)
                ' bZeroAsNull blanks only the display text; the Prize column still holds 0.
                If bZeroAsNull AndAlso decPrize = Decimal.Zero Then
                    szValue = Nothing
                End If

                drv.Row(szPrizeColumnDisplay) = szValue

                nCurrent = nCurrent + 1
                Call SendProgressMessage(StartPercentage + (0.9 + 0.1 * nCurrent / nTotal) * PercentageSize)
            Next

        End If

        dtResult.AcceptChanges()

        Call SendProgressMessage(StartPercentage + (PercentageSize))
        ' Value holds the rounded integer, so the reset message goes out only when this call's
        ' range ends at 100 or higher.
        If m_objArgs.Value >= 100 Then
            Call SendProgressMessage()
        End If

    End Sub

    ' This routine keeps an individual from winning a prize in both the gross and net prize datatables
    '   - The individual keeps the list position with the better rank and is removed from the other list
    '   - Ranks are recalculated in both gross and net datatables
    Public Sub Remove2Prizes(ByRef dtGross As DataTable, ByRef dtNet As DataTable, ByVal nGrossSize As Integer, ByVal nNetSize As Integer, Optional ByVal bRoundOnly As Boolean = False)

        ' Walks the gross rows by index and looks up the same entrant in the net table, by ID or
        ' by ID plus Round. dtNet needs the matching primary key. Progress moves from 25 to 50
        ' percent of PercentageSize.
        SendProgressMessage(StartPercentage + (0.25 * PercentageSize))
        Dim nGrossIdx As Integer = 0
        Dim nGrossSizeMax As Integer = dtGross.Rows.Count
        Dim nCounter As Integer = 0
        Dim nTotal As Integer = nGrossSizeMax

        Do While nGrossIdx < nGrossSizeMax
            Dim drGross As DataRow = dtGross.Rows(nGrossIdx)
            Dim nID As Integer = Convert.ToInt32(drGross("ID"))
            Dim nGrossRank As Integer = Convert.ToInt32(drGross(mc_szScoringColumnTotalRank))
            Dim nRound As Integer
            Dim drNet As DataRow
            If bRoundOnly Then
                nRound = Convert.ToInt32(drGross(mc_szScoringColumnRoundID))
                drNet = dtNet.Rows.Find(New Object() {nID, nRound})
            Else
                drNet = dtNet.Rows.Find(nID)
            End If
            If Not drNet Is Nothing Then
                Dim nNetRank As Integer = Convert.ToInt32(drNet(mc_szScoringColumnTotalRank))
                ' A tie between the two ranks favors gross. With sizes of 5, a player ranked gross
                ' 3 and net 1 loses the gross row, and gross ranks 4 and above move down by one.
                If nGrossRank <= nNetRank AndAlso nGrossRank <= nGrossSize Then
                    dtNet.Rows.Remove(drNet)
                    ' The net removal does not shift the gross table, so the gross index moves on.
                    nGrossIdx = nGrossIdx + 1
                    ' Reassign ranks
                    For Each drNet In dtNet.Rows
                        Dim nRank As Integer = Convert.ToInt32(drNet(mc_szScoringColumnTotalRank))
                        If nRank > nNetRank Then
                            ' Ranks are closed up by one. If two entries are tied at 2 and one is
                            ' removed, the next rank 4 becomes 3 and the remaining entry keeps
                            ' rank 2.
                            drNet(mc_szScoringColumnTotalRank) = nRank - 1
                        End If
                    Next

                ElseIf nNetRank <= nNetSize Then
                    dtGross.Rows.Remove(drGross)
                    ' The gross index is not advanced because the next row has shifted into this
                    ' slot; the loop bound shrinks to match.
                    nGrossSizeMax = nGrossSizeMax - 1
                    For Each drGross In dtGross.Rows
                        Dim nRank As Integer = Convert.ToInt32(drGross(mc_szScoringColumnTotalRank))
                        If nRank > nGrossRank Then
                            drGross(mc_szScoringColumnTotalRank) = nRank - 1
                        End If
                    Next

                Else
                    ' The entrant wins in neither table within the sizes, so both rows are left
                    ' for the trimming below.
                    nGrossIdx = nGrossIdx + 1
                End If
            Else
                nGrossIdx = nGrossIdx + 1

            End If

            nCounter = nCounter + 1
            Call SendProgressMessage(StartPercentage + (0.25 + 0.2 * nCounter / nTotal) * PercentageSize)
        Loop

        ' Trimming happens only after all renumbering, so entries moved up into prize positions
        ' keep their places; both displays are then rebuilt for every flight.
        Call ReduceListSize(dtGross, nGrossSize, mc_szScoringColumnTotalRank)
        Call ReduceListSize(dtNet, nNetSize, mc_szScoringColumnTotalRank)

        Call RankDisplay(dtGross, 0)
        Call RankDisplay(dtNet, 0)
        Call SendProgressMessage(StartPercentage + (0.5 * PercentageSize))

    End Sub

End Class
