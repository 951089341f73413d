' Lets the user pick a course tee from a tree of all course clubs; OK is enabled only while a tee
' is selected, and the chosen tee stays readable through CourseTee after the dialog closes.
Option Strict On
Option Explicit On 

Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.UI.Forms
Imports GARMEREX.TPP.ReportEngine

Partial Public Class frmCourseManagementCopy
    Inherits frmTemplateButtonsOnBottom

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region " Properties "

    ' The tee chosen at OK: once the dialog is hidden, Mono's tree has no selection any more.
    Private m_objCourseTee As CCourseTee

    Public ReadOnly Property CourseTee() As CCourseTee
        Get
            Return m_objCourseTee
        End Get
    End Property

#End Region

    Private Sub frmCourseManagementCopy_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Fills the tree with every course club for mixed gender, then expands all nodes so tees
        ' show without clicking.
        ctvCourse.SetupControl(CType(g_objTPP.CourseClubs, CCourseClubs), TPPGender.Mixed, True, False)
        ctvCourse.ExpandAll()

        ' The tree may already hold a selection before any SelectionChanged event fires.
        cmdOK.Enabled = Not (ctvCourse.CourseTee Is Nothing)

    End Sub

    Private Sub ctvCourse_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctvCourse.SelectionChanged

        cmdOK.Enabled = Not (ctvCourse.CourseTee Is Nothing)

    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        m_objCourseTee = ctvCourse.CourseTee
        ' Only a real tee sets DialogResult and closes the form; otherwise the dialog stays open.
        If Not (m_objCourseTee Is Nothing) Then
            Me.DialogResult = DialogResult.OK
        End If

    End Sub

End Class
