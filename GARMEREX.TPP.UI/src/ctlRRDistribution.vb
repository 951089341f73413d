' Edits a round-robin seed distribution in a C1FlexGrid: each data row is a round, each non-fixed
' column a position, and each adjacent pair of columns forms one match headed "Match n". The grid
' shape follows m_nSize (m_nSize columns, m_nSize − 1 rounds) and SetupGridSize rebuilds it when
' the size changes, when the grid is cleared and when the control is resized. Values move between
' the grid and a CRoundRobinSetup through LoadRoundRobinSetup and SaveRoundRobinSetup, and
' SaveRoundRobinSetup saves only after ValidateControl passes. BuildOffFirstRow fills every round
' from the seeds typed into round 1. The edit handlers and the row moves raise Change so the host
' can react.
Imports C1.Win.C1FlexGrid
Imports GARMEREX.TPP.BusinessLayer

Public Class ctlRRDistribution

    ''' <summary>
    ''' Raised after a cell edit that alters the text, after BuildOffFirstRow refills the grid, and
    ''' after each MoveRows call, including one that swaps a row with itself.
    ''' </summary>
    Public Event Change(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Number of seeds per round, which is also the number of position columns; RRSize accepts only
    ''' positive even values, so the default of 6 gives 5 rounds of 3 matches.
    ''' </summary>
    Dim m_nSize As Integer = 6
    Private Enum GARMEREXGridColumns
        Round
        Position
    End Enum
    ''' <summary>
    ''' One header row and one round-label column; grid indices here are offset by these, so round n
    ''' sits at row n and position p at column p.
    ''' </summary>
    Const mc_nRowsFixed As Integer = 1
    Const mc_nColsFixed As Integer = 1


    ''' <summary>
    ''' Cell text captured in BeforeEdit and compared in AfterEdit to decide whether Change should
    ''' fire.
    ''' </summary>
    Dim m_szValue As String
    Dim m_bEditable As Boolean = True
    ''' <summary>
    ''' Grid row under the pointer at the last mouse down, used by the context-menu move handlers
    ''' instead of the selected row.
    ''' </summary>
    Dim m_nRow As Integer

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        'Setup the grid
        SetupGrid()

    End Sub

    ''' <summary>
    ''' When False, BeforeEdit cancels every edit; row moves and BuildOffFirstRow still change the
    ''' grid.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)> Property Editable() As Boolean
        Get
            Return m_bEditable
        End Get
        Set(ByVal Value As Boolean)
            m_bEditable = Value
        End Set
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property RRSize() As Integer
        Get
            Return m_nSize
        End Get
        Set(ByVal Value As Integer)
            ' Odd, zero, negative or unchanged sizes are ignored without error, so the grid is
            ' reshaped only for a real change to an even size.
            If Value > 0 AndAlso Value <> m_nSize AndAlso Value Mod 2 = 0 Then
                m_nSize = Value
                SetupGridSize()
            End If
        End Set
    End Property

    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Default Public Property SeedValue(ByVal nRound As Integer, ByVal nPosition As Integer) As Integer
        Get
            ' Rounds run from 1 to m_nSize − 1 and positions from 1 to m_nSize; outside that range
            ' the getter ends without a value and returns 0.
            If nRound > 0 AndAlso nRound < m_nSize AndAlso _
                    nPosition > 0 AndAlso nPosition <= m_nSize Then
                Return Convert.ToInt32(Me.grdDistribution.Item(mc_nRowsFixed + nRound - 1, mc_nColsFixed + nPosition - 1))
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Out-of-range indices are ignored without error.
            If nRound > 0 AndAlso nRound < m_nSize AndAlso _
                   nPosition > 0 AndAlso nPosition <= m_nSize Then
                Me.grdDistribution.Item(mc_nRowsFixed + nRound - 1, mc_nColsFixed + nPosition - 1) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Clears out the grid
    ''' </summary>
    Public Sub Clear()
        ' Dropping all data rows and letting SetupGridSize add them back leaves every seed cell
        ' empty and rewrites the round numbers in column 0.
        grdDistribution.Rows.Count = grdDistribution.Rows.Fixed
        SetupGridSize()
    End Sub

    ''' <summary>
    ''' Saves all info off to the value object
    ''' </summary>
    Public Function SaveRoundRobinSetup(ByVal objRR As CRoundRobinSetup) As Boolean

        ' The Finally block restores the cursor even when parsing a cell throws.
        GARMEREX.TPP.UI.SetWaitCursor(True)
        Try

            ' Validation covers every round; on failure the setup object is left untouched and
            ' False is returned.
            If ValidateControl() Then
                objRR.Size = m_nSize

                Dim nRound As Integer
                Dim nPosition As Integer
                Dim nPlayerSeed As Integer
                Dim c As Integer
                Dim r As Integer
                Dim objValues As CRoundRobinSetupValues
                ' The existing values collection is emptied and then refilled from the grid cell
                ' by cell.
                objValues = objRR.Values()
                objValues.Clear()

                With Me.grdDistribution
                    For r = 1 To .Rows.Count - 1
                        ' The round number is read back from the label in column 0 rather than
                        ' from the row index, so those labels must stay numeric.
                        nRound = Integer.Parse(.Item(r, 0).ToString)
                        For c = 1 To .Cols.Count - 1
                            ' Column c is position c because the single fixed column offsets the
                            ' 1-based position by one.
                            nPosition = c - 1 + 1
                            nPlayerSeed = Integer.Parse(.Item(r, c).ToString)

                            objValues.Add(nRound, nPosition, nPlayerSeed)
                        Next
                    Next
                End With
                ' Persisted only after every cell has been added.
                objRR.Update(False)
                Return (True)
            End If
            Return (False)

        Finally
            GARMEREX.TPP.UI.SetWaitCursor(False)
        End Try

    End Function

    ''' <summary>
    ''' Moves the values into the grid
    ''' </summary>
    Public Sub LoadRoundRobinSetup(ByVal objRR As CRoundRobinSetup)
        ' A Nothing setup leaves the grid as it was; otherwise the grid is cleared first, so cells
        ' absent from the setup end up empty.
        If Not (objRR Is Nothing) Then
            Dim objRRValues As CRoundRobinSetupValues
            Dim objRRValue As CRoundRobinSetupValue

            objRRValues = objRR.Values
            Clear()

            For Each objRRValue In objRRValues
                ' Round r and position p land at row r and column p; for example, round 2,
                ' position 3 goes to cell (2, 3).
                grdDistribution.Item(objRRValue.Round + mc_nRowsFixed - 1, objRRValue.Position + mc_nColsFixed - 1) = objRRValue.Seed
            Next
        End If
    End Sub

    ''' <summary>
    ''' Validates the control
    ''' </summary>
    ''' <remarks>If the validation fail, returns false</remarks>
    Public Function ValidateControl(Optional ByVal nFirstRound As Integer = -1, Optional ByVal nLastRound As Integer = -1) As Boolean
        ' Checks rounds nFirstRound to nLastRound; a bound that is omitted or lies outside
        ' 1..Rows.Count − 1 falls back to the first or last round. Every cell in a checked row
        ' must hold a seed from 1 to m_nSize, and no seed may appear twice in that row. The first
        ' failure stops the scan. Example with size 4: the row 2, 4, 1, 4 fails at its fourth cell
        ' as a repeat.
        Dim nValue As Integer
        Dim nPosition As Integer
        ' Seeds already seen in the current round; cleared at the start of each row.
        Dim nDistinct As New System.Collections.ArrayList
        Dim bValid As Boolean
        Dim nRound As Integer

        'Presume success
        bValid = True

        'Start knocking some confidence off
        With grdDistribution
            If nFirstRound < 1 OrElse nFirstRound > .Rows.Count - 1 Then
                nFirstRound = 1
            End If
            If nLastRound < 1 OrElse nLastRound > .Rows.Count - 1 Then
                nLastRound = .Rows.Count - 1
            End If

            For nRound = nFirstRound To nLastRound
                nDistinct.Clear()

                For nPosition = 1 To .Cols.Count - 1
                    If .Item(nRound, nPosition) Is Nothing Then
                        bValid = False
                        Exit For
                    Else
                        nValue = Integer.Parse(.Item(nRound, nPosition).ToString)
                        If nValue >= 1 AndAlso nValue <= m_nSize Then
                            If Not (nDistinct.Contains(nValue)) Then
                                nDistinct.Add(nValue)
                            Else
                                'already part of set
                                bValid = False
                                Exit For
                            End If
                        Else
                            'number is out of range
                            bValid = False
                            Exit For
                        End If
                    End If

                Next
                ' The inner Exit For leaves only the row, so this one skips the remaining rounds.
                If Not (bValid) Then Exit For
            Next
        End With
        Return (bValid)

    End Function

    ''' <summary>
    ''' Opens the editor on the current cell only when the grid has focus and the row is a data row.
    ''' </summary>
    Private Sub StartEditing()
        With (grdDistribution)
            If .Row >= .Rows.Fixed And .Row < .Rows.Count Then
                If .Focused Then
                    .StartEditing(.Row, .Col)
                End If
            End If
        End With

    End Sub

    Private Sub SetupGridSize()

        ' Shapes the grid to m_nSize positions and m_nSize − 1 rounds and splits the available
        ' width evenly. Example: a grid 650 wide with no vertical scroll bar and a 50-wide round
        ' column gives 600 \ 6 = 100 per column, less the fixed column's border width, with 30 as
        ' the floor.
        Dim bOldRedraw As Boolean
        Dim nWidth As Integer
        Dim nCol As Integer
        Dim col As Column

        With grdDistribution
            ' The previous Redraw state is restored at the end, so when SetupGrid calls this with
            ' drawing already off, drawing stays off until SetupGrid finishes.
            bOldRedraw = .Redraw
            .Redraw = False

            If m_nSize > 0 Then
                'Setup the grid
                .Cols.Count = mc_nColsFixed + m_nSize
                .Rows.Count = mc_nRowsFixed + m_nSize - 1

                'get the size of the area for the match columns
                nWidth = (.Width)

                'If virtical scroe bar, then subtract width
                If (.Rows(.Rows.Count - 1).Bottom) > (.ClientRectangle).Height Then
                    ' A scroll bar appears when the last row ends below the client area, so its
                    ' width is not available to the columns.
                    nWidth -= SystemInformation.VerticalScrollBarWidth
                End If

                'Subtract fixed width column
                nWidth -= CType(.Cols(0), Column).Width

                nWidth = nWidth \ m_nSize
                nWidth -= CType(CType(.Cols(0), Column), RowCol).StyleDisplay.Border.Width

                If nWidth < 30 Then nWidth = 30

                For nCol = 1 To m_nSize
                    col = .Cols(nCol)
                    ' Columns 1 and 2 both read "Match 1", columns 3 and 4 read "Match 2", and so
                    ' on; with merging allowed on the column and fixed-only merging on the grid,
                    ' the two equal header cells show as one heading per match.
                    col.Caption = "Match " & CStr((nCol + 1) \ 2)
                    CType(col, RowCol).DataType = GetType(Integer)
                    col.Width = nWidth
                    CType(col, RowCol).AllowMerging = True
                    col = Nothing

                    ' There are only m_nSize − 1 rows, so the last column index has no round label
                    ' to write.
                    If nCol < m_nSize Then
                        .Item(mc_nRowsFixed + nCol - 1, 0) = nCol
                    End If
                Next nCol


            End If
            .Redraw = bOldRedraw
        End With
    End Sub

    Private Sub SetupGrid()

        ' One-time grid setup run from the constructor; it fixes the header row and round column,
        ' then hands sizing to SetupGridSize.
        Dim col As Column

        With grdDistribution
            .Redraw = False

            .ExtendLastCol = True

            .AllowMerging = AllowMergingEnum.FixedOnly
            .SelectionMode = SelectionModeEnum.Cell
            .AutoSearch = AutoSearchEnum.FromTop
            .AllowEditing = True
            .AllowDragging = AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = AllowFreezingEnum.None
            .AllowMerging = AllowMergingEnum.FixedOnly
            .AllowResizing = AllowResizingEnum.Both
            .AllowSorting = AllowSortingEnum.None

            .HighLight = HighLightEnum.WithFocus

            .Rows.Fixed = mc_nRowsFixed
            .Rows.Count = mc_nRowsFixed
            .Cols.Count = mc_nColsFixed

            .Cols.Fixed = 1

            col = .Cols(0)
            CType(col, RowCol).DataType = GetType(Integer)
            col.Caption = "Round"
            col.Width = 50
            col = Nothing

            ' Lets the two equal captions of each match merge in the header row.
            CType(.Rows(0), RowCol).AllowMerging = True

            SetupGridSize()

            .Styles.Fixed.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

            .Redraw = True
            
        End With

    End Sub

    ''' <summary>
    ''' Builds the base schedule by the circle method over nMax teams, where nMax is m_nSize rounded
    ''' up to even. Team nMax stays in the last slot while teams 1 to nMax − 1 rotate one place per
    ''' round, and slot p is then paired with slot nMax − 1 − p. Example with nMax = 4: rotations 1
    ''' 2 3, 2 3 1 and 3 1 2 give rows 1 4 2 3, 2 4 3 1 and 3 4 1 2, so every pair meets once.
    ''' </summary>
    Private Function BuildRoundRobinDistribution() As Integer(,)
        Dim nNextNumber As Integer
        Dim nRCol As Integer
        Dim nResults(,) As Integer

        Dim nNum As Integer
        Dim nMax As Integer
        Dim nTemp(,) As Integer
        Dim nCol As Integer
        Dim nRow As Integer

        nMax = m_nSize
        If nMax Mod 2 = 1 Then nMax += 1

        ReDim nTemp(nMax - 2, nMax - 1)
        ReDim nResults(nMax - 2, nMax - 1)

        'Last column value
        For nRow = 0 To nMax - 2
            ' The fixed team occupies the last slot of every round.
            nResults(nRow, nMax - 1) = nMax
        Next nRow

        nNextNumber = 0
        For nCol = 1 To nMax - 1
            ' Round k starts at k + 1 and wraps from nMax − 1 back to 1.
            nNum = nNextNumber
            For nRow = 0 To nMax - 2
                nNum += 1
                nResults(nCol - 1, nRow) = nNum
                If nNum = nMax - 1 Then nNum = 0
            Next
            nNextNumber += 1
        Next nCol

        For nRow = 0 To nMax - 2
            For nRCol = 0 To (nMax \ 2) - 1
                ' Even slots take the front of the rotation and odd slots its mirrored back, so
                ' slots 2m and 2m + 1 form match m + 1.
                nTemp(nRow, nRCol * 2) = nResults(nRow, nRCol)
                nTemp(nRow, nRCol * 2 + 1) = nResults(nRow, nMax - 1 - nRCol)
            Next nRCol
        Next nRow

        Return (nTemp)

    End Function

    ''' <summary>
    ''' Swaps one array item from another
    ''' </summary>
    Private Sub SwapArrayItem(ByRef nResults(,) As Integer, _
            ByVal nX1 As Integer, ByVal nY1 As Integer, _
            ByVal nX2 As Integer, ByVal nY2 As Integer)
        Dim nOldValue As Integer

        nOldValue = nResults(nX1, nY1)
        nResults(nX1, nY1) = nResults(nX2, nY2)
        nResults(nX2, nY2) = nOldValue

    End Sub

    ''' <summary>
    ''' Builds the grid off of the first row
    ''' </summary>
    Public Sub BuildOffFirstRow()
        ' Fills every round from the seeds typed into round 1. Each position's seed replaces the
        ' team number the base schedule puts at that position, and every round is relabelled the
        ' same way. The matches are then sorted, the rounds reordered, and the grid rewritten.
        Dim nMatchesPerRound As Integer
        Dim nNextNumber As Integer
        Dim nRound As Integer
        Dim nPos As Integer
        Dim nRCol As Integer
        Dim nLowest As Integer
        Dim i As Integer

        Dim nChecking As Integer
        Dim nStepping As Integer
        Dim nResults(,) As Integer
        Dim StartValues() As Integer

        ReDim StartValues(m_nSize - 1)

        '27/08/2004 Every round needs to begin from seed 1
        If m_nSize Mod 2 = 1 Then nMatchesPerRound = m_nSize + 1 Else nMatchesPerRound = m_nSize

        ' Commits any open cell edit so round 1 is read with its latest value.
        grdDistribution.FinishEditing()

        nResults = BuildRoundRobinDistribution()


        ' StartValues maps a base team number to the seed the user placed in its slot. Example
        ' with size 4: base row 1 4 2 3 and typed seeds 2 3 1 4 give team 1→2, 4→3, 2→1 and 3→4,
        ' so base round 2 4 3 1 becomes 1 3 4 2. An empty cell yields seed 0, which is written
        ' back as an empty cell.
        For i = 0 To nMatchesPerRound - 1
            nNextNumber = Me.SeedValue(1, i + 1)
            StartValues(nResults(0, i) - 1) = nNextNumber
        Next i

        For nRound = 0 To nMatchesPerRound - 2
            For nPos = 0 To nMatchesPerRound - 1
                nResults(nRound, nPos) = StartValues(nResults(nRound, nPos) - 1)
            Next
        Next nRound

        'Order each match and the matches within each round
        For nRound = 0 To nMatchesPerRound - 2
            ' Puts the lower seed first within each match.
            For nPos = 0 To nMatchesPerRound - 1 Step 2
                If nResults(nRound, nPos) > nResults(nRound, nPos + 1) Then
                    SwapArrayItem(nResults, nRound, nPos, nRound, nPos + 1)
                End If
            Next nPos

            ' Selection sort of the matches by their first seed, moving both cells of a match
            ' together; for example, 4 3 2 1 becomes 3 4 1 2 after the previous loop and 1 2 3 4
            ' after this one.
            For nPos = 0 To nMatchesPerRound - 3 Step 2
                nLowest = nPos
                For nChecking = nPos + 2 To nMatchesPerRound - 1 Step 2
                    If nResults(nRound, nLowest) > nResults(nRound, nChecking) Then nLowest = nChecking
                Next nChecking
                If nLowest <> nPos Then
                    SwapArrayItem(nResults, nRound, nLowest, nRound, nPos)
                    SwapArrayItem(nResults, nRound, nLowest + 1, nRound, nPos + 1)
                End If
            Next nPos
        Next nRound

        'changes to start from seed 1 all definitions are changed to seed instead of the common case.
        'ie instead of creating it from seed 1 as every match is counted 1 extra from
        'first match then 3rd match 5th and so on

        'instead i am callin it the other wayaround where seed 2 is starting the matches and seed 1 is the one which takes 3rd 5th ....


        nNextNumber = StartValues(nMatchesPerRound - 1)
        ' The seed given to the fixed base team sets the direction: if it is above half the round
        ' size, the target opponent steps down by one each round, otherwise up, wrapping past the
        ' top to 2.
        If nNextNumber > nMatchesPerRound \ 2 Then nStepping = -1 Else nStepping = 1

        ' After sorting, slot 0 holds a round's lowest seed and slot 1 its opponent. Each later
        ' round whose opponent equals the current target is swapped whole into this place, so
        ' rounds follow that opponent in step order. Example with size 4 and fixed-team seed 3:
        ' the step is −1, the target for the second round is 2, and the round 1 2 3 4 moves up to
        ' second place.
        For nRound = 1 To nMatchesPerRound - 2
            nNextNumber += nStepping
            If nNextNumber > nMatchesPerRound Then nNextNumber = 2
            For nRCol = nRound + 1 To nMatchesPerRound - 2
                If nResults(nRCol, 1) = nNextNumber Then
                    'Place current match here
                    For nChecking = 0 To nMatchesPerRound - 1
                        SwapArrayItem(nResults, nRound, nChecking, nRCol, nChecking)
                    Next nChecking
                End If
            Next nRCol
        Next nRound

        Dim c As Integer
        Dim r As Integer
        With grdDistribution
            .Redraw = False    'Lock it down for speed

            For r = 1 To .Rows.Count - 1
                For c = 1 To .Cols.Count - 1
                    ' Cell (r, c) takes base entry (r − 1, c − 1); entries that are not positive
                    ' are written as empty cells.
                    nPos = nResults(r - 1, c - 1)
                    If nPos > 0 Then
                        .Item(r, c) = nPos
                    Else
                        .Item(r, c) = Nothing
                    End If
                Next
            Next
            .Redraw = True
        End With

        ' Raised every time, even if the refilled grid equals what was there before.
        RaiseEvent Change(Me, New System.EventArgs)

    End Sub

    Private Sub grdDistribution_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles grdDistribution.ValidateEdit
        'Add any validation here
        Dim sNewValue As String
        ' Rejects text that does not parse as an integer or lies outside 1..m_nSize, so only a
        ' valid seed or blank input gets past the editor.
        Dim dblNewValue As Double
        Dim nNewValue As Integer

        With grdDistribution

            sNewValue = .Editor.Text
            If sNewValue IsNot Nothing AndAlso sNewValue.Length > 0 Then
                If Double.TryParse(sNewValue, System.Globalization. _
                    NumberStyles.Integer, System.Globalization. _
                    NumberFormatInfo.CurrentInfo, dblNewValue) Then
                    ' Clamping to the Int32 range first keeps an entry such as 99999999999 from
                    ' overflowing the conversion; the clamped value is then out of range and
                    ' rejected.
                    nNewValue = Convert.ToInt32(Math.Max(Math.Min(dblNewValue, Integer.MaxValue), Integer.MinValue))

                    e.Cancel = Not (nNewValue > 0 AndAlso nNewValue <= m_nSize)
                Else
                    'Is not a double
                    e.Cancel = True
                End If
            Else
                ' Blank input is accepted here, so checking that every cell is filled is left to
                ' ValidateControl.
                e.Cancel = False
            End If

        End With

    End Sub

    ''' <summary>
    ''' Moving the selection opens the editor in the new cell at once.
    ''' </summary>
    Private Sub grdDistribution_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdDistribution.RowColChange
        'Make sure we put them into edit mode in the right cell
        StartEditing()

    End Sub

    'This field gets called even when the Escape Key is used to cancel
    'the edits (ie I have compensated for that currently it seems)
    Private Sub grdDistribution_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdDistribution.AfterEdit
        ' Compares the cell's new text with the snapshot taken in BeforeEdit; String.Compare
        ' treats two Nothing values as equal, so leaving an empty cell empty raises no Change.
        Dim sNewValue As String

        If grdDistribution.Item(e.Row, e.Col) Is Nothing Then
            sNewValue = Nothing
        Else
            sNewValue = grdDistribution.Item(e.Row, e.Col).ToString
        End If

        If String.Compare(m_szValue, sNewValue) <> 0 Then
            RaiseEvent Change(Me, New System.EventArgs)
        End If


    End Sub

    ''' <summary>
    ''' Read-only mode is enforced by cancelling the edit before the editor opens; otherwise the
    ''' current text is saved for AfterEdit.
    ''' </summary>
    Private Sub grdDistribution_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdDistribution.BeforeEdit
        If m_bEditable Then
            If grdDistribution.Item(e.Row, e.Col) Is Nothing Then
                m_szValue = Nothing
            Else
                m_szValue = grdDistribution.Item(e.Row, e.Col).ToString
            End If
        Else
            e.Cancel = True
        End If
    End Sub

    Private Sub grdDistribution_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdDistribution.Resize
        ' Column widths depend on the grid width, so they are recomputed on every resize.
        SetupGridSize()

    End Sub

    ''' <summary>
    ''' Returns the round label in column 0 of a data row, or 0 for a header or out-of-range row,
    ''' because the function then ends without a value.
    ''' </summary>
    Private Function MoveGetRound(ByVal nRow As Integer) As Integer
        If nRow >= grdDistribution.Rows.Fixed AndAlso _
                nRow <= grdDistribution.Rows.Count - 1 Then
            'Get the match here
            Return Convert.ToInt32(grdDistribution.Item(nRow, 0))
        End If

    End Function

    ''' <summary>
    ''' Moves the selected round's seeds one row up or down and keeps the selection on them. At the
    ''' top or bottom, nEnd stays equal to nStart, so MoveRows swaps the row with itself and still
    ''' raises Change.
    ''' </summary>
    Public Sub MoveSelectedUp(ByVal bUp As Boolean)
        'Move the row either up or down
        Dim nStart As Integer
        Dim nEnd As Integer

        With grdDistribution
            'Get the rows 
            nStart = .Row
            nEnd = nStart

            'See if can move
            If bUp AndAlso .Row > .Rows.Fixed Then
                nEnd = nStart - 1
            ElseIf Not (bUp) AndAlso .Row < .Rows.Count - 1 Then
                nEnd = .Row + 1
            End If

            'Do the move
            MoveRows(.Row, nEnd)


            'Reselect new location
            .Select(nEnd, .Col)

        End With

    End Sub

    ''' <summary>
    ''' Context-menu form of the move, acting on the row under the last mouse down; at either edge
    ''' nothing moves and no Change is raised.
    ''' </summary>
    Private Sub MoveUpDown(ByVal bUp As Boolean)
        'Move the row either up or down
        Dim nStart As Integer


        nStart = m_nRow

        'Do the move
        If bUp And nStart > grdDistribution.Rows.Fixed Then
            MoveRows(nStart, nStart - 1)
        ElseIf Not (bUp) And nStart >= grdDistribution.Rows.Fixed And nStart < grdDistribution.Rows.Count - 1 Then
            MoveRows(nStart, nStart + 1)
        End If

    End Sub

    ''' <summary>
    ''' Swaps the seed cells of two rows while column 0 keeps its labels, so the seeds change rounds
    ''' rather than the rounds changing order. Cells in the start row that are empty or not numeric
    ''' are carried as 0 and written back empty.
    ''' </summary>
    Public Sub MoveRows(ByVal nStart As Integer, ByVal nEnd As Integer)

        Dim nTemp(grdDistribution.Cols.Count - 1) As Integer

        Dim nCol As Integer
        Dim nValue As Integer
        Dim sValue As String
        Dim r As Integer
        With grdDistribution
            'Now move the content
            .Redraw = False

            'Get the values for the selected row
            For nCol = 1 To .Cols.Count - 1
                sValue = Convert.ToString(.Item(nStart, nCol))
                If Double.TryParse(sValue, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.CurrentCulture, Nothing) Then
                    nTemp(nCol) = Convert.ToInt32(.Item(nStart, nCol))
                Else
                    nTemp(nCol) = 0
                End If
            Next

            'Replace the row with the data from the next row
            For r = 1 To .Cols.Count - 1
                ' Here r walks the columns; the end row's value is copied up before the saved
                ' start value is written down, which makes this a swap.
                .Item(nStart, r) = .Item(nEnd, r)


                'Put selected values into next row
                nValue = nTemp(r)
                If nValue = 0 Then
                    .Item(nEnd, r) = Nothing
                Else
                    .Item(nEnd, r) = nValue
                End If
            Next

            .Redraw = True
        End With

        ' Raised for every call, including a swap of a row with itself.
        RaiseEvent Change(Me, New System.EventArgs)

    End Sub

    Private Sub grdDistribution_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdDistribution.Click

    End Sub

    Private Sub grdDistribution_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdDistribution.MouseDown
        ' Recorded for any mouse button, so a later context-menu command acts on the row that was
        ' clicked even if the selection is elsewhere.
        m_nRow = grdDistribution.MouseRow

    End Sub

    Private Sub mnuRCUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCUp.Click
        MoveUpDown(True)

    End Sub

    Private Sub mnuRCDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCDown.Click
        MoveUpDown(False)

    End Sub

End Class
