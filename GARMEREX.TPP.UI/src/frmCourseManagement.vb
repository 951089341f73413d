' Edits golf clubs, their courses and their tees in one window. A tree control (ctvCourse) picks
' the club, course or tee, text boxes hold names, slope, rating and turn times, and a C1FlexGrid
' holds per-hole values with front-nine, back-nine and 18-hole total columns. A new tree selection
' runs FillInfo, which copies the business objects into the controls with m_bLoaded off, so those
' writes don't set m_bDirty; later user edits do. SaveChanges checks name uniqueness and every
' grid row, then writes the club, course, tee and holes back and refreshes the tree; OK, Apply,
' Add and leaving a dirty selection all go through it. Grid events keep the cursor off label and
' total columns, advance it once an entry reaches full length, derive par from yardage and
' recompute totals.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

Public Class frmCourseManagement
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    ''' <summary>
    ''' Set by any edit made after loading and by the detail and copy dialogs; cleared by a
    ''' successful SaveChanges or a No answer to the save prompt. While True, changing the tree
    ''' selection or adding asks to save first.
    ''' </summary>
    Private m_bDirty As Boolean
    Private m_bLoaded As Boolean 'used to disable events during form load
    ''' <summary>
    ''' True when a club already existed at construction, or when the add dialog shown for an empty
    ''' club list ended with OK.
    ''' </summary>
    Private m_bLoadedOK As Boolean
    ' Cancel discards the edits and OK has saved them; Mono's close validates every box first, so the
    ' boxes are not checked then.
    Private m_bClosing As Boolean
    ' The slope or rating box last refused and its text: Mono validates the focused box again each time
    ' the window is reactivated (after every message box), so a refused box is refused again without
    ' another message until its text changes.
    Private m_ctlRefused As Control, m_szRefused As String
    ''' <summary>
    ''' Pro name and tournament chair are held here rather than in text boxes: only the detail
    ''' dialog opened by cmdEdit changes them, and SaveChanges copies them onto the club.
    ''' </summary>
    Private m_szProName As String
    Private m_szTournamentChair As String

    ''' <summary>
    ''' Working copies of the club's two addresses, loaded by FillAddress and edited through the
    ''' detail dialog; SaveChanges decides from them whether to create, update or drop each
    ''' CAddress.
    ''' </summary>
    Private m_courseAddress, m_TournamentChairAddress As AddressDetail

    'Course Grid Layout
    Private Enum CourseRows
        ''' <summary>
        ''' Each member's value is its grid row index. Code throughout casts between row numbers and
        ''' CourseRows, and StartSetupForm labels row r with member r, so the members must stay in
        ''' grid row order. The Description attributes give the multi-word row labels.
        ''' </summary>
        Hole
        <ComponentModel.Description("Hole Name")> HoleName
        Yards
        Par
        <ComponentModel.Description("Handicap")> Hcp
        <ComponentModel.Description("Pace of Play")> Pace
        <ComponentModel.Description("Green Depth")> Depth
        <ComponentModel.Description("Shotgun Priority")> SGP
    End Enum

    Private Enum AddressOptions
        Course
        TournamentChair
    End Enum

    ''' <summary>
    ''' Result of CheckHoleEntry; Duplicates is only produced for the handicap row.
    ''' </summary>
    Private Enum HoleEntryErrors
        OK
        Duplicates
        Incomplete
    End Enum

    ''' <summary>
    ''' Being a Structure, assigning it copies the values, so edits made through cmdEdit never reach
    ''' the club's CAddress objects until SaveChanges writes them.
    ''' </summary>
    Private Structure AddressDetail
        Dim Address As String
        Dim City As String
        Dim State As String
        Dim Zip As String
        Dim Email As String
        Dim Phone As String
        Dim Fax As String
    End Structure

    ''' <summary>
    ''' StartSetupForm runs from the constructor, so the add-club dialog for an empty club list
    ''' appears before this form is ever shown.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        StartSetupForm()
    End Sub

    ''' <summary>
    ''' False only when no club existed and the add dialog opened by StartSetupForm did not end with
    ''' OK.
    ''' </summary>
    Public Function LoadedOK() As Boolean
        Return m_bLoadedOK
    End Function

    ''' <summary>
    ''' Labels the grid rows and gives the front-nine total column (10) and the last two columns
    ''' (back-nine and 18-hole totals) the fixed-cell colours, so they look like the non-editable
    ''' label column. It then makes sure there is a club to edit.
    ''' </summary>
    Private Sub StartSetupForm()
        Dim mCellRange As C1.Win.C1FlexGrid.CellRange
        Dim r As Integer
        Dim frm As frmCourseAdd

        ' DoEvents processes pending window messages before the wait cursor is shown.
        System.Windows.Forms.Application.DoEvents()
        SetWaitCursor(True)

        With fg
            ' Row index r is cast straight to CourseRows, so row r gets the label of the member
            ' whose value is r; for example, row 4 becomes "Handicap" through the Hcp description.
            For r = .Rows.Fixed To .Rows.Count - 1
                .Item(r, 0) = GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(CType(r, CourseRows))
            Next
            mCellRange = fg.GetCellRange(.Rows.Fixed, 10, .Rows.Count - 1, 10)
            mCellRange.StyleNew.BackColor = .Styles.Fixed.BackColor
            mCellRange.StyleNew.Border.Color = .Styles.Fixed.Border.Color

            mCellRange = fg.GetCellRange(.Rows.Fixed, .Cols.Count - 2, .Rows.Count - 1, .Cols.Count - 1)
            mCellRange.StyleNew.BackColor = .Styles.Fixed.BackColor
            mCellRange.StyleNew.Border.Color = .Styles.Fixed.Border.Color

        End With

        SetWaitCursor(False)

        ' With no clubs there is nothing to select in the tree, so the add dialog is opened
        ' modally, and m_bLoadedOK records whether it ended with OK.
        If g_objTPP.CourseClubs.Count = 0 Then
            frm = New frmCourseAdd
            m_bLoadedOK = (SetupModalDialog(frm, True) = System.Windows.Forms.DialogResult.OK)
        Else
            m_bLoadedOK = True
        End If
    End Sub

    ''' <summary>
    ''' Gender drives the yardage-to-par thresholds in fg_AfterEdit and the tee name-and-gender
    ''' uniqueness check in SaveChanges; it is female only when that radio button is checked.
    ''' </summary>
    Private Function GetGender() As TPPGender
        If rbGenderFemale.Checked Then Return TPPGender.Female Else Return TPPGender.Male
    End Function

