Imports System.Reflection
Imports NUnit.Framework
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure.PlugIn

''' <summary>
''' Merchandise, prize distribution and gift certificates (GARMEREX.TPP.BusinessLayer.Merchandise and
''' the plug-in GARMEREX.TPP.Plugins.Merchandise): the plug-in is found beside the program, and the
''' rules that need no screen or database (tie display of the prize ranks, the values a distribution
''' takes and how they show, the scoring tables' keys).
''' </summary>
<TestFixture>
Public Class MerchandiseTests

  ''' <summary>
  ''' A prize result table as the prize engine builds it: ID, Rank, FlightID, RankDisplay.
  ''' </summary>
  Private Shared Function PrizeTable(ByVal ParamArray nRankFlight() As Integer) As DataTable
    Dim dt As New DataTable(CTPPPrizeEngine.TableResultsPlayerGross)
    dt.Columns.Add("ID", GetType(Integer))
    dt.Columns.Add("Rank", GetType(Integer))
    dt.Columns.Add("FlightID", GetType(Integer))
    dt.Columns.Add("RankDisplay", GetType(String))
    For nIdx As Integer = 0 To nRankFlight.Length - 1 Step 2
      dt.Rows.Add(nIdx, nRankFlight(nIdx), nRankFlight(nIdx + 1), Nothing)
    Next
    Return dt
  End Function

  <Test>
  Public Sub FindPluginsListsTheMerchandisePlugIn()
    Dim szPath As String = IO.Path.GetDirectoryName(GetType(GARMEREX.TPP.Plugins.Merchandise.TPPMerchandise).Assembly.Location)
    Dim objNames As New List(Of String)
    For Each objPlugIn As TPPPlugInServices.AvailablePlugin In TPPPlugInServices.FindPlugins(szPath)
      objNames.Add(objPlugIn.ClassName)
    Next
    Assert.Contains("GARMEREX.TPP.Plugins.Merchandise.TPPMerchandise", objNames)
  End Sub

  <Test>
  Public Sub TiedRanksShowATAndUnrankedRowsShowNoRank()
    Dim dt As DataTable = PrizeTable(1, 1, 2, 1, 2, 1, 4, 1, Integer.MaxValue, 1)
    Call New CTPPPrizeEngine(Nothing).BuildRankDisplay(dt)
    Assert.AreEqual(New Object() {"1", "T2", "T2", "4", DBNull.Value}, _
        New Object() {dt.Rows(0)("RankDisplay"), dt.Rows(1)("RankDisplay"), dt.Rows(2)("RankDisplay"), dt.Rows(3)("RankDisplay"), dt.Rows(4)("RankDisplay")})
  End Sub

  <Test>
  Public Sub RankDisplayOfOneFlightLeavesTheOtherFlightsAlone()
    Dim dt As DataTable = PrizeTable(1, 7, 1, 7, 1, 8)
    Call New CTPPPrizeEngine(Nothing).BuildRankDisplay(dt, 7)
    Assert.AreEqual("T1", dt.Rows(1)("RankDisplay"))
    Assert.IsTrue(dt.Rows(2).IsNull("RankDisplay"))
  End Sub

  <Test>
  Public Sub DistributionTakesOnlyValuesOfItsPrizeType()
    Dim objPoints As New CPrizeDistributionDetail(TPPPrizeTypes.Points)
    objPoints.Add(10D)
    objPoints.Add("Golf balls")
    Dim objGoods As New CPrizeDistributionDetail(TPPPrizeTypes.Merchandise)
    objGoods.Add("Golf balls")
    objGoods.Add(10D)
    Assert.AreEqual(1, objPoints.Count)
    Assert.AreEqual(10D, objPoints.ValueRawDecimal(0))
    Assert.AreEqual(1, objGoods.Count)
    Assert.AreEqual(0D, objGoods.ValueRawDecimal(0))
  End Sub

  <Test>
  Public Sub PointsShowTheDecimalPlacesAsked()
    Dim szPoints As String = CPrizeDistributionDetail.ValueFormatted(3.14159D, TPPPrizeTypes.Points, 2)
    Assert.AreEqual((3.14D).ToString("0.00"), szPoints)
    Assert.AreEqual("4", CPrizeDistributionDetail.ValueFormatted(3.6D, TPPPrizeTypes.Points, 0))
    Assert.AreEqual("Golf balls", CPrizeDistributionDetail.ValueFormatted("Golf balls", TPPPrizeTypes.Merchandise, 2))
  End Sub

  ''' <summary>
  ''' modTPPMerchandise is Friend, so GetScoringDataTable is called through reflection.
  ''' </summary>
  <Test>
  Public Sub ScoringTablesAreKeyedAndPrizeTablesAreNot()
    Dim ds As New DataSet
    For Each szTable As String In New String() {"TEAMNET", "TeamNetPrize"}
      ds.Tables.Add(szTable).Columns.Add("TeamID", GetType(Integer))
    Next
    Dim tpModule As Type = GetType(GARMEREX.TPP.Plugins.Merchandise.TPPMerchandise).Assembly.GetType("GARMEREX.TPP.Plugins.Merchandise.modTPPMerchandise", True)
    Dim miGet As MethodInfo = tpModule.GetMethod("GetScoringDataTable", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
    Dim dtScoring As DataTable = CType(miGet.Invoke(Nothing, New Object() {ds, True, False, True}), DataTable)
    Dim dtPrize As DataTable = CType(miGet.Invoke(Nothing, New Object() {ds, False, False, True}), DataTable)
    Assert.AreEqual("TEAMNET", dtScoring.TableName)
    Assert.AreEqual("TeamID", dtScoring.PrimaryKey(0).ColumnName)
    Assert.AreEqual("TeamNetPrize", dtPrize.TableName)
    Assert.AreEqual(0, dtPrize.PrimaryKey.Length)
  End Sub

End Class
