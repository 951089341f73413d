' Shows a list of score card groups in a C1FlexGrid and returns the ones the user picks. The
' constructor stores the groups and sort choice, then SetupForm calls SetupGrid to lay out the
' columns and fills one row per group. Each row keeps a hidden Position value so the Groups getter
' can map selected rows back to the collection, even after sorting. The BeforeSort handler sorts
' the Tee and Time columns by their hidden sort-key columns instead of their display text.
Imports TPP.Scoring

Friend Class frmScoreCardSelect
    Private m_objGroups As CScoreCardGroups
    Private m_nSort As ScoreCardSortOptions
    ''' <summary>
    ''' Must equal the number of GARMEREXGridColumns members, because the enum values are used
    ''' directly as column indexes.
    ''' </summary>
    Private Const mc_nCols As Integer = 8

    ''' <summary>
    ''' Both fields must be set before SetupForm runs, because it reads them to fill and sort the
    ''' grid.
    ''' </summary>
    Public Sub New(ByVal objGroups As CScoreCardGroups, ByVal nSort As ScoreCardSortOptions)
        MyBase.New()
        InitializeComponent()
        m_objGroups = objGroups
        m_nSort = nSort
        SetupForm()
    End Sub

    Private Enum GARMEREXGridColumns
        Course
        Position
        Time
        TimeSort
        Tee
        TeeSort
        Names
        Flight
    End Enum

    Private m_nColSort As GARMEREXGridColumns
    Private m_bColAsc As Boolean

    ''' <summary>
    ''' Expects SetupGrid to have left exactly one fixed header row, so data rows start at index 1.
    ''' </summary>
    Private Sub SetupForm()
        SetupGrid()

        Dim nCourse As Integer
        Dim bHasMixedCourses As Boolean
        Dim bHasFlights As Boolean
        Dim nRow As Integer

        With grdCards
            .Redraw = False
            nRow = .Rows.Fixed
            ' One header row plus one row per group, so each loop iteration below writes to a row
            ' that already exists.
            .Rows.Count = .Rows.Fixed + m_objGroups.Count
            bHasFlights = False

            Dim sNames As String
            Dim objGroup As CScoreCardGroup
            For Each objGroup In m_objGroups
                sNames = objGroup.SelectName
                If objGroup.Course IsNot Nothing Then
                    ' nCourse stays 0 until a group with a course is seen, so the first course ID
                    ' becomes the reference and any later different ID marks the list as mixed.
                    If nCourse > 0 Then
                        If objGroup.Course.CourseID <> nCourse Then
                            bHasMixedCourses = True
                        End If
                    Else
                        nCourse = objGroup.Course.CourseID
                    End If
                End If
                .Item(nRow, GARMEREXGridColumns.Course) = objGroup.CourseAndClubName
                .Item(nRow, GARMEREXGridColumns.Names) = sNames
                ' Stores the group's 0-based enumeration order. It stays with its row when the
                ' grid is re-sorted, and the Groups getter reads it back to find the group.
                .Item(nRow, GARMEREXGridColumns.Position) = nRow - .Rows.Fixed
                .Item(nRow, GARMEREXGridColumns.Tee) = objGroup.Tee
                ' Zero-pads the tee to two digits before the sub-tee, so a text sort puts tee 03
                ' before tee 10 rather than placing "10" before "3".
                .Item(nRow, GARMEREXGridColumns.TeeSort) = String.Format("{0:00}{1}", objGroup.PairingGroup.Tee, objGroup.PairingGroup.SubTee)
                .Item(nRow, GARMEREXGridColumns.Time) = objGroup.TeeTime
                .Item(nRow, GARMEREXGridColumns.TimeSort) = objGroup.PairingGroup.Time
                .Item(nRow, GARMEREXGridColumns.Flight) = objGroup.FlightName
                ' OrElse keeps the flag True once any group has a flight, so the Flight column is
                ' shown if at least one row uses it.
                bHasFlights = bHasFlights OrElse (objGroup.Flight() IsNot Nothing)
                nRow += 1
            Next
            .Cols(GARMEREXGridColumns.Flight).Visible = bHasFlights

            ' With a single course (or none), the Course column says the same thing on every row,
            ' so it is hidden and SizeOneColumn is called again for the Names column.
            If Not bHasMixedCourses Then
                .Cols(GARMEREXGridColumns.Course).Visible = False
                GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdCards, GARMEREXGridColumns.Names)
            End If
            ' Rows are sized only after filling, because Course, Names and Flight wrap their text.
            .AutoSizeRows()
            ' Only Name and TeeTime set a sort column here. Any other value leaves m_nColSort at
            ' its default, Course.
            Select Case m_nSort
                Case ScoreCardSortOptions.Name
                    .ShowSortAt(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.Names)
                    m_nColSort = GARMEREXGridColumns.Names
                Case ScoreCardSortOptions.TeeTime
                    .ShowSortAt(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.Tee)
                    m_nColSort = GARMEREXGridColumns.Tee
            End Select
            m_bColAsc = True
            .Redraw = True
        End With
    End Sub

    Private Sub SetupGrid()
        With grdCards
            .Redraw = False
            .Cols.Count = mc_nCols
            .Cols.Fixed = 0
            .Rows.Count = 1
            .Rows.Fixed = 1
            ' No current row, so no group starts out selected.
            .Row = -1
            .ExtendLastCol = True
            ' ListBox mode lets the user select several rows, which Groups returns together.
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromCursor
            .AllowEditing = False
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.SingleColumn
            'row selection color
            With .Styles.Focus
                .BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Highlight)
                .ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.HighlightText)
            End With

            With .Cols(GARMEREXGridColumns.Position)
                .DataType = GetType(Integer)
                .Visible = False
            End With

            With .Cols(GARMEREXGridColumns.Course)
                .DataType = GetType(String)
                .Caption = "Course"
                .Width = 175
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.Tee)
                .DataType = GetType(String)
                .Caption = "Tee"
                .Width = 40
            End With

            With .Cols(GARMEREXGridColumns.TeeSort)
                .DataType = GetType(String)
                .Visible = False
            End With

            With .Cols(GARMEREXGridColumns.Time)
                .DataType = GetType(String)
                .Caption = "Time"
                .Width = 65
            End With

            With .Cols(GARMEREXGridColumns.TimeSort)
                .DataType = GetType(Date)
                .Visible = False
            End With

            With .Cols(GARMEREXGridColumns.Names)
                .DataType = GetType(String)
                .Caption = "Player(s)"
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.Flight)
                .DataType = GetType(String)
                .Caption = "Flight"
                .Style.WordWrap = True
                .Width = 140
            End With
            ' Redraw is turned back on here, but SetupForm turns it off again while it fills the
            ' rows.
            GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdCards, GARMEREXGridColumns.Names)
            .Redraw = True
        End With
    End Sub

    Friend Property Groups() As CScoreCardGroups
        Get
            ' The property name is the return variable, so this builds a fresh collection in the
            ' order of the selected rows.
            Groups = New CScoreCardGroups
            Dim objRow As C1.Win.C1FlexGrid.Row
            For Each objRow In grdCards.Rows.Selected
                Groups.Add(m_objGroups.Item(System.Convert.ToInt32(grdCards.Item(objRow.Index, GARMEREXGridColumns.Position))))
            Next
        End Get
        Set(ByVal Value As CScoreCardGroups)
            ' Only replaces the collection the getter looks into. The rows and their Position
            ' values stay as they were built in the constructor.
            m_objGroups = Value
        End Set
    End Property

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' With nothing selected, DialogResult is left unset and the modal form stays open.
        If grdCards.Rows.Selected.Count = 0 Then
            MessageBox.Show("Please select one or more groups and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub grdCards_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdCards.BeforeSort
        Dim col As GARMEREXGridColumns = e.Col

        ' Clicking the current sort column again flips the direction. Clicking another column
        ' keeps the current direction. Example: after the initial ascending Names sort, clicking
        ' Names gives descending, and then clicking Tee also sorts descending.
        If col = m_nColSort Then
            m_bColAsc = Not m_bColAsc
        End If

        Dim nSort As C1.Win.C1FlexGrid.SortFlags
        If m_bColAsc Then
            nSort = C1.Win.C1FlexGrid.SortFlags.Ascending
        Else
            nSort = C1.Win.C1FlexGrid.SortFlags.Descending
        End If

        ' Tee and Time hold display text, so they are sorted by their hidden key columns. The sort
        ' glyph is shown on the visible column, and e.Cancel stops the grid's own sort. Other
        ' columns fall through to the grid's default sort.
        Select Case col
            Case GARMEREXGridColumns.Tee
                grdCards.Sort(nSort, GARMEREXGridColumns.TeeSort)
                grdCards.ShowSortAt(nSort, GARMEREXGridColumns.Tee)
                e.Cancel = True

            Case GARMEREXGridColumns.Time
                grdCards.Sort(nSort, GARMEREXGridColumns.TimeSort)
                grdCards.ShowSortAt(nSort, GARMEREXGridColumns.Time)
                e.Cancel = True

        End Select
        ' Recorded after the sort so the next click on the same column toggles the direction.
        m_nColSort = col
    End Sub

    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        GARMEREX.Infrastructure.FlexGrid.Functions.SelectAll(Me.grdCards, False)
    End Sub

    Private Sub cmdSelectAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectAll.Click
        GARMEREX.Infrastructure.FlexGrid.Functions.SelectAll(Me.grdCards, True)
    End Sub
End Class