#Region "      Button Events"

    ''' <summary>
    ''' m_bClosing is set first so the slope and rating Validating handlers let the close through
    ''' unchecked; unsaved edits are discarded.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        m_bClosing = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' The form closes only when SaveChanges returns True; any failed check leaves it open.
    ''' </summary>
    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If SaveChanges() Then m_bClosing = True : Me.Close()
    End Sub

    ''' <summary>
    ''' Saves but stays open; the result is not needed because SaveChanges has already shown any
    ''' problem.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        SaveChanges()
    End Sub

    ''' <summary>
    ''' Re-reads the selected club, course and tee into the controls, replacing what is on screen;
    ''' m_bDirty is not changed here.
    ''' </summary>
    Private Sub cmdUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUndo.Click
        FillInfo()
    End Sub

    ''' <summary>
    ''' Acts on the deepest selected object: a tee when one is selected, else a course, else a club.
    ''' A course that is its club's only course takes the whole club with it. The tree is rebuilt
    ''' only when a Delete helper returns True, that is, the object was not in a tournament and the
    ''' user confirmed.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim bDelete As Boolean
        With Me.ctvCourse
            Dim objTee As CCourseTee = .CourseTee
            Dim objCourse As CCourse = .Course
            Dim objClub As CCourseClub = .CourseClub
            If Not objTee Is Nothing Then
                bDelete = DeleteObjectTee()
            ElseIf Not objCourse Is Nothing Then
                If objClub.Courses.Count = 1 Then
                    'delete whole club
                    bDelete = DeleteObjectClub()
                Else
                    bDelete = DeleteObjectCourse()
                End If
            ElseIf Not objClub Is Nothing Then
                bDelete = DeleteObjectClub()
            End If
            ' The tree is rebuilt from the full club list because the selected node's object has
            ' been removed.
            If bDelete Then .SetupControl(g_objTPP.CourseClubs, TPPGender.Mixed, True, False)
        End With
    End Sub

    ''' <summary>
    ''' Round-trips the pro name, tournament chair and both addresses through the modal detail
    ''' dialog. Values are copied back into the member fields only on OK, and only m_bDirty records
    ''' the change; the club object itself is written later by SaveChanges.
    ''' </summary>
    Private Sub cmdEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        Dim frm As New frmCourseDetail
        With frm
            .Owner = g_frmMain
            .ProName = m_szProName
            .ClubAddress = m_courseAddress.Address
            .ClubCity = m_courseAddress.City
            .ClubState = m_courseAddress.State
            .ClubZip = m_courseAddress.Zip
            .ClubEmail = m_courseAddress.Email
            .ClubPhone = m_courseAddress.Phone
            .ClubFax = m_courseAddress.Fax
            .TournamentChair = m_szTournamentChair
            .TournamentChairAddress = m_TournamentChairAddress.Address
            .TournamentChairCity = m_TournamentChairAddress.City
            .TournamentChairState = m_TournamentChairAddress.State
            .TournamentChairZip = m_TournamentChairAddress.Zip
            .TournamentChairEmail = m_TournamentChairAddress.Email
            .TournamentChairPhone = m_TournamentChairAddress.Phone
            .TournamentChairFax = m_TournamentChairAddress.Fax
            If SetupModalDialog(frm, False) = System.Windows.Forms.DialogResult.OK Then
                m_szProName = .ProName
                m_courseAddress.Address = .ClubAddress
                m_courseAddress.City = .ClubCity
                m_courseAddress.State = .ClubState
                m_courseAddress.Zip = .ClubZip
                m_courseAddress.Email = .ClubEmail
                m_courseAddress.Phone = .ClubPhone
                m_courseAddress.Fax = .ClubFax
                m_szTournamentChair = .TournamentChair
                m_TournamentChairAddress.Address = .TournamentChairAddress
                m_TournamentChairAddress.City = .TournamentChairCity
                m_TournamentChairAddress.State = .TournamentChairState
                m_TournamentChairAddress.Zip = .TournamentChairZip
                m_TournamentChairAddress.Email = .TournamentChairEmail
                m_TournamentChairAddress.Phone = .TournamentChairPhone
                m_TournamentChairAddress.Fax = .TournamentChairFax
                m_bDirty = True
            End If
        End With
        frm.Dispose()
        frm.Close()
        frm = Nothing
    End Sub

    ''' <summary>
    ''' Settles unsaved edits before adding: Cancel aborts, Yes aborts if the save fails, and No
    ''' drops the edits by refilling from the objects. After the add dialog returns OK, the tree is
    ''' rebuilt from every club and the tee the dialog reports as added is selected.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Dim frm As frmCourseAdd
        If m_bDirty Then
            Select Case PromptToSave(Me)
                Case System.Windows.Forms.DialogResult.Cancel
                    Exit Sub
                Case System.Windows.Forms.DialogResult.Yes
                    If Not SaveChanges() Then Exit Sub
                Case System.Windows.Forms.DialogResult.No
                    m_bDirty = False
                    FillInfo()
            End Select
        End If

        frm = New frmCourseAdd
        With frm
            If SetupModalDialog(frm, False) = System.Windows.Forms.DialogResult.OK Then
                ctvCourse.SetupControl(g_objTPP.CourseClubs, TPPGender.Mixed, True, False)
                ctvCourse.CourseTee = .TeeAdded
            End If
        End With
        frm.Close()
        frm.Dispose()
        frm = Nothing
    End Sub

#End Region

#Region "      ctlTreeviewCourse Events"

    ''' <summary>
    ''' Builds the tree from every club with TPPGender.Mixed, the same call that cmdDelete and
    ''' cmdAdd use to rebuild it.
    ''' </summary>
    Private Sub frmCourseManagement_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ctvCourse.SetupControl(g_objTPP.CourseClubs, TPPGender.Mixed, True, False)
    End Sub

    ''' <summary>
    ''' Any new selection repopulates every control through FillInfo.
    ''' </summary>
    Private Sub ctvCourse_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctvCourse.SelectionChanged
        FillInfo()
    End Sub

    ''' <summary>
    ''' Guards the selection change while edits are pending. Cancel keeps the current node, and Yes
    ''' keeps it only when the save fails. No clears m_bDirty, so the SelectionChanged refill that
    ''' follows replaces the edits.
    ''' </summary>
    Private Sub ctvCourse_BeforeSelectionChanged(ByVal Sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles ctvCourse.BeforeSelectionChanged
        If m_bDirty Then
            Select Case PromptToSave(Me)
                Case System.Windows.Forms.DialogResult.Cancel
                    e.Cancel = True
                Case System.Windows.Forms.DialogResult.Yes
                    e.Cancel = Not SaveChanges()
                Case System.Windows.Forms.DialogResult.No
                    m_bDirty = False
            End Select
        End If
    End Sub

#End Region

#Region "      Text Box Events"

    ''' <summary>
    ''' Shared by every text box on the form; the m_bLoaded check keeps FillInfo's own writes from
    ''' counting as edits.
    ''' </summary>
    Private Sub CourseTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtClubName.TextChanged, txtClubShortName.TextChanged, txtCourseName.TextChanged, txtCourseShortName.TextChanged, txtSlopeBack9.TextChanged, txtSlopeFront9.TextChanged, txtSlope18.TextChanged, txtRatingBack9.TextChanged, txtRatingFront9.TextChanged, txtRating18.TextChanged, txtTurnTimeFront9.TextChanged, txtTurnTimeBack9.TextChanged, txtTeeName.TextChanged
        If m_bLoaded Then m_bDirty = True
    End Sub
#End Region

#Region "      Grid Events"

    ''' <summary>
    ''' After a cell edit commits, a yardage entry also rewrites that hole's par, then the edited
    ''' row's totals are recomputed and the form is marked dirty. Handicap and shotgun rows fall
    ''' through to SetTotals, which ignores them.
    ''' </summary>
    Private Sub fg_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fg.AfterEdit
        Dim nRow As Integer = e.Row
        Dim nCol As Integer = e.Col
        Select Case nRow
            Case CourseRows.Hcp, CourseRows.SGP
            Case CourseRows.Yards
                Dim nYards As Integer
                ' An emptied yardage cell leaves the par untouched; Convert.ToString turns both
                ' Nothing and an empty value into a zero-length string.
                If fg.Item(nRow, nCol) Is Nothing OrElse Convert.ToString(fg.Item(nRow, nCol)).Length = 0 Then
                    'no yardage, par is left as it is
                ElseIf GetGender() = TPPGender.Male Then
                    'find par
                    nYards = Convert.ToInt32(fg.Item(nRow, e.Col))
                    ' Men's thresholds: up to 250 yards is par 3, 251–470 is par 4, 471–690 is par
                    ' 5, and anything longer is par 6. For example, 420 yards gives par 4.
                    If nYards <= 250 Then
                        fg.Item(CourseRows.Par, nCol) = 3
                    ElseIf nYards >= 251 AndAlso nYards <= 470 Then
                        fg.Item(CourseRows.Par, nCol) = 4
                    ElseIf nYards >= 471 AndAlso nYards <= 690 Then
                        fg.Item(CourseRows.Par, nCol) = 5
                    Else
                        fg.Item(CourseRows.Par, nCol) = 6
                    End If
                Else
                    'find par
                    nYards = Convert.ToInt32(fg.Item(nRow, e.Col))
                    ' Women's thresholds are lower: up to 210 is par 3, 211–400 is par 4, 401–590
                    ' is par 5, and longer is par 6. The same 420 yards gives par 5 here.
                    If nYards <= 210 Then
                        fg.Item(CourseRows.Par, nCol) = 3
                    ElseIf nYards >= 211 AndAlso nYards <= 400 Then
                        fg.Item(CourseRows.Par, nCol) = 4
                    ElseIf nYards >= 401 AndAlso nYards <= 590 Then
                        fg.Item(CourseRows.Par, nCol) = 5
                    Else
                        fg.Item(CourseRows.Par, nCol) = 6
                    End If
                End If
                ' A yardage edit changes a par, so the par totals are recomputed here, and the
                ' yardage totals are recomputed below.
                SetTotals(CourseRows.Par)
            Case Else
        End Select
        SetTotals(nRow)
        If m_bLoaded Then m_bDirty = True
    End Sub

    Private Sub fg_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles fg.KeyDownEdit
        'trap tab key pressed in par row
        If e.Row = CourseRows.Par Then
            ' Tab while editing a par moves one column right, as far as column 17; past that
            ' nothing is done here, and any exception from moving is ignored.
            Try
                Dim sControl As String = e.Control.ToString
                If e.KeyCode = Keys.Tab Then
                    If e.Col < 17 Then
                        fg.Col = e.Col + 1
                    End If
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Advances the cursor as the user types, once the editor holds as many characters as the row's
    ''' values can have, so a row can be typed without Enter or Tab. Column 9 jumps to 11 over the
    ''' front-nine total. Column 19 wraps to column 1 of the next row in the cycle Yards → Handicap
    ''' → Pace → Depth → Shotgun → Yards, and Par also leads to Handicap. Par is not in the cycle
    ''' after Yards, because fg_AfterEdit fills it from the yardage.
    ''' </summary>
    Private Sub fg_ChangeEdit(ByVal sender As Object, ByVal e As System.EventArgs) Handles fg.ChangeEdit
        ' The local fg is the grid that raised the event and is used for moving; the editor text
        ' is read from the form's grid.
        Dim fg As C1.Win.C1FlexGrid.C1FlexGrid = CType(sender, C1.Win.C1FlexGrid.C1FlexGrid)
        Dim bMoveOver As Boolean
        Dim lCol As Integer = fg.Col
        Dim nLen As Integer
        Try
            Select Case fg.Row
                Case CourseRows.Yards
                    If Me.fg.Editor.Text.Length = 3 Then
                        If lCol < 9 Or (lCol > 10 And lCol < 19) Then
                            fg.Col = lCol + 1
                        ElseIf lCol = 9 Then
                            fg.Col = 11
                        ElseIf lCol = 19 Then
                            fg.Row = CourseRows.Hcp
                            fg.Col = 1
                        Else
                            'do nothing, should never get here
                        End If
                    End If

                Case CourseRows.Depth
                    ' A depth starting with 1 is taken as three digits (e.g. "125"), any other as
                    ' two (e.g. "45"); so "12" waits for a third digit, while "45" moves on.
                    If Me.fg.Editor.Text.StartsWith("1") Then nLen = 3 Else nLen = 2
                    If Me.fg.Editor.Text.Length = nLen Then
                        If lCol < 9 Or (lCol > 10 And lCol < 19) Then
                            fg.Col = lCol + 1
                        ElseIf lCol = 9 Then
                            fg.Col = 11
                        ElseIf lCol = 19 Then
                            fg.Row = CourseRows.SGP
                            fg.Col = 1
                        Else
                            'do nothing, should never get here
                        End If
                    End If

                Case CourseRows.Par
                    If Me.fg.Editor.Text.Length = 1 Then
                        If lCol < 9 Or (lCol > 10 And lCol < 19) Then
                            fg.Col = lCol + 1
                        ElseIf lCol = 9 Then
                            fg.Col = 11
                        ElseIf lCol = 19 Then
                            fg.Row = CourseRows.Hcp
                            fg.Col = 1
                        Else
                            'do nothing, should never get here
                        End If
                    End If

                Case CourseRows.Hcp
                    ' A lone "1" may begin 10–18, so it waits; any other single digit, or any two
                    ' digits, advances. For example, "7" moves on at once, while "1" then "4"
                    ' moves on at "14".
                    Select Case Me.fg.Editor.Text.Length
                        Case 1
                            bMoveOver = (Me.fg.Editor.Text <> "1")
                        Case Is > 1
                            bMoveOver = True
                        Case Is < 1
                            bMoveOver = False
                    End Select

                    If bMoveOver Then
                        If lCol < 9 Or (lCol > 10 And lCol < 19) Then
                            fg.Col = lCol + 1
                        ElseIf lCol = 9 Then
                            fg.Col = 11
                        ElseIf lCol = 19 Then
                            fg.Row = CourseRows.Pace
                            fg.Col = 1
                        Else
                            'do nothing, should never get here
                        End If
                    End If

                Case CourseRows.SGP
                    ' Same rule as the handicap row; fg_ValidateEdit holds priorities to 1–18 as
                    ' well.
                    Select Case Me.fg.Editor.Text.Length
                        Case 1
                            bMoveOver = (Me.fg.Editor.Text <> "1")
                        Case Is > 1
                            bMoveOver = True
                        Case Is < 1
                            bMoveOver = False
                    End Select
                    If bMoveOver Then
                        If lCol < 9 Or (lCol > 10 And lCol < 19) Then
                            fg.Col = lCol + 1
                        ElseIf lCol = 9 Then
                            fg.Col = 11
                        ElseIf lCol = 19 Then
                            fg.Row = CourseRows.Yards
                            fg.Col = 1
                        Else
                            'do nothing, should never get here
                        End If
                    End If

                Case CourseRows.Pace
                    Select Case Me.fg.Editor.Text.Length
                        Case 1
                            ' A single 0–3 waits for a possible second digit, while 4–9 advance at
                            ' once. For example, "8" moves on, while "3" then "5" moves on at
                            ' "35".
                            Dim strKey As String = Me.fg.Editor.Text
                            Select Case strKey
                                Case "0", "1", "2", "3"
                                    bMoveOver = False
                                Case Else
                                    bMoveOver = True
                            End Select
                        Case Is > 1
                            bMoveOver = True
                        Case Is = 0
                            bMoveOver = False
                    End Select
                    If bMoveOver Then
                        If lCol < 9 Or (lCol > 10 And lCol < 19) Then
                            fg.Col = lCol + 1
                        ElseIf lCol = 9 Then
                            fg.Col = 11
                        ElseIf lCol = 19 Then
                            fg.Row = CourseRows.Depth
                            fg.Col = 1
                        Else
                            'do nothing, should never get here
                        End If
                    End If

            End Select
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Delete with no modifier keys (KeyData includes modifiers) empties the current cell,
    ''' refreshes that row's totals and steps right, hopping over column 10. Reaching column 20
    ''' wraps to column 1 of the next row, and from row 6 (Depth) onward it wraps back to row 1
    ''' (Hole Name). For example, Delete at Depth, column 19 lands on Hole Name, column 1.
    ''' </summary>
    Private Sub fg_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles fg.KeyDown
        If e.KeyData = Keys.Delete Then
            fg.Item(fg.Row, fg.Col) = Nothing
            SetTotals(CType(fg.Row, CourseRows))
            If fg.Col < 20 Then fg.Col = fg.Col + 1
            If fg.Col = 10 Then fg.Col = fg.Col + 1
            If fg.Col = 20 Then
                fg.Col = 1
                If fg.Row < 6 Then
                    fg.Row = fg.Row + 1
                Else
                    fg.Row = 1
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Range checks run before a grid edit is committed, and e.Cancel keeps the editor open on a
    ''' bad value. Hole names are free text, and an empty editor is accepted, which clears the cell.
    ''' Yards and Depth get no range check beyond the editor's length limit.
    ''' </summary>
    Private Sub fg_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles fg.ValidateEdit
        Dim nRow As CourseRows = CType(e.Row, CourseRows)
        Dim nEntry As Integer
        Dim nCol As Integer

        If nRow = CourseRows.HoleName Then Return

        nCol = e.Col

            ' fg_KeyPressEdit only lets digits and control keys through on these rows, which is
            ' what lets typed text convert with CInt.
            If CType(sender, C1.Win.C1FlexGrid.C1FlexGrid).Editor.Text.Length = 0 Then Return
            nEntry = CInt(CType(sender, C1.Win.C1FlexGrid.C1FlexGrid).Editor.Text)
            Select Case nRow
                Case CourseRows.Hcp
                    If nEntry < 1 OrElse nEntry > 18 Then
                        MessageBox.Show("Handicap Allocations must be between 1 and 18.  Please enter a new value and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        e.Cancel = True
                    End If
                Case CourseRows.Pace
                    ' The limit is inclusive: 40 minutes is accepted and 41 is refused.
                    If nEntry > 40 Then
                        MessageBox.Show("The pace of play must be less than 40 minutes.  Please enter a new value and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        e.Cancel = True
                    End If
                Case CourseRows.Par
                    ' Par accepts 3 through 6, the same span fg_AfterEdit produces from yardage.
                    If nEntry < 3 Or nEntry > 6 Then
                        MessageBox.Show("Par must be between 3 and 6.  Please enter a new value and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        e.Cancel = True
                    End If
                Case CourseRows.SGP
                    If nEntry < 1 OrElse nEntry > 18 Then
                        MessageBox.Show("Shotgun Priority must be between 1 and 18.  Please enter a new value and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        e.Cancel = True
                    End If
            End Select

    End Sub

    ''' <summary>
    ''' Keeps the cursor off column 0 (row labels) and the total columns 10, 20 and 21 by cancelling
    ''' that move and setting a neighbouring hole column instead. Entering 10 from 11 means moving
    ''' left, so the cursor goes to 9; entering 10 from anywhere else goes to 11. Columns 20 and 21
    ''' both fall back to 19.
    ''' </summary>
    Private Sub fg_BeforeRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles fg.BeforeRowColChange
        If e.NewRange.ContainsCol(0) _
        Or e.NewRange.ContainsCol(10) _
        Or e.NewRange.ContainsCol(20) _
        Or e.NewRange.ContainsCol(21) Then
            If e.NewRange.ContainsCol(0) Then
                fg.Col = 1
            End If
            If e.NewRange.ContainsCol(10) Then
                If e.OldRange.ContainsCol(11) Then
                    fg.Col = 9
                Else
                    fg.Col = 11
                End If
            End If
            If e.NewRange.ContainsCol(20) Then
                fg.Col = 19
            End If
            If e.NewRange.ContainsCol(21) Then
                fg.Col = 19
            End If
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Filters typed characters on every row except Hole Name. Character codes 21–47 (space,
    ''' punctuation and signs) and anything above 57 are dropped, leaving the digits 48–57 and codes
    ''' below 21, such as Backspace.
    ''' </summary>
    Private Sub fg_KeyPressEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles fg.KeyPressEdit
        Dim nRow As CourseRows = CType(e.Row, CourseRows)
        Dim intAscii As Integer
        If nRow = CourseRows.HoleName Then Return
        intAscii = Asc(e.KeyChar)
        If intAscii >= 21 AndAlso intAscii <= 47 Then
            e.Handled = True
        ElseIf intAscii > 57 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Turns a minute count into h:mm for the pace totals, and 0 yields Nothing so the cell shows
    ''' empty. For example, 135 gives "2:15" and 45 gives "0:45".
    ''' </summary>
    Private Function FormatTimeFromMinutes(ByVal nMinutes As Integer) As String
        If nMinutes = 0 Then Return Nothing
        Return String.Format("{0}:{1:00}", nMinutes \ 60, nMinutes Mod 60)
    End Function

    ''' <summary>
    ''' Recomputes the front-nine (column 10), back-nine (20) and 18-hole (21) totals for the Yards,
    ''' Par and Pace rows; other rows are left alone. Empty hole cells count as 0, and a zero total
    ''' clears its cell. For example, par 4 on holes 1–9 and par 3 on holes 10–18 give 36, 27 and
    ''' 63. Pace totals are shown as h:mm.
    ''' </summary>
    Private Sub SetTotals(ByVal nRow As CourseRows)
        Dim nFront9 As Integer, nBack9 As Integer
        Dim nCol As Integer

        If nRow = CourseRows.Pace Or nRow = CourseRows.Par Or nRow = CourseRows.Yards Then
            ' Columns n and n+10 pair front hole n with back hole n+9, matching
            ' ColumnNumberFromHole.
            For nCol = 1 To 9
                If fg.Item(nRow, nCol) IsNot Nothing Then nFront9 = nFront9 + Convert.ToInt32(fg.Item(nRow, nCol))
                If fg.Item(nRow, nCol + 10) IsNot Nothing Then nBack9 = nBack9 + Convert.ToInt32(fg.Item(nRow, nCol + 10))
            Next
            If nRow = CourseRows.Pace Then
                fg.Item(nRow, 10) = FormatTimeFromMinutes(nFront9)
                fg.Item(nRow, 20) = FormatTimeFromMinutes(nBack9)
                fg.Item(nRow, 21) = FormatTimeFromMinutes(nFront9 + nBack9)
            Else
                If nFront9 = 0 Then fg.Item(nRow, 10) = Nothing Else fg.Item(nRow, 10) = nFront9
                If nBack9 = 0 Then fg.Item(nRow, 20) = Nothing Else fg.Item(nRow, 20) = nBack9
                If nFront9 + nBack9 = 0 Then fg.Item(nRow, 21) = Nothing Else fg.Item(nRow, 21) = nFront9 + nBack9
            End If
        End If
    End Sub

    ''' <summary>
    ''' Caps the editor length per row to match fg_ChangeEdit's advance lengths: 10 for names, 3 for
    ''' yards and depth, 2 for handicap, pace and shotgun priority, and 1 for par. Any other row
    ''' leaves 0, which a TextBox treats as no explicit limit.
    ''' </summary>
    Private Sub fg_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fg.SetupEditor
        Dim nEditableCharNumber As Integer
        Select Case e.Row
            Case CourseRows.HoleName
                nEditableCharNumber = 10
            Case CourseRows.Hcp, CourseRows.Pace, CourseRows.SGP
                nEditableCharNumber = 2
            Case CourseRows.Yards, CourseRows.Depth
                nEditableCharNumber = 3
            Case CourseRows.Par
                nEditableCharNumber = 1
        End Select
        CType(Me.fg.Editor, TextBox).MaxLength = nEditableCharNumber
    End Sub

#End Region

#Region "      Fill & support Functions"

    ''' <summary>
    ''' Fills every section from the tree selection, top down. With only a club selected, the course
    ''' boxes, tee boxes and grid are disabled; with a course but no tee, only the tee boxes and
    ''' grid are disabled. FillCourseNameInfo also reloads the course-level grid rows (names, depth,
    ''' shotgun priority) before FillHoleInfo fills the tee-level rows.
    ''' </summary>
    Public Sub FillCourseInfo()
        Dim bLock As Boolean
        Dim bLockTees As Boolean

        With ctvCourse
            bLock = .Course Is Nothing
            bLockTees = .CourseTee Is Nothing
        End With

        FillCourseClubInfo()
        FillCourseNameInfo(bLock)
        FillTeeInfo(bLockTees)
        FillHoleInfo(bLockTees)
    End Sub

    ''' <summary>
    ''' Returns True only when the course was removed from its club's Courses. A course used by a
    ''' tournament is refused; a No answer, or no selected course, returns the default False.
    ''' </summary>
    Private Function DeleteObjectCourse() As Boolean
        Dim objCourse As CCourse = ctvCourse.Course
        Dim objClub As CCourseClub = ctvCourse.CourseClub
        Dim nCourseID As Integer
        If Not objCourse Is Nothing Then
            If objCourse.IsInTournament Then
                MessageBox.Show(Me, String.Format("{0} is in use by a tournament and cannot be deleted.", objCourse.FullName), "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Function
            End If
            If MessageBox.Show(Me, String.Format("Would you like to delete {0}?", objCourse.FullName), "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                nCourseID = objCourse.CourseID
                objClub.Courses.Remove(nCourseID)
                Return True
            Else
                Exit Function
            End If
        End If
    End Function

    ''' <summary>
    ''' Same pattern as DeleteObjectCourse for the selected tee, which is removed by CourseTeeID
    ''' from its course's Tees.
    ''' </summary>
    Private Function DeleteObjectTee() As Boolean
        Dim objCourse As CCourse = ctvCourse.Course
        Dim objTee As CCourseTee = ctvCourse.CourseTee
        Dim nTeeID As Integer
        If Not objTee Is Nothing Then
            If objTee.IsInTournament Then
                MessageBox.Show(Me, String.Format("{0} is in use by a tournament and cannot be deleted.", objTee.FullName(False)), "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Function
            End If
            If MessageBox.Show(Me, String.Format("Would you like to delete {0}?", objTee.FullName(False)), "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                nTeeID = objTee.CourseTeeID
                objCourse.Tees.Remove(nTeeID)
                Return True
            Else
                Exit Function
            End If
        End If
    End Function

    ''' <summary>
    ''' Same pattern for the whole club, which is removed by CourseClubID from the global club list.
    ''' cmdDelete also uses it when deleting a club's only course.
    ''' </summary>
    Private Function DeleteObjectClub() As Boolean
        Dim objClub As CCourseClub = ctvCourse.CourseClub
        Dim nClubID As Integer
        If Not objClub Is Nothing Then
            If objClub.IsInTournament Then
                MessageBox.Show(Me, String.Format("{0} is in use by a tournament and cannot be deleted.", objClub.Name), "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Function
            End If
            If MessageBox.Show(Me, String.Format("Would you like to delete {0}?", objClub.Name), "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                nClubID = objClub.CourseClubID
                g_objTPP.CourseClubs.Remove(nClubID)
                Return True
            Else
                Exit Function
            End If
        End If
    End Function

    ''' <summary>
    ''' Loads the club's names into the text boxes, and its pro, chair and two addresses into the
    ''' member fields. With no club, every one of them becomes Nothing, so cmdEdit and SaveChanges
    ''' never see a previous club's values.
    ''' </summary>
    Private Sub FillCourseClubInfo()
        Dim objAddress As CAddress
        Dim objClub As CCourseClub = ctvCourse.CourseClub
        With objClub
            If Not objClub Is Nothing Then
                txtClubName.Text = .Name
                txtClubShortName.Text = .ShortName
                m_szProName = .ProName
                m_szTournamentChair = .TournamentChair
            Else
                txtClubName.Text = Nothing
                txtClubShortName.Text = Nothing
                m_szProName = Nothing
                m_szTournamentChair = Nothing
            End If
            If Not objClub Is Nothing Then objAddress = .CourseAddress Else objAddress = Nothing
            FillAddress(objAddress, m_courseAddress)
            If Not objClub Is Nothing Then objAddress = .TournamentChairAddress Else objAddress = Nothing
            FillAddress(objAddress, m_TournamentChairAddress)
        End With
    End Sub

    ''' <summary>
    ''' When the club has only one course, the name boxes are read-only but still enabled, so they
    ''' display the names without allowing edits; with two or more courses they become editable.
    ''' bLock (no course selected) disables them instead.
    ''' </summary>
    Private Sub FillCourseNameInfo(ByVal bLock As Boolean)
        Dim objCourse As CCourse = ctvCourse.Course
        If Not objCourse Is Nothing Then
            Dim nCount As Integer
            With objCourse
                txtCourseName.Text = .Name
                txtCourseShortName.Text = .ShortName

                nCount = .CourseClub.Courses.Count
                txtCourseName.ReadOnly = (nCount <= 1)
                txtCourseShortName.ReadOnly = (nCount <= 1)
            End With
        Else
            txtCourseName.Text = Nothing
            txtCourseShortName.Text = Nothing
        End If
        ' Hole names, green depths and shotgun priorities are read from the course, not the tee,
        ' so they are reloaded here with the course rather than in FillHoleInfo.
        FillCourseHoleInfo()
        txtCourseName.Enabled = Not bLock
        txtCourseShortName.Enabled = Not bLock
    End Sub

    ''' <summary>
    ''' Shows the selected tee's slope and rating for 18 holes and for the front and back nine,
    ''' along with its gender and turn times. With no tee, the boxes are blanked and Male is
    ''' checked. bLock disables all of them and the copy button.
    ''' </summary>
    Private Sub FillTeeInfo(ByVal bLock As Boolean)
        Dim objTee As CCourseTee = ctvCourse.CourseTee
        If Not objTee Is Nothing Then
            With objTee
                txtTeeName.Text = .Name
                txtSlope18.Text = .Slope(TPPSide.Side18).ToString
                txtRating18.Text = .Rating(TPPSide.Side18).ToString
                txtSlopeFront9.Text = .Slope(TPPSide.Front).ToString
                txtRatingFront9.Text = .Rating(TPPSide.Front).ToString
                txtSlopeBack9.Text = .Slope(TPPSide.Back).ToString
                txtRatingBack9.Text = .Rating(TPPSide.Back).ToString
                rbGenderMale.Checked = (.Gender = TPPGender.Male)
                rbGenderFemale.Checked = (.Gender = TPPGender.Female)
                txtTurnTimeFront9.Text = .TurnTimeFront.ToString
                txtTurnTimeBack9.Text = .TurnTimeBack.ToString
                ' The tee's own colour properties are rewritten to the named colour with the same
                ' ARGB value, when one exists; see GetKnownColorFromArgb.
                .Forecolor = GetKnownColorFromArgb(.Forecolor)
                .Backcolor = GetKnownColorFromArgb(.Backcolor)
            End With
        Else
            txtTeeName.Text = Nothing
            txtSlope18.Text = Nothing
            txtRating18.Text = Nothing
            txtSlopeFront9.Text = Nothing
            txtRatingFront9.Text = Nothing
            txtSlopeBack9.Text = Nothing
            txtRatingBack9.Text = Nothing
            txtTurnTimeFront9.Text = Nothing
            txtTurnTimeBack9.Text = Nothing
            rbGenderMale.Checked = True
            rbGenderFemale.Checked = False
        End If
        txtTeeName.Enabled = Not bLock
        txtSlope18.Enabled = Not bLock
        txtRating18.Enabled = Not bLock
        txtSlopeFront9.Enabled = Not bLock
        txtRatingFront9.Enabled = Not bLock
        txtSlopeBack9.Enabled = Not bLock
        txtRatingBack9.Enabled = Not bLock
        txtTurnTimeFront9.Enabled = Not bLock
        txtTurnTimeBack9.Enabled = Not bLock
        rbGenderMale.Enabled = Not bLock
        rbGenderFemale.Enabled = Not bLock
        cmdCopyTee.Enabled = Not bLock
    End Sub

    ''' <summary>
    ''' Writes par, yards, handicap and pace for each hole of the given tee, or of the selected tee
    ''' when none is passed; cmdCopyTee passes another tee. A stored 0 is shown as an empty cell,
    ''' and the totals are rebuilt afterwards. With no tee, or a tee without holes, rows Yards to
    ''' Pace, totals included, are cleared. bLock disables the whole grid.
    ''' </summary>
    Private Sub FillHoleInfo(ByVal bLock As Boolean, Optional ByVal objTee As CCourseTee = Nothing)
        Dim objTeeToUse As CCourseTee
        Dim objHoles As CCourseHoles
        Dim objHole As CCourseHole
        Dim lColumn As Integer
        Dim bEmpty As Boolean = True

        If objTee Is Nothing Then
            objTeeToUse = ctvCourse.CourseTee
        Else
            objTeeToUse = objTee
        End If

        If Not objTeeToUse Is Nothing Then
            objHoles = objTeeToUse.Holes
            If objHoles.Count > 0 Then
                For Each objHole In objHoles
                    With objHole
                        lColumn = ColumnNumberFromHole(.Hole)
                        If .Par = 0 Then fg.Item(CourseRows.Par, lColumn) = Nothing Else fg.Item(CourseRows.Par, lColumn) = .Par
                        If .Length = 0 Then fg.Item(CourseRows.Yards, lColumn) = Nothing Else fg.Item(CourseRows.Yards, lColumn) = .Length
                        If .Handicap = 0 Then fg.Item(CourseRows.Hcp, lColumn) = Nothing Else fg.Item(CourseRows.Hcp, lColumn) = .Handicap
                        If .Pace = 0 Then fg.Item(CourseRows.Pace, lColumn) = Nothing Else fg.Item(CourseRows.Pace, lColumn) = .Pace
                    End With
                Next
                bEmpty = False
                SetTotals(CourseRows.Par)
                SetTotals(CourseRows.Pace)
                SetTotals(CourseRows.Yards)
            End If
        End If
        If bEmpty Then ClearGrid(CourseRows.Yards, 1, CourseRows.Pace, 21)
        fg.Enabled = Not bLock
    End Sub

    ''' <summary>
    ''' Column 10 is left for the front-nine total: holes 1–9 map to columns 1–9, and holes 10–18
    ''' map to columns 11–19. For example, hole 12 is column 13.
    ''' </summary>
    Private Function ColumnNumberFromHole(ByVal nHole As Integer) As Integer
        If nHole <= 9 Then Return nHole
        Return nHole + 1
    End Function

    ''' <summary>
    ''' Reloads the course-level rows. The rows from Depth to the last row (Depth and Shotgun
    ''' Priority) and the Hole Name row are cleared first across columns 1–21, so a course without
    ''' data, or no course at all, leaves them empty.
    ''' </summary>
    Private Sub FillCourseHoleInfo()
        Dim objCourse As CCourse = ctvCourse.Course

        'Clear the grid
        ClearGrid(CourseRows.Depth, 1, fg.Rows.Count - 1, 21)
        ClearGrid(CourseRows.HoleName, 1, CourseRows.HoleName, 21)

        If Not objCourse Is Nothing Then
            Dim objLocations As CCourseHoleLocations
            Dim objShotgunHoles As CCourseShotgunHoles
            Dim objHoleNames As CCourseHoleNames
            Dim objShotgunHole As CShotgunHole
            Dim objLocation As CCourseHoleLocation
            Dim objHoleName As CCourseHoleName
            objShotgunHoles = objCourse.ShotgunHoles
            ' Each shotgun hole and green location is placed by its hole number, so a collection
            ' with fewer than 18 entries leaves the other cells empty. The Debug lines only trace
            ' hole, column and value.
            If objShotgunHoles.Count > 0 Then
                For Each objShotgunHole In objShotgunHoles
                    With objShotgunHole
                        fg.Item(CourseRows.SGP, ColumnNumberFromHole(.Hole)) = .Priority
                        Debug.WriteLine(.Hole & "-" & ColumnNumberFromHole(.Hole) & "-" & .Priority)
                    End With
                Next
            End If
            objLocations = objCourse.Locations
            If objLocations.Count > 0 Then
                For Each objLocation In objLocations
                    With objLocation
                        fg.Item(CourseRows.Depth, ColumnNumberFromHole(.Hole)) = .Depth
                        Debug.WriteLine(.Hole & "-" & ColumnNumberFromHole(.Hole) & "-" & .Depth)
                    End With
                Next
            End If
            objHoleNames = objCourse.HoleNames
            ' Only non-blank names are written; a blank name leaves the cell as it was cleared
            ' above.
            For Each objHoleName In objHoleNames
                If Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(objHoleName.Name) Then fg.Item(CourseRows.HoleName, ColumnNumberFromHole(objHoleName.Hole)) = objHoleName.Name
            Next
        End If
    End Sub

    ''' <summary>
    ''' m_bLoaded is False during the refill, so the TextChanged and AfterEdit handlers don't set
    ''' m_bDirty, and True afterwards, so user edits do.
    ''' </summary>
    Private Sub FillInfo()
        m_bLoaded = False
        FillCourseInfo()
        m_bLoaded = True
    End Sub

#End Region

#Region "      Save Function"

    ''' <summary>
    ''' Checks, then writes, the selected club, course and tee from the controls. Any failed check
    ''' shows a message and jumps to GetOut, which leaves the function with its default False after
    ''' the Finally block has re-enabled the buttons; only a complete pass returns True. Callers act
    ''' on that result: OK closes, and Add or a tree move goes ahead, only on True.
    ''' </summary>
    Private Function SaveChanges() As Boolean
        Dim nOldAddressID As Integer
        Dim nOldTourneyChairAddressID As Integer
        Dim nHoleErr As HoleEntryErrors
        Dim grid As C1.Win.C1FlexGrid.C1FlexGrid

        Dim objClub As CCourseClub = ctvCourse.CourseClub
        Dim objCourse As CCourse = ctvCourse.Course
        Dim objTee As CCourseTee = ctvCourse.CourseTee

        Dim objTempClub As CCourseClub
        Dim objTempCourse As CCourse
        Dim objTempTee As CCourseTee

        Dim objTempAddress As CAddress
        Dim objTournamentChairAddress As CAddress
        Dim objAddress As CAddress

        Dim objLocations As CCourseHoleLocations
        Dim objHoleNames As CCourseHoleNames
        Dim objShotgunHoles As CCourseShotgunHoles

        Dim objHoles As CCourseHoles
        Dim bGetPace As Boolean
        Dim bGetHcp As Boolean
        Dim bGetPar As Boolean
        Dim bGetYards As Boolean

        Dim nCol As Integer

        Dim objHole As CCourseHole
        Dim objShotgunHole As CShotgunHole
        Dim objHoleLocation As CCourseHoleLocation
        Dim nHole As Integer
        Dim objHoleName As CCourseHoleName
        Dim bSaveGreenDepth As Boolean
        Dim bSaveShotgunInfo As Boolean

        Dim strName As String

        Try
            ' The buttons stay disabled while the save runs, including while its message boxes are
            ' open; Finally re-enables them on every exit.
            pnlButtons.Enabled = False

            ' Names must be unique: a club by name among all clubs, a course by name within its
            ' club, and a tee by name and gender within its course. A match on the object being
            ' edited (same ID) is allowed, so saving without renaming passes.
            If Not objClub Is Nothing Then
                objTempClub = g_objTPP.CourseClubs.Find(txtClubName.Text)
                If Not objTempClub Is Nothing AndAlso objTempClub.CourseClubID <> objClub.CourseClubID Then
                    MessageBox.Show("A Club with this name already exists.  Please enter an unique club name and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    GoTo GetOut
                End If
            End If
            If Not objCourse Is Nothing Then
                objTempCourse = objCourse.CourseClub.Courses.Find(txtCourseName.Text)
                If Not objTempCourse Is Nothing AndAlso objTempCourse.CourseID <> objCourse.CourseID Then
                    MessageBox.Show("A course with this name already exists.  Please enter an unique course name and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    GoTo GetOut
                End If
            End If
            If Not objTee Is Nothing Then
                objTempTee = objTee.Course.Tees.Find(txtTeeName.Text, GetGender())
                If Not objTempTee Is Nothing AndAlso objTempTee.CourseTeeID <> objTee.CourseTeeID Then
                    MessageBox.Show("A tee with this name and gender already exists.  Please enter an unique tee and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    GoTo GetOut
                End If
            End If

            'validate holes info
            If CheckHoleEntry(CourseRows.Yards, nCol) <> HoleEntryErrors.OK Then
                ' Rows are checked in the order Yards, Par, Handicap, Pace, Depth, Shotgun. On the
                ' first failure, the nCol that CheckHoleEntry set ByRef puts the cursor on the
                ' offending cell before leaving.
                MessageBox.Show("Please enter a value for each hole yardage and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                fg.Row = CourseRows.Yards
                fg.Col = nCol
                fg.Focus()
                GoTo GetOut
            End If
            If CheckHoleEntry(CourseRows.Par, nCol) <> HoleEntryErrors.OK Then
                MessageBox.Show("Please enter a value for each hole's par and try again", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                fg.Row = CourseRows.Par
                fg.Col = nCol
                fg.Focus()
                GoTo GetOut
            End If
            ' The handicap row gets two distinct messages, because CheckHoleEntry reports repeated
            ' allocations separately from missing ones.
            nHoleErr = CheckHoleEntry(CourseRows.Hcp, nCol)
            If nHoleErr = HoleEntryErrors.Duplicates Then
                MessageBox.Show("Please enter an unique value for each hole's handicap allocation and try again", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                fg.Row = CourseRows.Hcp
                fg.Col = nCol
                fg.Focus()
                GoTo GetOut
            ElseIf nHoleErr = HoleEntryErrors.Incomplete Then
                MessageBox.Show("Please enter a value for each hole's handicap allocation and try again", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                fg.Row = CourseRows.Hcp
                fg.Col = nCol
                fg.Focus()
                GoTo GetOut
            End If
            If CheckHoleEntry(CourseRows.Pace, nCol) <> HoleEntryErrors.OK Then
                MessageBox.Show("Please enter a value for each hole's pace of play and try again", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                fg.Row = CourseRows.Pace
                fg.Col = nCol
                fg.Focus()
                GoTo GetOut
            End If
            If CheckHoleEntry(CourseRows.Depth, nCol) <> HoleEntryErrors.OK Then
                MessageBox.Show("Please enter a value for each hole's green depth and try again", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                fg.Row = CourseRows.Depth
                fg.Col = nCol
                fg.Focus()
                GoTo GetOut
            End If
            If CheckHoleEntry(CourseRows.SGP, nCol) <> HoleEntryErrors.OK Then
                MessageBox.Show("Please enter a value for each hole's shotgun priority and try again", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                fg.Row = CourseRows.SGP
                fg.Col = nCol
                fg.Focus()
                GoTo GetOut
            End If

            If Not objClub Is Nothing Then
                'update club info
                With objClub
                    .Name = txtClubName.Text
                    .ShortName = txtClubShortName.Text
                    .ProName = m_szProName
                    .TournamentChair = m_szTournamentChair
                    ' Each address is created when it has data but the club had none, updated in
                    ' place when both exist, and detached when it has no data. A detached
                    ' address's ID is kept so that address can be removed after the club is
                    ' updated.
                    If IsAddressEntered(m_courseAddress) Then
                        objTempAddress = .CourseAddress
                        If objTempAddress Is Nothing Then
                            .CourseAddress = New CAddress( _
                                    m_courseAddress.Address, _
                                    m_courseAddress.City, _
                                    m_courseAddress.State, _
                                    m_courseAddress.Zip, _
                                    m_courseAddress.Phone, _
                                    m_courseAddress.Fax, _
                                    m_courseAddress.Email)
                        Else
                            .CourseAddress.Address = m_courseAddress.Address
                            .CourseAddress.City = m_courseAddress.City
                            .CourseAddress.State = m_courseAddress.State
                            .CourseAddress.Zip = m_courseAddress.Zip
                            .CourseAddress.Email = m_courseAddress.Email
                            .CourseAddress.Phone = m_courseAddress.Phone
                            .CourseAddress.Fax = m_courseAddress.Fax
                            .CourseAddress.Update()
                        End If
                        objTempAddress = Nothing
                    Else
                        If Not .CourseAddress Is Nothing Then
                            nOldAddressID = .CourseAddress.AddressID
                            .CourseAddress = Nothing
                        End If
                    End If
                    If IsAddressEntered(m_TournamentChairAddress) Then
                        objTournamentChairAddress = .TournamentChairAddress
                        If objTournamentChairAddress Is Nothing Then
                            .TournamentChairAddress = New CAddress( _
                                    m_TournamentChairAddress.Address, _
                                    m_TournamentChairAddress.City, _
                                    m_TournamentChairAddress.State, _
                                    m_TournamentChairAddress.Zip, _
                                    m_TournamentChairAddress.Phone, _
                                    m_TournamentChairAddress.Fax, _
                                    m_TournamentChairAddress.Email)
                        Else
                            .TournamentChairAddress.Address = m_TournamentChairAddress.Address
                            .TournamentChairAddress.City = m_TournamentChairAddress.City
                            .TournamentChairAddress.State = m_TournamentChairAddress.State
                            .TournamentChairAddress.Zip = m_TournamentChairAddress.Zip
                            .TournamentChairAddress.Email = m_TournamentChairAddress.Email
                            .TournamentChairAddress.Phone = m_TournamentChairAddress.Phone
                            .TournamentChairAddress.Fax = m_TournamentChairAddress.Fax
                            .TournamentChairAddress.Update()
                        End If
                        objTournamentChairAddress = Nothing
                    Else
                        If Not .TournamentChairAddress Is Nothing Then
                            nOldTourneyChairAddressID = .TournamentChairAddress.AddressID
                            .TournamentChairAddress = Nothing
                        End If
                    End If
                    .Update(False)
                    ' Old addresses are removed only after the club's Update, once the club no
                    ' longer refers to them; an ID of 0 means nothing was detached.
                    If nOldAddressID > 0 Then
                        objAddress = New CAddress(nOldAddressID)
                        objAddress.Remove()
                        objAddress = Nothing
                    End If
                    If nOldTourneyChairAddressID > 0 Then
                        objAddress = New CAddress(nOldTourneyChairAddressID)
                        objAddress.Remove()
                        objAddress = Nothing
                    End If
                End With
            End If

            If Not objCourse Is Nothing Then
                'update course info
                With objCourse
                    .Name = txtCourseName.Text
                    .ShortName = txtCourseShortName.Text
                    .Update(False)
                End With
            End If

            If Not objTee Is Nothing Then
                'update tee info
                With objTee
                    .Name = txtTeeName.Text
                    ' Underscore characters left in the slope and rating text are dropped before
                    ' conversion.
                    .Slope(TPPSide.Side18) = Convert.ToInt32(txtSlope18.Text.Replace("_", ""))
                    .Rating(TPPSide.Side18) = Convert.ToDecimal(txtRating18.Text.Replace("_", ""))
                    .Slope(TPPSide.Front) = Convert.ToInt32(txtSlopeFront9.Text.Replace("_", ""))
                    .Rating(TPPSide.Front) = Convert.ToDecimal(txtRatingFront9.Text.Replace("_", ""))
                    .Slope(TPPSide.Back) = Convert.ToInt32(txtSlopeBack9.Text.Replace("_", ""))
                    .Rating(TPPSide.Back) = Convert.ToDecimal(txtRatingBack9.Text.Replace("_", ""))
                    ' An empty turn-time box is saved as 9.
                    If Not txtTurnTimeFront9.Text Is Nothing AndAlso txtTurnTimeFront9.Text.Length > 0 Then .TurnTimeFront = Convert.ToInt32(txtTurnTimeFront9.Text) Else .TurnTimeFront = 9
                    If Not txtTurnTimeBack9.Text Is Nothing AndAlso txtTurnTimeBack9.Text.Length > 0 Then .TurnTimeBack = Convert.ToInt32(txtTurnTimeBack9.Text) Else .TurnTimeBack = 9
                    If rbGenderMale.Checked Then .Gender = TPPGender.Male Else .Gender = TPPGender.Female
                    .Update(False)
                End With

                objShotgunHoles = objTee.Course.ShotgunHoles
                objLocations = objTee.Course.Locations
                ' Priority and depth are saved only when their row is complete for all 18 holes;
                ' otherwise the course's stored values are cleared after the loop. CheckHoleEntry
                ' has already refused a partly filled row, so an incomplete row here is an empty
                ' one.
                bSaveShotgunInfo = (IsTeeInfoEntered(CourseRows.SGP))
                bSaveGreenDepth = (IsTeeInfoEntered(CourseRows.Depth))
                objHoleNames = objTee.Course.HoleNames

                grid = fg
                objHoles = objTee.Holes

                ' IsTeeInfoEntered() is True when at least one of the rows Yards through Depth is
                ' complete for all 18 holes. Every hole is then saved, each value taken from its
                ' row when that row is complete and 0 otherwise. For example, with yards and par
                ' complete but handicap and pace empty, each hole gets its length and par, with
                ' handicap and pace 0.
                If IsTeeInfoEntered() Then

                    bGetPace = IsTeeInfoEntered(CourseRows.Pace)
                    bGetHcp = IsTeeInfoEntered(CourseRows.Hcp)
                    bGetPar = IsTeeInfoEntered(CourseRows.Par)
                    bGetYards = IsTeeInfoEntered(CourseRows.Yards)

                    For nHole = 1 To 18
                        ' A missing hole is added with zero values first, so all 18 holes exist
                        ' once the loop ends.
                        objHole = objHoles.Find(Convert.ToInt16(nHole))
                        If objHole Is Nothing Then objHole = objTee.Holes.Add(Convert.ToInt16(nHole), 0, 0, 0, 0, 0)
                        nCol = ColumnNumberFromHole(nHole)

                        If bGetPace Then objHole.Pace = Convert.ToInt32(grid.Item(CourseRows.Pace, nCol)) Else objHole.Pace = 0
                        If bGetHcp Then objHole.Handicap = CShort(grid.Item(CourseRows.Hcp, nCol)) Else objHole.Handicap = 0
                        If bGetPar Then objHole.Par = CShort(grid.Item(CourseRows.Par, nCol)) Else objHole.Par = 0
                        If bGetYards Then objHole.Length = Convert.ToInt32(grid.Item(CourseRows.Yards, nCol)) Else objHole.Length = 0

                        ' Shotgun priority and green depth are written to the tee's course
                        ' collections, adding an entry for any hole that has none.
                        If bSaveShotgunInfo Then
                            objShotgunHole = objShotgunHoles.Find(nHole)
                            If objShotgunHole Is Nothing Then
                                objShotgunHole = objTee.Course.ShotgunHoles.Add(nHole, 0, Convert.ToInt32(grid.Item(CourseRows.SGP, nCol)))
                            Else
                                objShotgunHole.Priority = Convert.ToInt32(grid.Item(CourseRows.SGP, nCol))
                            End If
                        End If

                        If bSaveGreenDepth Then
                            objHoleLocation = objLocations.Find(nHole)
                            If objHoleLocation Is Nothing Then
                                objHoleLocation = objTee.Course.Locations.Add(nHole, Convert.ToInt32(grid.Item(CourseRows.Depth, nCol)), 0)
                            Else
                                If bSaveGreenDepth Then objHoleLocation.Depth = Convert.ToInt32(grid.Item(CourseRows.Depth, nCol))
                            End If
                        End If

                        ' Each hole is updated as soon as its values are set.
                        objHole.Update()
                    Next

                    ' The course-level collections are saved once, after all 18 holes.
                    If bSaveShotgunInfo Then objShotgunHoles.Update()
                    If bSaveGreenDepth Then objLocations.Update()

                Else
                    'remove anything used for holes
                    If Not objHoles Is Nothing Then CType(objHoles, GARMEREX.Infrastructure.Utilities.GARMEREXCollection).Clear()

                    ' With no complete tee-level row, the tee's holes are cleared, but a complete
                    ' shotgun row is still saved to the course. Depth cannot be complete here,
                    ' since a complete depth row makes IsTeeInfoEntered() True.
                    If bSaveShotgunInfo Then
                        For nHole = 1 To 18
                            nCol = ColumnNumberFromHole(nHole)
                            objShotgunHole = objShotgunHoles.Find(nHole)
                            If objShotgunHole Is Nothing Then
                                objShotgunHole = objTee.Course.ShotgunHoles.Add(nHole, 0, Convert.ToInt32(grid.Item(CourseRows.SGP, nCol)))
                            Else
                                objShotgunHole.Priority = Convert.ToInt32(grid.Item(CourseRows.SGP, nCol))
                            End If
                        Next
                        objShotgunHoles.Update()
                    End If

                    'tee not complete
                    'DO NOT update holes collection

                End If
                'update all hole names
                For nHole = 1 To 18
                    ' Every hole name is saved, whatever the other rows hold. A blank cell becomes
                    ' Nothing, an existing name is overwritten (possibly with Nothing), and a new
                    ' entry is added only for a non-blank name.
                    strName = Convert.ToString(grid.Item(CourseRows.HoleName, ColumnNumberFromHole(nHole)))
                    If GARMEREX.Infrastructure.Utilities.General.StringEmpty(strName) Then strName = Nothing
                    objHoleName = objHoleNames.Find(nHole)
                    If objHoleName Is Nothing Then
                        If Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(strName) Then objHoleNames.Add(nHole, strName)
                    Else
                        objHoleName.Name = strName
                    End If
                Next

                objHoleNames.Update()

                grid = Nothing

                'clear shotgun information
                If Not bSaveShotgunInfo AndAlso Not objShotgunHoles Is Nothing Then CType(objShotgunHoles, TPPList).Clear()
                If Not bSaveGreenDepth AndAlso Not objLocations Is Nothing Then CType(objLocations, TPPList).Clear()
            End If

            'update status
            m_bDirty = False
            ' The form is marked clean and the tree is refreshed only after everything is written,
            ' so renamed objects show their new names in the tree.
            ctvCourse.RefreshControl()
            Return True

        Finally
            pnlButtons.Enabled = True
        End Try
GetOut:
    End Function

    ''' <summary>
    ''' True when any one of the rows Yards, Par, Handicap, Pace or Depth has a value in all 18 hole
    ''' cells; Hole Name and Shotgun Priority are not considered. It stops at the first complete
    ''' row.
    ''' </summary>
    Private Function IsTeeInfoEntered() As Boolean
        Dim nRow As Integer
        Dim bReturn As Boolean
        For nRow = CourseRows.Yards To CourseRows.Depth
            bReturn = IsTeeInfoEntered(nRow)
            If bReturn Then Exit For
        Next
        Return bReturn
    End Function

    ''' <summary>
    ''' True only when all 18 hole cells of the row are non-empty; total columns are not looked at.
    ''' Front hole n and back hole n+9 are checked together, and the first gap in either half ends
    ''' the check.
    ''' </summary>
    Private Function IsTeeInfoEntered(ByVal row As CourseRows) As Boolean
        Dim nCol As Integer
        Dim bReturn As Boolean = True
        'Start with checking for all values
        For nCol = 1 To 9
            If fg.Item(row, nCol) Is Nothing Then
                bReturn = False
                Exit For
            ElseIf fg.Item(row, nCol + 10) Is Nothing Then
                bReturn = False
                Exit For
            End If
        Next
        Return bReturn
    End Function

    ''' <summary>
    ''' Formats an address as display text: the street line, then "City, State  Zip" with the comma
    ''' only when a state or zip follows, then labelled Phone, Fax and Email lines, skipping empty
    ''' parts and trimming trailing newlines. For example, city "Springfield" and zip "12345" with
    ''' no state give "Springfield, 12345". Each field is read through .Length, so none may be
    ''' Nothing.
    ''' </summary>
    Private Function SetAddress(ByVal objAddress As CAddress) As String
        Dim strBuilder As New System.Text.StringBuilder
        If Not objAddress Is Nothing Then
            With objAddress
                If .Address.Length > 0 Then
                    strBuilder.Append(.Address)
                    strBuilder.Append(vbNewLine)
                End If
                If .City.Length > 0 Then
                    strBuilder.Append(.City)
                    If .State.Length > 0 Or .Zip.Length > 0 Then
                        strBuilder.Append(", ")
                    End If
                End If
                If .State.Length > 0 Then
                    strBuilder.Append(.State)
                    strBuilder.Append("  ")
                End If
                If .Zip.Length > 0 Then
                    strBuilder.Append(.Zip)
                End If
                If strBuilder.Length > 0 Then strBuilder.Append(vbNewLine)
                If .Phone.Length > 0 Then
                    strBuilder.Append("Phone: ")
                    strBuilder.Append(.Phone)
                    strBuilder.Append(vbNewLine)
                End If
                If .Fax.Length > 0 Then
                    strBuilder.Append("Fax: ")
                    strBuilder.Append(.Fax)
                    strBuilder.Append(vbNewLine)
                End If
                If .Email.Length > 0 Then
                    strBuilder.Append("Email: ")
                    strBuilder.Append(.Email)
                    strBuilder.Append(vbNewLine)
                End If
            End With
        End If
        Return strBuilder.ToString.Trim
    End Function

    ''' <summary>
    ''' Scans the named colours from AliceBlue to YellowGreen, a KnownColor range that leaves out
    ''' the system colours, and returns the first whose ARGB equals clr. An unnamed colour with
    ''' red's ARGB value therefore comes back as the named Red; with no match, clr is returned
    ''' unchanged.
    ''' </summary>
    Private Function GetKnownColorFromArgb(ByVal clr As System.Drawing.Color) As System.Drawing.Color
        Dim bRet As Boolean
        Dim nColor As System.Drawing.KnownColor
        Dim clrTmp As System.Drawing.Color
        For nColor = System.Drawing.KnownColor.AliceBlue To System.Drawing.KnownColor.YellowGreen
            clrTmp = System.Drawing.Color.FromKnownColor(nColor)
            If clr.ToArgb = clrTmp.ToArgb Then
                bRet = True
                Exit For
            End If
        Next
        If bRet Then Return clrTmp Else Return clr
    End Function

    ''' <summary>
    ''' True when any of Address, State, Zip, Email, Phone or Fax is not Nothing; an empty string
    ''' counts as entered. SaveChanges uses it to decide whether to keep or drop each club address.
    ''' </summary>
    Private Function IsAddressEntered(ByVal strucAddress As AddressDetail) As Boolean
        Dim bRet As Boolean
        If Not bRet Then bRet = Not strucAddress.Address Is Nothing
        If Not bRet Then bRet = Not strucAddress.State Is Nothing
        If Not bRet Then bRet = Not strucAddress.Zip Is Nothing
        If Not bRet Then bRet = Not strucAddress.Email Is Nothing
        If Not bRet Then bRet = Not strucAddress.Phone Is Nothing
        If Not bRet Then bRet = Not strucAddress.Fax Is Nothing
        Return bRet
    End Function

    ''' <summary>
    ''' ByRef lets it fill one of the form's AddressDetail fields in place; a Nothing address sets
    ''' every field to Nothing.
    ''' </summary>
    Private Sub FillAddress(ByVal objAddress As CAddress, ByRef strucAddress As AddressDetail)
        If objAddress Is Nothing Then
            strucAddress.Address = Nothing
            strucAddress.City = Nothing
            strucAddress.State = Nothing
            strucAddress.Zip = Nothing
            strucAddress.Email = Nothing
            strucAddress.Phone = Nothing
            strucAddress.Fax = Nothing
        Else
            With objAddress
                strucAddress.Address = .Address
                strucAddress.City = .City
                strucAddress.State = .State
                strucAddress.Zip = .Zip
                strucAddress.Email = .Email
                strucAddress.Phone = .Phone
                strucAddress.Fax = .Fax
            End With
        End If
    End Sub

    ''' <summary>
    ''' Sets cells to Nothing over an inclusive block. For example, ClearGrid(Yards, 1, Pace, 21)
    ''' empties rows 2–5 across all hole and total columns.
    ''' </summary>
    Private Sub ClearGrid(ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer)
        Dim nRow As Integer, nCol As Integer
        For nRow = r1 To r2
            For nCol = c1 To c2
                fg.Item(nRow, nCol) = Nothing
            Next
        Next
    End Sub

    ''' <summary>
    ''' Checks a slope box when focus leaves it. Non-numeric text is refused with a message, and a
    ''' value outside gc_nSlopeMin to gc_nSlopeMax is refused unless the user confirms it.
    ''' </summary>
    Private Sub Slope_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSlope18.Validating, txtSlopeBack9.Validating, txtSlopeFront9.Validating
        Dim txtSlope As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric = CType(sender, GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric)
        Dim nSlope As Integer
        ' A disabled box (no tee chosen) is not validated, as on Windows; Mono's close validates every child.
        If Not txtSlope.Enabled OrElse m_bClosing Then Exit Sub
        ' Same box with unchanged text: the value is refused again silently, without a second
        ' message.
        If txtSlope Is m_ctlRefused AndAlso txtSlope.Text = m_szRefused Then e.Cancel = True : Exit Sub
        m_ctlRefused = txtSlope : m_szRefused = txtSlope.Text
        If txtSlope.Text Is Nothing OrElse Not IsNumeric(txtSlope.Text) Then
            MessageBox.Show("Please enter a valid slope and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Information)
            e.Cancel = True
            Exit Sub
        End If
        ' Underscores are removed before CInt converts the text.
        nSlope = CInt(txtSlope.Text.Replace("_", ""))
        If nSlope < gc_nSlopeMin Or nSlope > gc_nSlopeMax Then
            If MessageBox.Show(Me, "ELDETIA Standards call for a Slope to be between 55 and 155.  Are you sure you want to use " & nSlope.ToString & "?", Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> System.Windows.Forms.DialogResult.Yes Then
                e.Cancel = True
            End If
        End If
        ' An accepted value drops the remembered refusal, so the next refusal of this box shows
        ' its message again.
        If Not e.Cancel Then m_ctlRefused = Nothing
    End Sub

    ''' <summary>
    ''' Follows the same flow as Slope_Validating for the rating boxes, telling them apart by Name.
    ''' The 18-hole rating expects 50–80 and the nine-hole ratings expect 25–40; values outside ask
    ''' for confirmation, and No refuses the value. For example, a front-nine rating of 36.2 passes
    ''' silently, while 45 asks.
    ''' </summary>
    Private Sub Rating_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtRating18.Validating, txtRatingBack9.Validating, txtRatingFront9.Validating
        Dim txtRating As C1.Win.C1Input.C1TextBox = CType(sender, C1.Win.C1Input.C1TextBox)
        Dim dblRating As Single
        If Not txtRating.Enabled OrElse m_bClosing Then Exit Sub
        If txtRating Is m_ctlRefused AndAlso txtRating.Text = m_szRefused Then e.Cancel = True : Exit Sub
        m_ctlRefused = txtRating : m_szRefused = txtRating.Text
        If txtRating.Text Is Nothing OrElse Not IsNumeric(txtRating.Text) Then
            MessageBox.Show(Me, "Please enter a valid rating", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            e.Cancel = True
            Exit Sub
        End If
        dblRating = CSng(txtRating.Text.Replace("_", ""))
        If txtRating.Name = "txtRating18" Then
            If dblRating < 50 Or dblRating > 80 Then
                If MessageBox.Show(Me, "Rating does not conform to ELDETIA standards.  Are you sure you want to use " & dblRating.ToString, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> System.Windows.Forms.DialogResult.Yes Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        Else
            If dblRating < 25 Or dblRating > 40 Then
                If MessageBox.Show(Me, "Rating does not conform to ELDETIA standards.  Are you sure you want to use " & dblRating.ToString, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> System.Windows.Forms.DialogResult.Yes Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If
        m_ctlRefused = Nothing
    End Sub

    ''' <summary>
    ''' Validates one grid row for SaveChanges: an entirely empty row is OK, a partly filled row is
    ''' Incomplete, and a repeated value in the handicap row is Duplicates. Col is set ByRef to the
    ''' cell to focus. Holes are scanned in pairs, front hole n then back hole n+9, so a gap on the
    ''' back nine can be reported before a later front-nine gap.
    ''' </summary>
    Private Function CheckHoleEntry(ByVal row As CourseRows, ByRef Col As Integer) As HoleEntryErrors
        Dim bEntered As Boolean
        Dim nCol As Integer
        'determine if something was entered for any hole in this row
        'if so, check to see if a value was entered for all hole in this row
        For nCol = 1 To 9
            ' This first pass only learns whether anything was entered; Col then points at the
            ' first filled cell, and a later pass overwrites it on failure.
            If fg.Item(row, nCol) IsNot Nothing Then
                bEntered = True
                Col = nCol
                Exit For
            ElseIf fg.Item(row, nCol + 10) IsNot Nothing Then
                bEntered = True
                Col = nCol + 10
                Exit For
            End If
        Next

        'if nothing was entered, then just exit
        If Not bEntered Then Return HoleEntryErrors.OK

        'make sure everything was entered, if something is missing, return incomplete
        bEntered = True
        ' Second pass: the first empty cell in the same paired order becomes Col, and the row is
        ' Incomplete.
        For nCol = 1 To 9
            If fg.Item(row, nCol) Is Nothing Then
                bEntered = False
                Col = nCol
                Exit For
            ElseIf fg.Item(row, nCol + 10) Is Nothing Then
                bEntered = False
                Col = nCol + 10
                Exit For
            End If
        Next
        If Not bEntered Then Return HoleEntryErrors.Incomplete

        'if row is not handicap, no need to continue
        If row <> CourseRows.Hcp Then Return HoleEntryErrors.OK


        '--check handicap entries for duplicates--
        Dim nDups As Integer
        Dim bDups As Boolean

        ' Handicaps already seen are kept in this array, which is re-sorted after each addition
        ' because BinarySearch needs sorted input.
        Dim arrHCPs(0) As Integer


        ' Same front/back pairing as above, so Col names the cell where a repeat is found.
        For nCol = 1 To 9
            nDups = CInt(fg.Item(row, nCol))
            If System.Array.BinarySearch(arrHCPs, nDups) > 0 Then
                bDups = True
                Col = nCol
                Exit For
            Else
                ReDim Preserve arrHCPs(arrHCPs.GetUpperBound(0) + 1)
                arrHCPs(arrHCPs.GetUpperBound(0)) = nDups
                System.Array.Sort(arrHCPs)
            End If
            nDups = CInt(fg.Item(row, nCol + 10))
            If System.Array.BinarySearch(arrHCPs, nDups) > 0 Then
                bDups = True
                Col = nCol + 10
                Exit For
            Else
                ReDim Preserve arrHCPs(arrHCPs.GetUpperBound(0) + 1)
                arrHCPs(arrHCPs.GetUpperBound(0)) = nDups
                System.Array.Sort(arrHCPs)
            End If
        Next

        If bDups Then Return HoleEntryErrors.Duplicates Else Return HoleEntryErrors.OK

    End Function

    ''' <summary>
    ''' Copies another tee's hole data into the grid as a starting point. After the copy dialog
    ''' returns OK with a tee, FillHoleInfo loads that tee's par, handicap and pace, and the yardage
    ''' cells are then emptied. Only the grid changes; m_bDirty makes the copy count as an edit that
    ''' SaveChanges will write.
    ''' </summary>
    Private Sub cmdCopyTee_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCopyTee.Click
        Dim frm As New frmCourseManagementCopy
        Dim bEntered As Boolean = (GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frm, False, Me) = System.Windows.Forms.DialogResult.OK)

        System.Windows.Forms.Application.DoEvents()
        Dim objTee As CCourseTee = Nothing
        With frm
            If bEntered Then objTee = .CourseTee

        End With
        frm.Close()
        frm.Dispose()
        frm = Nothing

        If bEntered AndAlso Not objTee Is Nothing Then
            ' False enables the grid, even though its values came from a tee other than the
            ' selected one.
            FillHoleInfo(False, objTee)
            Dim nCol As Integer
            'clear the yardages
            For nInd As Integer = 1 To 18
                ' Only the 18 hole columns are cleared; SetTotals then empties the yardage totals
                ' because they sum to 0.
                nCol = ColumnNumberFromHole(nInd)
                fg.Item(CourseRows.Yards, nCol) = Nothing
            Next
            SetTotals(CourseRows.Yards)

            fg.Focus()
            ' Selection starts at hole 1's yardage, the first value still to enter.
            fg.Select(CourseRows.Yards, ColumnNumberFromHole(1))

            m_bDirty = True

        End If
    End Sub
#End Region

End Class
