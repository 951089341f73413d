' Lets the user choose which of the tournament's courses is the primary one. SetupForm fills the
' combo with each course's full name, keyed by its TournamentCourseID as a string, and preselects
' the stored primary ID if that ID is in the list. OK requires a selection, writes the chosen ID
' back through PrimaryTournamentCourseID and closes the form, while Cancel closes it without
' saving.
Partial Public Class frmPrimaryCourse
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Public Sub New(ByVal objTPP As TPPOnCourseSetup)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        SetupForm(objTPP)
    End Sub

    Private m_objCourses As BusinessLayer.CTournamentCourses
    Private m_objTPP As TPPOnCourseSetup


    ' SetupForm

    Private Sub SetupForm(ByVal objTPP As TPPOnCourseSetup)

        Dim objCourse As BusinessLayer.CTournamentCourse
        Dim intPrimaryTournamentCourseID As Integer

        m_objTPP = objTPP
        m_objCourses = objTPP.Tournament.Courses

        For Each objCourse In m_objCourses
            Me.cboCourse.AddItem(objCourse.CourseObject.FullName, objCourse.TournamentCourseID.ToString())
        Next

        intPrimaryTournamentCourseID = BusinessLayer.CTournamentCourse.PrimaryTournamentCourseID(objTPP.Tournament.TournamentID)

        ' A stored primary ID that matches no listed course leaves the combo empty, so OK will
        ' insist on an explicit choice.
        If Me.cboCourse.FindItem(intPrimaryTournamentCourseID.ToString()) Is Nothing Then
            Me.cboCourse.SelectedIndex = -1
        Else
            Me.cboCourse.Value = intPrimaryTournamentCourseID.ToString()
        End If

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub

    ' cmdOK_Click

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' An empty combo shows a warning and keeps the form open.
        If Me.cboCourse.SelectedIndex = -1 Then
            MessageBox.Show("Please select a course as the primary course and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The button panel is disabled while the save runs, so no further OK or Cancel clicks are
        ' taken before the form closes.
        Me.pnlButtons.Enabled = False

        ' update primary indicator
        BusinessLayer.CTournamentCourse.PrimaryTournamentCourseID(m_objTPP.Tournament.TournamentID) = _
                Convert.ToInt32(Me.cboCourse.Value)

        Me.Close()

    End Sub

End Class
