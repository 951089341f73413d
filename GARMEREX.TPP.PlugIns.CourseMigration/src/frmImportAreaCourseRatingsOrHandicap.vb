' Lets the user pick courses from one of two import sources and writes the picked courses into the
' business layer club by club. The constructor chooses the source, loads it into a StructureImport
' and, if that load succeeded, fills the available list. Each change of selection rebuilds a
' CourseID-keyed sorted list of the chosen course records. The OK handler walks that sorted list
' in order, creating club, course, each tee and each hole through TppBusinessLayerWrapper while
' updating the host progress bar. It then releases the source data and closes.
Imports System
Imports System.Data.SqlClient
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Controls.Grid
Imports System.Collections
Imports GARMEREX.Infrastructure.COM.CALSAVIAInterface

Friend Class frmImportAreaCourseRatingsOrHandicap
    Inherits frmTemplateButtonsOnBottom

    Private m_TppBusinessLayer As TppBusinessLayerWrapper
    Private m_StructureData As StructureImport
    Private m_slCourses As New SortedList
    Private m_SourceData As StructureImport.SourceData

    Public Sub New()
    End Sub

    ' Create new entry
    Public Sub New(ByVal SourceData As StructureImport.SourceData)
        ' Call base constructor
        MyBase.New()

        InitializeComponent()

        SetWaitCursor(True)

        ' Any source other than ACRDB is handled as HANDICAP.
        If SourceData = StructureImport.SourceData.ACRDB Then
            m_SourceData = StructureImport.SourceData.ACRDB
            Me.Text = "Import Courses from Association Course Rating and Slope Database"
            m_StructureData = New StructureImport(StructureImport.SourceData.ACRDB)
        Else
            m_SourceData = StructureImport.SourceData.HANDICAP
            Me.Text = "Import Courses from GARMEREX Handicap Program"
            m_StructureData = New StructureImport(StructureImport.SourceData.HANDICAP)
        End If
        ' Columns and rows are added only when the source loaded, so a failed load leaves the list
        ' empty.
        If m_StructureData.IsLoaded Then
            LoadCourses()
        End If

        SetWaitCursor(False)
    End Sub

#Region "Data Handling"
    Private Sub LoadCourses()
        Dim intRow As Integer

        SetWaitCursor(True)

        ' Add columns
        Me.lstCourses.Columns.Add("ClubID", System.Type.GetType("System.Int32"), "ClubID", 0, 0).Visible = False
        ' The hidden CourseID column sits at index 1, which lstCourses_Change reads back with
        ' objItem(1) to find the matching course record.
        Me.lstCourses.Columns.Add("CourseID", System.Type.GetType("System.Int32"), "CourseID", 1, 0).Visible = False
        Me.lstCourses.Columns.Add("ClubNumber", System.Type.GetType("System.String"), "Club #", 2, 50)
        Me.lstCourses.Columns.Add("CourseName", System.Type.GetType("System.String"), "Course Name", 3, 175)

        With Me.lstCourses
            ' Each row's values must follow the column order above: club ID, course ID, club
            ' number, full name.
            For intRow = 0 To m_StructureData.Courses.Length - 1
                .Available.Add(New Object() {m_StructureData.Courses(intRow).CourseClubID, m_StructureData.Courses(intRow).CourseID, m_StructureData.Courses(intRow).ClubNumber, m_StructureData.Courses(intRow).FullName})
            Next
        End With

        Me.lstCourses.Available.AutoResize()
        Me.lstCourses.Selected.AutoResize()

        SetWaitCursor(False)
    End Sub
#End Region

#Region "Selection Handling"
    Private Sub lstCourses_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstCourses.Change
        Dim objItem As SelectionItem
        Dim intRow As Integer
        Dim objCourse As CALSAVIACourseInformation

        ' Store selected items in a sorted list
        Me.m_slCourses.Clear()
        ' The list is rebuilt from scratch on every change by scanning all courses for each
        ' selected row; SortedList.Add throws if two selected courses share a CourseID.
        For Each objItem In Me.lstCourses.Selected
            For intRow = 0 To Me.m_StructureData.Courses.Length - 1
                objCourse = Me.m_StructureData.Courses(intRow)
                If objCourse.CourseID = Convert.ToInt32(objItem(1)) Then
                    ' Keying by CourseID means OK processes courses in ascending CourseID order,
                    ' not in the order they were selected.
                    Me.m_slCourses.Add(objCourse.CourseID, Me.m_StructureData.Courses(intRow))
                End If
            Next
        Next

        Me.cmdOK.Enabled = (Me.lstCourses.Selected.Count > 0)
    End Sub
