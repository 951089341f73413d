' Works out merchandise prize results and season-long points for tournaments, and loads and saves
' the list of tournaments that make up a season points setup. CTPPPrizeEngine splits gross and net
' prizes one flight at a time and merges the per-flight tables into one gross and one net result
' table. It also sums per-tournament prize rows and manual bonus rows into a per-player points
' summary, which it ranks and can give prizes to or cut to a leaderboard size.
' CSeasonPointsSetupTournaments loads its rows in stored position order and writes them back in
' collection order. The module supplies table-name lookups and the last-modified check that the
' collections use to decide when to reload.
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.Utilities
Imports System.Text
Imports GARMEREX.TPP.Scoring.PostProcess
''' <summary>
''' Entry point for prize work on one CTPPEngine. It caches the distribution, season points and gift
''' certificate collections, and raises Progress on behalf of the calculation helpers.
''' </summary>
Public Class CTPPPrizeEngine
    Implements IDisposable
    ''' <summary>
    ''' Owning engine, which supplies the tournament list used by GetSeasonLongPoints. Dispose sets
    ''' it to Nothing.
    ''' </summary>
    Private m_objTPP As CTPPEngine
    ''' <summary>
    ''' Created on first access by Distributions and reloaded on every later access, as are the next
    ''' two fields by their own properties.
    ''' </summary>
    Private m_objDist As CPrizeDistributions
    Private m_objSeasonPoints As CSeasonPointsSetups
    Private m_objGCList As CGiftCertificates
    ''' <summary>
    ''' Result table names, which match the strings GetTableName returns for each gross/net and
    ''' player/team pair.
    ''' </summary>
    Public Const TableResultsPlayerGross As String = "PlayerGrossPrize"
    Public Const TableResultsTeamGross As String = "TeamGrossPrize"
    Public Const TableResultsPlayerNet As String = "PlayerNetPrize"
    Public Const TableResultsTeamNet As String = "TeamNetPrize"
    Public Const TableResultsColumnID As String = "ID"
    Public Const TableResultsColumnRank As String = "Rank"
    Public Const TableResultsColumnRankDisplay As String = "RankDisplay"
    Public Const TableResultsColumnFlightID As String = "FlightID"
    Public Const TableResultsColumnPrize As String = "Prize"
    Public Const TableResultsColumnPrizeDisplay As String = "PrizeDisplay"
    Friend Const TableResultsColumnRound As String = "Round"
    Public Const TableResultsColumnOverall As String = "Overall"
    Public Const TableResultsColumnOverallDisplay As String = "OverallDisplay"
    Public Const TableResultsColumnBonus As String = "Bonus"
    Public Const TableResultsColumnBonusDisplay As String = "BonusDisplay"
    ''' <summary>
    ''' Names for the two tables GetSeasonLongPoints returns: a per-player summary keyed by PlayerID
    ''' and a per-tournament detail.
    ''' </summary>
    Public Const TableSeasonSummary As String = "PlayerPointsSummary"
    Public Const TableSeasonDetail As String = "PlayerPointsDetail"
    Public Const TableSeasonSummaryColumnID As String = "PlayerID"
    Public Const TableSeasonSummaryColumnRank As String = "Rank"
    Public Const TableSeasonSummaryColumnRankDisplay As String = "RankDisplay"
    Public Const TableSeasonSummaryColumnValue As String = "Value"
    Public Const TableSeasonSummaryColumnValueDisplay As String = "ValueDisplay"
    Public Const TableSeasonSummaryColumnManualValue As String = "ManualValue"
    Public Const TableSeasonSummaryColumnManualValueDisplay As String = "ManualValueDisplay"
    Public Const TableSeasonSummaryColumnPrize As String = "Prize"
    Public Const TableSeasonSummaryColumnPrizeDisplay As String = "PrizeDisplay"
    Public Const TableSeasonDetailTournamentName As String = "TournamentName"
    Public Const TableSeasonDetailTournamentNumber As String = "TournamentNumber"
    ''' <summary>
    ''' The manual bonus table passed to GetSeasonLongPoints is read by these PlayerID and Value
    ''' columns.
    ''' </summary>
    Public Const TableBonus As String = "SeasonPointsSettingsBonus"
    Public Const TableBonusID As String = "PlayerID"
    Public Const TableBonusValue As String = "Value"
    Public Const DefaultDecimalPlaces As Integer = 3

    ''' <summary>
    ''' Raised through RaiseProgressEvent, so code in the same assembly can report progress with
    ''' this engine as the sender.
    ''' </summary>
    Public Event Progress(ByVal sender As Object, ByVal e As TPPPrizeEngineProgressEventArgs)
    Friend ReadOnly Property TPPEngine() As CTPPEngine
        Get
            Return m_objTPP
        End Get
    End Property
    ''' <summary>
    ''' Only stores the engine; no collection is loaded until its property is first read.
    ''' </summary>
    Public Sub New(ByVal objTPP As CTPPEngine)
        m_objTPP = objTPP
    End Sub
    ''' <summary>
    ''' Releases only the engine reference. The cached collections stay in place.
    ''' </summary>
    Friend Sub Dispose() Implements System.IDisposable.Dispose
        m_objTPP = Nothing
    End Sub
    ''' <summary>
    ''' The first read creates the collection. Every later read calls Load on the cached instance
    ''' before returning it, so each access may go back to the data store.
    ''' </summary>
    Public ReadOnly Property Distributions() As CPrizeDistributions
        Get
            If m_objDist Is Nothing Then
                m_objDist = New CPrizeDistributions(Me)
            Else
                m_objDist.Load()
            End If
            Return m_objDist
        End Get
    End Property
    Public ReadOnly Property SeasonPointsSetups() As CSeasonPointsSetups
        Get
            If m_objSeasonPoints Is Nothing Then
                m_objSeasonPoints = New CSeasonPointsSetups(Me)
            Else
                m_objSeasonPoints.Load()
            End If
            Return m_objSeasonPoints
        End Get
    End Property
    Public ReadOnly Property GiftCertificates() As CGiftCertificates
        Get
            If m_objGCList Is Nothing Then
                m_objGCList = New CGiftCertificates(Me)
            Else
                m_objGCList.Load()
            End If
            Return m_objGCList
        End Get
    End Property
    ''' <summary>
    ''' Computes the gross and net result tables for one flight (0 means no flight filter). The
    ''' returned DataSet always holds gross at index 0 and net at index 1, and GetDualDistribution
    ''' merges by those positions. In the Equal case objBuild's StartPercentage and PercentageSize
    ''' are changed and then put back before returning.
    ''' </summary>
    Private Function GetDualDistributionPerFlight(ByVal objBuild As CPrizeDistributionCalculation, ByVal nFlightID As Integer, _
        ByVal nSignificance As TPPMerchandiseSignificance, _
        ByVal bTeams As Boolean, ByVal objDistGross As CPrizeDistribution, ByVal objDistNet As CPrizeDistribution, _
        ByVal dsScoring As DataSet, ByVal bMultiple As Boolean) As DataSet
        Dim dtGross As DataTable
        Dim dtNet As DataTable
        Dim dtGrossResult As DataTable
        Dim dtNetResult As DataTable
        Dim szResultsTnGross As String = GetTableName(True, bTeams)
        Dim szResultsTnNet As String = GetTableName(False, bTeams)
        Dim szScoringTnGross As String = GetScoringTableName(True, bTeams, False)
        Dim szScoringTnNet As String = GetScoringTableName(False, bTeams, False)
        dtGross = dsScoring.Tables(szScoringTnGross)
        dtNet = dsScoring.Tables(szScoringTnNet)
        ' Equal significance lets each distribution work on its own half of the flight's share.
        ' Gross or net significance builds both tables first and then removes duplicate prizes in
        ' favour of the leading side.
        Select Case nSignificance
            Case TPPMerchandiseSignificance.Equal
                'split into two sets so that gross is isolated.  Do on flight 
                'by flight basis so that whatever percentage is remainder is 
                'handled.  Split percentages are allocated and then reset
                'after gross and computation of net. (Gross in leading column but full allocated amount)
                Dim dblPercentage As Double = objBuild.PercentageSize
                ' With 4 flights the share is 100 / 4 = 25, so gross uses 12.5 starting at
                ' StartPercentage and net uses the next 12.5.
                objBuild.PercentageSize = objBuild.PercentageSize / 2
                dtGrossResult = objDistGross.GetDistributionPerFlight(nFlightID, objBuild, bTeams, True, _
                    dsScoring, bMultiple)
                ' StartPercentage is moved past the gross half before net is computed, and it
                ' is moved back afterwards. PercentageSize is then restored below, so only the
                ' caller's own advance moves StartPercentage to the next flight.
                objBuild.StartPercentage += objBuild.PercentageSize
                dtNetResult = objDistNet.GetDistributionPerFlight(nFlightID, objBuild, bTeams, False, _
                    dsScoring, bMultiple)
                objBuild.StartPercentage -= objBuild.PercentageSize
                objBuild.PercentageSize = dblPercentage
            ' Tables are built straight from the gross and net scoring tables, then the leading
            ' table goes first to Remove2Prizes, together with its own distribution's detail
            ' count.
            Case Else
                dtGrossResult = objBuild.BuildDataTable(bTeams, szResultsTnGross, dtGross, nFlightID, False)
                dtNetResult = objBuild.BuildDataTable(bTeams, szResultsTnNet, dtNet, nFlightID, False)
                Dim nGross As Integer = objDistGross.Detail.Count
                Dim nNet As Integer = objDistNet.Detail.Count
                'Note:  Position dependent on table
                'Gross table first
                If nSignificance = TPPMerchandiseSignificance.Gross Then
                    objBuild.Remove2Prizes(dtGrossResult, dtNetResult, nGross, nNet, False)
                Else
                    objBuild.Remove2Prizes(dtNetResult, dtGrossResult, nNet, nGross, False)
                End If
                ' Prizes are assigned only after the removal step, so each table receives prizes
                ' from its own distribution in its remaining rank order.
                objBuild.AssignPrizes(dtGrossResult, objDistGross, True, nFlightID, "Rank", _
                    TableResultsColumnFlightID, "Prize", "PrizeDisplay", False)
                objBuild.AssignPrizes(dtNetResult, objDistNet, True, nFlightID, "Rank", _
                    TableResultsColumnFlightID, "Prize", "PrizeDisplay", False)
        End Select
        ' The gross table is added before the net table, and callers index the result by that
        ' order.
        GetDualDistributionPerFlight = New DataSet
        GetDualDistributionPerFlight.Tables.AddRange(New DataTable() {dtGrossResult, dtNetResult})
    End Function
    ''' <summary>
    ''' Return a combined result set of data tables using a gross and net prize
    ''' distribution across a flight list for the same tournament game or a 
    ''' flight group.  
    ''' </summary>
    ''' <param name="objFlightList">A CFlightList object containing the flights to include</param>
    ''' <param name="nSignificance">The major and minor merchandise significance to apply</param>
    ''' <param name="objDistGross">Gross leading merchandise prize distribution</param>
    ''' <param name="objDistNet">Net following merchandise prize distribution</param>
    ''' <param name="dsScoring">Individual player or team gross or net scoring data sets as a
    ''' result of a post process or any combined result sets from GetDualDistributionPerFlight
    ''' calls</param>
    ''' <returns>DataSet of two DataTable objects containing flight prize distribution results
    ''' for the specified tournament game
    '''</returns>
    ''' <remarks>
    ''' Returned as a dataset to cleanly separate the two distributions.  DataTable names 
    ''' are "PlayerGrossPrize" or "TeamGrossPrize" for gross prize result.  The names are 
    ''' the same except for "Net" for the net prize result.
    '''
    ''' The results will only be computed for the flights contained in the flight list 
    ''' object.
    '''
    ''' Column names used for ranking of results are "Rank" for prize ranking number and 
    ''' "RankDisplay" to accomodate the mechanics of adding "T" for tie if required.
    ''' Flight identifiers are "FlightID".  Prize formatted in "Prize"
    ''' column as number and "PrizeDisplay" for string formatting and for output.
    ''' </remarks>
    Public Function GetDualDistribution(ByVal objFlightList As CFlightList, _
        ByVal nSignificance As TPPMerchandiseSignificance, _
        ByVal objDistGross As CPrizeDistribution, ByVal objDistNet As CPrizeDistribution, _
        ByVal dsScoring As DataSet) As DataSet
        ' Returns Nothing when there are no flights to distribute over.
        If objFlightList Is Nothing OrElse objFlightList.Count <= 0 Then Exit Function
        'Hole distribution to pass to build method will be null if hole by hole
        Dim distG As CPrizeDistributionDetail = objDistGross.Detail
        Dim distN As CPrizeDistributionDetail = objDistNet.Detail
        ' A flight group that is not player based gives team results, which picks the Team table
        ' names inside the per-flight call.
        Dim bTeams As Boolean = Not objFlightList.FlightGroup.Players
        Dim objBuild As CPrizeDistributionCalculation = _
            New CPrizeDistributionCalculation(Me, True)
        ' Whether the scoring data spans multiple rounds is worked out once and reused for every
        ' flight.
        Dim bMulti As Boolean = objBuild.MultipleRound(dsScoring)
        Dim dsBy As DataSet
        Dim dsGR As DataSet
        Dim objFlight As CFlightListItem
        Dim objB As CPrizeDistributionCalculation
        ' Each flight gets an equal share of 100. For example, 3 flights give 33.33 each, at
        ' starts of 0, 33.33 and 66.67.
        objBuild.PercentageSize = 100 / objFlightList.Count
        For Each objFlight In objFlightList
            dsBy = GetDualDistributionPerFlight(objBuild, objFlight.FlightID, _
                nSignificance, bTeams, objDistGross, objDistNet, dsScoring, bMulti)
            ' The first flight's DataSet becomes the accumulator, and each later flight's gross
            ' and net rows are merged into it by table position.
            If dsGR Is Nothing Then
                dsGR = dsBy
            Else
                objBuild.CombineDataTable(dsGR.Tables(0), dsBy.Tables(0))
                objBuild.CombineDataTable(dsGR.Tables(1), dsBy.Tables(1))
            End If
            ' Moves the start on by one flight's share so the next flight begins where this one
            ' ended.
            objB = objBuild
            objB.StartPercentage += objBuild.PercentageSize
        Next
        ' A single progress message is sent after all flights are done.
        objBuild.SendProgressMessage()
        Return dsGR
    End Function
    ''' <summary>
    ''' Copies the group's flights, in enumeration order, into a flight list and hands it to the
    ''' list overload. A Nothing group returns Nothing.
    ''' </summary>
    Public Function GetDualDistribution(ByVal objFlightGroup As CFlightGroup, _
        ByVal nSignificance As TPPMerchandiseSignificance, _
        ByVal objDistGross As CPrizeDistribution, ByVal objDistNet As CPrizeDistribution, _
        ByVal dsScoring As DataSet) As DataSet
        If objFlightGroup Is Nothing Then Exit Function
        Dim objFlights As CFlights = objFlightGroup.Flights()
        Dim objList As CFlightList = New CFlightList(objFlightGroup)
        Dim objFlight As CFlight
        Dim nFlightID As Integer
        For Each objFlight In objFlights
            objList.Add(objFlight)
            nFlightID += 1
        Next
        Return GetDualDistribution(objList, nSignificance, objDistGross, _
            objDistNet, dsScoring)
    End Function
    ''' <summary>
    ''' Return a combined result set of data tables using a gross and net prize
    ''' distribution for the same tournament game.
    ''' </summary>
    ''' <param name="bTeams">Whether the scoring and prize distributions are team
    ''' or individual player based</param>
    ''' <param name="nSignificance">The major and minor merchandise significance to apply</param>
    ''' <param name="objDistGross">Gross leading merchandise prize distribution</param>
    ''' <param name="objDistNet">Net following merchandise prize distribution</param>
    ''' <param name="dsScoring">Individual player or team gross or net scoring data sets
    ''' as a result of a post process</param>
    ''' <returns>DataSet of two DataTable objects structured similar to the results from 
    ''' the CPrizeDistributionCalculation.BuildDataTable function for the call with a flight
    ''' ID of zero.</returns>
    Public Function GetDualDistribution(ByVal bTeams As Boolean, _
        ByVal nSignificance As TPPMerchandiseSignificance, _
        ByVal objDistGross As CPrizeDistribution, ByVal objDistNet As CPrizeDistribution, _
        ByVal dsScoring As DataSet) As DataSet
        ' Runs the per-flight computation once with flight ID 0, so the whole scoring set is
        ' treated as a single flight.
        Dim objBuild As CPrizeDistributionCalculation = _
            New CPrizeDistributionCalculation(Me, True)
        Dim nFlightID As Integer
        Dim bMulti As Boolean = objBuild.MultipleRound(dsScoring)
        GetDualDistribution = GetDualDistributionPerFlight( _
            objBuild, nFlightID, nSignificance, bTeams, objDistGross, _
            objDistNet, dsScoring, bMulti)
        objBuild.SendProgressMessage()
    End Function
    ''' <summary>
    ''' Fills the rank display column of dtResult through the shared RankDisplay routine, for the
    ''' given flight or for flight 0 by default.
    ''' </summary>
    Public Sub BuildRankDisplay(ByRef dtResult As DataTable, Optional ByVal nFlightID As Integer = 0)
        Dim objBuild As CPrizeDistributionCalculation = _
            New CPrizeDistributionCalculation(Me, False)
        CPrizeDistributionCalculation.RankDisplay(dtResult, nFlightID)
    End Sub
    ''' <summary>
    ''' Appends one row per prize or bonus to the detail table. The detail table has no primary key,
    ''' so one player can have many rows.
    ''' </summary>
    Private Sub SeasonPointsAddDetailRow(ByRef dtDetail As DataTable, _
        ByVal nPlayerID As Integer, ByVal nRank As Integer, ByVal szRank As String, _
        ByVal decValue As Decimal, ByVal szValueDisplay As String, _
        ByVal nTournamentNumber As Integer, ByVal szTournamentName As String)
        Dim dr As DataRow = dtDetail.NewRow
        dr("PlayerID") = nPlayerID
        dr("Rank") = nRank
        dr("RankDisplay") = szRank
        dr("Value") = decValue
        dr(TableSeasonSummaryColumnValueDisplay) = szValueDisplay
        dr(TableSeasonDetailTournamentNumber) = nTournamentNumber
        dr(TableSeasonDetailTournamentName) = szTournamentName
        dtDetail.Rows.Add(dr)
    End Sub
    ''' <summary>
    ''' Adds decNew to the player's running total in the summary table and reformats its display.
    ''' Rows.Find needs the PlayerID primary key that SeasonLongPointsTable sets only on the summary
    ''' table. For example, prizes of 10 and then 5 for the same player leave a Value of 15. The row
    ''' is returned so callers can set further columns on it.
    ''' </summary>
    Private Function SeasonPointsAddSummaryRow(ByRef dtSummary As DataTable, _
        ByVal nPlayerID As Integer, ByVal decNew As Decimal, ByVal nDisplayType As TPPPrizeTypes, ByVal nDecimal As Integer) As DataRow
        Dim dr As DataRow = dtSummary.Rows.Find(nPlayerID)
        Dim bNew As Boolean = dr Is Nothing
        Dim decValue As Decimal = 0
        If bNew Then
            dr = dtSummary.NewRow
            dr("PlayerID") = nPlayerID
            dtSummary.Rows.Add(dr)
        Else
            decValue = CDec(dr("Value"))
        End If
        decValue = decValue + decNew
        dr("Value") = decValue
        dr(TableSeasonSummaryColumnValueDisplay) = CPrizeDistributionDetail.ValueFormatted(decValue, nDisplayType, nDecimal)
        Return dr
    End Function
    ''' <summary>
    ''' Builds the season points DataSet from one prize table per tournament, matched by position to
    ''' nTournamentIDs, plus optional manual bonuses. Totals are ranked in descending order, and
    ''' prizes or a leaderboard cut are applied when requested.
    ''' </summary>
    Public Function GetSeasonLongPoints(ByVal dsTournamentResults As DataSet, _
        ByVal nTournamentIDs() As Integer, _
        ByVal dtManual As DataTable, Optional ByVal nDecimal As Integer = 0, Optional ByVal nDisplayType As TPPPrizeTypes = TPPPrizeTypes.Points, Optional ByVal nDecimalBonus As Integer = 0, Optional ByVal nDisplayTypeBonus As TPPPrizeTypes = TPPPrizeTypes.Points, Optional ByVal objOverallDistribution As CPrizeDistribution = Nothing, Optional ByVal nLeaderboardValue As Integer = 0) As DataSet
        Dim objTn As CTournament
        Dim objTournaments As CTournaments = m_objTPP.Tournaments()
        Dim nTn As Integer
        Dim dtResults As DataTable = SeasonLongPointsTable(True)
        Dim dtDetail As DataTable = SeasonLongPointsTable(False)
        Dim objPlayers As CTournamentPlayers
        Dim objPlayer As CTournamentPlayer
        Dim nPlayerID As Integer
        Dim nRank As Integer
        Dim decPrize As Decimal
        Dim szTournamentName As String
        Dim nTournamentNumber As Integer
        Dim drBonus As DataRow
        Dim nBonusID As Integer
        Dim decBonus As Decimal
        Dim decValue As Decimal
        Dim szValueDisplay As String
        Dim nValue As Integer
        Dim dr As DataRowView
        Dim decDifference As Decimal

        ' Runs only when there is at least one result table and the table count equals the number
        ' of tournament IDs, because table i is read as tournament nTournamentIDs(i). Otherwise
        ' both returned tables are empty.
        If Not dsTournamentResults Is Nothing AndAlso dsTournamentResults.Tables.Count > 0 AndAlso Not nTournamentIDs Is Nothing AndAlso dsTournamentResults.Tables.Count = nTournamentIDs.Length Then

            'tournament results
            For Each dtPrizes As DataTable In dsTournamentResults.Tables
                ' Tournament numbers in the detail rows start at 1, following the table order.
                nTournamentNumber = nTn + 1
                objTn = objTournaments.Find(nTournamentIDs(nTn))
                objPlayers = objTn.Players
                szTournamentName = objTn.Name
                For Each drPrize As DataRow In dtPrizes.Rows
                    nPlayerID = CInt(drPrize(TableResultsColumnID))
                    ' The result row's ID is a tournament player ID. It is mapped to the
                    ' season-wide PlayerID so that one person's prizes from different tournaments
                    ' add into the same summary row.
                    objPlayer = objPlayers.Find(nPlayerID, TPPTournamentPlayerFind.ID)
                    nPlayerID = objPlayer.Player.PlayerID
                    decPrize = CDec(drPrize("Prize"))
                    SeasonPointsAddDetailRow(dtDetail, _
                        nPlayerID, CInt(drPrize("Rank")), _
                        drPrize("RankDisplay").ToString, _
                        decPrize, drPrize("PrizeDisplay").ToString, nTournamentNumber, szTournamentName)
                    SeasonPointsAddSummaryRow(dtResults, _
                        nPlayerID, decPrize, nDisplayType, nDecimal)
                Next
                nTn += 1
            Next

            'bonus
            If Not dtManual Is Nothing AndAlso CSeasonPointsSetup.ValidateBonusStructure( _
                dtManual) Then
                For Each drBonus In dtManual.Rows
                    decBonus = CDec(drBonus("Value"))
                    nBonusID = CInt(drBonus("PlayerID"))
                    szValueDisplay = CPrizeDistributionDetail.ValueFormatted( _
                        decBonus, nDisplayTypeBonus, nDecimalBonus)
                    ' Bonus detail rows get Integer.MaxValue as rank, tournament number 0 and no
                    ' name, which keeps them apart from tournament rows.
                    SeasonPointsAddDetailRow(dtDetail, nBonusID, Integer.MaxValue, _
                        Nothing, decBonus, szValueDisplay, CInt(Nothing), Nothing)
                    ' The bonus adds into the Value total using the main display settings, while
                    ' the manual columns hold the bonus itself in the bonus format. If a player
                    ' has several bonus rows, the manual columns keep the last one.
                    With SeasonPointsAddSummaryRow(dtResults, nBonusID, decBonus, _
                            nDisplayType, nDecimal)
                        .Item(TableSeasonSummaryColumnManualValue) = decBonus
                        .Item(TableSeasonSummaryColumnManualValueDisplay) = szValueDisplay
                    End With
                Next
            End If
            Dim dv As DataView = New DataView(dtResults)
            ' Ranks follow total Value from highest to lowest.
            dv.Sort = String.Format("{0} DESC", "Value")

            For Each dr In dv
                nValue += 1
                decValue = CDec(dr("Value"))
                ' Gives equal totals the same rank and skips the ranks they fill, so totals of 30,
                ' 30 and 20 rank 1, 1 and 3. The first-row test makes the top rank 1 even when the
                ' top total is 0, which would otherwise equal the starting decDifference of 0.
                If nValue = 1 OrElse decValue <> decDifference Then
                    nRank = nValue
                    decDifference = decValue
                End If
                dr.Row("Rank") = nRank
            Next
            ' Flight 0 is passed because season summary rows have no flight.
            CPrizeDistributionCalculation.RankDisplay(dtResults, 0)

            ' assign the prize
            If Not objOverallDistribution Is Nothing OrElse nLeaderboardValue > 0 Then
                Dim objBuild As CPrizeDistributionCalculation = _
                     New CPrizeDistributionCalculation(Me, False)
                If Not objOverallDistribution Is Nothing Then
                    objBuild.AssignPrizes(dtResults, objOverallDistribution, False, _
                                        0, "Rank", TableResultsColumnFlightID, "Prize", "PrizeDisplay", True)
                End If

                ' reduce the list to the leaderboard size
                If nLeaderboardValue > 0 Then
                    ' Cuts the summary to the leaderboard size by Rank after any prizes have been
                    ' assigned.
                    objBuild.ReduceListSize(dtResults, nLeaderboardValue, "Rank")
                End If

            End If

            ' Marks all rows as unchanged so that consumers see the tables as freshly loaded.
            dtResults.AcceptChanges()
            dtDetail.AcceptChanges()
        End If
        ' Named "Points", with the summary table at index 0 and the detail table at index 1. It is
        ' returned even when the input check fails.
        GetSeasonLongPoints = New DataSet("Points")
        GetSeasonLongPoints.Tables.AddRange(New DataTable() {dtResults, dtDetail})
    End Function
    ''' <summary>
    ''' Both tables share the player, rank and value columns. The detail table adds tournament
    ''' number and name, and the summary table adds manual bonus and prize columns plus a PlayerID
    ''' primary key for the lookups in SeasonPointsAddSummaryRow.
    ''' </summary>
    Private Function SeasonLongPointsTable(ByVal bSummary As Boolean) As DataTable
        SeasonLongPointsTable = New DataTable
        With SeasonLongPointsTable
            If bSummary Then
                .TableName = TableSeasonSummary
            Else
                .TableName = TableSeasonDetail
            End If
            With .Columns
                .Add("PlayerID", GetType(Integer))
                .Add("Rank", GetType(Integer))
                .Add("RankDisplay", GetType(String))
                .Add("Value", GetType(Decimal))
                .Add(TableSeasonSummaryColumnValueDisplay, GetType(String))
                If Not bSummary Then
                    .Add(TableSeasonDetailTournamentNumber, GetType(Integer))
                    .Add(TableSeasonDetailTournamentName, GetType(String))
                Else
                    .Add(TableSeasonSummaryColumnManualValue, GetType(Decimal))
                    .Add(TableSeasonSummaryColumnManualValueDisplay, GetType(String))
                    .Add("Prize", GetType(Decimal))
                    .Add("PrizeDisplay", GetType(String))
                End If
            End With
            If bSummary Then .PrimaryKey = New DataColumn() {.Columns("PlayerID")}
        End With
    End Function
    ''' <summary>
    ''' Lets helper code in this assembly raise Progress with this engine as the sender.
    ''' </summary>
    Friend Sub RaiseProgressEvent(ByVal objArgs As TPPPrizeEngineProgressEventArgs)
        RaiseEvent Progress(Me, objArgs)
    End Sub
End Class
#Region "Season Long Points Setup In Season Extension"
''' <summary>
''' Tournaments that belong to one season points setup, keyed by TournamentID and loaded from the
''' settings table in Position order.
''' </summary>
Public Class CSeasonPointsSetupTournaments
    Inherits GARMEREXDataCollection

    ''' <summary>
    ''' The owning setup, whose ID filters the load and whose score type, tie-break method and gross
    ''' flag fill in null columns.
    ''' </summary>
    Private m_objParent As CSeasonPointsSetup
    Public ReadOnly Property Parent() As CSeasonPointsSetup
        Get
            Return m_objParent
        End Get
    End Property
    Friend Sub SetParent(ByVal objParent As CSeasonPointsSetup)
        m_objParent = objParent
    End Sub
    ''' <summary>
    ''' Loads straight away, so the parent must be set and have its ID ready before the collection
    ''' is built.
    ''' </summary>
    Friend Sub New(ByVal objParent As CSeasonPointsSetup)
        MyBase.New()
        m_objParent = objParent
        Load()
    End Sub
    Protected Overrides ReadOnly Property CollectionObject() As GARMEREX.Infrastructure.Utilities.GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property
    ''' <summary>
    ''' Reloads only when the table's last-modified date has moved past the one stored in
    ''' dtLastLoaded. See the module function.
    ''' </summary>
    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoaded As System.DateTime) As Boolean
        Return modTPP2004Merchandise.IsUpdateRequired(szTableName, dtLastLoaded)
    End Function
    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "TournamentID"
        End Get
    End Property
    ''' <summary>
    ''' Reuses objObject when one is given and otherwise creates a tournament tied to the parent.
    ''' ScoreType, TieBreakMethod and Gross fall back to the parent's values when null, and a null
    ''' distribution or flight becomes 0.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
        Dim objTournament As CSeasonPointsSetupTournament
        Dim bGross As Boolean
        Dim szScoreType, szTieBreak As String
        If objObject Is Nothing Then
            objTournament = New CSeasonPointsSetupTournament(m_objParent)
        Else
            objTournament = CType(objObject, CSeasonPointsSetupTournament)
        End If
        If dr("ScoreType") Is DBNull.Value Then
            szScoreType = m_objParent.ScoreType.ToString
        Else
            szScoreType = dr("ScoreType").ToString
        End If
        If dr("TieBreakMethod") Is DBNull.Value Then
            szTieBreak = m_objParent.TieBreakMethod.ToString
        Else
            szTieBreak = dr("TieBreakMethod").ToString
        End If
        If dr("Gross") Is DBNull.Value Then
            bGross = m_objParent.Gross
        Else
            bGross = CBool(dr("Gross"))
        End If
        objTournament.LoadValues( _
            CInt(dr("TournamentID")), _
            szScoreType, bGross, szTieBreak, CBool(dr("Manual")), _
            CInt(SQLServer.NullToValue(dr("PrizeDistributionID"), 0)), dr("Rounds").ToString, _
            CInt(SQLServer.NullToValue(dr("FlightID"), 0)))
        Return objTournament
    End Function
    ''' <summary>
    ''' Returns Nothing when there is no parent. The rows come back sorted by Position, so the
    ''' collection keeps the order Update last wrote.
    ''' </summary>
    Protected Overrides Function LoadDataTable() As System.Data.DataTable
        If Not m_objParent Is Nothing Then
            Dim sql As StringBuilder = New StringBuilder
            With sql
                .Append("SELECT * ")
                .Append("  FROM SeasonPointsSettingsTournament")
                .Append(" WHERE SeasonPointsID = ")
                .Append(m_objParent.ID)
                .Append(" ORDER BY [Position]")
            End With
            LoadDataTable = TPPDatabase.PopulateDataTable(sql.ToString)
        End If
    End Function
    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "SeasonPointsSettingsTournament"
        End Get
    End Property
    ''' <summary>
    ''' Adds a tournament once. A TournamentID that is already present raises UniqueIndexException,
    ''' which the catch below, like any other failure, wraps in TPPBusinessLayerException. A Nothing
    ''' flight is stored as flight ID 0.
    ''' </summary>
    Public Overloads Function Add(ByVal Tournament As CTournament, _
        ByVal ScoreType As TPPScoreType, ByVal Gross As Boolean, ByVal TieBreakMethod As GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod, _
        ByVal Manual As Boolean, ByVal Distribution As CPrizeDistribution, ByVal objRounds As CRounds, ByVal objFlight As CFlight) As CSeasonPointsSetupTournament
        Try
            Dim objCheck As CSeasonPointsSetupTournament = Find(Tournament.TournamentID)
            If objCheck Is Nothing Then
                Dim objSeason As CSeasonPointsSetupTournament = New CSeasonPointsSetupTournament(m_objParent)
                Dim nFlightID As Integer
                If objFlight Is Nothing Then nFlightID = 0 Else nFlightID = objFlight.FlightID
                objSeason.LoadValues(Tournament, _
                    ScoreType, Gross, TieBreakMethod, Manual, Distribution, objRounds, nFlightID)
                MyBase.Add(objSeason, objSeason.TournamentID)
                Add = objSeason
            Else
                Throw New UniqueIndexException(TableName)
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function
    ''' <summary>
    ''' Adds an existing item and points it at this collection's parent first, so moved items carry
    ''' the correct owner.
    ''' </summary>
    Protected Friend Overloads Function Add(ByVal objSeason As CSeasonPointsSetupTournament) As CSeasonPointsSetupTournament
        objSeason.SetParent(m_objParent)
        MyBase.Add(objSeason, objSeason.TournamentID)
        Add = objSeason
    End Function
    ''' <summary>
    ''' Builds the item from a data row with the same parent fallbacks used on load, and keys it by
    ''' TournamentID.
    ''' </summary>
    Friend Overloads Function Add(ByVal dr As DataRow) As CSeasonPointsSetupTournament
        Add = CType(LoadDataObject(Nothing, dr), CSeasonPointsSetupTournament)
        MyBase.Add(Add, Add.TournamentID)
    End Function
    Default Public Shadows ReadOnly Property Item(ByVal Index As Integer) As CSeasonPointsSetupTournament
        Get
            Return CType(MyBase.Item(Index), CSeasonPointsSetupTournament)
        End Get
    End Property
    Default Public Shadows ReadOnly Property Item(ByVal Key As String) As CSeasonPointsSetupTournament
        Get
            Return CType(MyBase.Item(Key), CSeasonPointsSetupTournament)
        End Get
    End Property
    Public Overloads Function IndexOf(ByVal TournamentID As Integer) As Integer
        IndexOf = MyBase.IndexOf(TournamentID)
    End Function
    Public Overloads Function Find(ByVal nTournamentID As Integer) As CSeasonPointsSetupTournament
        Find = CType(MyBase.Find(nTournamentID), CSeasonPointsSetupTournament)
    End Function
    ''' <summary>
    ''' The base collection is keyed by the ID's string form.
    ''' </summary>
    Public Overloads Sub Remove(ByVal nTournamentID As Integer)
        MyBase.Remove(nTournamentID.ToString)
    End Sub
    ''' <summary>
    ''' Clears every stored tournament row for the setup through the stored procedure, then writes
    ''' each item with positions 0, 1, 2 and so on in collection order. That becomes the Position
    ''' order LoadDataTable reads back.
    ''' </summary>
    Public Sub Update()
        Dim sql As SqlClient.SqlCommand = New SqlClient.SqlCommand("SeasonPointsSettingsTournamentClear")
        Dim objTournament As CSeasonPointsSetupTournament
        sql.Parameters.Add("@nSeasonPointsID", m_objParent.ID)
        TPPDatabase.ExecuteStoredProc(sql)
        Dim nPosition As Integer
        For Each objTournament In Me
            objTournament.Update(nPosition)
            nPosition += 1
        Next
    End Sub
