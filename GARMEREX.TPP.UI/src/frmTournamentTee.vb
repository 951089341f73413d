' A dialog for choosing a course tee, and a side when it is not Side18, for the gender given to
' the constructor. Load fills the tee control from the program's course clubs and preselects the
' default tee and side, and Add does the same refill so that a newly created tee can be selected.
' OK closes the dialog only when a tee is chosen; callers then read CourseTee and Side.
Option Strict Off
Option Explicit On

Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer

Public Class frmTournamentTee
	Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

	Private m_nGender As TPPGender
    Private m_objDefaultCourseTee As CCourseTee
    Private m_nSide As TPPSide

	Public Sub New(ByVal Gender As TPPGender, ByVal Side As TPPSide, Optional ByVal CourseTee As CCourseTee = Nothing)
		MyBase.New()

		InitializeComponent()
		m_nGender = Gender
		m_objDefaultCourseTee = CourseTee
		m_nSide = Side
	End Sub

	Public ReadOnly Property Side() As TPPSide
		Get
			' When the dialog was opened for Side18, the control's side is never read, so Side18
			' is returned whatever the control shows.
			If m_nSide = TPPSide.Side18 Then
				Return TPPSide.Side18
            Else
                Return ctvTees.Side
            End If
		End Get
	End Property

	Public ReadOnly Property CourseTee() As CCourseTee
		Get
			CourseTee = Me.ctvTees.CourseTee()
		End Get
	End Property

	Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click

		' Make sure a tee has been selected
		If ctvTees.CourseTee Is Nothing Then
			MessageBox.Show("Please select a tee and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Return
		End If

		Me.DialogResult = DialogResult.OK

	End Sub

	Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
		Me.DialogResult = DialogResult.Cancel
	End Sub

	Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
		Dim objCourseAdd As New frmCourseAdd

		If SetupModalDialog(objCourseAdd, False) = Windows.Forms.DialogResult.OK Then
            ' The list is reloaded so the course just added appears, and then the side is applied
            ' again, as in Load.
            ctvTees.SetupControl(g_objTPP.CourseClubs(), m_nGender, True, m_nSide <> TPPSide.Side18)
            ctvTees.CourseTee = objCourseAdd.TeeAdded
            If m_nSide <> TPPSide.Side18 Then
                ctvTees.Side = m_nSide
            End If
        End If

		' The add dialog is closed and disposed whether or not it was confirmed, and only after
		' TeeAdded has been read.
		objCourseAdd.Close()
		objCourseAdd.Dispose()
	End Sub

   	Private Sub frmTournamentTee_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        With ctvTees
            .SetupControl(g_objTPP.CourseClubs(), m_nGender, True, m_nSide <> TPPSide.Side18)

            If Not m_objDefaultCourseTee Is Nothing Then
                .CourseTee = m_objDefaultCourseTee
            End If

            If m_nSide <> TPPSide.Side18 Then
                .Side = m_nSide
            End If
        End With
	End Sub

    Private Sub ctvTees_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctvTees.SelectionChanged
        ' This keeps OK disabled while no tee is selected.
        cmdOK.Enabled = Not ctvTees.CourseTee Is Nothing
    End Sub

End Class