#End Region

#Region "Events"
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim intRow As Integer
        Dim objCourse As CALSAVIACourseInformation
        Dim intSubRow As Integer
        Dim objHole As CALSAVIAHoleInformation
        Dim intRowTee As Integer
        Dim objTee As CALSAVIATeeInformation
        Dim intSubRowTee As Integer
        Dim intCourseClubID As Integer
        Dim intTeeID As Integer
        Dim objClub As CCourseClub
        Dim objCourseBL As CCourse
        Dim objTeeBL As CCourseTee
        Dim aryHoles() As CALSAVIAHoleInformation
        Dim aryTees() As CALSAVIATeeInformation
        Dim slTees As New SortedList

        SetWaitCursor(True)
        ' Disabling the button panel keeps OK and Cancel from firing again while the import runs;
        ' it is re-enabled before closing.
        Me.pnlButtons.Enabled = False
        m_TppBusinessLayer = New TppBusinessLayerWrapper

        ' Loop through each selected course
        For intRow = 0 To Me.m_slCourses.Count - 1
            objCourse = CType(Me.m_slCourses.GetByIndex(intRow), CALSAVIACourseInformation)
            ' intCourseClubID starts at 0, so the club is processed again only when it differs
            ' from the previous course's club; courses 3 (club 7), 5 (club 9), 8 (club 7) call
            ' ProcessClub for 7, 9 and then 7 again.
            If intCourseClubID <> objCourse.CourseClubID Then
                intCourseClubID = objCourse.CourseClubID
                objClub = m_TppBusinessLayer.ProcessClub(objCourse)
            End If
            objCourseBL = m_TppBusinessLayer.ProcessCourse(objClub, objCourse)
            ' When ProcessCourse returns Nothing, that course's tees and holes are skipped, but
            ' progress still advances.
            If objCourseBL IsNot Nothing Then
                ' Create 2nd sort list for tees
                slTees.Clear()
                intTeeID = 0
                ' Tees are re-sorted by TeeID so they are processed in ascending order; a
                ' duplicate TeeID makes slTees.Add throw.
                aryTees = Me.m_StructureData.Tees(objCourse.CourseClubID, objCourse.CourseID)
                For intSubRowTee = 0 To aryTees.Length - 1
                    Call slTees.Add(aryTees(intSubRowTee).TeeID, aryTees(intSubRowTee))
                Next

                ' Loop through each tee
                For intRowTee = 0 To slTees.Count - 1
                    objTee = CType(slTees.GetByIndex(intRowTee), CALSAVIATeeInformation)
                    ' intTeeID is reset to 0 for each course and the keys are unique, so
                    ' ProcessTee runs once per tee unless a TeeID is 0.
                    If intTeeID <> objTee.TeeID Then
                        intTeeID = objTee.TeeID
                        objTeeBL = m_TppBusinessLayer.ProcessTee(objCourseBL, objTee)
                    End If
                    aryHoles = objTee.Holes
                    ' It is possible for a tee to not contain holes
                    If aryHoles IsNot Nothing AndAlso aryHoles.Length > 0 Then
                        ' Loop on each hole for a given tee
                        For intSubRow = 0 To aryHoles.Length - 1
                            objHole = aryHoles(intSubRow)
                            ' Every hole is attached to the tee object from the most recent
                            ' ProcessTee call.
                            m_TppBusinessLayer.ProcessHole(objTeeBL, objTee, objHole)
                        Next
                    End If
                Next

            End If
            ' The percentage is taken before the current course counts, so with 4 courses the bar
            ' shows 0, 25, 50 and 75, never 100.
            g_objHost.SetProgressBar("Importing Clubs", Convert.ToInt32(intRow * 100 / lstCourses.Selected.Count))

        Next

        ' Clear data
        Me.m_StructureData.Dispose(Me.m_SourceData)

        ' Clean up progress bar
        g_objHost.SetProgressBar(Nothing, 0)

        ' Display message
        MessageBox.Show("Finished importing courses successfully.", g_objHost.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)

        Me.cmdOK.Enabled = False
        Me.pnlButtons.Enabled = True
        SetWaitCursor(False)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without importing and without releasing the loaded source data.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
#End Region

End Class
