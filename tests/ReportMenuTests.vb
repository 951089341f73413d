Imports System.IO
Imports System.Windows.Forms
Imports NUnit.Framework
Imports GARMEREX.Infrastructure.Reports
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

''' <summary>
''' The report menu on the report database the program starts from (RPT_TPP2004_TEMPLATE.MDB, made from
''' Reports_Template.sql of GARMEREX.Infrastructure.Reports) over the program's database (database/*.sql): its report groups, their
''' fields on the report views, and the menu's tree of groups.
''' </summary>
<TestFixture>
Public Class ReportMenuTests

  Private m_objDatabase As TPPTestDatabase
  Private m_objTPP As CTPPEngine
  Private m_szDir As String
  Private m_objEngine As CReportEngine

  <OneTimeSetUp>
  Public Sub StartReportEngine()
    Dim szBin As String = TestContext.CurrentContext.TestDirectory

    m_objDatabase = New TPPTestDatabase("GarmerexReportMenuTests")
    ' The business layer keeps the connection string of the first database it was given.
    TPPDatabase.CloseConnection()
    m_objTPP = New CTPPEngine()
    While Not File.Exists(Path.Combine(szBin, "bin/RPT_TPP2004_TEMPLATE.MDB"))
      szBin = Path.GetDirectoryName(szBin)
    End While
    m_szDir = Path.Combine(Path.GetTempPath(), "ReportMenu" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(m_szDir)
    m_objEngine = New CReportEngine(TPPGenericFunctions.ConnectionString(), Path.Combine(m_szDir, "RPT_TPP2004.MDB"), "", "Report menu tests", True, _
                                    Path.Combine(szBin, "bin/RPT_TPP2004_TEMPLATE.MDB"))
  End Sub

  <OneTimeTearDown>
  Public Sub StopReportEngine()
    If m_objEngine IsNot Nothing Then m_objEngine.Dispose()
    If m_objTPP IsNot Nothing Then m_objTPP.Dispose()
    If m_objDatabase IsNot Nothing Then m_objDatabase.Restore()
    Directory.Delete(m_szDir, True)
  End Sub

  ''' <summary>
  ''' A report of all its fields runs in every group, with the parameters the criteria forms give; the
  ''' tournament group reads the tournament. The groups of plug-ins are there with their plug-ins.
  ''' </summary>
  <Test>
  Public Sub EveryGroupRunsAReportOfItsFieldsFromTheProgramsDatabase()
    Dim objTournament As CTournament = m_objTPP.Tournaments().Add("Spring Open", TPPGender.Male)
    Dim objParams As New Specialized.NameValueCollection
    Dim nGroups As Integer

    objParams.Add("TournamentID", objTournament.TournamentID.ToString())
    objParams.Add("MatchGroupID", "0")
    objParams.Add("Rounds", "0")
    m_objEngine.OptionalConditions.Clear()
    m_objEngine.OptionalConditions.Add("GARMEREX.TPP.Plugins.CourseStatistics")
    m_objEngine.OptionalConditions.Add("GARMEREX.TPP.Plugins.Merchandise")
    m_objEngine.ReportGroups().Refresh()
    For Each objGroup As CReportGroup In m_objEngine.ReportGroups()
      If objGroup.FromClause Is Nothing Then Continue For
      Dim objReport As New CReport(objGroup)
      Dim objDetail As CSection = objReport.Sections().Find(ReportSectionType.Detail)
      For Each objField As CAvailableField In objGroup.AvailableFields()
        If objField.Database Then objDetail.Fields().Add(New CFieldDatabase(objDetail, objField))
      Next
      objReport.Name = objGroup.Name
      Dim objRun As DataDynamics.ActiveReports.ActiveReport = objReport.RunReport(Nothing, objParams, Nothing, True)
      Assert.IsNotNull(objRun.DataSource, objGroup.FullName)
      If objGroup.ReportGroupID = 76 Then Assert.AreEqual(1, CType(objRun.DataSource, DataView).Count)
      nGroups += 1
    Next
    Assert.AreEqual(47, nGroups)
  End Sub

  ''' <summary>
  ''' Without a plug-in its groups are left out, and the groups after them still take their places in
  ''' the tree.
  ''' </summary>
  <Test>
  Public Sub TheMenuListsTheGroupsOfThePlugInsFound()
    Dim frmMenu As Form

    m_objEngine.OptionalConditions.Clear()
    m_objEngine.OptionalConditions.Add("GARMEREX.TPP.Plugins.Merchandise")
    m_objEngine.ReportGroups().Refresh()
    frmMenu = m_objEngine.ReportMenu()
    frmMenu.Show()
    Dim objRoot As TreeNode = CType(frmMenu.Controls.Find("tvGroup", True)(0), TreeView).Nodes(1)
    frmMenu.Close()

    Assert.AreEqual(42, objRoot.Nodes.Count)
    Assert.AreEqual("Merchandise - Teams Flighted", objRoot.Nodes(41).Text)
    Assert.AreEqual("Teams Flighted", objRoot.Nodes(26).Nodes(3).Text)
  End Sub

End Class
