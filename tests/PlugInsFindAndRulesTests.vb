Imports System.Reflection
Imports NUnit.Framework
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.PlugIn

''' <summary>
''' The plug-ins CourseMigration, ESInterface, PairingSlick, Flights.Junior, Players.WaitingList, Scorecards
''' and Scoring.LeagueRR: FindPlugins finds them beside the program, and the rules of their own modules
''' that need no screen or database (round robin points text of Scoring.LeagueRR, gender codes of
''' ESInterface).
''' </summary>
<TestFixture>
Public Class PlugInsFindAndRulesTests

  <Test>
  Public Sub FindPluginsListsThePlugInsBesideTheProgram()
    Dim szPath As String = IO.Path.GetDirectoryName(GetType(GARMEREX.TPP.Plugins.Scoring.LeagueRR.TPPLeagueRRScoring).Assembly.Location)
    Dim objNames As New List(Of String)
    For Each objPlugIn As TPPPlugInServices.AvailablePlugin In TPPPlugInServices.FindPlugins(szPath)
      objNames.Add(objPlugIn.ClassName)
    Next
    For Each szClass As String In New String() {"GARMEREX.TPP.PlugIns.CourseMigration.TppCourseImport", _
        "GARMEREX.TPP.PlugIns.ESInterface.TPPInterfaceES", "GARMEREX.TPP.Plugins.PairingSlick.TPPPairingSlick", _
        "GARMEREX.TPP.Plugins.Flights.Junior.TPPFlightJunior", "GARMEREX.TPP.Plugins.Players.WaitingList.TPPWaitingList", _
        "GARMEREX.TPP.PlugIns.Scorecards.TPPScorecards", "GARMEREX.TPP.Plugins.Scoring.LeagueRR.TPPLeagueRRScoring"}
      Assert.Contains(szClass, objNames)
    Next
  End Sub

  <Test>
  Public Sub PointsTextDropsTrailingZerosAndABarePoint()
    Dim tp As Type = GetType(GARMEREX.TPP.Plugins.Scoring.LeagueRR.TPPLeagueRRScoring)
    Assert.AreEqual("4", CallModule(tp, "modFunctions", "StripTrailing0", "4.000"))
    Assert.AreEqual("2.5", CallModule(tp, "modFunctions", "StripTrailing0", "2.500"))
  End Sub

  <Test>
  Public Sub PointsTextKeepsZerosThatAreNotTrailingDecimals()
    Dim tp As Type = GetType(GARMEREX.TPP.Plugins.Scoring.LeagueRR.TPPLeagueRRScoring)
    Assert.AreEqual("2.05", CallModule(tp, "modFunctions", "StripTrailing0", "2.05"))
    Assert.AreEqual("100", CallModule(tp, "modFunctions", "StripTrailing0", "100"))
  End Sub

  <Test>
  Public Sub JuniorFlightsClosesOnAHostWithoutAFlightsMenu()
    Dim objPlugIn As New GARMEREX.TPP.Plugins.Flights.Junior.TPPFlightJunior()

    objPlugIn.Initialize(New PlugInsMenuTests.CTestHost() With {.NoMenu = True})
    Assert.IsTrue(objPlugIn.Close())
  End Sub

  <Test>
  Public Sub GenderCodeIsReadInAnyCase()
    Dim tp As Type = GetType(GARMEREX.TPP.PlugIns.ESInterface.TPPInterfaceES)
    Assert.AreEqual(TPPGender.Female, CallModule(tp, "modInterfaceES", "ConvertGender", "f"))
    Assert.AreEqual(TPPGender.Male, CallModule(tp, "modInterfaceES", "ConvertGender", "M"))
    Assert.AreEqual(TPPGender.Mixed, CallModule(tp, "modInterfaceES", "ConvertGender", "x"))
  End Sub

End Class
