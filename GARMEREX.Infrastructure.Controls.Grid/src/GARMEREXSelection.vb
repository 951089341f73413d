' Implements a two-list picker: a C1FlexGrid of available items on the left, a grid of selected
' items on the right, and move, move-all and reorder buttons in a strip between them. The
' constructor wraps each grid in a SelectionItems object and both grids in a SelectionColumns
' object, which callers reach through Available, Selected and Columns. SetupDisplay positions the
' labels, grids and buttons, and it runs again whenever the size or a display option changes.
' Buttons, double-clicks and the Enter key all route into MoveSelectedItems, which copies rows
' cell by cell into the other grid, enforces SelectionLimit and raises Change. Sorting either grid
' sorts both grids by the same column.
Imports System.ComponentModel
Imports C1.Win.C1FlexGrid


Public Class GARMEREXSelection
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_objAvailable = New SelectionItems(Me.grdAvailable, False, Me)
        m_objSelected = New SelectionItems(Me.grdSelected, True, Me)
        ' The column wrapper gets both grids because MoveSelectedItems copies cells by column
        ' index, so the two grids must keep matching column layouts.
        m_objColumns = New SelectionColumns(Me.grdAvailable, Me.grdSelected)
    End Sub

#End Region

    ''' <summary>
    ''' Layout metrics in pixels: a 60-wide centre strip for the buttons, 2-pixel gaps, grids no
    ''' narrower than 20, and a nominal 21-pixel button row used to size the button stack.
    ''' </summary>
    Private Const mc_nButtonAreaWidth As Integer = 60
    Private Const mc_nButtonAreaSpace As Integer = 2
    Private Const mc_nGridWidthMin As Integer = 20
    Private Const mc_nButtonAreaHeight As Integer = 21

    'event raised when an item is highlighted.  Currently only used for obtaining the code of an item
    'so another field can be set up on the form containing a description of the code,
    'or realigning another selection box so the items are in sync
    Public Event SelectedItemHighlighted(ByVal sender As Object, ByVal e As GARMEREXSelectionHighlightedArgs)
    ''' <summary>
    ''' Carries the highlighted row as an index counted from the first data row; see
    ''' grdAvailable_RowColChange.
    ''' </summary>
    Public Event AvailableItemHighlighted(ByVal sender As Object, ByVal e As GARMEREXSelectionHighlightedArgs)
    ''' <summary>
    ''' Raised only after MoveSelectedItems actually moves rows. Reordering with the up and down
    ''' buttons does not raise it.
    ''' </summary>
    Public Event Change(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Raised by CheckSelectionLimit, either when a move would exceed the limit or when a new limit
    ''' is below the current count.
    ''' </summary>
    Public Event MaxSelectionViolation(ByVal sender As Object, ByVal e As GARMEREXSelectionMaxSelectionArgs)
    ''' <summary>
    ''' Raised before any sort so the host can cancel it or change the column and order; both grids
    ''' are then sorted together.
    ''' </summary>
    Public Event BeforeSort(ByVal sender As Object, ByVal e As GARMEREXSelectionSortArgs)

    Private m_bShowCaptions As Boolean = True
    Private m_bShowMove As Boolean = True
    Private m_bShowMoveAll As Boolean = True
    Private m_bShowUpDown As Boolean = True
    ''' <summary>
    ''' Zero means no limit. The SelectionLimit setter ignores negative values.
    ''' </summary>
    Private m_nSelectionLimit As Integer = 0
    Private m_nKeyActionEnter As GARMEREXSelectionKeyActionEnter
    Private m_objAvailable As SelectionItems
    Private m_objSelected As SelectionItems
    Private m_objColumns As SelectionColumns

    ''' <summary>
    ''' Runs SetupDisplay first, then gives both grids identical behaviour so they act as a matched
    ''' pair.
    ''' </summary>
    Private Sub GARMEREXSelection_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Ensures defaults are properly set
        SetupDisplay()

        With Me.grdAvailable
            .ExtendLastCol = True
            .SelectionMode = SelectionModeEnum.ListBox
            .AutoSearch = AutoSearchEnum.FromTop
            .AllowSorting = AllowSortingEnum.MultiColumn
            .ShowSort = True
            ' The grid takes no action of its own on Enter; Enter is handled in
            ' GarmerexSelectionKeyUp according to KeyActionEnter.
            .KeyActionEnter = KeyActionEnum.None
            ' Focused cells use the system highlight colours, so the cursor row looks like an
            ' ordinary list box selection.
            With .Styles.Focus
                .BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Highlight)
                .ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.HighlightText)
            End With
        End With
        With Me.grdSelected
            .ExtendLastCol = True
            .SelectionMode = SelectionModeEnum.ListBox
            .AutoSearch = AutoSearchEnum.FromTop
            .AllowSorting = AllowSortingEnum.MultiColumn
            .ShowSort = True
            .KeyActionEnter = KeyActionEnum.None
            With .Styles.Focus
                .BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Highlight)
                .ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.HighlightText)
            End With
        End With
    End Sub

    ''' <summary>
    ''' The width is computed from the control's own size, so the centre strip stays 60 wide and the
    ''' two grids share whatever space is left.
    ''' </summary>
    Friend Sub SetupDisplay()
        'procedure ensures that the buttons, labels, and grids are positioned correctly.
        Dim nButtonAreaSpaceAdd As Integer = 0
        Dim nGridHeight As Integer
        Dim nGridWidth As Integer
        Dim nTopOfGrids As Integer
        Dim nLeftOfButtons As Integer
        Dim nTopOfButtons As Integer
        Dim nButtonGap As Integer
        ' 60 + 20 * 2 = 100, the narrowest width that leaves each grid at least 20 pixels.
        Dim nMinWidth As Integer = (mc_nButtonAreaWidth + (mc_nGridWidthMin * 2))
        'ensure the grid is nowhere near invisible
        Me.SuspendLayout()
        ' Setting Width here fires OnSizeChanged, which calls SetupDisplay again. That nested pass
        ' sees a valid width and finishes the layout.
        If Me.Width < nMinWidth Then Me.Width = nMinWidth
        ' Builds the height of the visible button stack. With all three button groups shown it is
        ' 21 + (2 + 21) + (4 + 42) = 90, and that becomes the minimum height of the control.
        If (Me.m_bShowMove = True) Then nButtonAreaSpaceAdd = mc_nButtonAreaHeight
        Me.cmdLeft.Visible = Me.m_bShowMove
        Me.cmdRight.Visible = Me.m_bShowMove
        If (Me.m_bShowMoveAll = True) Then
            If (nButtonAreaSpaceAdd > 0) Then nButtonAreaSpaceAdd += mc_nButtonAreaSpace
            nButtonAreaSpaceAdd += mc_nButtonAreaHeight
        End If
        Me.cmdLeftAll.Visible = Me.m_bShowMoveAll
        Me.cmdRightAll.Visible = Me.m_bShowMoveAll
        If (Me.m_bShowUpDown = True) Then
            If (nButtonAreaSpaceAdd > 0) Then nButtonAreaSpaceAdd += (mc_nButtonAreaSpace * 2)
            nButtonAreaSpaceAdd += (mc_nButtonAreaHeight * 2)
        End If
        Me.cmdUp.Visible = Me.m_bShowUpDown
        Me.cmdDown.Visible = Me.m_bShowUpDown
        If Me.Height < nButtonAreaSpaceAdd Then Me.Height = nButtonAreaSpaceAdd
        'button area is in center with two grids at each side
        nGridWidth = (Me.Width - (mc_nButtonAreaWidth + (mc_nButtonAreaSpace * 2))) \ 2
        With Me.lblAvailable
            .Left = 0
            .Top = 0
            .Width = nGridWidth
            .Visible = m_bShowCaptions
        End With
        ' Grids start below the caption labels only while the captions are shown, so CaptionHeight
        ' and CaptionShow both change the grid height.
        If (Me.m_bShowCaptions = True) Then
            nTopOfGrids = Me.lblAvailable.Height
        Else
            nTopOfGrids = 0
        End If
        With Me.grdAvailable
            .Left = 0
            .Top = nTopOfGrids
            .Height = (Me.Height - nTopOfGrids)
            .Width = nGridWidth
            nLeftOfButtons = (.Width + mc_nButtonAreaSpace)
        End With
        'ensure some semblance of centeredness when the form is resized
        nTopOfButtons = (Me.Height - nButtonAreaSpaceAdd) \ 2
        If (Me.m_bShowMove = True) Then
            With Me.cmdLeft
                .Left = nLeftOfButtons
                .Top = nTopOfButtons
            End With
            With Me.cmdRight
                ' Left and right arrows sit side by side, and the right one is offset by the left
                ' button's width. Up and down share the left column.
                .Left = nLeftOfButtons + Me.cmdLeft.Width
                .Top = nTopOfButtons
            End With
            nTopOfButtons += Me.cmdLeft.Height + mc_nButtonAreaSpace
        End If
        If (Me.m_bShowMoveAll = True) Then
            With Me.cmdLeftAll
                .Left = nLeftOfButtons
                .Top = nTopOfButtons
            End With
            With Me.cmdRightAll
                .Left = nLeftOfButtons + Me.cmdLeft.Width
                .Top = nTopOfButtons
            End With
            nTopOfButtons += Me.cmdLeftAll.Height + mc_nButtonAreaSpace
        End If
        If (Me.m_bShowUpDown) Then
            With Me.cmdUp
                .Left = nLeftOfButtons
                .Top = nTopOfButtons
            End With
            nTopOfButtons += Me.cmdUp.Height + mc_nButtonAreaSpace
            With Me.cmdDown
                .Left = nLeftOfButtons
                .Top = nTopOfButtons
            End With
        End If
        With Me.lblSelected
            .Width = nGridWidth
            .Top = 0
            ' The right label and grid are placed flush with the control's right edge, not from
            ' nLeftOfButtons, so any rounding remainder stays in the gap.
            .Left = Me.Width - .Width
            .Visible = m_bShowCaptions
        End With
        With Me.grdSelected
            ' Copies the left grid's width so both lists are always the same size.
            .Width = Me.grdAvailable.Width
            .Left = Me.Width - .Width
            .Top = nTopOfGrids
            .Height = (Me.Height - nTopOfGrids)
        End With
        Me.ResumeLayout()
    End Sub


    <DefaultValue(True)> _
    Property CaptionShow() As Boolean
        Get
            Return Me.m_bShowCaptions
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bShowCaptions = Value
            SetupDisplay()
        End Set
    End Property

    <DefaultValue("Available")> _
    Property CaptionAvailable() As String
        Get
            Return Me.lblAvailable.Text
        End Get
        Set(ByVal Value As String)
            Me.lblAvailable.Text = Value
        End Set
    End Property

    <DefaultValue("Selected")> _
    Property CaptionSelected() As String
        Get
            Return Me.lblSelected.Text
        End Get
        Set(ByVal Value As String)
            Me.lblSelected.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter reports only the left label's font. The setter keeps both labels the same.
    ''' </summary>
    Property CaptionFont() As Font
        Get
            Return Me.lblAvailable.Font
        End Get
        Set(ByVal Value As Font)
            Me.lblAvailable.Font = Value
            Me.lblSelected.Font = Value
        End Set
    End Property

    ''' <summary>
    ''' Changing the height moves the grid tops, so the layout is recalculated.
    ''' </summary>
    <DefaultValue(16)> _
    Property CaptionHeight() As Integer
        Get
            Return Me.lblAvailable.Height
        End Get
        Set(ByVal Value As Integer)
            Me.lblAvailable.Height = Value
            Me.lblSelected.Height = Value
            SetupDisplay()
        End Set
    End Property

    <DefaultValue(True)> _
    Property ShowColumnCaptions() As Boolean
        Get
            ' Only the left grid is checked, because the setter always changes both grids
            ' together.
            Return (Me.grdAvailable.Rows.Fixed > 0)
        End Get
        Set(ByVal Value As Boolean)
            ' Count is raised or lowered together with Fixed, so Count minus Fixed, the item count
            ' used throughout this class, stays the same. The inner checks stop a repeated
            ' assignment from adding or removing a second row.
            If (Value = True) Then
                If Not Me.ShowColumnCaptions Then
                    With Me.grdAvailable.Rows
                        .Fixed = 1
                        .Count += 1
                    End With
                    With Me.grdSelected.Rows
                        .Fixed = 1
                        .Count += 1
                    End With
                End If
            Else
                If Me.ShowColumnCaptions Then
                    With Me.grdAvailable.Rows
                        .Fixed = 0
                        .Count -= 1
                    End With
                    With Me.grdSelected.Rows
                        .Fixed = 0
                        .Count -= 1
                    End With

                End If
            End If
        End Set
    End Property

    Property ButtonStyle() As FlatStyle
        Get
            ' The getter reads cmdUp only; the setter applies the same style to all six buttons.
            Return Me.cmdUp.FlatStyle
        End Get
        Set(ByVal Value As FlatStyle)
            Me.cmdUp.FlatStyle = Value
            Me.cmdDown.FlatStyle = Value
            Me.cmdLeft.FlatStyle = Value
            Me.cmdRight.FlatStyle = Value
            Me.cmdLeftAll.FlatStyle = Value
            Me.cmdRightAll.FlatStyle = Value
        End Set
    End Property

    Public Property ShowUpDownButtons() As Boolean
        Get
            Return Me.m_bShowUpDown
        End Get
        Set(ByVal Value As Boolean)
            ' Returns early when the value is unchanged, so SetupDisplay runs only on a real
            ' change. The same holds for the two properties below.
            If (Me.m_bShowUpDown = Value) Then Exit Property
            Me.m_bShowUpDown = Value
            SetupDisplay()
        End Set
    End Property

    Public Property ShowMoveAllButtons() As Boolean
        Get
            Return Me.m_bShowMoveAll
        End Get
        Set(ByVal Value As Boolean)
            If (Me.m_bShowMoveAll = Value) Then Exit Property
            Me.m_bShowMoveAll = Value
            SetupDisplay()
        End Set
    End Property

    Public Property ShowMoveButtons() As Boolean
        Get
            Return Me.m_bShowMove
        End Get
        Set(ByVal Value As Boolean)
            If (Me.m_bShowMove = Value) Then Exit Property
            Me.m_bShowMove = Value
            SetupDisplay()
        End Set
    End Property

    Public Property AllowSorting() As GARMEREXSelectionAllowSort
        Get
            Return Me.grdAvailable.AllowSorting
        End Get
        Set(ByVal Value As GARMEREXSelectionAllowSort)
            Me.grdAvailable.AllowSorting = Value
            ' Copies back the value the left grid stored, so both grids end up with the same
            ' setting after the enum conversion.
            Me.grdSelected.AllowSorting = Me.grdAvailable.AllowSorting
        End Set
    End Property

    Public Property SelectionLimit() As Integer
        'set to 0 to disable
        Get
            Return Me.m_nSelectionLimit
        End Get
        Set(ByVal Value As Integer)
            ' The new limit is applied first and then tested against the current number of
            ' selected items. If that fails, MaxSelectionViolation is raised and the old limit is
            ' restored. Example: with 5 items selected, setting 3 raises the event with (3, 5) and
            ' keeps the previous limit.
            If Value >= 0 Then
                Dim nOldValue As Integer = Me.m_nSelectionLimit
                Me.m_nSelectionLimit = Value
                If Not CheckSelectionLimit(Me.grdSelected.Rows.Count - Me.grdSelected.Rows.Fixed) Then
                    Me.m_nSelectionLimit = nOldValue
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns False and raises MaxSelectionViolation only when a positive limit is exceeded. A
    ''' limit of 0 always passes, and a count equal to the limit passes.
    ''' </summary>
    Friend Function CheckSelectionLimit(ByVal nCount As Integer) As Boolean
        If nCount > Me.m_nSelectionLimit And Me.m_nSelectionLimit > 0 Then
            Dim objEventArgs As New GARMEREXSelectionMaxSelectionArgs(Me.m_nSelectionLimit, nCount)
            RaiseEvent MaxSelectionViolation(Me, objEventArgs)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Acts only on the selected grid. If the first data row (for up) or the last row (for down) is
    ''' already selected, nothing moves at all, so a selected block never passes the edge and its
    ''' items keep their order.
    ''' </summary>
    Private Sub MoveItemsUpDown(ByVal bUp As Boolean)
        With Me.grdSelected
            If .Rows.Count > .Rows.Fixed Then
                Dim objRow As Row
                'indexes to find a selected row
                Dim nStart As Integer
                Dim nEnd As Integer
                Dim nStep As Integer
                'indexes to perform the movements
                Dim nRow As Integer
                If bUp = True Then
                    objRow = .Rows(.Rows.Fixed)
                Else
                    objRow = .Rows(.Rows.Count - 1)
                End If
                If objRow.Selected = False Then
                    If bUp = True Then
                        nStart = .Rows.Fixed + 1
                        nEnd = .Rows.Count - 1
                        nStep = 1
                    Else
                        nStart = .Rows.Count - 2
                        nEnd = .Rows.Fixed
                        nStep = -1
                    End If
                    ' Scans in the direction of travel and moves each selected row one place back.
                    ' Example (up, one fixed row, rows 2 and 3 selected): row 2 moves to 1, then
                    ' row 3 moves to 2, giving rows 1 and 2. Scanning the other way would let a
                    ' row jump over its moved neighbour.
                    For nRow = nStart To nEnd Step nStep
                        objRow = .Rows(nRow)
                        Dim objLastRow As Row = .Rows(nRow - nStep)
                        If objRow.Selected = True Then .Rows.Move(nRow, nRow - nStep)
                    Next nRow
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Only the source grid's Redraw and AutoResize are saved. At the end both grids get those
    ''' values back.
    ''' </summary>
    Private Sub MoveSelectedItems(ByVal bToSelected As Boolean, ByVal bAll As Boolean)
        Dim objSource As C1FlexGrid
        Dim objTarget As C1FlexGrid

        'determine which grid is which based on where the items are moving.
        If bToSelected = True Then
            objSource = Me.grdAvailable
            objTarget = Me.grdSelected
        Else
            objSource = Me.grdSelected
            objTarget = Me.grdAvailable
        End If

        'turn off visual aspects so that processing is not slow
        Dim bRedraw As Boolean = objSource.Redraw
        Dim bAutoRedraw As Boolean = objSource.AutoResize
        objSource.Redraw = False
        objTarget.Redraw = False
        objSource.AutoResize = False
        objTarget.AutoResize = False

        Dim bCanMove As Boolean
        Dim nSourceIndex As Integer

        ' Move-all selects every visible row, while a single move first clears selection on hidden
        ' rows. In both cases only visible rows are moved, and hidden rows stay in the source.
        If bAll = True Then
            Dim i As Integer
            For i = objSource.Rows.Fixed To objSource.Rows.Count - 1
                If objSource.Rows(i).Visible = True Then
                    objSource.Rows(i).Selected = True
                End If
            Next i
        Else
            Dim i As Integer
            For i = objSource.Rows.Fixed To objSource.Rows.Count - 1
                If objSource.Rows(i).Visible = False Then
                    objSource.Rows(i).Selected = False
                End If
            Next i
        End If

        'the rows we will be moving
        Dim rc As RowCollection = objSource.Rows.Selected
        bCanMove = (rc.Count > 0)

        If bCanMove = True Then
            nSourceIndex = 0

            ' check in advance to see if we will be exceeding a selection limit
            If bToSelected = True And Me.m_nSelectionLimit > 0 Then
                ' The limit is checked against the final total before anything is copied. Example:
                ' limit 10 with 8 already selected and 3 to move gives 11, so the event fires and
                ' no row moves.
                If CheckSelectionLimit((objTarget.Rows.Count - objTarget.Rows.Fixed) + rc.Count) = False Then
                    bCanMove = False
                End If
            End If

            If bAll = True Then ' we know all rows are visible for a move all
                If bCanMove = True Then
                    objSource.Select(objSource.Rows.Fixed, 0, objSource.Rows.Count - 1, objSource.Cols.Count - 1)
                End If
            End If

        End If

        'check if we could do the move
        If bCanMove = True Then

            Dim nTargetIndex As Integer

            'set all target rows to not be selected so selection is contiguous
            'that is necessary because we are going to just select them all
            Dim i As Integer
            ' Clears the existing target selection so that, after the copy, exactly the newly
            ' added rows are selected.
            For i = objTarget.Rows.Fixed To objTarget.Rows.Count - 1
                objTarget.Rows(i).Selected = False
            Next i

            i = objTarget.Rows.Count
            ' Appends rc.Count empty rows to the end of the target. i holds the index of the first
            ' new row, which is used again below for TopRow.
            objTarget.Rows.Count = objTarget.Rows.Count + rc.Count

            Dim objCol As Column
            Dim objSelectedRow As Row, objNewRow As Row

            nTargetIndex = i
            While nSourceIndex < rc.Count

                'get list of source rows and fill target row matching source column
                'additionally note the index into target table for when we view rows
                nTargetIndex = i + nSourceIndex
                objSelectedRow = rc(nSourceIndex)
                ' Copies every source column by index into the same column of the target, then
                ' carries UserData across so the item object moves with its row.
                For Each objCol In objSource.Cols
                    objTarget(nTargetIndex, objCol.Index) = objSource(objSelectedRow.Index, objCol.Index)
                Next

                'get objNewRow in grid get get access to its UserData (selected row object)
                'and Visible property and Selected property
                objNewRow = objTarget.Rows(nTargetIndex)
                objNewRow.UserData = objSelectedRow.UserData
                objNewRow.Visible = True
                objNewRow.Selected = True

                nSourceIndex += 1

            End While

            ' When move-all took every data row, the source is cut back to its fixed rows in one
            ' step. Otherwise each selected row is removed by index, always taking the first
            ' remaining entry of rc until rc is empty.
            If bAll = True AndAlso rc.Count = objSource.Rows.Count - objSource.Rows.Fixed Then
                objSource.Rows.Count = objSource.Rows.Fixed
            Else
                'for move one or more we removed selected rows from source list
                While rc.Count
                    objSource.RemoveItem(rc(0).Index)
                    rc.Remove(0)
                End While
            End If

            objSource.AutoResize = bAutoRedraw
            objTarget.AutoResize = bAutoRedraw
            ' The SelectionItems wrappers resize only if auto-resize was on before the move.
            If bAutoRedraw = True Then
                m_objAvailable.AutoResize()
                m_objSelected.AutoResize()
            End If

            'Try to ensure the last items moved are visible
            objTarget.TopRow = i

            'tell the world there is a change so auto save or whatever can happen
            RaiseEvent Change(Me, New System.EventArgs)

        End If

        'return the original visual aspects
        objSource.AutoResize = bAutoRedraw
        objTarget.AutoResize = bAutoRedraw
        objSource.Redraw = bRedraw
        objTarget.Redraw = bRedraw

    End Sub

    Public Sub MoveToSelected(ByVal MoveAll As Boolean)
        MoveSelectedItems(True, MoveAll)
    End Sub

    Public Sub MoveToAvailable(ByVal MoveAll As Boolean)
        MoveSelectedItems(False, MoveAll)
    End Sub

    Public Sub MoveSelectedUp()
        MoveItemsUpDown(True)
    End Sub

    Public Sub MoveSelectedDown()
        MoveItemsUpDown(False)
    End Sub

    Private Sub cmdLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLeft.Click
        MoveSelectedItems(False, False)
    End Sub

    Private Sub cmdLeftAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLeftAll.Click
        MoveSelectedItems(False, True)
    End Sub

    Private Sub cmdRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRight.Click
        MoveSelectedItems(True, False)
    End Sub

    Private Sub cmdRightAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRightAll.Click
        MoveSelectedItems(True, True)
    End Sub

    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        MoveItemsUpDown(True)
    End Sub

    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        MoveItemsUpDown(False)
    End Sub

    Public Property KeyActionEnter() As GARMEREXSelectionKeyActionEnter
        Get
            Return m_nKeyActionEnter
        End Get
        Set(ByVal Value As GARMEREXSelectionKeyActionEnter)
            m_nKeyActionEnter = Value
        End Set
    End Property

    Public Property Redraw() As Boolean
        Get
            Return Me.grdAvailable.Redraw
        End Get
        Set(ByVal Value As Boolean)
            Me.grdAvailable.Redraw = Value
            Me.grdSelected.Redraw = Value
        End Set
    End Property

    Public Property AutoResize() As Boolean
        Get
            Return Me.grdAvailable.AutoResize
        End Get
        Set(ByVal Value As Boolean)
            Me.grdAvailable.AutoResize = Value
            Me.grdSelected.AutoResize = Value
        End Set
    End Property

    Public ReadOnly Property Available() As SelectionItems
        Get
            Return Me.m_objAvailable
        End Get
    End Property

    Public ReadOnly Property Selected() As SelectionItems
        Get
            Return Me.m_objSelected
        End Get
    End Property

    Public ReadOnly Property Columns() As SelectionColumns
        Get
            Return Me.m_objColumns
        End Get
    End Property

    Private Sub grdAvailable_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdAvailable.RowColChange
        ' Reports the cursor row relative to the first data row, so 0 is the first item.
        RaiseEvent AvailableItemHighlighted(Me, New GARMEREXSelectionHighlightedArgs(Me.grdAvailable.Row - Me.grdAvailable.Rows.Fixed))
    End Sub

    Private Sub grdSelected_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdSelected.RowColChange
        RaiseEvent SelectedItemHighlighted(Me, New GARMEREXSelectionHighlightedArgs(Me.grdSelected.Row - Me.grdAvailable.Rows.Fixed))
    End Sub

    Private Sub grdAvailable_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdAvailable.DoubleClick
        With grdAvailable
            ' Only a double-click on a data row moves anything, and it moves all currently
            ' selected rows, not just the clicked one.
            If (.MouseRow >= .Rows.Fixed) Then MoveSelectedItems(True, False)
        End With

    End Sub

    Private Sub grdSelected_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdSelected.DoubleClick
        With grdSelected
            If (.MouseRow >= .Rows.Fixed) Then MoveSelectedItems(False, False)
        End With
    End Sub

    ''' <summary>
    ''' One handler is shared by the control, every button, both grids and both labels, so Enter
    ''' acts the same wherever focus is.
    ''' </summary>
    Private Sub GarmerexSelectionKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp, cmdRight.KeyUp, cmdLeft.KeyUp, cmdUp.KeyUp, cmdDown.KeyUp, cmdLeftAll.KeyUp, cmdRightAll.KeyUp, grdAvailable.KeyUp, grdSelected.KeyUp, lblAvailable.KeyUp, lblSelected.KeyUp
        If (e.KeyCode = Keys.Enter) AndAlso m_nKeyActionEnter = GARMEREXSelectionKeyActionEnter.MoveToSelected Then
            ' Move the selected items.
            MoveSelectedItems(True, False)
            ' Select the first available item.
            With Me.grdAvailable
                ' After the move the cursor row holds the next remaining item, so selecting it
                ' lets repeated Enter presses move items one after another. The bounds check
                ' covers a cursor left past the end after rows were removed.
                If .Row < .Rows.Count AndAlso .Row >= grdAvailable.Rows.Fixed Then .Rows(.Row).Selected = True
            End With
        End If

    End Sub

    ''' <summary>
    ''' Both grids are sorted here by the column and order the host left in the arguments, which
    ''' keeps the lists aligned. e.Cancel is always set, so the grid's built-in sort never runs,
    ''' even when the host cancels.
    ''' </summary>
    Private Sub GARMEREXSelectionBeforeSort(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdSelected.BeforeSort, grdAvailable.BeforeSort
        Dim objArgs As New GARMEREXSelectionSortArgs(e.Col, e.Order)
        RaiseEvent BeforeSort(Me, objArgs)
        ' Sort both grids here
        If Not objArgs.Cancel Then
            modGARMEREXSelection.SortGrid(Me.grdAvailable, objArgs.Order, objArgs.Col)
            modGARMEREXSelection.SortGrid(Me.grdSelected, objArgs.Order, objArgs.Col)
        End If
        ' Do not have C1FlexGrid perform the sorting.
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Re-lays out the control on every resize. The null check is there because a resize can happen
    ''' inside InitializeComponent, before the constructor assigns m_objColumns.
    ''' </summary>
    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        MyBase.OnSizeChanged(e)
        SetupDisplay()
        If Not Me.m_objColumns Is Nothing Then
            Me.m_objColumns.AutoResizeLast()
        End If
    End Sub
End Class
