Imports System.Data.OleDb
Imports System.IO
Imports NUnit.Framework
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.Reports

''' <summary>
''' The report engine (GARMEREX.Infrastructure.Reports) on report databases made from the build's Reports_Template.mdb, through the
''' Jet stand-in (stubs/OleDb): its start, which copies or upgrades the database from the template, and
''' rules of its reports. Each test works in a folder of its own with a copy of the template, to which
''' it adds a report group of its own (group 1) beside the program's groups.
''' </summary>
<TestFixture>
Public Class ReportsTests

  Private m_szDir As String
  Private m_szTemplate As String
  Private m_szReports As String
  Private m_objEngine As CReportEngine

  <SetUp>
  Public Sub CopyTemplate()
    Dim szRoot As String = TestContext.CurrentContext.TestDirectory

    While Not File.Exists(Path.Combine(szRoot, "bin/Reports_Template.mdb"))
      szRoot = Path.GetDirectoryName(szRoot)
    End While
    m_szDir = Path.Combine(Path.GetTempPath(), "Reports" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(m_szDir)
    m_szTemplate = Path.Combine(m_szDir, "Reports_Template.mdb")
    m_szReports = Path.Combine(m_szDir, "Reports.mdb")
    File.Copy(Path.Combine(szRoot, "bin/Reports_Template.mdb"), m_szTemplate)

    Execute(m_szTemplate, "INSERT INTO ReportGroup (GroupID, Name, FromClause, SortOrder, AllowCustom) VALUES (?, ?, ?, ?, ?)", 1, "Players", "Players", 1, True)
    For Each szField As String In New String() {"LastName", "FirstName"}
      Execute(m_szTemplate, "INSERT INTO AvailableFields (GroupID, Name, [Column], [Database], DataTable) VALUES (?, ?, ?, ?, ?)", 1, szField, szField, True, "Players")
    Next
  End Sub

  <TearDown>
  Public Sub DeleteFolder()
    If m_objEngine IsNot Nothing Then m_objEngine.Dispose()
    m_objEngine = Nothing
    Directory.Delete(m_szDir, True)
  End Sub

  Private Shared Function Connect(ByVal szFile As String) As String
    Return OLEDB.BuildAccessConnectString(szFile, "", "Admin", "")
  End Function

  Private Shared Sub Execute(ByVal szFile As String, ByVal szSQL As String, ByVal ParamArray aValues() As Object)
    Using cn As New OleDbConnection(Connect(szFile))
      cn.Open()
      Using com As New OleDbCommand(szSQL, cn)
        For Each objValue As Object In aValues
          com.Parameters.Add("p" & com.Parameters.Count, objValue)
        Next
        com.ExecuteNonQuery()
      End Using
    End Using
  End Sub

  Private Function StartEngine() As CReportEngine
    If m_objEngine IsNot Nothing Then m_objEngine.Dispose()
    m_objEngine = New CReportEngine("", m_szReports, "", "Reports tests", True)
    Return m_objEngine
  End Function

  Private Function Players() As CReportGroup
    Return m_objEngine.ReportGroups.Find(1)
  End Function

  <Test>
  Public Sub StartCopiesTheTemplateThenUpgradesAnOlderDatabaseKeepingItsReports()
    Dim objReport As CReport

    StartEngine()
    Assert.IsTrue(File.Exists(m_szReports))
    objReport = New CReport(Players())
    objReport.Name = "Leaderboard"
    Players().Reports.Add(objReport)

    ' The database falls a version behind the template, so the next start rebuilds it from the
    ' template and imports its reports.
    Execute(m_szReports, "UPDATE Version SET Version = ?", 0)
    StartEngine()

    Assert.AreEqual(OLEDB.ExecuteScalar("SELECT Version FROM Version", Connect(m_szTemplate), 0), OLEDB.ExecuteScalar("SELECT Version FROM Version", Connect(m_szReports), 0))
    Assert.IsTrue(File.Exists(Path.Combine(m_szDir, "Reports_Backup0.mdb")))
    Assert.IsNotNull(Players().Reports.Find("Leaderboard"))
  End Sub

  <Test>
  Public Sub GroupFootersMirrorTheirHeadersAroundTheDetailAndKeepThemWhenReloaded()
    Dim objReport As CReport
    Dim objHeaderOuter, objHeaderInner As CSectionGroupHeader

    StartEngine()
    objReport = New CReport(Players())
    objReport.Name = "By name"
    objHeaderOuter = New CSectionGroupHeader(objReport)
    objHeaderInner = New CSectionGroupHeader(objReport)
    objReport.Sections.Add(objHeaderOuter, New CSectionGroupFooter(objReport), 0)
    objReport.Sections.Add(objHeaderInner, New CSectionGroupFooter(objReport), 1)
    objHeaderOuter.AvailableField = Players().AvailableFields.Find("LastName", False)
    objHeaderInner.AvailableField = Players().AvailableFields.Find("FirstName", False)
    objReport.Sections.Find(ReportSectionType.GroupFooter, 0).Height = 0.25F
    objReport.Sections.Find(ReportSectionType.GroupFooter, 1).Height = 0.75F
    Players().Reports.Add(objReport)

    StartEngine()
    With Players().Reports.Find("By name").Sections
      Assert.AreEqual(New Integer() {2, 3, 4, 5, 6}, New Integer() {.IndexOf(ReportSectionType.GroupHeader, 0), .IndexOf(ReportSectionType.GroupHeader, 1), _
        .IndexOf(ReportSectionType.Detail), .IndexOf(ReportSectionType.GroupFooter, 1), .IndexOf(ReportSectionType.GroupFooter, 0)})
      Assert.AreEqual("LastName", CType(.Find(ReportSectionType.GroupHeader, 0), CSectionGroupHeader).AvailableField.Name)
      Assert.AreEqual("FirstName", CType(.Find(ReportSectionType.GroupHeader, 1), CSectionGroupHeader).AvailableField.Name)
      Assert.AreEqual(0.25F, .Find(ReportSectionType.GroupFooter, 0).Height)
      Assert.AreEqual(0.75F, .Find(ReportSectionType.GroupFooter, 1).Height)
    End With
  End Sub

  ''' <summary>A report without groups has no group header or footer to find, and removing group 0 leaves it as it was.</summary>
  <Test>
  Public Sub AReportWithoutGroupsFindsNoGroupSection()
    Dim objReport As CReport

    StartEngine()
    objReport = New CReport(Players())
    With objReport.Sections
      Assert.IsNull(.Find(ReportSectionType.GroupHeader, 0))
      Assert.AreEqual(-1, .IndexOf(ReportSectionType.GroupFooter, 0))
      .Remove(0)
      Assert.AreEqual(5, .Count)
    End With
  End Sub

  ''' <summary>A custom format that differs from its field's default only in case, 24-hour HH against hh, is saved as typed.</summary>
  <Test>
  Public Sub ACustomFormatDifferingFromTheDefaultOnlyInCaseIsKept()
    Dim objReport As CReport
    Dim objDetail As CSection
    Dim objField As CFieldDatabase

    Execute(m_szTemplate, "INSERT INTO AvailableFields (GroupID, Name, [Column], [Database], DataTable, DataType, [Format], CustomFormat) VALUES (?, ?, ?, ?, ?, ?, ?, ?)", _
      1, "TeeTime", "TeeTime", True, "Players", CInt(ReportDataTypes.Time), CInt(ReportFormats.Custom), "hh:mm")
    StartEngine()
    objReport = New CReport(Players())
    objReport.Name = "Tee times"
    objDetail = objReport.Sections.Find(ReportSectionType.Detail)
    objField = New CFieldDatabase(objDetail, Players().AvailableFields.Find("TeeTime", False))
    objField.FormatCustom = "HH:mm"
    objDetail.Fields.Add(objField)
    Players().Reports.Add(objReport)

    StartEngine()
    objField = CType(Players().Reports.Find("Tee times").Sections.Find(ReportSectionType.Detail).Fields(0), CFieldDatabase)
    Assert.AreEqual("HH:mm", objField.FormatCustom)
  End Sub

  <Test>
  Public Sub AReportNameTakenInItsGroupGetsTheNextFreeCounter()
    Dim objReport As CReport

    StartEngine()
    For Each szName As String In New String() {"Leaderboard", "Leaderboard (2)"}
      objReport = New CReport(Players())
      objReport.Name = szName
      Players().Reports.Add(objReport)
    Next

    objReport = New CReport(Players())
    objReport.Name = "LEADERBOARD"
    Assert.IsFalse(objReport.IsUnique())
    Assert.AreEqual("LEADERBOARD (3)", objReport.GetUniqueName())
  End Sub

  <Test>
  Public Sub FreeTextIsCutToWhatTheDatabaseColumnHolds()
    Dim objReport As CReport
    Dim objField As CFieldFreeText

    StartEngine()
    objReport = New CReport(Players())
    objField = New CFieldFreeText(objReport.Sections.Find(ReportSectionType.Detail), "")
    objField.FreeText = New String("x"c, 300)

    Assert.AreEqual(255, objField.FreeText.Length)
  End Sub

  <Test>
  Public Sub AStoredPropertyValueEndsAtTheLineOrTabAfterIt()
    Dim szStored As String = "GARMEREX.Infrastructure.Reports.CFieldFreeText:ObjectType=0" & vbCr & _
      "System.String:FreeText=Par 72" & vbTab & "x" & vbCr & "System.Boolean:Visible=True"

    Assert.AreEqual("Par 72", CField.FromStringProperty("FreeText", szStored))
    Assert.IsTrue(CField.FromStringPropertyBoolean("visible", szStored))
    Assert.IsNull(CField.FromStringProperty("Width", szStored))
  End Sub

  ''' <summary>A concatenation field copied in the designer is rebuilt from its text with its items.</summary>
  <Test>
  Public Sub ACopiedConcatenationFieldIsRebuiltWithItsItems()
    Dim objDetail As CSection
    Dim objConcat, objCopy As CFieldConcat
    Dim objItem As CFieldConcatItem

    StartEngine()
    objDetail = New CReport(Players()).Sections.Find(ReportSectionType.Detail)
    objConcat = New CFieldConcat(objDetail)
    objItem = New CFieldConcatItem(objConcat)
    objItem.AvailableField = Players().AvailableFields.Find("LastName", False)
    objConcat.Items.Add(objItem)
    objItem = New CFieldConcatItem(objConcat)
    objItem.FreeText = "Pat"
    objConcat.Items.Add(objItem)

    objCopy = CType(CField.FromString(objConcat.ToString(), objDetail), CFieldConcat)

    Assert.AreEqual(2, objCopy.Items.Count)
    Assert.AreEqual("LastName", objCopy.Items(0).AvailableField.Name)
    Assert.AreEqual("Pat", objCopy.Items(1).FreeText)
  End Sub

  ''' <summary>
  ''' The designer shown for a new report settles: its toolbars stop resizing in their panels, so it is drawn.
  ''' Save then keeps the report with its field in its group.
  ''' </summary>
  <Test, Timeout(30000)>
  Public Sub TheDesignerSettlesAndSavesTheNewReport()
    Dim objReport As CReport
    Dim objDetail As CSection
    Dim frm As frmReportDesigner
    Dim nResized As Integer

    StartEngine()
    objReport = New CReport(Players())
    objReport.Name = "Names"
    objDetail = objReport.Sections.Find(ReportSectionType.Detail)
    objDetail.Fields.Add(New CFieldDatabase(objDetail, Players().AvailableFields.Find("LastName", False)))
    frm = New frmReportDesigner(objReport)
    frm.Show()
    For i As Integer = 1 To 20
      System.Windows.Forms.Application.DoEvents()
    Next
    For Each szName As String In New String() {"tlbARToolbox", "tlbReport"}
      AddHandler frm.Controls.Find(szName, True)(0).SizeChanged, Sub(sender As Object, e As EventArgs) nResized += 1
    Next
    For i As Integer = 1 To 20
      System.Windows.Forms.Application.DoEvents()
    Next
    CType(frm.Controls.Find("cmdOK", True)(0), System.Windows.Forms.Button).PerformClick()
    frm.Close()

    Assert.AreEqual(0, nResized)
    Assert.AreEqual(1, Players().Reports.Find("Names").Sections.Find(ReportSectionType.Detail).Fields.Count)
  End Sub

  ''' <summary>Export and import as Reports > Export and Import run them (CImportExport is the forms' Friend class).</summary>
  <Test>
  Public Sub AnExportedReportImportsBackAfterItWasDeleted()
    Dim objReport As CReport
    Dim objDetail As CSection
    Dim objZip As Object = Activator.CreateInstance(GetType(CReport).Assembly.GetType("GARMEREX.Infrastructure.Reports.CImportExport"), True)
    Dim szZip As String = Path.Combine(m_szDir, "Export.zip")
    Dim alIDs As New ArrayList

    StartEngine()
    objReport = New CReport(Players())
    objReport.Name = "Names"
    objDetail = objReport.Sections.Find(ReportSectionType.Detail)
    objDetail.Fields.Add(New CFieldDatabase(objDetail, Players().AvailableFields.Find("LastName", False)))
    Players().Reports.Add(objReport)
    alIDs.Add(CInt(OLEDB.ExecuteScalar("SELECT ReportID FROM Report WHERE Name = 'Names'", Connect(m_szReports), 0)))

    objZip.ExportToFile(szZip, m_objEngine.ReportDatabaseConnectionString, m_objEngine.ReportGroups, alIDs)
    Players().Reports.Remove("Names")
    Assert.IsNull(Players().Reports.Find("Names"))
    Assert.IsTrue(objZip.ImportFromFile(szZip, m_objEngine.ReportDatabaseConnectionString, m_objEngine.ReportGroups, alIDs, False, Nothing))

    objDetail = Players().Reports.Find("Names").Sections.Find(ReportSectionType.Detail)
    Assert.AreEqual("LastName", CType(objDetail.Fields(0), CFieldDatabase).AvailableField.Name)
  End Sub

End Class
