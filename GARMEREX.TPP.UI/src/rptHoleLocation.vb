' Builds a printable hole-location report with one detail record per course in a supplied list.
' The constructor loads the layout and binds its sections and controls, then SetupForm stores the
' options and fits the logos and header text around them. DataInitialize declares three unbound
' fields and rewinds a position counter. Each FetchData call reads the next course, fills those
' fields and attaches a new rptHoleLocationSub as the detail subreport, until the list runs out.
' The Format handlers re-stack the header text on every page and fill in the footer, and the
' progress bar is driven only when not previewing.
Imports GARMEREX
Imports GARMEREX.Reports
Imports GARMEREX.Infrastructure.Reports
Imports GARMEREX.Globals
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Globals

Public Class rptHoleLocation
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' InitializeReport must run before SetupForm, because SetupForm sets images, sizes and
    ''' positions on control fields that only exist once InitializeReport has bound them from the
    ''' loaded layout.
    ''' </summary>
    Public Sub New( _
      ByVal objRound As CTournamentRound, _
      ByVal szRoundText As String, _
      ByVal objCourseList As ArrayList, _
      ByVal bShowCenter As Boolean, _
      ByVal bShowLabel As Boolean, _
      ByVal szFree As String, _
      ByVal nDirection As DataDynamics.ActiveReports.ColumnDirection, _
      ByVal bDefaultFooter As Boolean, _
      ByVal szFooter As String, _
      ByVal nLineDarkness As Integer, _
      ByVal sLLogoWidth As Single, _
      ByVal sLLogoHeight As Single, _
      ByVal sRLogoWidth As Single, _
      ByVal sRLogoHeight As Single, _
      ByVal bPreview As Boolean, _
      ByVal bBlank As Boolean)

        MyBase.New()
        InitializeReport()
        With PageSettings.Margins
            .Left = 0.5
            .Right = 0.5
            .Top = 0.5
            .Bottom = 0.5
        End With

        SetupForm(objRound, szRoundText, objCourseList, bShowCenter, bShowLabel, szFree, nDirection, bDefaultFooter, szFooter, nLineDarkness, sLLogoWidth, sLLogoHeight, sRLogoWidth, sRLogoHeight, bPreview, bBlank)
    End Sub

    Public Sub InitializeReport()
        ' The layout comes from an embedded .rpx resource, and the control lookups below use
        ' positional indexes. Reordering controls in the layout file would bind the wrong text
        ' boxes or pictures.
        Me.LoadLayout(Me.GetType, "GARMEREX.TPP.UI.rptHoleLocation.rpx")
        Me.PageHeader = Me.Sections("PageHeader")
        Me.ghCourse = Me.Sections("ghCourse")
        Me.ghRound = Me.Sections("ghRound")
        Me.Detail = Me.Sections("Detail")
        Me.gfRound = Me.Sections("gfRound")
        Me.gfCourse = Me.Sections("gfCourse")
        Me.PageFooter = Me.Sections("PageFooter")
        Me.txtTournament = PageHeader.Controls(0)
        Me.txtReportTitle = PageHeader.Controls(1)
        Me.txtFree = PageHeader.Controls(2)
        Me.txtCourse = PageHeader.Controls(3)
        Me.txtRound = PageHeader.Controls(4)
        Me.picLogo1 = PageHeader.Controls(5)
        Me.picLogo2 = PageHeader.Controls(6)
        Me.rptHoles = Detail.Controls(0)
        Me.txtPrintedOn = PageFooter.Controls(0)
        Me.linFooter = PageFooter.Controls(1)
    End Sub

    ''' <summary>
    ''' The sections are declared WithEvents so that the Handles clauses on PageHeader.Format and
    ''' PageFooter.Format can attach to them.
    ''' </summary>
    Private WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
    Private WithEvents ghCourse As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents ghRound As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
    Private WithEvents gfRound As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents gfCourse As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter
    Private txtTournament As DataDynamics.ActiveReports.TextBox
    Private txtReportTitle As DataDynamics.ActiveReports.TextBox
    Private txtFree As DataDynamics.ActiveReports.TextBox
    Private txtCourse As DataDynamics.ActiveReports.TextBox
    Private txtRound As DataDynamics.ActiveReports.TextBox
    Private picLogo1 As DataDynamics.ActiveReports.Picture
    Private picLogo2 As DataDynamics.ActiveReports.Picture
    Private rptHoles As DataDynamics.ActiveReports.SubReport
    Private txtPrintedOn As DataDynamics.ActiveReports.TextBox
    Private linFooter As DataDynamics.ActiveReports.Line

    Private m_objCourseList As ArrayList
    Private m_objRound As CTournamentRound
    Private m_objCourse As CTournamentCourse
    Private m_nDirection As DataDynamics.ActiveReports.ColumnDirection
    ''' <summary>
    ''' Index of the next course to fetch. DataInitialize resets it to 0, and FetchData increments
    ''' it once per record it returns.
    ''' </summary>
    Private m_nPos As Integer
    Private m_nLineDarkness As Integer
    Private m_szFree As String
    Private m_szRoundText As String
    Private m_bDefaultFooter As Boolean
    Private m_bShowCenter As Boolean
    Private m_bShowLabel As Boolean
    Private m_bPreview As Boolean
    Private m_bBlank As Boolean
    Private m_szFooter As String

    Const mc_szFieldRound As String = "Round"
    Const mc_szFieldCourse As String = "Course"
    Const mc_szFieldFree As String = "Free"
    Const mc_nFreeFields As Integer = 3
    Const mc_szPBMessage As String = "Building Report..."

    ''' <summary>
    ''' Runs once before the first fetch. The wait cursor turned on here is turned off only on the
    ''' end-of-data path in FetchData.
    ''' </summary>
    Private Sub rptHoleLocation_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize
        SetWaitCursor(True)
        If Not m_bPreview Then
            SetProgressBar(mc_szPBMessage, 0)
        End If

        ' Unbound fields whose names must match the field bindings of the header text boxes in the
        ' layout.
        Me.Fields.Add(mc_szFieldRound)
        Me.Fields.Add(mc_szFieldCourse)
        Me.Fields.Add(mc_szFieldFree)

        m_nPos = 0
    End Sub

    Private Sub rptHoleLocation_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData
        ' With an empty course list, the very first fetch reports EOF, so the report prints no
        ' detail records. This is also the only place the progress bar is cleared.
        If m_nPos >= m_objCourseList.Count Then
            If Not m_bPreview Then
                SetProgressBar(Nothing, 0)
            End If
            ' Reset cursor
            SetWaitCursor(False)

            ' End of report
            eArgs.EOF = True
            Exit Sub
        Else
            eArgs.EOF = False
        End If

        ' Every list item must be a CTournamentCourse, since its CourseObject.FullName is read
        ' next.
        m_objCourse = m_objCourseList(m_nPos)

        Fields.Item(mc_szFieldRound).Value = m_szRoundText
        Fields.Item(mc_szFieldCourse).Value = m_objCourse.CourseObject.FullName
        Fields.Item(mc_szFieldFree).Value = m_szFree

        ' A fresh subreport instance is created for each course, so each detail row renders only
        ' that course's holes. m_objCourse must be set first, because DrawHoleLocations reads it.
        rptHoles.Report = DrawHoleLocations()

        ' Advance to next record
        m_nPos += 1

        ' Advance progress bar
        If Not m_bPreview Then
            ' The percentage is based on the already-advanced position. With 3 courses, after the
            ' second fetch it is 2*100/3 = 66.67, which Convert.ToInt32 rounds to 67. After the
            ' last fetch it reaches 100.
            SetProgressBar(mc_szPBMessage, Convert.ToInt32(m_nPos * 100 / m_objCourseList.Count))
        End If
    End Sub

    Private Function DrawHoleLocations() As DataDynamics.ActiveReports.ActiveReport
        ' Passes the round-level display options together with the course currently being fetched.
        Return New rptHoleLocationSub(m_objRound, m_objCourse, m_bShowCenter, m_bShowLabel, m_nDirection, m_nLineDarkness, m_bPreview, m_bBlank)
    End Function

    Private Sub SetupForm( _
            ByVal objRound As CTournamentRound, _
            ByVal szRoundText As String, _
            ByVal objCourseList As ArrayList, _
            ByVal bShowCenter As Boolean, _
            ByVal bShowLabel As Boolean, _
            ByVal szFree As String, _
            ByVal nDirection As DataDynamics.ActiveReports.ColumnDirection, _
            ByVal bDefaultFooter As Boolean, _
            ByVal szFooter As String, _
            ByVal nLineDarkness As Integer, _
            ByVal sLLogoWidth As Single, _
            ByVal sLLogoHeight As Single, _
            ByVal sRLogoWidth As Single, _
            ByVal sRLogoHeight As Single, _
            ByVal bPreview As Boolean, _
            ByVal bBlank As Boolean)

        m_objRound = objRound
        m_objCourseList = objCourseList
        m_bShowCenter = bShowCenter
        m_bShowLabel = bShowLabel
        m_szFree = szFree
        m_nDirection = nDirection
        m_bDefaultFooter = bDefaultFooter
        m_szFooter = szFooter
        m_nLineDarkness = nLineDarkness
        m_szRoundText = szRoundText
        m_bPreview = bPreview
        m_bBlank = bBlank

        With g_objTPPRE.ReportEngine.Logos
            picLogo1.Image = .Logo(ReportLogoPosition.Logo1)
            picLogo2.Image = .Logo(ReportLogoPosition.Logo2)
        End With
        picLogo1.Size = New System.Drawing.SizeF(sLLogoWidth, sLLogoHeight)
        picLogo2.Size = New System.Drawing.SizeF(sRLogoWidth, sRLogoHeight)
        ' Aligns the right logo flush with the right edge of the printable width.
        picLogo2.Left = PrintWidth - picLogo2.Size.Width

        ' Each side gets a gutter equal to the wider logo plus 0.1. For example, with logos 1.0
        ' and 0.8 wide and PrintWidth 7.5, the gutter is 1.1 and the text width is 7.5 - 2.2 =
        ' 5.3, centering the text between the logos.
        Dim sLogoWidth As Single = Math.Max(picLogo1.Width, picLogo2.Width) + 0.1
        Dim sTextWidth As Single = PrintWidth - 2 * sLogoWidth
        Dim sLogoHeight As Single = Math.Max(picLogo1.Height, picLogo2.Height)
        ' This only grows the header to fit the logos. PageHeader_Format later sets the exact
        ' height on every page.
        If sLogoHeight > PageHeader.Height Then
            PageHeader.Height = sLogoHeight
        End If

        Dim bFree As Boolean = (Not m_szFree Is Nothing AndAlso m_szFree.Length > 0)
        txtFree.Visible = bFree
        ' When there is no free text, each line shifts up one slot to close the gap. Round takes
        ' Course's old top before Course moves into Free's slot, so the order of these two
        ' assignments matters.
        If Not bFree Then
            txtRound.Top = txtCourse.Top
            txtCourse.Top = txtFree.Top
        End If

        txtTournament.Text = g_objTournament.Name

        ' If the logos are so wide that the text width would be negative (two 4.0-wide logos give
        ' 7.5 - 8.2 = -0.7), the text boxes keep their layout widths and positions.
        If sTextWidth >= 0 Then
            txtCourse.Width = sTextWidth
            txtFree.Width = sTextWidth
            txtReportTitle.Width = sTextWidth
            txtRound.Width = sTextWidth
            txtTournament.Width = sTextWidth
            txtCourse.Left = sLogoWidth
            txtFree.Left = sLogoWidth
            txtReportTitle.Left = sLogoWidth
            txtRound.Left = sLogoWidth
            txtTournament.Left = sLogoWidth
        End If
    End Sub

    Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter.Format
        If m_bDefaultFooter Then
            ' Now is read while each footer is formatted, so every page carries its own print
            ' time.
            txtPrintedOn.Text = "Printed on: " & Now.ToShortDateString & " " & Now.ToShortTimeString & " by Tournament Pairing Program"
        Else
            ' A custom footer hides the separator line when its text is empty. The default branch
            ' leaves the line as the layout sets it.
            linFooter.Visible = (Not m_szFooter Is Nothing AndAlso m_szFooter.Length > 0)
            txtPrintedOn.Text = m_szFooter
        End If
    End Sub

    ''' <summary>
    ''' Stacks the header text boxes from the top of the section, each as tall as its text measures
    ''' at its current width, with a 0.2 minimum. The free-text box is skipped when no free text was
    ''' given, matching its hidden state.
    ''' </summary>
    Private Sub PageHeader_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader.Format
        With CurrentPage
            Dim szText As String
            Dim sSize As SizeF
            Dim sHeight As Single

            ' Measurement uses the page's current font, so the font is switched to each box's font
            ' before that box is measured.
            .Font = txtTournament.Font
            szText = txtTournament.Text
            sSize = .MeasureParagraphHeight(szText, txtTournament.Width)
            sHeight = 0

            txtTournament.Top = 0
            ' The 0.2 floor keeps room for empty or very short text. For example, with no free
            ' text and four boxes that all measure below 0.2, the stack is 0.8 tall.
            If sSize.Height < 0.2 Then
                sSize.Height = 0.2
            End If
            txtTournament.Height = sSize.Height
            sHeight += sSize.Height

            .Font = txtReportTitle.Font
            szText = txtReportTitle.Text
            sSize = .MeasureParagraphHeight(szText, txtReportTitle.Width)
            If sSize.Height < 0.2 Then
                sSize.Height = 0.2
            End If
            txtReportTitle.Top = sHeight
            txtReportTitle.Height = sSize.Height
            sHeight += sSize.Height

            If m_szFree IsNot Nothing AndAlso m_szFree.Length > 0 Then
                .Font = txtFree.Font
                szText = txtFree.Text
                sSize = .MeasureParagraphHeight(szText, txtFree.Width)
                If sSize.Height < 0.2 Then
                    sSize.Height = 0.2
                End If
                txtFree.Top = sHeight
                txtFree.Height = sSize.Height
                sHeight += sSize.Height
            End If

            .Font = txtCourse.Font
            szText = txtCourse.Text
            sSize = .MeasureParagraphHeight(szText, txtCourse.Width)
            If sSize.Height < 0.2 Then
                sSize.Height = 0.2
            End If
            txtCourse.Top = sHeight
            txtCourse.Height = sSize.Height
            sHeight += sSize.Height

            .Font = txtRound.Font
            szText = txtRound.Text
            sSize = .MeasureParagraphHeight(szText, txtRound.Width)
            If sSize.Height < 0.2 Then
                sSize.Height = 0.2
            End If
            txtRound.Top = sHeight
            txtRound.Height = sSize.Height
            sHeight += sSize.Height

            ' The header is sized to the taller of the stacked text height and the logos.
            sHeight = Math.Max(sHeight, Math.Max(picLogo1.Height, picLogo2.Height))
            ' The height is written only when it changed, and it can shrink as well as grow from
            ' page to page.
            If sHeight <> PageHeader.Height Then
                PageHeader.Height = sHeight
            End If
        End With
    End Sub

End Class
