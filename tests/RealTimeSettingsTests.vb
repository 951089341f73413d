Imports System.Drawing
Imports NUnit.Framework
Imports GARMEREX.TPP.Infrastructure.RealTimeSettings

''' <summary>
''' Rules of GARMEREX.TPP.Infrastructure.RealTimeSettings that need no database: the colour text of a report section and
''' the built-in defaults that apply when nothing is stored.
''' </summary>
<TestFixture>
Public Class RealTimeSettingsTests

  <Test>
  Public Sub SectionColoursAreWrittenForeThenBackAsLowercaseHexAndReadBack()
    Dim objInfo As TPPRealTimeSectionInfo
    objInfo.ForeColor = Color.FromArgb(128, 255, 10, 0)
    objInfo.BackColor = Color.FromArgb(0, 0, 204)

    Dim szText As String = objInfo.ToString()
    Dim objRead As TPPRealTimeSectionInfo
    objRead.FromString(szText)

    Assert.AreEqual("ff0a00:0000cc", szText)
    Assert.AreEqual(Color.FromArgb(255, 10, 0).ToArgb(), objRead.ForeColor.ToArgb())
    Assert.AreEqual(Color.FromArgb(0, 0, 204).ToArgb(), objRead.BackColor.ToArgb())
  End Sub

  <Test>
  Public Sub DefaultReportFilesAndIncludeModesFollowTheReportKind()
    Using objSettings As New CRealTimeSettings(1)
      Assert.AreEqual("TPPRealTime.css", objSettings.ReportSetup(TPPRealTimeReportList.TPPRealTime, True).Filename)
      Assert.AreEqual("TPPClubhouseMatchData.xml", objSettings.ReportSetup(TPPRealTimeReportList.TPPClubhouseMatchData, True).Filename)
      Assert.AreEqual("Stroke.html", objSettings.ReportSetup(TPPRealTimeReportList.Stroke, True).Filename)
      Assert.AreEqual(TPPRealTimeHTMLInclude.No, objSettings.ReportSetup(TPPRealTimeReportList.ReverseTree, True).Include)
      Assert.AreEqual(TPPRealTimeHTMLInclude.Build, objSettings.ReportSetup(TPPRealTimeReportList.TPPClubhouseStrokeData, True).Include)
      Assert.AreEqual(TPPRealTimeHTMLInclude.BuildPush, objSettings.ReportSetup(TPPRealTimeReportList.Pairing, True).Include)
    End Using
  End Sub

  <Test>
  Public Sub DefaultSectionColoursComeFromTheSectionConstants()
    Using objSettings As New CRealTimeSettings(1)
      Assert.AreEqual("000000:ffcc00", objSettings.ReportSectionColors(TPPRealTimeColorSection.HeaderRow, True).ToString())
      Assert.AreEqual("0000ff:ffffff", objSettings.ReportSectionColors(TPPRealTimeColorSection.TitleRow, True).ToString())
    End Using
  End Sub

End Class
