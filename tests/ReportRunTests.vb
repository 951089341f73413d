Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports NUnit.Framework
Imports GARMEREX.Infrastructure.Reports
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.UI

''' <summary>
''' A report of the main program (rptHoleLocation) run over a DataTable of course records into
''' pages, and exported to PDF through the report engine (CReportEngine.ExportReportToFile), as the
''' program does. The report engine is the program's own (CTPPReportEngine) on a report database in a
''' folder of the test's own, named by a settings file there; the machine's settings stay as they are.
''' </summary>
<TestFixture>
Public Class ReportRunTests

  Private Const mc_nFlags As BindingFlags = BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic
  Private m_szDir As String
  Private m_szINIPath As String
  Private m_objSaved As New Dictionary(Of String, Object)

  Private Sub SetGlobal(ByVal szName As String, ByVal objValue As Object)
    If Not m_objSaved.ContainsKey(szName) Then m_objSaved(szName) = GlobalField(szName).GetValue(Nothing)
    GlobalField(szName).SetValue(Nothing, objValue)
  End Sub

  <SetUp>
  Public Sub StartReportEngine()
    Dim szBin As String = TestContext.CurrentContext.TestDirectory
    m_szINIPath = TPPGenericFunctions.INIPath
    m_szDir = Path.Combine(Path.GetTempPath(), "ReportRun" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(m_szDir)
    File.WriteAllText(Path.Combine(m_szDir, "tppsettings.ini"), "[Settings]" & vbCrLf & TPPGenericFunctions.ReportDB & "=" & m_szDir & vbCrLf)
    TPPGenericFunctions.INIPath = m_szDir
    While Not File.Exists(Path.Combine(szBin, "bin/RPT_TPP2004_TEMPLATE.MDB"))
      szBin = Path.GetDirectoryName(szBin)
    End While

    Dim objTournament As CTournament = CType(Activator.CreateInstance(GetType(CTournament), mc_nFlags Or BindingFlags.Instance, Nothing, New Object() {Nothing}, Nothing), CTournament)
    objTournament.Name = "Spring Member-Guest"
    SetGlobal("g_szAppPath", Path.Combine(szBin, "bin"))
    SetGlobal("g_objTournament", objTournament)
    SetGlobal("g_objTPPRE", New CTPPReportEngine())
  End Sub

  <TearDown>
  Public Sub StopReportEngine()
    Dim objEngine As CTPPReportEngine = CType(GlobalField("g_objTPPRE").GetValue(Nothing), CTPPReportEngine)
    If objEngine IsNot Nothing AndAlso m_objSaved.ContainsKey("g_objTPPRE") Then objEngine.Dispose()
    For Each objPair As KeyValuePair(Of String, Object) In m_objSaved
      GlobalField(objPair.Key).SetValue(Nothing, objPair.Value)
    Next
    m_objSaved.Clear()
    TPPGenericFunctions.INIPath = m_szINIPath
    Directory.Delete(m_szDir, True)
  End Sub

  ''' <summary>The printed text of one page, through the engine's text export.</summary>
  Private Shared Function PageText(ByVal objPage As DataDynamics.ActiveReports.Document.Page, ByVal szFile As String) As String
    Dim objDocument As New DataDynamics.ActiveReports.Document.Document()
    objDocument.Pages.Add(objPage)
    CType(GlobalField("g_objTPPRE").GetValue(Nothing), CTPPReportEngine).ReportEngine.ExportReportToFile(objDocument, szFile, ReportExportFormats.Text)
    Return File.ReadAllText(szFile)
  End Function

  <Test>
  Public Sub HoleLocationsPrintACoursePerPageWithItsNameAndRoundInTheHeaderAndExportToPdf()
    Dim dt As New DataTable("Courses")
    dt.Columns.Add("Course", GetType(String))
    dt.Columns.Add("Round", GetType(String))
    dt.Columns.Add("Free", GetType(String))
    dt.Rows.Add("Oak Hills - Blue", "Round 1 - 5/4/2026", "Pins for Saturday")
    dt.Rows.Add("Oak Hills - Blue", "Round 2 - 5/5/2026", "Pins for Saturday")
    dt.Rows.Add("Pine Lake - White", "Round 1 - 5/4/2026", "Pins for Saturday")
    dt.Rows.Add("River Bend - Gold", "Round 1 - 5/4/2026", "Pins for Saturday")
    Dim szPdf As String = Path.Combine(m_szDir, "HoleLocations.pdf")

    ' Preview mode, as the report menu runs it, so no progress bar of the main window is driven.
    Dim rpt As New rptHoleLocation(Nothing, "Round 1", New ArrayList(), True, False, "Pins for Saturday", _
      DataDynamics.ActiveReports.ColumnDirection.DownAcross, True, "", 1, 0.8F, 0.8F, 0.8F, 0.8F, True, False)
    rpt.DataSource = dt
    rpt.Run()

    ' A new course starts a new page; the second round of a course stays on its page.
    Assert.AreEqual(3, rpt.Document.Pages.Count)
    Dim szPages() As String = New String(2) {}
    For i As Integer = 0 To 2
      szPages(i) = PageText(rpt.Document.Pages(i), Path.Combine(m_szDir, "page" & i & ".txt"))
      StringAssert.Contains("Spring Member-Guest", szPages(i))
      StringAssert.Contains("Printed on: ", szPages(i))
    Next
    StringAssert.Contains("Oak Hills - Blue", szPages(0))
    StringAssert.Contains("Round 1 - 5/4/2026", szPages(0))
    StringAssert.Contains("Pine Lake - White", szPages(1))
    StringAssert.DoesNotContain("Oak Hills", szPages(1))
    StringAssert.Contains("River Bend - Gold", szPages(2))

    CType(GlobalField("g_objTPPRE").GetValue(Nothing), CTPPReportEngine).ReportEngine.ExportReportToFile(rpt.Document, szPdf, ReportExportFormats.PDF)
    Dim szPdfText As String = System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(szPdf))
    Assert.IsTrue(szPdfText.StartsWith("%PDF-"))
    Assert.AreEqual(3, Regex.Matches(szPdfText, "/Type /Page\b").Count)
    rpt.Dispose()
  End Sub

  ''' <summary>
  ''' The posting error report (rptError of the PostScores plug-in) over a round's errors longer than a page: its column
  ''' labels start each page again, while the error and round heading prints once at the round's start.
  ''' </summary>
  <Test>
  Public Sub PostingErrorColumnLabelsStartEachPageOfALongRound()
    Dim dt As New DataTable("Errors")
    For Each szColumn As String In New String() {"Error", "Round", "Name", "Score", "Course", "GARMEREX"}
      dt.Columns.Add(szColumn, GetType(String))
    Next
    For i As Integer = 1 To 60
      dt.Rows.Add("Player not found", "Round 1", "Player " & i, "8" & (i Mod 10), "Oak Hills - Blue", (1000000 + i).ToString())
    Next
    Dim rpt As New GARMEREX.TPP.PlugIns.PostScores.rptError("Spring Open", 0, 0, 60, "TPP", New ArrayList())
    rpt.DataSource = dt
    rpt.Run()

    Assert.AreEqual(2, rpt.Document.Pages.Count)
    Dim szFirst As String = PageText(rpt.Document.Pages(0), Path.Combine(m_szDir, "page0.txt"))
    Dim szSecond As String = PageText(rpt.Document.Pages(1), Path.Combine(m_szDir, "page1.txt"))
    StringAssert.Contains("Round:", szFirst)
    StringAssert.Contains("CR/Slope", szFirst)
    StringAssert.DoesNotContain("Round:", szSecond)
    StringAssert.Contains("CR/Slope", szSecond)
    StringAssert.Contains("Player 60", szSecond)
    Assert.Less(szSecond.IndexOf("CR/Slope"), szSecond.IndexOf("Player 60"))
    rpt.Dispose()
  End Sub

  ''' <summary>
  ''' A report of a plug-in's group (Course Statistics) run while that plug-in is not loaded: the user is told, and the
  ''' report engine goes on.
  ''' </summary>
  <Test, Timeout(60000)>
  Public Sub AReportOfAPlugInNotLoadedIsNotRunAndSaysSo()
    Dim objEngine As CTPPReportEngine = CType(GlobalField("g_objTPPRE").GetValue(Nothing), CTPPReportEngine)
    Dim alShown As New ArrayList
    SetGlobal("g_objHelp", New CContextSensitiveHelp())
    SetGlobal("g_objPlugInHost", New CTPPPlugInHost())
    SetGlobal("g_objPlugInList", New GARMEREX.TPP.Infrastructure.PlugIn.TPPPlugInServices.AvailablePlugin() {})
    objEngine.ReportEngine.OptionalConditions.Add("GARMEREX.TPP.Plugins.CourseStatistics")
    objEngine.ReportEngine.ReportGroups().Refresh()
    Dim objReport As New CReport(objEngine.ReportEngine.ReportGroups().Find(61))
    Dim objArgs As Object = Activator.CreateInstance(GetType(CReportEngine.RunReportEventArgs), mc_nFlags Or BindingFlags.Instance, Nothing, New Object() {objReport}, Nothing)

    Using frm As New frmMain(), tmr As System.Windows.Forms.Timer = TournamentCourseTests.AnswerMessageBoxes(System.Windows.Forms.DialogResult.OK, alShown)
      SetGlobal("g_frmMain", frm)
      objEngine.RunReport(Nothing, CType(objArgs, CReportEngine.RunReportEventArgs))
    End Using
    Assert.AreEqual(1, alShown.Count)
  End Sub

End Class
