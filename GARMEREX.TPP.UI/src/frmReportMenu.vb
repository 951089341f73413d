Imports GARMEREX.TPP.BusinessLayer

Public Class frmReportMenu
    Inherits GARMEREX.Infrastructure.Reports.frmReportMenu

    Private Enum ReportStatic
        ''' <summary>
        ''' Must equal the ReportID the engine gives the hole-location report. Any other static ID
        ''' matches no case here.
        ''' </summary>
        HoleLocations = 102
    End Enum

    Public Sub New()
        MyBase.New(g_objTPPRE.ReportEngine)
        InitializeComponent()
        ' Runs after InitializeComponent so the designer's ClientSize doesn't replace this sizing.
        SetSize()
    End Sub

    ' Slightly overriding the base frmReportMenu class to support special non-dynamic reports
    Protected Overrides Function Preview(ByVal objRpt As GARMEREX.Infrastructure.Reports.CReport, ByVal nWidth As Integer, ByVal nHeight As Integer) As System.Drawing.Bitmap
        Dim objReport           As DataDynamics.ActiveReports.ActiveReport
        Dim objCourse           As CTournamentCourse
        Dim colCourses          As ArrayList
        Dim objRound            As CTournamentRound

        Dim grfCurrent          As System.Drawing.Graphics
        Dim objImageCurr        As System.Drawing.Bitmap
        Dim rect                As System.Drawing.RectangleF
        Dim RectPrintingArea    As System.Drawing.RectangleF

        Try
            ' Supporting non-dynamic static reports here
            If objRpt.Static = True Then
                ' A static report with no matching case leaves objReport Nothing and falls through
                ' to the base preview.
                Select Case objRpt.ReportID
                Case ReportStatic.HoleLocations
                    ' Index 0 throws on a tournament with no rounds or courses. The Catch then
                    ' returns the base preview for Nothing.
                    objRound = g_objTournament.Rounds(0)
                    objCourse = g_objTournament.Courses(0)
                    colCourses = New ArrayList
                    colCourses.Add(objCourse)
                    objReport = New rptHoleLocation(objRound, "Round Text", colCourses, True, False, "Free Text", DataDynamics.ActiveReports.ColumnDirection.DownAcross, True, "Footer Text", 1, 1, 1, 1, 1, True, False)
                    ' Run must finish before Document.Pages(0) exists to draw from.
                    objReport.Run()
                End Select

                ' Create new bitmap with given width and height to draw to
                If Not objReport Is Nothing Then
                    objImageCurr = New System.Drawing.Bitmap(nWidth, nHeight)

                    ' Create graphics object and assign to bitmap
                    grfCurrent = System.Drawing.Graphics.FromImage(objImageCurr)

                    ' Get printing area to use based on Convert.ToSingle(nWidth / 96), etc.
                    rect = New System.Drawing.RectangleF(0, 0, Convert.ToSingle(nWidth / 96), Convert.ToSingle(nHeight / 96))
                    ' The page area is in inches at 96 pixels each, so 480 x 384 pixels gives 5 x
                    ' 4 inches.
                    RectPrintingArea = rect

                    ' Draw report page to bitmap
                    objReport.Document.Pages(0).Draw(grfCurrent, RectPrintingArea)
                    grfCurrent.Dispose()
                    objReport.Dispose()
                    objReport = Nothing

                    ' Return the image
                    Return objImageCurr
                End If
            End If

            ' All report types other than supported static non-dyanmic reports go directly base frmReportMenu preview function
            Preview = MyBase.Preview(objRpt, nWidth, nHeight)

        Catch ex As Exception
            ' something went wrong. Attempt standard Preview function to handle by calling base
            Preview = MyBase.Preview(Nothing, nWidth, nHeight)
        End Try

    End Function

    Private Sub SetSize()
        g_frmMain.SizeFormToClient(Me)
    End Sub

End Class
