' Builds a tee picker for course reports and turns the picked tees into a report filter. SetupForm
' fills a multi-select grid with one row per tee of every course of every club. The user can then
' pick rows by hand, or the buttons can select the current tournament's tees or every tee of its
' courses. ValidateForm refuses an empty selection, and WhereClause builds a CourseTeeID list from
' the hidden TeeID column of each selected row.
Option Strict On
Option Explicit On

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Reports
Imports GARMEREX.Infrastructure.FlexGrid.Functions
Imports C1.Win.C1FlexGrid
Imports System.ComponentModel
Imports System.Text

Public Class frmReportSelectionCourse
    Inherits frmReportSelectionDynamic

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Each member's value is a grid column index: TeeID is 0 and Gender is 4. SetupForm hides
    ''' TeeID and CourseID, so those two columns only carry keys for filtering and matching.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        TeeID
        CourseID
        CourseName
        TeeName
        Gender
    End Enum

    ''' <summary>
    ''' Shows an error and returns False when no grid row is selected, so the report cannot run with
    ''' an empty tee list.
    ''' </summary>
    Public Overrides Function ValidateForm() As Boolean
        If Me.grdCourse.Rows.Selected.Count = 0 Then
            MessageBox.Show("Please select at least one tee and try again.", _
                            "Tournament Pairing Program", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Joins the TeeID of each selected row with commas, then wraps the list once the loop ends.
    ''' For example, selected tees 12 and 15 give "CourseTeeID IN (12,15)". With no selection the
    ''' result is "CourseTeeID IN ()".
    ''' </summary>
    Public Overrides Function WhereClause() As String

        Dim objRow As Row
        Dim objRows As RowCollection
        Dim objFilter As New StringBuilder

        objRows = Me.grdCourse.Rows.Selected
        For Each objRow In objRows
            If objFilter.Length > 0 Then objFilter.Append(",")
            objFilter.Append(Me.grdCourse(objRow.Index, GARMEREXGridColumns.TeeID).ToString)
        Next
        objFilter.Insert(0, "CourseTeeID IN (")
        objFilter.Append(")")

        Return objFilter.ToString

    End Function

    Public Overrides Sub SetupForm(ByVal objReport As CReport)

        Dim objCourseClubs As CCourseClubs = g_objTPP.CourseClubs
        Dim objCourseClub As CCourseClub

        Dim objCourses As CCourses
        Dim objCourse As CCourse

        Dim objTees As CCourseTees
        Dim objTee As CCourseTee

        Dim objStyle As C1.Win.C1FlexGrid.CellStyle

        ' Holds five slots, indexes 0 to 4, one per column member. The same array is reused for
        ' every row, so a slot not assigned in an iteration keeps the previous row's value.
        Dim objAddList(4) As Object

        With Me.grdCourse
            ' Painting stays off while columns are set and rows are added and sorted, and is
            ' turned back on once all rows are in place.
            .Redraw = False

            ' ListBox mode lets each row be toggled on its own, which is how several tees end up
            ' in Rows.Selected.
            .SelectionMode = SelectionModeEnum.ListBox
            .AutoSearch = AutoSearchEnum.FromTop

            ' The focused cell uses the highlight colours, so the focused row looks the same as a
            ' selected row.
            objStyle = .Styles.Focus
            objStyle.BackColor = Color.FromKnownColor(KnownColor.Highlight)
            objStyle.ForeColor = Color.FromKnownColor(KnownColor.HighlightText)
            objStyle = Nothing

            ' Must equal the number of GARMEREXGridColumns members.
            .Cols.Count = 5
            .Cols(0).Visible = False
            .Cols(CInt(GARMEREXGridColumns.CourseID)).Visible = False

            With .Cols(GARMEREXGridColumns.TeeName)
                .Width = 100
                .Caption = "Tee Name"
                .DataType = GetType(String)
            End With

            With .Cols(GARMEREXGridColumns.Gender)
                .Width = 60
                .Caption = "Gender"
                .DataType = GetType(String)
            End With

            ' The last column stretches to fill the spare width. SizeOneColumn sets the width of
            ' CourseName, here and again whenever the grid is resized.
            .ExtendLastCol = True
            With .Cols(GARMEREXGridColumns.CourseName)
                .Caption = "Course Name"
                .DataType = GetType(String)
            End With

            SizeOneColumn(Me.grdCourse, CInt(GARMEREXGridColumns.CourseName))

            For Each objCourseClub In objCourseClubs
                objCourses = objCourseClub.Courses
                For Each objCourse In objCourses
                    objAddList(GARMEREXGridColumns.CourseName) = objCourse.FullName
                    objTees = objCourse.Tees
                    objAddList(GARMEREXGridColumns.CourseID) = objCourse.CourseID

                    For Each objTee In objTees
                        objAddList(GARMEREXGridColumns.TeeName) = objTee.Name

                        ' Only Female and Male set the Gender cell.
                        Select Case objTee.Gender
                            Case TPP.Infrastructure.TPPGender.Female
                                objAddList(GARMEREXGridColumns.Gender) = "Womens"

                            Case TPP.Infrastructure.TPPGender.Male
                                objAddList(GARMEREXGridColumns.Gender) = "Mens"

                        End Select
                        objAddList(GARMEREXGridColumns.TeeID) = objTee.CourseTeeID
                        .AddItem(objAddList)
                    Next
                Next
            Next

            ' The sorts run on TeeName, then Gender, then CourseName, so the final CourseName call
            ' sets the last ordering of the rows.
            .Sort(SortFlags.Ascending, GARMEREXGridColumns.TeeName)
            .Sort(SortFlags.Ascending, GARMEREXGridColumns.Gender)
            .Sort(SortFlags.Ascending, GARMEREXGridColumns.CourseName)
            .AutoSizeRows()

            .Redraw = True

        End With

        ' The base setup runs only after the grid is filled. If it leaves no row selected, the
        ' tournament's tees become the default selection.
        MyBase.SetupForm(objReport)

        If Me.grdCourse.Rows.Selected.Count = 0 Then
            SelectTournamentTees()
        End If

    End Sub

    ''' <summary>
    ''' Selects every row in the grid.
    ''' </summary>
    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        SelectAll(grdCourse, True)
    End Sub

    ''' <summary>
    ''' Clears every selection in the grid.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        SelectAll(grdCourse, False)
    End Sub

    Private Sub cmdCourse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCourse.Click
        SelectTournamentCourses()
    End Sub

    Private Sub cmdTee_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTee.Click
        SelectTournamentTees()
    End Sub

    ''' <summary>
    ''' Keeps CourseName sized to the grid's new width.
    ''' </summary>
    Private Sub grdCourse_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdCourse.Resize
        SizeOneColumn(Me.grdCourse, CInt(GARMEREXGridColumns.CourseName))
    End Sub

    ''' <summary>
    ''' Clears the selection, then for each tee of the current tournament selects every row whose
    ''' TeeID matches. The inner loop resumes searching one row past each hit. For example, hits at
    ''' rows 3 and 7 are found by searching from the first data row, then from row 4, then from row
    ''' 8, which returns -1. That value is below Rows.Fixed, so the loop ends.
    ''' </summary>
    Private Sub SelectTournamentTees()

        Dim intTeeIndex As Integer
        Dim intColIndex As Integer
        Dim intStartRow As Integer
        Dim objCourse As CTournamentCourse
        Dim objCourses As CTournamentCourses = g_objTournament.Courses
        Dim objTee As CTournamentTee
        Dim objTees As CTournamentTees

        With Me.grdCourse
            .Redraw = False

            SelectAll(Me.grdCourse, False)

            For Each objCourse In objCourses
                objTees = objCourse.Tees
                For Each objTee In objTees
                    intTeeIndex = objTee.TeeObject.CourseTeeID
                    intStartRow = .Rows.Fixed

                    ' intColIndex holds the row index returned by FindRow.
                    Do
                        intColIndex = .FindRow(intTeeIndex, intStartRow, CInt(GARMEREXGridColumns.TeeID), False)

                        If intColIndex > -1 Then
                            .Rows(intColIndex).Selected = True
                        End If

                        intStartRow = intColIndex + 1
                    Loop Until intColIndex < Me.grdCourse.Rows.Fixed

                Next
            Next

            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Uses the same repeated FindRow search as SelectTournamentTees, but matches on the CourseID
    ''' column. Every tee row of each tournament course is therefore selected.
    ''' </summary>
    Private Sub SelectTournamentCourses()

        Dim intCourseIndex As Integer
        Dim intColIndex As Integer
        Dim intStartRow As Integer
        Dim objCourse As CTournamentCourse
        Dim objCourses As CTournamentCourses = g_objTournament.Courses

        With Me.grdCourse
            .Redraw = False

            SelectAll(Me.grdCourse, False)

            For Each objCourse In objCourses
                intCourseIndex = objCourse.CourseObject.CourseID
                intStartRow = .Rows.Fixed

                Do
                    intColIndex = .FindRow(intCourseIndex, intStartRow, CInt(GARMEREXGridColumns.CourseID), False)

                    If intColIndex > -1 Then
                        .Rows(intColIndex).Selected = True
                    End If

                    intStartRow = intColIndex + 1
                Loop Until intColIndex < Me.grdCourse.Rows.Fixed

            Next

            .Redraw = True
        End With

    End Sub

End Class
