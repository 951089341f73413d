#Region " Using "
Imports System.ComponentModel
Imports System.Text
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.FlexGrid
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Utilities
#End Region

Public Class frmCourseAdd
#Region " Enumerations "
    ''' <summary>
    ''' The step order is Club, Course, Tee. The course step may be skipped in either direction.
    ''' </summary>
    Private Enum WizardStep
        Club
        Course
        Tee
    End Enum
    ''' <summary>
    ''' These values are the grid column indexes, since both grids have no fixed columns. ID is
    ''' hidden.
    ''' </summary>
    Private Enum CourseClubGridColumns
        ID
        Name
        ShortName
    End Enum
    ''' <summary>
    ''' These values are the grid column indexes. Rating18 through SlopeBack9 must stay consecutive
    ''' for the header loop in SetupTeeGrid.
    ''' </summary>
    Private Enum TeeGridColumns
        ID
        Name
        Gender
        Rating18
        Slope18
        RatingFront9
        SlopeFront9
        RatingBack9
        SlopeBack9
    End Enum
#End Region

#Region " Member Variables "
    Private m_objClubs As CCourseClubs
    Private m_objClub As CCourseClub
    Private m_objCourse As CCourse
    Private m_objCourses As CCourses
    Private m_objTees As CCourseTees

    Private m_nStep As WizardStep

    ''' <summary>
    ''' m_bClub and m_bCourse become True once that step has been passed forward. Paired with a
    ''' Nothing object, they mean a new club or course is in progress.
    ''' </summary>
    Private m_bClub As Boolean
    Private m_bCourse As Boolean

    Private Const mc_nColsCourseClub As Integer = 3
    Private Const mc_nColsTee As Integer = 9
#End Region

#Region " Constructor "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' SetupForm needs the controls created by InitializeComponent and must run only once.
        SetupForm()
    End Sub

#End Region

#Region "Business Layer Functions"

    ''' <summary>
    ''' This returns the first tee in m_objTees. m_objTees is set by the course step or by Save, and
    ''' stays Nothing until one of them runs.
    ''' </summary>
    Public ReadOnly Property TeeAdded() As CCourseTee
        Get
            Return m_objTees.Item(0)
        End Get
    End Property

#End Region

#Region "Method Functions"

    ''' <summary>
    ''' The grid is enabled exactly when the entry fields are disabled. chkClubMultiple applies only
    ''' when adding a new club.
    ''' </summary>
    Private Sub EnableClubOptions(ByVal bEnabled As Boolean)

        'Enable or disable controls
        lblClubName.Enabled = bEnabled
        lblClubNameShort.Enabled = bEnabled
        txtClubName.Enabled = bEnabled
        txtClubNameShort.Enabled = bEnabled
        grdClub.Enabled = Not bEnabled
        chkClubMultiple.Enabled = bEnabled
    End Sub

    Private Sub EnableCourseOptions(ByVal bEnabled As Boolean)

        'Enable or disable controls
        lblCourseName.Enabled = bEnabled
        lblCourseNameShort.Enabled = bEnabled
        txtCourse.Enabled = bEnabled
        txtCourseNameShort.Enabled = bEnabled
        grdCourse.Enabled = Not bEnabled
    End Sub

    ''' <summary>
    ''' The three panels share one position, and only the current step's panel is shown.
    ''' </summary>
    Private Sub SetupWizardVisible()

        'Show and hide wizard panels
        gbClub.Visible = (m_nStep = WizardStep.Club)
        gbCourse.Visible = (m_nStep = WizardStep.Course)
        gbTee.Visible = (m_nStep = WizardStep.Tee)
    End Sub

    Private Sub WizardRetreat()

        'Are we going backwards at all
        Select Case m_nStep
            Case WizardStep.Course
                m_nStep = WizardStep.Club

            Case WizardStep.Tee
                m_nStep = WizardStep.Course

                'Should we skip to the previous screen?
                If m_objClub Is Nothing Then

                    'Only skip if not adding a multiple course facility
                    If Not chkClubMultiple.Checked Then
                        m_nStep = WizardStep.Club
                    End If

                ElseIf Not m_objCourses Is Nothing AndAlso m_objCourses.Count = 1 Then

                    'Check to see if the only course is an empty course.
                    'If so, then we are working with a single course facility.
                    With m_objCourses(0)
                        If .Name Is Nothing OrElse .Name.Length = 0 Then

                            'This is an empty course designated as a place holder.  Skip this screen.
                            m_nStep = WizardStep.Club
                        End If
                    End With
                End If
        End Select

        'Go Backwards
        SetupWizard(False, False)
    End Sub

    Private Sub WizardAdvance()
        Dim bOK As Boolean
        Dim bNewObject As Boolean = True
        Dim bSkip As Boolean

        'First do any custom validations on the current screen
        Select Case m_nStep
            Case WizardStep.Club
                'If adding a golf club, then makes sure none with this name already exists.
                If (optClubAdd.Checked) Then
                    Dim szName As String = txtClubName.Text

                    'If adding a club, then does one with this name already exist
                    If (szName Is Nothing OrElse szName.Length = 0) Then

                        'Alert User
                        MessageBox.Show("Please enter a Golf Club (Facility) name and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        bOK = False
                    ElseIf m_objClubs.Find(szName) Is Nothing Then

                        'If we are already working on a new club, then set bNewObject to false
                        'so that the information entered for it is kept.
                        bNewObject = Not (m_objClub Is Nothing AndAlso m_bClub)
                        m_objClub = Nothing
                        m_objCourses = Nothing
                        m_objCourse = Nothing
                        m_objTees = Nothing
                        bOK = True
                    Else

                        'Warn user
                        MessageBox.Show("A Golf Club (Facility) with this name already exists.  Please enter a new name and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If

                Else

                    'If we change from a NEW club or from club A to club B, then set bNewObject to false
                    'so that auto populate will not wipe out existing data
                    With grdClub
                        ' A Row below Rows.Fixed means nothing is selected, including the header
                        ' row or -1.
                        If .Row < .Rows.Fixed OrElse .Row > .Rows.Count - 1 Then

                            'Alert User
                            MessageBox.Show("Please select a Golf Club (Facility) and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            bOK = False
                        Else

                            'Find out if we have changed selections
                            Dim nClubID As Integer
                            If Not m_objClub Is Nothing Then
                                nClubID = m_objClub.CourseClubID
                            End If
                            ' The hidden ID column is used rather than the row index, because
                            ' SetupCourseClubGrid allows sorting and rows can be reordered.
                            m_objClub = m_objClubs.Find(Convert.ToInt32(.Item(.Row, CInt(CourseClubGridColumns.ID))))

                            'Did we change course club selections, or have we just started
                            bNewObject = (Not m_objClub.CourseClubID = nClubID)

                            'Clear Dependencies
                            bOK = True
                        End If
                    End With
                End If

                'Continue if all is well
                If bOK Then
                    If Not m_objClub Is Nothing Then

                        'Get a pointer to the courses associated with this
                        m_objCourses = m_objClub.Courses

                        'Does this club have a single course
                        If m_objCourses.Count = 1 Then

                            'Does this course have a name
                            Dim objCourse As CCourse = m_objCourses.Item(0)
                            bSkip = (objCourse.Name Is Nothing OrElse objCourse.Name.Length = 0)

                            'If this is an empty course, then set variables so that we can skip this screen
                            If bSkip Then
                                m_objCourse = objCourse
                                m_objTees = m_objCourse.Tees
                            End If
                        End If
                    Else

                        'This is a new club, so set everything to nothing
                        m_objCourses = Nothing
                        m_objCourse = Nothing
                        m_objTees = Nothing

                        'Empty courses can be used with the checkbox marked as a single course facility
                        bSkip = Not chkClubMultiple.Checked
                    End If
                End If

            Case WizardStep.Course
                'Get user entered course name
                If (optCourseAdd.Checked) Then
                    Dim szName As String = txtCourse.Text

                    'A blank name is okay, but only if there are not other courses in this facility
                    If m_objCourses Is Nothing Then
                        bOK = True
                    ElseIf szName Is Nothing OrElse szName.Length = 0 Then
                        ' A blank course name is accepted only when the club has no courses yet.
                        bOK = (m_objCourses.Count = 0)

                        'Alert User
                        If Not bOK Then
                            MessageBox.Show("This Golf Club (Facility) already has a course.  Only Golf Clubs with one course can have an empty course name.  Please enter a name and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If

                        'If adding a course, then does one with this name already exist
                    ElseIf m_objCourses.Find(szName) Is Nothing Then
                        bOK = True
                    Else

                        'Alert User
                        MessageBox.Show("A course with this name already exists.  Please enter an unique name and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        bOK = False
                    End If

                    'If we are already working on a new course, then set bNewObject to false
                    ' so that auto populate will not wipe out existing data
                    If bOK Then

                        'Are we already working on a new course?
                        bNewObject = Not (m_objCourse Is Nothing AndAlso m_bCourse)

                        'So dependent objects can be reloaded as needed
                        m_objCourse = Nothing
                        m_objTees = Nothing
                    End If
                Else
                    With grdCourse
                        If .Row < .Rows.Fixed OrElse .Row > .Rows.Count - 1 Then

                            'Alert User
                            MessageBox.Show("Please select a Course and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            bOK = False
                        Else

                            'Find out if we have changed selections
                            Dim nCourseID As Integer
                            If Not m_objCourse Is Nothing Then
                                nCourseID = m_objCourse.CourseID
                            End If
                            m_objCourse = m_objCourses.Find(Convert.ToInt32(.Item(.Row, CInt(CourseClubGridColumns.ID))))

                            'So dependant objects (Tees in this case) will be reloaded
                            bNewObject = (Not m_objCourse.CourseID = nCourseID)

                            'Clear Dependencies
                            bOK = True
                        End If
                    End With
                End If

                'Continue if validation was passed
                If bOK Then
                    ' m_objCourse is Nothing when adding a course. m_objTees then stays Nothing,
                    ' so PopulateTeeGrid starts with one blank row.
                    If m_objCourse Is Nothing Then
                        m_objTees = Nothing
                    Else
                        m_objTees = m_objCourse.Tees
                    End If
                End If

            Case WizardStep.Tee
                'Save the tees and close the wizard when done
                If Save() Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Exit Sub
                End If
        End Select

        'continue to next screen if validation is passed
        If bOK Then

            'Advance correct number of pages
            Select Case m_nStep
                Case WizardStep.Club
                    If bSkip Then
                        m_nStep = WizardStep.Tee
                    Else
                        m_nStep = WizardStep.Course
                    End If
                    m_bClub = True

                Case WizardStep.Course
                    m_nStep = WizardStep.Tee
                    m_bCourse = True
            End Select

            'Advance
            SetupWizard(True, bNewObject)
        End If
    End Sub

    ''' <summary>
    ''' bForward chooses the default radio button and allows a reload. bReload repopulates the
    ''' step's grid and discards any edits made in it.
    ''' </summary>
    Private Sub SetupWizard(ByVal bForward As Boolean, Optional ByVal bReload As Boolean = True)

        'Show and hide controls
        SetupWizardVisible()

        'Setup correct screen
        Select Case m_nStep
            Case WizardStep.Club
                'Does this screen have any navigation buttons
                cmdBack.Enabled = False
                cmdOK.Text = "Next"
                cmdAdd.Enabled = False
                cmdDelete.Enabled = False

                'Are we moving forward
                If bForward Then

                    'Are there smart input selections in the select grid
                    If (grdClub.Rows.Count > grdClub.Rows.Fixed) Then
                        optClubSelect.Checked = True
                    Else
                        optClubAdd.Checked = True
                    End If
                End If

                'Set Focus
                If optClubAdd.Checked Then
                    txtClubName.Focus()
                Else
                    grdClub.Focus()
                End If


            Case WizardStep.Course
                'Are we moving forward on this screen
                If bForward Then

                    'Are there smart input selections in the select grid.  Select the first one,
                    'otherwise select the add course option
                    Dim blnExist As Boolean = ((Not m_objCourses Is Nothing) AndAlso (m_objCourses.Count > 0))
                    optCourseSelect.Enabled = blnExist
                    If blnExist Then
                        optCourseSelect.Checked = True
                    Else
                        optCourseAdd.Checked = True
                    End If

                    'Enable or disable the selection grid
                    grdCourse.Enabled = blnExist

                    'Reload drop down
                    If bReload Then
                        PopulateCourseGrid()
                    End If

                    'If course grid is empty, then we can not select anything from it
                    If Not blnExist Then
                        optCourseAdd.Checked = True
                    End If
                End If

                'Set focus
                If optCourseAdd.Checked Then
                    txtCourse.Focus()
                Else
                    grdCourse.Focus()
                End If

                'Set navigation buttons
                cmdBack.Enabled = True
                cmdOK.Text = "Next"
                cmdAdd.Enabled = False
                cmdDelete.Enabled = False

            Case WizardStep.Tee
                'Set navigation buttons
                cmdAdd.Enabled = True
                cmdDelete.Enabled = True

                'Are we processing existing tees
                'Yes
                If bForward Then
                    ' The tee grid is rebuilt only when moving forward onto a different or new
                    ' course. Otherwise unsaved edits stay in the grid.
                    If bReload Then
                        PopulateTeeGrid()
                    End If
                End If
                grdTee.Focus()
                ' Column 1 is Name. Column 0 is the hidden ID.
                grdTee.Col = 1
                StartEditing()

                'Set navigation buttons
                cmdBack.Enabled = True
                cmdOK.Text = "Finish"
        End Select
    End Sub

    ''' <summary>
    ''' Grid setup comes before PopulateClubGrid because it sets Rows.Fixed, which the populate
    ''' routines use. PopulateClubGrid must run before SetupWizard, which picks "select" only when
    ''' the club grid has data rows.
    ''' </summary>
    Private Sub SetupForm()

        'Routine to setup the form - must be called once immediately after form is
        'instantiated, and only once.
        SetWaitCursor(True)

        'Get the course clubs
        m_objClubs = g_objTPP.CourseClubs

        'Set the grid parameters for all grids
        SetupCourseClubGrid(grdClub)
        SetupCourseClubGrid(grdCourse)

        'Populate the grids
        PopulateClubGrid()

        'Setup the wizard
        m_nStep = WizardStep.Club
        SetupTeeGrid()
        SetupWizard(True, True)

        'Turn off wait cursor when done processsing
        SetWaitCursor(False)
    End Sub

    ''' <summary>
    ''' Save reads the Gender cell back with ToString and Enum.Parse, so the cell must hold a
    ''' TPPGender value or its name.
    ''' </summary>
    Private Sub PopulateTeeGridRow(ByVal nRow As Integer, ByVal nID As Integer, ByVal nGender As TPPGender, ByVal szName As String, ByVal decRating18 As Decimal, ByVal nSlope18 As Integer, ByVal decRatingFront9 As Decimal, ByVal nSlopeFront9 As Integer, ByVal decRatingBack9 As Decimal, ByVal nSlopeBack9 As Integer)

        'Populate Grid
        With grdTee
            .Item(nRow, CInt(TeeGridColumns.ID)) = nID
            .Item(nRow, CInt(TeeGridColumns.Gender)) = nGender
            .Item(nRow, CInt(TeeGridColumns.Name)) = szName
            .Item(nRow, CInt(TeeGridColumns.Rating18)) = decRating18
            .Item(nRow, CInt(TeeGridColumns.Slope18)) = nSlope18
            .Item(nRow, CInt(TeeGridColumns.RatingFront9)) = decRatingFront9
            .Item(nRow, CInt(TeeGridColumns.SlopeFront9)) = nSlopeFront9
            .Item(nRow, CInt(TeeGridColumns.RatingBack9)) = decRatingBack9
            .Item(nRow, CInt(TeeGridColumns.SlopeBack9)) = nSlopeBack9
        End With
    End Sub

    Private Sub AddNewRow()

        'Add an empty tee row
        With grdTee
            .Rows.Count += 1
            ' ID 0 marks the row as new: Save adds it and Delete may remove it. The defaults
            ' (70.0/113 and 35.0/113) lie inside the CheckRatingSlope ranges, so an untouched row
            ' saves without a prompt. The name is left empty, so Save asks for one.
            PopulateTeeGridRow(.Rows.Count - 1, 0, TPPGender.Male, Nothing, 70, gc_nSlopeDefault, 35, gc_nSlopeDefault, 35, gc_nSlopeDefault)
        End With
    End Sub

    Private Sub PopulateTeeGrid()
        Dim nRow As Integer
        Dim objTee As CCourseTee

        'Clear old information from the grid
        With grdTee
            ' Redraw is off while filling, so the grid repaints once at the end instead of once
            ' per cell.
            .Redraw = False
            ' Setting Rows.Count to Rows.Fixed clears all data rows and keeps the headers.
            .Rows.Count = .Rows.Fixed

            'Do we have a tee collection
            'Yes
            If Not m_objTees Is Nothing Then

                'Setup Grid
                .Rows.Count += m_objTees.Count
                nRow = .Rows.Fixed
                For Each objTee In m_objTees
                    With objTee
                        PopulateTeeGridRow(nRow, .CourseTeeID, .Gender, .Name, .Rating(TPPSide.Side18), .Slope(TPPSide.Side18), .Rating(TPPSide.Front), .Slope(TPPSide.Front), .Rating(TPPSide.Back), .Slope(TPPSide.Back))
                    End With
                    nRow += 1
                Next
            Else

                'No
                'Always start with 1 blank row
                AddNewRow()
            End If
            .Redraw = True
        End With
    End Sub

    Private Sub PopulateCourseGrid()
        Dim nRow As Integer
        Dim objCourse As CCourse

        'Clear old information from the grid
        With grdCourse
            .Redraw = False
            .Rows.Count = .Rows.Fixed

            'Do we have a course collection
            'Yes
            If Not m_objCourses Is Nothing Then

                'Setup Grid
                .Rows.Count += m_objCourses.Count
                nRow = .Rows.Fixed
                For Each objCourse In m_objCourses
                    .Item(nRow, CInt(CourseClubGridColumns.ID)) = objCourse.CourseID
                    .Item(nRow, CInt(CourseClubGridColumns.Name)) = objCourse.Name
                    .Item(nRow, CInt(CourseClubGridColumns.ShortName)) = objCourse.ShortName
                    nRow += 1
                Next
            End If
            .Redraw = True
        End With
    End Sub

    Private Sub PopulateClubGrid()
        Dim nRow As Integer
        Dim objClub As CCourseClub

        'Clear old information from the grid
        With grdClub
            .Redraw = False
            .Rows.Count = .Rows.Fixed

            'Do we have a club collection
            'Yes
            If Not m_objClubs Is Nothing Then

                'Setup Grid
                .Rows.Count += m_objClubs.Count
                nRow = .Rows.Fixed
                For Each objClub In m_objClubs
                    .Item(nRow, CInt(CourseClubGridColumns.ID)) = objClub.CourseClubID
                    .Item(nRow, CInt(CourseClubGridColumns.Name)) = objClub.Name
                    .Item(nRow, CInt(CourseClubGridColumns.ShortName)) = objClub.ShortName
                    nRow += 1
                Next
            End If
            .Redraw = True
        End With
    End Sub

    Private Sub SetupTeeGrid()
        Dim dct As System.Collections.Specialized.ListDictionary
        Dim nCurrentGridCol As Integer
        Dim colID As C1.Win.C1FlexGrid.Column
        Dim colName As C1.Win.C1FlexGrid.Column
        Dim colGender As C1.Win.C1FlexGrid.Column

        With grdTee
            ' Two fixed header rows are used. Row 0 holds the group ("18", "Front 9", "Back 9")
            ' and row 1 holds "Rating" or "Slope". With fixed-only merging, equal neighbours join:
            ' "18" spans both of its columns, and Name and Gender repeat their text in both rows
            ' so each merges into one tall header.
            .Rows.Count = 2
            .Rows.Fixed = 2
            ' No fixed columns, so every TeeGridColumns value is also the grid column index.
            .Cols.Fixed = 0
            .Cols.Count = TeeGridColumns.SlopeBack9 + 1
            .ExtendLastCol = True
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
            .AllowEditing = True
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
            .HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus

            'Setup the ID column
            colID = .Cols(TeeGridColumns.ID)
            colID.DataType = GetType(Integer)
            colID.Visible = False
            colID.AllowMerging = True

            'Setup Gender drop down
            colGender = .Cols(TeeGridColumns.Gender)
            colGender.DataType = GetType(String)
            dct = New System.Collections.Specialized.ListDictionary
            dct.Add(TPPGender.Male.ToString, "Mens")
            dct.Add(TPPGender.Female.ToString, "Womens")
            ' The cell keeps the TPPGender name as its key, and the grid shows "Mens" or "Womens"
            ' in its place.
            colGender.DataMap = dct
            colGender.Width = 70
            colGender.AllowMerging = True

            'Setup the colum header text
            .Item(0, CInt(colGender.Index)) = "Gender"
            .Item(1, CInt(colGender.Index)) = "Gender"

            'Setup the course name column
            colName = .Cols(TeeGridColumns.Name)
            colName.DataType = GetType(String)
            colName.Caption = "Name"
            colName.AllowMerging = True
            .Item(0, CInt(colName.Index)) = "Name"
            .Item(1, CInt(colName.Index)) = "Name"

            'Setup the ratings columns
            SetupTeeGridRating(TeeGridColumns.Rating18)
            SetupTeeGridRating(TeeGridColumns.RatingFront9)
            SetupTeeGridRating(TeeGridColumns.RatingBack9)

            'Setup the slope columns
            SetupTeeGridSlope(TeeGridColumns.Slope18)
            SetupTeeGridSlope(TeeGridColumns.SlopeFront9)
            SetupTeeGridSlope(TeeGridColumns.SlopeBack9)

            'Setup the column header text
            For nCurrentGridCol = TeeGridColumns.Rating18 To TeeGridColumns.SlopeBack9
                Select Case nCurrentGridCol
                    Case TeeGridColumns.Rating18, _
                                TeeGridColumns.RatingFront9, _
                                TeeGridColumns.RatingBack9
                        .Item(1, nCurrentGridCol) = "Rating"
                    Case TeeGridColumns.Slope18, _
                                TeeGridColumns.SlopeFront9, _
                                TeeGridColumns.SlopeBack9
                        .Item(1, nCurrentGridCol) = "Slope"
                End Select
                Select Case nCurrentGridCol
                    Case TeeGridColumns.Rating18, _
                                TeeGridColumns.Slope18
                        .Item(0, nCurrentGridCol) = "18"
                    Case TeeGridColumns.RatingFront9, _
                                TeeGridColumns.SlopeFront9
                        .Item(0, nCurrentGridCol) = "Front 9"
                    Case TeeGridColumns.RatingBack9, _
                                TeeGridColumns.SlopeBack9
                        .Item(0, nCurrentGridCol) = "Back 9"
                End Select
            Next
            CType(.Rows(0), C1.Win.C1FlexGrid.Row).AllowMerging = True
            CType(.Rows(1), C1.Win.C1FlexGrid.Row).AllowMerging = True
            Functions.SizeOneColumn(grdTee, TeeGridColumns.Name)
        End With
    End Sub

    Private Sub SetupTeeGridRating(ByVal nCol As TeeGridColumns)
        Dim col As C1.Win.C1FlexGrid.Column

        With grdTee
            col = .Cols(nCol)
            col.AllowMerging = True
            col.AllowEditing = True
            col.DataType = GetType(Decimal)
            ' "#0.0" shows 72 as "72.0". The "99.9" mask caps a rating at 99.9.
            col.Format = "#0.0"
            col.EditMask = "99.9"
            col.Width = 40
        End With
    End Sub

    Private Sub SetupTeeGridSlope(ByVal nCol As TeeGridColumns)
        Dim col As C1.Win.C1FlexGrid.Column

        With grdTee
            col = .Cols(nCol)
            col.AllowMerging = True
            col.AllowEditing = True
            col.DataType = GetType(Decimal)
            ' The mask accepts up to three digits and no decimal point, so the highest slope that
            ' can be typed is 999.
            col.EditMask = "999"
            col.Width = 40
        End With
    End Sub

    ''' <summary>
    ''' This is shared by grdClub and grdCourse. Both use the CourseClubGridColumns layout with one
    ''' fixed row, and WizardAdvance reads the hidden ID column from either grid.
    ''' </summary>
    Private Sub SetupCourseClubGrid(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim colID As C1.Win.C1FlexGrid.Column
        Dim colName As C1.Win.C1FlexGrid.Column
        Dim colShortName As C1.Win.C1FlexGrid.Column

        With grd
            .Rows.Count = 1
            .Rows.Fixed = 1
            .Cols.Fixed = 0
            .Cols.Count = CInt(CourseClubGridColumns.ShortName) + 1
            .ExtendLastCol = True
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
            .AllowEditing = False
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.SingleColumn
            .Styles.Focus.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Highlight)
            .Styles.Focus.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.HighlightText)

            'Setup the ID column
            colID = .Cols(CInt(CourseClubGridColumns.ID))
            colID.Visible = False
            colID.DataType = GetType(Integer)

            'Setup the name column
            colName = .Cols(CInt(CourseClubGridColumns.Name))
            colName.Caption = "Name"
            colName.DataType = GetType(String)

            'Setup the short name column
            colShortName = .Cols(CInt(CourseClubGridColumns.ShortName))
            colShortName.Caption = "Short Name"
            colShortName.DataType = GetType(String)
            colShortName.Width = 80
            Functions.SizeOneColumn(grd, CInt(CourseClubGridColumns.Name))
        End With
    End Sub

    ''' <summary>
    ''' An empty cell reads as 0. CheckRatingSlope treats 0 for both rating and slope as a side with
    ''' no data.
    ''' </summary>
    Private Sub GetRowRatingSlope(ByVal nRow As Integer, ByRef decRating18 As Decimal, ByRef nSlope18 As Integer, ByRef decRatingFront9 As Decimal, ByRef nSlopeFront9 As Integer, ByRef decRatingBack9 As Decimal, ByRef nSlopeBack9 As Integer)
        Dim obj As Object

        'Get item from grid
        With grdTee

            'Rating18
            obj = .Item(nRow, CInt(TeeGridColumns.Rating18))
            If obj Is Nothing Then
                decRating18 = 0
            Else
                decRating18 = Convert.ToDecimal(obj)
            End If

            'Slope18
            obj = .Item(nRow, CInt(TeeGridColumns.Slope18))
            If obj Is Nothing Then
                nSlope18 = 0
            Else
                nSlope18 = Convert.ToInt32(obj)
            End If

            'RatingFront9
            obj = .Item(nRow, CInt(TeeGridColumns.RatingFront9))
            If obj Is Nothing Then
                decRatingFront9 = 0
            Else
                decRatingFront9 = Convert.ToDecimal(obj)
            End If

            'SlopeFront9
            obj = .Item(nRow, CInt(TeeGridColumns.SlopeFront9))
            If obj Is Nothing Then
                nSlopeFront9 = 0
            Else
                nSlopeFront9 = Convert.ToInt32(obj)
            End If

            'RatingBack9
            obj = .Item(nRow, CInt(TeeGridColumns.RatingBack9))
            If obj Is Nothing Then
                decRatingBack9 = 0
            Else
                decRatingBack9 = Convert.ToDecimal(obj)
            End If

            'SlopeBack9
            obj = .Item(nRow, CInt(TeeGridColumns.SlopeBack9))
            If obj Is Nothing Then
                nSlopeBack9 = 0
            Else
                nSlopeBack9 = Convert.ToInt32(obj)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Rating limits are 25 to 40 for a nine and 50 to 80 for 18 holes. Slope must be 55 to 155 for
    ''' every side, and all bounds are inclusive. For example, 72.5/130 passes, while 45.0/130
    ''' prompts. If both values are 0, the side counts as not entered and passes without asking. If
    ''' only one is 0, it fails the range check. Answering Yes to the prompt accepts values that are
    ''' out of range.
    ''' </summary>
    Private Function CheckRatingSlope(ByVal szName As String, ByVal nGender As TPPGender, ByVal nSide As TPPSide, ByVal nRow As Integer, ByVal decRating As Decimal, ByVal nSlope As Integer) As Boolean
        Dim bRating As Boolean
        Dim bSlope As Boolean
        Dim decMin As Decimal
        Dim decMax As Decimal
        Dim sb As System.Text.StringBuilder

        'If the rating and the slope are okay, then we can use it
        'If rating or slope is out of range, then ask the user
        'If rating and slope are both empty, then return true
        If decRating > 0 OrElse nSlope > 0 Then

            'Check range on the rating
            Select Case nSide
                Case TPPSide.Front, TPPSide.Back
                    decMin = 25
                    decMax = 40
                Case TPPSide.Side18
                    decMin = 50
                    decMax = 80
            End Select
            bRating = (Decimal.Compare(decRating, decMin) >= 0 AndAlso Decimal.Compare(decRating, decMax) <= 0)

            'Check range on the slope
            bSlope = (nSlope >= gc_nSlopeMin AndAlso nSlope <= gc_nSlopeMax)

            'Use the tee if both the slope and rating are valid
            If bSlope AndAlso bRating Then
                Return True
            Else

                'Create a string that will let the user know what side, gender and name of the
                'tee they are having trouble with
                sb = New System.Text.StringBuilder
                With sb
                    .Append("The ")
                    Select Case nSide
                        Case TPPSide.Side18
                            .Append("18 hole")
                        Case TPPSide.Front
                            .Append("front 9")
                        Case TPPSide.Back
                            .Append("back 9")
                    End Select
                    .Append(" rating and/or slope of tee: ")

                    .Append(szName)
                    .Append(" (")
                    Select Case nGender
                        Case TPPGender.Male
                            .Append("Mens")
                        Case TPPGender.Female
                            .Append("Womens")
                    End Select
                    .Append(") do not conform to USGA Standards.  Do you wish to continue?")

                    'Tell the user
                    Return (MessageBox.Show(.ToString, "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)
                End With
            End If
        Else

            'Rating and slope are empty
            Return True
        End If
    End Function

    ''' <summary>
    ''' Every row is checked before anything is added or updated, so an invalid row stops the save
    ''' before any club, course or tee is written. Returning False leaves the wizard open on the tee
    ''' screen.
    ''' </summary>
    Private Function Save() As Boolean
        Dim nID As Integer
        Dim nGenderMen As TPPGender
        Dim nGenderWomen As TPPGender
        Dim nRow As Integer
        Dim objTee As CCourseTee
        Dim szNameMen As String
        Dim szNameWomen As String
        Dim decRating18 As Decimal
        Dim nSlope18 As Integer
        Dim decRatingFront9 As Decimal
        Dim nSlopeFront9 As Integer
        Dim decRatingBack9 As Decimal
        Dim nSlopeBack9 As Integer
        Dim j As Integer

        Try

            'Disable buttons while we save
            pnlButtons.Enabled = False

            'Make sure the club or course does not already exist
            If m_objClub Is Nothing Then

                'Don't allow a new club to be added if one with the same name already exists
                If m_objClubs.Find(txtClubName.Text) Is Nothing Then
                Else

                    'Alert user and wipe out info
                    MessageBox.Show("A Golf Club (Facility) with this name already exists.  Please enter a new name and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    m_nStep = WizardStep.Club
                    SetupWizard(False, False)
                    txtClubName.Focus()
                    Return False
                End If
            ElseIf m_objCourse Is Nothing Then

                'Don't allow a new course to be added if one with the same name already exists
                If m_objCourses.Find(txtCourse.Text) Is Nothing Then
                Else

                    'Alert user and wipe out info
                    MessageBox.Show("A course with this name already exists.  Please enter an unique name and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    m_nStep = WizardStep.Course
                    SetupWizard(False, False)
                    txtCourse.Focus()
                    Return False
                End If
            End If

            'Check to see that a tee is selected and that it has a name
            With grdTee

                'Make sure that at least 1 tee is selected
                If .Rows.Count = .Rows.Fixed Then
                    MessageBox.Show("Please enter at least 1 tee and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    .Focus()
                    Return False
                End If

                'Make sure all the information in the grid is good
                For nRow = .Rows.Fixed To .Rows.Count - 1

                    'Get the gender of each tee
                    nGenderMen = GetGender(.Item(nRow, CInt(TeeGridColumns.Gender)).ToString)

                    'Get the name of each tee
                    szNameMen = Convert.ToString(.Item(nRow, CInt(TeeGridColumns.Name)))
                    ' Convert.ToString of an empty cell (Nothing) returns an empty string, so the
                    ' empty-name check covers both cases.
                    If szNameMen Is Nothing OrElse szNameMen.Length = 0 Then

                        'Tell user we need more input
                        MessageBox.Show("Please enter a name for each tee and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        .Row = nRow
                        .Col = CInt(TeeGridColumns.Name)
                        .Focus()
                        Return False
                    Else

                        'Get the rating and slope
                        GetRowRatingSlope(nRow, decRating18, nSlope18, decRatingFront9, nSlopeFront9, decRatingBack9, nSlopeBack9)

                        'Make sure the ratings and slopes are in range unless they are empty
                        If CheckRatingSlope(szNameMen, nGenderMen, TPPSide.Side18, nRow, decRating18, nSlope18) Then
                            If CheckRatingSlope(szNameMen, nGenderMen, TPPSide.Front, nRow, decRatingFront9, nSlopeFront9) Then
                                If CheckRatingSlope(szNameMen, nGenderMen, TPPSide.Back, nRow, decRatingBack9, nSlopeBack9) Then

                                    'Make sure this tee is not added again
                                    For j = nRow + 1 To .Rows.Count - 1

                                        'Get gender of the next tee
                                        nGenderWomen = GetGender(.Item(j, CInt(TeeGridColumns.Gender)).ToString)
                                        szNameWomen = Convert.ToString(.Item(j, CInt(TeeGridColumns.Name)))

                                        'Make sure the tee is not the same
                                        If nGenderWomen = nGenderMen AndAlso String.Compare(szNameMen, szNameWomen) = 0 Then

                                            'Tell user we need more input
                                            MessageBox.Show("Each tee can only exist once per course. Please remove any duplicate tees and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                            .Row = nRow
                                            .Focus()
                                            Return False
                                        End If
                                    Next
                                Else

                                    'Tell user we need more input
                                    .Row = nRow
                                    ' Column 7 is TeeGridColumns.RatingBack9.
                                    .Col = 7
                                    .Focus()
                                    Return False
                                End If
                            Else

                                'Tell user we need more input
                                .Row = nRow
                                ' Column 5 is TeeGridColumns.RatingFront9.
                                .Col = 5
                                .Focus()
                                Return False
                            End If
                        Else

                            'Tell user we need more input
                            .Row = nRow
                            ' Column 3 is TeeGridColumns.Rating18.
                            .Col = 3
                            .Focus()
                            Return False
                        End If
                    End If
                Next

                'Now save the information
                SetWaitCursor(True)

                'Add the club
                If m_objClub Is Nothing Then
                    ' The club is created only at Finish, so cancelling earlier adds nothing to
                    ' the collection.
                    m_objClub = m_objClubs.Add(txtClubName.Text, txtClubNameShort.Text, Nothing, Nothing, Nothing, Nothing, 0, True)

                    'Get the courses of the new club
                    m_objCourses = m_objClub.Courses
                End If

                'Add the course
                If m_objCourse Is Nothing Then
                    ' A new single-course facility reaches this line with txtCourse blank, because
                    ' its course step was skipped. That stores a course with an empty name, which
                    ' WizardAdvance and WizardRetreat later treat as the placeholder that lets
                    ' them skip the course screen.
                    m_objCourse = m_objCourses.Add(txtCourse.Text, txtCourseNameShort.Text, 0, True)

                    'Update the new course
                    m_objTees = m_objCourse.Tees
                End If

                'Add all the tees
                For nRow = .Rows.Fixed To .Rows.Count - 1

                    'Get items from grid so that it is not gone if we need it later
                    nGenderMen = GetGender(.Item(nRow, CInt(TeeGridColumns.Gender)).ToString)
                    szNameMen = Convert.ToString(.Item(nRow, CInt(TeeGridColumns.Name)))
                    GetRowRatingSlope(nRow, decRating18, nSlope18, decRatingFront9, nSlopeFront9, decRatingBack9, nSlopeBack9)
                    nID = Convert.ToInt32(.Item(nRow, CInt(TeeGridColumns.ID)))

                    'Is this a new tee
                    If nID = 0 Then

                        'Yes
                        m_objTees.Add(szNameMen, nGenderMen, decRating18, nSlope18, decRatingFront9, nSlopeFront9, decRatingBack9, nSlopeBack9, 0, True)
                    Else

                        'No
                        objTee = m_objTees.Find(nID)
                        With objTee
                            .Name = szNameMen
                            .Gender = nGenderMen
                            .Rating(TPPSide.Side18) = decRating18
                            .Rating(TPPSide.Front) = decRatingFront9
                            .Rating(TPPSide.Back) = decRatingBack9
                            .Slope(TPPSide.Side18) = nSlope18
                            .Slope(TPPSide.Front) = nSlopeFront9
                            .Slope(TPPSide.Back) = nSlopeBack9
                            .Update(False)
                        End With
                    End If
                Next
                SetWaitCursor(False)

                'Don't finish until every is good
                Return True
            End With
        Catch exc As Exception
            Throw exc
        Finally

            'Enable buttons
            pnlButtons.Enabled = True
        End Try
    End Function

    ''' <summary>
    ''' Enum.Parse throws if the text is not a TPPGender member name.
    ''' </summary>
    Private Function GetGender(ByVal szGender As String) As TPPGender
        Return CType([Enum].Parse(GetType(TPPGender), szGender), TPPGender)
    End Function

    ''' <summary>
    ''' The editor opens only on a data row. DoEvents lets pending focus and selection messages
    ''' finish before the editor opens. Column 2 (Gender) is not opened automatically.
    ''' </summary>
    Private Sub StartEditing()
        Dim grd As C1.Win.C1FlexGrid.C1FlexGrid

        grd = grdTee
        If (grd.Row >= grd.Rows.Fixed) And (grd.Row < grd.Rows.Count) Then
            Application.DoEvents()
            If grd.Col <> 2 Then
                grd.StartEditing(grd.Row, grd.Col)
            End If
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        WizardRetreat()
    End Sub

    Private Sub optClubAdd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optClubAdd.CheckedChanged
        EnableClubOptions(optClubAdd.Checked)
    End Sub

    Private Sub optClubSelect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optClubSelect.CheckedChanged
        EnableClubOptions(Not optClubSelect.Checked)
    End Sub

    Private Sub optCourseAdd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCourseAdd.CheckedChanged
        EnableCourseOptions(optCourseAdd.Checked)
    End Sub

    Private Sub optCourseSelect_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCourseSelect.CheckedChanged
        EnableCourseOptions(Not optCourseSelect.Checked)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        WizardAdvance()
    End Sub

    ''' <summary>
    ''' Only rows with ID 0, added in this wizard, can be removed here. Existing tees stay in the
    ''' grid.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim nID As Integer

        With grdTee

            'Only delete if a tee row is selected
            If .Row >= .Rows.Fixed AndAlso .Row <= .Rows.Count - 1 Then

                'Get the ID of the selected tee
                nID = Convert.ToInt32(.Item(.Row, CInt(TeeGridColumns.ID)))

                'Only allow a deletion if this is a new tee
                If nID = 0 Then
                    If MessageBox.Show("Would you like to delete the selected tee?", "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        .RemoveItem(.Row)
                    End If
                Else

                    'Warn User that wizard should not be used to delete existing tees
                    MessageBox.Show("This wizard can not be used to delete existing tees.  Please use Course Management to delete these tees.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
            .Focus()
        End With
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        AddNewRow()
        grdTee.Row = grdTee.Rows.Count - 1
        grdTee.Col = 1
        grdTee.Focus()
        StartEditing()
    End Sub

    Private Sub grdTee_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdTee.RowColChange
        StartEditing()
    End Sub

    ''' <summary>
    ''' The grid reuses one TextBox editor across columns. MaxLength is set for every text column,
    ''' with 0 meaning no limit for Name, so a limit from a rating or slope column does not carry
    ''' over. 4 fits "99.9" and 3 fits "999". Gender is not listed because its editor is not a
    ''' TextBox.
    ''' </summary>
    Private Sub grdTee_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdTee.SetupEditor
        Dim txt As TextBox

        Select Case e.Col
            Case TeeGridColumns.Name
                txt = CType(grdTee.Editor, TextBox)
                txt.MaxLength = 0
            Case TeeGridColumns.Rating18, TeeGridColumns.RatingFront9, TeeGridColumns.RatingBack9
                txt = CType(grdTee.Editor, TextBox)
                txt.MaxLength = 4
            Case TeeGridColumns.Slope18, TeeGridColumns.SlopeFront9, TeeGridColumns.SlopeBack9
                txt = CType(grdTee.Editor, TextBox)
                txt.MaxLength = 3
        End Select
    End Sub

#End Region

End Class