End Class
Friend Module modTPP2004Merchandise
    ''' <summary>
    ''' Three decimal places, the same as CTPPPrizeEngine.DefaultDecimalPlaces.
    ''' </summary>
    Public Const gc_szDecimalFormat As String = "0.000"
    ''' <summary>
    ''' Sentinel date meaning a table has never been loaded.
    ''' </summary>
    Public Const gc_dtNull As Date = #1/1/1900#
    ''' <summary>
    ''' Returns True and stores the table's modified date in dtLast when dtLast still holds the
    ''' sentinel or when the database date is later. For example, a stored 10:00 against a database
    ''' 10:05 gives True and leaves dtLast at 10:05, while an equal date gives False.
    ''' </summary>
    Public Function IsUpdateRequired(ByVal szTable As String, ByRef dtLast As DateTime) As Boolean
        Dim dtModified As DateTime = TPPGenericFunctions.GetDBLastModifiedDate(szTable)
        If dtLast = gc_dtNull Then
            dtLast = dtModified
            Return True
        ElseIf dtModified > dtLast Then
            dtLast = dtModified
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Scoring table names from a post process, in upper case: PLAYER or TEAM, then GROSS or NET,
    ''' with ROUND added when bRound is set. For example, gross team round gives TEAMGROSSROUND.
    ''' </summary>
    Public Function GetScoringTableName(ByVal bGross As Boolean, ByVal bTeam As Boolean, _
        ByVal bRound As Boolean) As String
        If bRound Then
            If bGross Then
                If bTeam Then
                    GetScoringTableName = "TEAMGROSSROUND"
                Else
                    GetScoringTableName = "PLAYERGROSSROUND"
                End If
            Else
                If bTeam Then
                    GetScoringTableName = "TEAMNETROUND"
                Else
                    GetScoringTableName = "PLAYERNETROUND"
                End If
            End If
        Else
            If bGross Then
                If bTeam Then
                    GetScoringTableName = "TEAMGROSS"
                Else
                    GetScoringTableName = "PLAYERGROSS"
                End If
            Else
                If bTeam Then
                    GetScoringTableName = "TEAMNET"
                Else
                    GetScoringTableName = "PLAYERNET"
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Result table names that match the TableResults constants on CTPPPrizeEngine. For example,
    ''' net player gives PlayerNetPrize.
    ''' </summary>
    Public Function GetTableName(ByVal bGross As Boolean, ByVal bTeam As Boolean) As String
        If bGross Then
            If bTeam Then
                GetTableName = "TeamGrossPrize"
            Else
                GetTableName = "PlayerGrossPrize"
            End If
        Else
            If bTeam Then
                GetTableName = "TeamNetPrize"
            Else
                GetTableName = "PlayerNetPrize"
            End If
        End If
    End Function
    Public Sub DumpDataTable(ByVal dt As DataTable)
        Dim column As DataColumn
        Dim row As DataRow
        For Each column In dt.Columns
        Next

        For Each row In dt.Rows
            For Each col As DataColumn In dt.Columns
            Next
        Next

    End Sub
End Module

#End Region
