Imports C1.Win.C1FlexGrid
Imports GARMEREX.TPP.BusinessLayer

''' <summary>
''' Lists clubs and courses from the older TPPClub.mdb and writes the selected ones through
''' TppBusinessLayerWrapper.
''' </summary>
Friend Class frmImportTpp2002

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        LoadForm()
    End Sub

    Private Sub LoadForm()

        Dim strOldDbPath As String
        Dim strFullOldDbPath As String

        Functions.SetWaitCursor(True)

        ' Set connection
        g_BusinessLayer = g_objHost.TPPEngine

        'Initialize Database connections
        strOldDbPath = g_strOldDatabasePath
        strFullOldDbPath = System.IO.Path.Combine(strOldDbPath, "TPPClub.mdb")

        ' Path.Combine with an empty folder gives just "TPPClub.mdb", a relative name, so the
        ' blank check must come first. If any test fails, the grid stays empty and the user loads
        ' a file through Browse.
        If g_strOldDatabasePath.Trim.Length > 0 _
        AndAlso strFullOldDbPath.ToUpper.EndsWith("MDB") _
        AndAlso System.IO.File.Exists(strFullOldDbPath) Then

            txtFileName.Text = strFullOldDbPath
            m_TppAccess = New TppAccess(strFullOldDbPath)
            LoadGrids()
            lstCourses.Available.AutoResize()
            lstCourses.Selected.AutoResize()

        End If

        Functions.SetWaitCursor(False)

    End Sub

    ''' <summary>
    ''' Also called again after Browse, so ClearCourses must run before the columns are added or
    ''' they would be duplicated.
    ''' </summary>
    Private Sub LoadGrids()

        Dim strName As String
        Dim clubcourse As DataRow

        Functions.SetWaitCursor(True)

        ClearCourses()

        ' Add columns to list boxes
        lstCourses.Columns.Add("ClubID", Type.GetType("System.Int32"), "ClubID", 0, 0).Visible = False
        ' Column order matters: item index 1 is CourseID, which lstCourses_Change and cmdOK_Click
        ' read as Item(1).
        lstCourses.Columns.Add("CourseID", Type.GetType("System.Int32"), "CourseID", 1, 0).Visible = False

        'One column for combined name
        lstCourses.Columns.Add("ClubCourseName", Type.GetType("System.String"), "Club/Course Name", 2, 175)

        'Add official club and course names to datatables
        For Each clubcourse In m_TppAccess.AvailableCourses.Rows
            ' A null or blank course name shows the club name alone; otherwise both names show, as
            ' "Club - Course".
            If (IsDBNull(clubcourse.Item("CourseName.Name"))) OrElse (clubcourse.Item("CourseName.Name").ToString().Trim().Length = 0) Then
                'No course name, show the club name only
                strName = clubcourse.Item("CourseClub.Name").ToString()
                lstCourses.Available.Add(New Object() {clubcourse.Item("ClubID"), clubcourse.Item("CourseID"), strName})
            Else
                strName = String.Format("{0} - {1}", clubcourse.Item("CourseClub.Name").ToString(), clubcourse.Item("CourseName.Name").ToString())
                lstCourses.Available.Add(New Object() {clubcourse.Item("ClubID"), clubcourse.Item("CourseID"), strName})
            End If
        Next

        lstCourses.AutoResize = False

        Functions.SetWaitCursor(False)

    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        Dim pathInfo As IO.FileInfo

        dlgOpen.InitialDirectory = g_strOldDatabasePath
        dlgOpen.FileName = System.IO.Path.Combine(g_strOldDatabasePath, "tppclub.mdb")

        If dlgOpen.ShowDialog() = DialogResult.OK Then

            txtFileName.Text = dlgOpen.FileName

            If txtFileName.Text.ToUpper.EndsWith("MDB") _
            AndAlso System.IO.File.Exists(txtFileName.Text) Then

                pathInfo = New IO.FileInfo(dlgOpen.FileName)
                ' Saving the folder as a global preference makes FindTpp2002 use it the next time,
                ' ahead of the registry.
                g_strOldDatabasePath = pathInfo.DirectoryName

                GARMEREX.TPP.Infrastructure.TPPGlobalPreferences.PreferenceGlobal(GARMEREX.TPP.Infrastructure.TPPGlobalStringPreferences.CourseMigrationDB) = g_strOldDatabasePath

                If m_TppAccess IsNot Nothing Then m_TppAccess.Dispose()
                m_TppAccess = Nothing
                m_TppAccess = New TppAccess(dlgOpen.FileName)

                LoadGrids()

            End If

        End If

    End Sub

    Private Sub lstCourses_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstCourses.Change

        ' Rebuilt on every change and always ends in a comma, e.g. selected CourseIDs 3 and 7 give
        ' "3,7,".
        m_sbCoursesSelected = New System.Text.StringBuilder()
        Dim itm As GARMEREX.Infrastructure.Controls.Grid.SelectionItem

        ' Build comma separated list of the selected course ids
        For Each itm In Me.lstCourses.Selected
            m_sbCoursesSelected.Append(itm.Item(1).ToString() & ",")
        Next

        ' OK is only enabled while at least one course is selected.
        cmdOK.Enabled = (Me.lstCourses.Selected.Count > 0)

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        '.Net problem:  A dataset cannot contain more than one DataTable object with the same name, even if they are in different schemas. Duplicate table names are not allowed.
        'Solution:    * Change one of the table names. *.

        Dim intProgressCounter As Integer = 0
        Dim intCurrentCourseID, intCurrentTeeID As Integer
        Dim drNewCourseClub As CCourseClub
        Dim drNewCourse As CCourse
        Dim drNewTee As CCourseTee
        Dim drSelectedCourse, drSelectedTee As DataRow
        Dim drSortedTeeHole As DataRow()

        Functions.SetWaitCursor(True)
        pnlButtons.Enabled = False

        m_TppAccess.SelectedCourses.Rows.Clear()

        ' Import selected courses into new datatable
        For Each ItmSelected As GARMEREX.Infrastructure.Controls.Grid.SelectionItem In lstCourses.Selected
            ' Find is given a one-value key, so AvailableCourses must have a single-column primary
            ' key, matched here against the CourseID.
            m_TppAccess.SelectedCourses.ImportRow(m_TppAccess.AvailableCourses.Rows.Find(New Object() {ItmSelected.Item(1)}))
        Next

        'Provide the new datastructure with Course, Handicap, Other headers with information from existing legacy data.
        Dim dv As DataView = m_TppAccess.SelectedCourses.DefaultView
        ' Sort import values
        dv.Sort = "ClubID, CourseID"

        'Get Tees and Holes for all courses to uploaded.
        m_TppAccess.PopulateTeesAndHoles(m_sbCoursesSelected)

        ' Populate new database with selected courses
        m_TppBusinessLayer = New TppBusinessLayerWrapper()

        For Each drSelectedCourse In m_TppAccess.SelectedCourses.Rows
            If (intCurrentCourseID <> Convert.ToInt32(drSelectedCourse("CourseID"))) Then
                intCurrentCourseID = Convert.ToInt32(drSelectedCourse("CourseID"))
                ' Insert course club
                drNewCourseClub = m_TppBusinessLayer.ProcessClub(drSelectedCourse)
            End If
            ' When ProcessClub or ProcessCourse returns Nothing, that course and its tees and
            ' holes are skipped, but the row still counts toward progress.
            If Not (drNewCourseClub Is Nothing) Then
                ' Insert course
                drNewCourse = m_TppBusinessLayer.ProcessCourse(drNewCourseClub, drSelectedCourse)

                If Not (drNewCourse Is Nothing) Then
                    ' Get array of tees and holes which are sorted
                    drSortedTeeHole = m_TppAccess.SelectedTeesAndHoles.Select("CourseID = " & Convert.ToInt32(drSelectedCourse("CourseID")), "TeeID, Hole")
                    ' Every course starts with a new tee
                    intCurrentTeeID = -1
                    For Each drSelectedTee In drSortedTeeHole
                        If (intCurrentTeeID <> Convert.ToInt32(drSelectedTee("TeeID"))) Then
                            intCurrentTeeID = Convert.ToInt32(drSelectedTee("TeeID"))
                            ' Insert tee
                            drNewTee = m_TppBusinessLayer.ProcessTee(drNewCourse, drSelectedTee)
                        End If

                        ' Insert holes except on edit
                        m_TppBusinessLayer.ProcessHole(drNewTee, drSelectedTee)
                    Next
                End If
            End If
            intProgressCounter += 1
            ' Percentage of selected courses done, e.g. 3 of 4 gives 75 and 1 of 3 gives 33.33,
            ' which is rounded to 33.
            g_objHost.SetProgressBar("Importing Clubs", Convert.ToInt32((intProgressCounter * 100) / lstCourses.Selected.Count))
        Next

        g_objHost.SetProgressBar(Nothing, 0)
        MessageBox.Show("Finished importing courses successfully.", g_objHost.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        cmdOK.Enabled = False
        pnlButtons.Enabled = True

        Functions.SetWaitCursor(False)
        m_TppAccess.Dispose()
        Me.Close()

    End Sub

    Private Sub ClearCourses()

        ' Clear lists
        lstCourses.Available.Clear()
        lstCourses.Selected.Clear()

        ' Remove columns
        Do Until lstCourses.Columns.Count = 0
            ' Index 0 is removed until the count reaches zero, because removing a column shifts
            ' the remaining ones down.
            lstCourses.Columns.Remove(0)
        Loop

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub

    Private m_TppAccess As TppAccess
    Private m_TppBusinessLayer As TppBusinessLayerWrapper
    Private m_sbCoursesSelected As System.Text.StringBuilder

End Class
