' Collects the options for the hole location report (round, courses, column direction, line
' thickness, logo sizes, round text and footer), then builds and runs rptHoleLocation. SetupForm
' loads the round, direction and thickness combos and the logo defaults before the base setup
' runs. Changing the round rebuilds the course list and resets the round text. ValidateForm checks
' the course selection and logo limits. RunReport parses the same logo boxes again, turns the
' selected list keys back into course objects and passes everything to the report constructor,
' while cmdDetails raises m_bBlank and goes through the same OK path.
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Reporting
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.UI.modGlobals
Imports GARMEREX.TPP.UI.modGenericFunctions
Imports DataDynamics.ActiveReports
Imports System.Globalization
Public Class frmReportSelectionHoleLocation
    Inherits frmReportSelectionDynamic

    ''' <summary>
    ''' Assigned in SetupForm and read by PopulateCourses and RunReport, so SetupForm must run
    ''' before either of them.
    ''' </summary>
    Private m_objRounds As CTournamentRounds
    Private m_objCourses As CTournamentCourses

    ' Thickness is 1-5
    Private Const mc_nThickness As Integer = 5

    ''' <summary>
    ''' Serves as the default text for all four logo boxes, widths included, and as the height limit
    ''' in ValidateForm.
    ''' </summary>
    Private Const mc_nLogoSize As Integer = 1
    ''' <summary>
    ''' Width limit in ValidateForm; it is not used as a default, so widths start at 1 as well.
    ''' </summary>
    Private Const mc_nLogoWidth As Integer = 3

    ' SCR 31536: if this is true that means we want to send in an empty ListBox of courses.
    Private m_bBlank As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region " Initialize and Populate Sorts "
    Public Overrides Sub SetupForm(ByVal objReport As GARMEREX.Infrastructure.Reports.CReport)

        SetWaitCursor(True)

        ' The collections are cached before the round combo is filled, so a SelectedIndexChanged
        ' raised while filling it finds them set.
        m_objRounds = g_objTournament.Rounds
        m_objCourses = g_objTournament.Courses

        ' Populate the combo box
        cboRound.PopulateRounds(g_objTournament, m_objRounds, True, True, True, True, TPPScoringExists.AllRounds, Nothing, False, True)

        ' Each item's value is the enum member name, which RunReport turns back into
        ' ColumnDirection with Enum.Parse.
        cboDirection.AddItem("Down/Across", ColumnDirection.DownAcross.ToString())
        cboDirection.AddItem("Across/Down", ColumnDirection.AcrossDown.ToString())
        cboDirection.SelectedIndex = 0

        Dim nThick As Integer
        ' Adds items "1" to "5" with matching text and value; index 0 selects a thickness of 1.
        For nThick = 1 To mc_nThickness
            cboThickness.AddItem(nThick.ToString(), nThick.ToString())
        Next nThick
        cboThickness.SelectedIndex = 0

        txtLeftLogoHeight.Text = mc_nLogoSize.ToString()
        txtLeftLogoWidth.Text = mc_nLogoSize.ToString()
        txtRightLogoHeight.Text = mc_nLogoSize.ToString()
        txtRightLogoWidth.Text = mc_nLogoSize.ToString()

        MyBase.SetupForm(objReport)

        SetWaitCursor(False)

    End Sub

    Private Sub PopulateCourses()
        Dim objCourse As CTournamentCourse
        Dim objHoleLocations As CHoleLocations
        Dim objRound As CTournamentRound

        objRound = cboRound.GetRound(m_objRounds)

        SetWaitCursor(True)

        With lstCourse
            ' Captured before Items.Clear and assigned back after the refill, so whatever it holds
            ' is reapplied to the rebuilt list.
            Dim strInClause As String = .InClause

            .Items.Clear()
            .Sorted = True

            For Each objCourse In m_objCourses
                objHoleLocations = objCourse.GetHoleLocation(objRound)
                ' The key is the TournamentCourseID as a string, which RunReport parses back to an
                ' Integer for the lookup.
                .AddItem(objCourse.CourseObject.FullName(), objCourse.TournamentCourseID.ToString())
            Next

            .InClause = strInClause

            ' If the restored state selects nothing, the first item is selected; because Sorted is
            ' True, that is the alphabetically first name.
            If .SelectedItems.Count = 0 And .Items.Count > 0 Then
                .SetSelected(0, True)
            End If

        End With

        SetWaitCursor(False)

    End Sub

#End Region

#Region " Form Validation & Report Run "

    Public Overrides Function ValidateForm() As Boolean

        If lstCourse.SelectedItems.Count = 0 Then
            MessageBox.Show("Please select at least one course and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        ' A box whose text does not parse keeps its value at 0 and passes both checks. For
        ' example, "1.5" fails the height check, and "abc" passes. Parsing uses the current
        ' culture, so a comma-decimal culture expects "1,5".
        Dim nLeftLogoHeight As Single
        Dim nRightLogoHeight As Single
        Dim nLeftLogoWidth As Single
        Dim nRightLogoWidth As Single
        Dim dblValue As Double

        ' logo dimensions
        If Double.TryParse(txtLeftLogoHeight.Text, NumberStyles.Float, CultureInfo.CurrentCulture, dblValue) Then
            nLeftLogoHeight = CType(dblValue, Single)
        End If
        If Double.TryParse(txtRightLogoHeight.Text, NumberStyles.Float, CultureInfo.CurrentCulture, dblValue) Then
            nRightLogoHeight = CType(dblValue, Single)
        End If
        If Double.TryParse(txtLeftLogoWidth.Text, NumberStyles.Float, CultureInfo.CurrentCulture, dblValue) Then
            nLeftLogoWidth = CType(dblValue, Single)
        End If
        If Double.TryParse(txtRightLogoWidth.Text, NumberStyles.Float, CultureInfo.CurrentCulture, dblValue) Then
            nRightLogoWidth = CType(dblValue, Single)
        End If

        ' Or evaluates both sides, so the left and right logos are checked together and share one
        ' message.
        If nLeftLogoHeight > mc_nLogoSize Or nRightLogoHeight > mc_nLogoSize Then
            MessageBox.Show("Logos can only be 1"" or smaller in height.  Please modify the logo height and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        If nLeftLogoWidth > mc_nLogoWidth Or nRightLogoWidth > mc_nLogoWidth Then
            MessageBox.Show("Logos can only be 3"" or smaller in width.  Please modify the logo width and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If

        Return True
    End Function

    Public Overrides Function RunReport() As DataDynamics.ActiveReports.ActiveReport

        Dim objRound As CTournamentRound
        Dim nThickness As Integer
        Dim objItem As CItem
        Dim arCourses As System.Collections.ArrayList
        Dim rpt As rptHoleLocation
        Dim sFooterText As String
        Dim nLeftLogoHeight As Single
        Dim nRightLogoHeight As Single
        Dim nLeftLogoWidth As Single
        Dim nRightLogoWidth As Single
        Dim dblValue As Double

        objRound = cboRound.GetRound(m_objRounds)

        ' logo dimensions
        If Double.TryParse(txtLeftLogoHeight.Text, NumberStyles.Float, CultureInfo.CurrentCulture, dblValue) Then
            nLeftLogoHeight = CType(dblValue, Single)
        End If
        If Double.TryParse(txtRightLogoHeight.Text, NumberStyles.Float, CultureInfo.CurrentCulture, dblValue) Then
            nRightLogoHeight = CType(dblValue, Single)
        End If
        If Double.TryParse(txtLeftLogoWidth.Text, NumberStyles.Float, CultureInfo.CurrentCulture, dblValue) Then
            nLeftLogoWidth = CType(dblValue, Single)
        End If
        If Double.TryParse(txtRightLogoWidth.Text, NumberStyles.Float, CultureInfo.CurrentCulture, dblValue) Then
            nRightLogoWidth = CType(dblValue, Single)
        End If

        ' Each selected item's key is parsed and looked up by ID, and whatever Find returns is
        ' added in selection order.
        arCourses = New System.Collections.ArrayList

        For Each objItem In lstCourse.SelectedItems
            arCourses.Add(m_objCourses.Find(Integer.Parse(objItem.Key), TPPTournamentCourseFind.ID))
        Next

        ' The depth flag is passed inverted. The direction comes from the stored enum name, the
        ' thickness comes from the combo value ("1"–"5"), and m_bBlank is the final argument.
        rpt = New rptHoleLocation(objRound, txtRoundText.Text, arCourses, chkCenter.Checked, Not chkDepth.Checked, txtFree.Text, CType(System.Enum.Parse(GetType(ColumnDirection), cboDirection.Value), ColumnDirection), chkDefaultFooter.Checked, txtFooter.Text, Convert.ToInt32(cboThickness.Value), nLeftLogoWidth, nLeftLogoHeight, nRightLogoWidth, nRightLogoHeight, False, m_bBlank)

        ' The report is run here, so the caller receives an already generated document.
        rpt.Run()
        Return rpt

    End Function
#End Region

#Region " Choose Courses "

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        GARMEREX.Infrastructure.Utilities.Controls.ListboxSelectAll(lstCourse, True)
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        GARMEREX.Infrastructure.Utilities.Controls.ListboxSelectAll(lstCourse, False)
    End Sub

    Private Sub cboRound_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRound.SelectedIndexChanged
        Dim objRound As CTournamentRound

        ' The courses are rebuilt for the newly selected round before the round text is set.
        PopulateCourses()

        ' set the default value for the round text
        objRound = cboRound.GetRound(m_objRounds)
        ' When no round resolves, the previous round text is kept. Otherwise it becomes the round
        ' description, " - ", and the start date in short date form.
        If (Not objRound Is Nothing) Then
            txtRoundText.Text = String.Format("{0} - {1}", RoundDescription(objRound), objRound.DatePlayedBegin.ToShortDateString())
        End If

    End Sub

    Private Sub chkDefaultFooter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefaultFooter.CheckedChanged
        ' The custom footer can only be edited while the default footer is off.
        txtFooter.Enabled = Not chkDefaultFooter.Checked
        lblFooter.Enabled = Not chkDefaultFooter.Checked
    End Sub
#End Region

    Private Sub cmdDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDetails.Click

        ' Set before OKButtonClicked so that RunReport, reached through the OK path, passes True
        ' to the report.
        m_bBlank = True
        OKButtonClicked(cmdDetails, Nothing)

    End Sub
End Class
