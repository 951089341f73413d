' Lets the user view and edit, round by round, either the handicap index or a directly entered
' course handicap for one tournament player, and then writes every round back through the player
' object. SetupForm loads the player's rounds, builds the columns with SetupGrid and fills them
' with PopulateGrid. Each row keeps a hidden raw number beside the formatted text the user sees,
' and a per-row CHOverride flag decides which of the two values can be edited. The grid's edit
' events keep the raw and display columns in step. The text box above the grid, together with the
' round picker and the apply button, copies one value onto a chosen round and every later row.
' Save can first apply a value that was typed above but not yet applied, then sends each row's raw
' values to the player and reloads the rounds.
Option Strict On
Option Explicit On

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities

Public Class frmTPlayerHI
    Inherits frmTemplateButtonsOnBottom

    ''' <summary>
    ''' SetupForm writes into controls, so it has to run after InitializeComponent has created them.
    ''' </summary>
    Public Sub New(ByVal objPlayer As CTournamentPlayer)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objPlayer)

    End Sub

#Region "Private Enums"

    ''' <summary>
    ''' Each member's value is the index of the grid column it names, counting up from 0, so the
    ''' order here is the column order. The visible HandicapIndex and CourseHandicap text columns
    ''' each pair with a hidden Raw column, and the Raw column holds the number that Save sends.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        PlayerRoundID = 0
        RoundID
        RoundNumber
        Description
        Holes
        HandicapIndex
        HandicapIndexRaw
        CHOverride
        CourseHandicap
        CourseHandicapRaw
        TotalDifferential
    End Enum

#End Region

#Region "Private Member Variables"

    Private m_objPlayer As CTournamentPlayer
    Private m_objRounds As CTournamentPlayerRounds

    ''' <summary>
    ''' Any text change in txtIndexAll sets this flag, and it is cleared after loading or applying.
    ''' While it is set, Save asks whether to apply the typed value before saving.
    ''' </summary>
    Private m_bChanges As Boolean

    ''' <summary>
    ''' One shared style gives the handicap column that is not editable in a row the header
    ''' background. SetupGridRow swaps it between the two columns.
    ''' </summary>
    Private m_objStyleFixed As C1.Win.C1FlexGrid.CellStyle

    ''' <summary>
    ''' Must match the number of GARMEREXGridColumns members, or SetupGrid will index past the last
    ''' column.
    ''' </summary>
    Private Const mc_nCols As Integer = 11

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Opens the editor on the current cell only when that cell is the editable handicap column for
    ''' its row. That is H.I. when the row's CHOverride flag is off and C.H. when it is on. The row
    ''' test skips the header row.
    ''' </summary>
    Private Sub StartEditing()

        With grdHI
            If .Row >= .Rows.Fixed And .Row < .Rows.Count Then
                Select Case .Col
                    Case GARMEREXGridColumns.HandicapIndex
                        If Not CType(.Item(.Row, GARMEREXGridColumns.CHOverride), Boolean) Then
                            .StartEditing(.Row, .Col)
                        End If
                    Case GARMEREXGridColumns.CourseHandicap
                        If CType(.Item(.Row, GARMEREXGridColumns.CHOverride), Boolean) Then
                            .StartEditing(.Row, .Col)
                        End If
                End Select
            End If
        End With

    End Sub

    ''' <summary>
    ''' Keeps the player and its rounds for later editing and saving. It then fills the labels and
    ''' the round picker, builds and fills the grid, and seeds the apply controls from the first
    ''' data row.
    ''' </summary>
    Public Sub SetupForm(ByVal objPlayer As CTournamentPlayer)

        SetWaitCursor(True)

        m_objPlayer = objPlayer
        m_objRounds = objPlayer.PlayerRounds()

        ' Fill in player info
        With m_objPlayer
            lblName.Text = .NameFull
            With .Player
                ' A GARMEREXNumber of 0 leaves the label blank instead of showing 0.
                If .GARMEREXNumber = 0 Then
                    lblGARMEREX.Text = Nothing
                Else
                    lblGARMEREX.Text = .GARMEREXNumber.ToString
                End If
            End With
        End With

        cboRound.PopulateRounds(g_objTournament, g_objTournament.Rounds, True, True, True, True, TPPScoringExists.AllRounds, Nothing, False, True)

        ' SetupGrid must come first, because it creates the header row and the columns that
        ' PopulateGrid writes into.
        SetupGrid()
        PopulateGrid()

        ' The seeding runs only when there is at least one data row, and .Rows.Fixed is the index
        ' of the first one. The check box is set before the value because its CheckedChanged
        ' handler resets txtIndexAll, which would wipe out a value written earlier.
        With grdHI
            If .Rows.Count > .Rows.Fixed Then
                chkCHOverride.Checked = CType(.Item(.Rows.Fixed, GARMEREXGridColumns.CHOverride), Boolean)
                If chkCHOverride.Checked Then
                    ' In C.H. mode the raw number goes into Value, and the formatted cell text
                    ' then replaces the box's text.
                    txtIndexAll.Value = CDec(.Item(.Rows.Fixed, GARMEREXGridColumns.CourseHandicapRaw).ToString)
                    txtIndexAll.Text = .Item(.Rows.Fixed, GARMEREXGridColumns.CourseHandicap).ToString
                Else
                    txtIndexAll.Value = CDec(.Item(.Rows.Fixed, GARMEREXGridColumns.HandicapIndexRaw).ToString)
                End If
            End If
        End With

        ' Writing txtIndexAll above can raise TextChanged, which sets this flag. Clearing it last
        ' means Save prompts only for a value the user typed.
        m_bChanges = False

        SetWaitCursor(False)

    End Sub

    ''' <summary>
    ''' Lays out the grid with one header row, no data rows, no fixed columns, and the ID and
    ''' raw-number columns hidden. The H.I. and C.H. display columns are strings, so they can hold
    ''' formatted text, while the raw Decimal columns hold the values that Save reads.
    ''' </summary>
    Private Sub SetupGrid()

        With grdHI
            ' Add a "ReadOnly" style (just a regular style except the background = the fixed background)
            .Styles.Add("ReadOnly", .Styles.Normal)
            ' The reference is kept so that SetupGridRow can apply this style to single cells.
            m_objStyleFixed = .Styles("ReadOnly")
            m_objStyleFixed.BackColor = .Styles.Fixed.BackColor

            .Rows.Fixed = 1
            ' Cutting the row count back to the header drops any earlier data rows before
            ' PopulateGrid sizes the grid again.
            .Rows.Count = 1
            .Cols.Fixed = 0
            .Cols.Count = mc_nCols
            .ExtendLastCol = True

            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowEditing = True
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
            .ShowSort = True
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
            .HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus

            With .Cols(GARMEREXGridColumns.PlayerRoundID)
                .Visible = False
                .DataType = GetType(System.Int32)
            End With

            With .Cols(GARMEREXGridColumns.RoundID)
                .Visible = False
                .DataType = GetType(System.Int32)
            End With

            With .Cols(GARMEREXGridColumns.RoundNumber)
                .Visible = False
                .DataType = GetType(System.Int32)
            End With

            With .Cols(GARMEREXGridColumns.Description)
                .DataType = GetType(System.String)
                .Width = 320
                .Caption = "Name"
                ' Names wrap onto several lines, which is why PopulateGrid calls AutoSizeRows.
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.Holes)
                .Caption = "Holes"
                .Width = 50
                .DataType = GetType(System.Int32)
                .Visible = False
            End With

            With .Cols(GARMEREXGridColumns.HandicapIndex)
                .DataType = GetType(System.String)
                .Width = 60
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .Caption = "H.I."
            End With

            With .Cols(GARMEREXGridColumns.CHOverride)
                .DataType = GetType(System.Boolean)
                .Width = 60
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                .Caption = "Enter C.H."
            End With

            With .Cols(GARMEREXGridColumns.HandicapIndex)
                .DataType = GetType(System.String)
                .Width = 60
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .Caption = "H.I."
            End With

            With .Cols(GARMEREXGridColumns.HandicapIndexRaw)
                .DataType = GetType(Decimal)
                .Visible = False
            End With

            With .Cols(GARMEREXGridColumns.CourseHandicap)
                .DataType = GetType(System.String)
                .Width = 60
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .Caption = "C.H."
            End With

            With .Cols(GARMEREXGridColumns.CourseHandicapRaw)
                .DataType = GetType(Decimal)
                .Visible = False
            End With

            With .Cols(GARMEREXGridColumns.TotalDifferential)
                .DataType = GetType(Decimal)
                .Visible = False
            End With

        End With

    End Sub

    ''' <summary>
    ''' Writes one grid row per player round, in the order of m_objRounds, and then styles each row.
    ''' The grid row is the list index plus 1 because SetupGrid leaves exactly one header row, so
    ''' the round at index 2 lands in row 3.
    ''' </summary>
    Private Sub PopulateGrid()

        Dim nIndex As Integer
        Dim nID As Integer
        Dim nRows As Integer

        Dim objPR As CTournamentPlayerRound
        Dim objTR As CTournamentRound

        With grdHI
            ' Redraw is turned off so the grid is not repainted after every cell write.
            .Redraw = False

            nRows = m_objRounds.Count

            .Rows.Count = .Rows.Fixed + nRows

            For nIndex = 0 To nRows - 1
                objPR = m_objRounds(nIndex)
                nID = nIndex + 1
                objTR = objPR.TournamentRound

                .Item(nID, GARMEREXGridColumns.PlayerRoundID) = objPR.TournamentPlayerRoundID
                .Item(nID, GARMEREXGridColumns.RoundID) = objPR.TournamentRoundID
                .Item(nID, GARMEREXGridColumns.Description) = RoundDescription(objTR)
                .Item(nID, GARMEREXGridColumns.Holes) = CInt(objTR.RoundLength)
                .Item(nID, GARMEREXGridColumns.RoundNumber) = objTR.Round
                .Item(nID, GARMEREXGridColumns.CHOverride) = objPR.CourseHandicapOverride
                ' For an override row, the course handicap comes from the stored override value,
                ' and the index side gets the same fixed 999 and 9999 that Save sends for such
                ' rows, with a blank display. For any other row, the C.H. raw cell gets CInt(999),
                ' and the index and differential come from the round.
                If objPR.CourseHandicapOverride Then
                    .Item(nID, GARMEREXGridColumns.CourseHandicapRaw) = objPR.CourseHandicapOverrideValue
                    .Item(nID, GARMEREXGridColumns.CourseHandicap) = CourseHandicapFormat(CDec(objPR.CourseHandicapOverrideValue))
                    .Item(nID, GARMEREXGridColumns.TotalDifferential) = CDec(9999)
                    .Item(nID, GARMEREXGridColumns.HandicapIndexRaw) = CDec(999)
                    .Item(nID, GARMEREXGridColumns.HandicapIndex) = Nothing
                Else
                    .Item(nID, GARMEREXGridColumns.CourseHandicapRaw) = CInt(CDec(999))
                    .Item(nID, GARMEREXGridColumns.CourseHandicap) = Nothing
                    .Item(nID, GARMEREXGridColumns.TotalDifferential) = objPR.TotalDifferential
                    .Item(nID, GARMEREXGridColumns.HandicapIndexRaw) = objPR.HandicapIndex
                    .Item(nID, GARMEREXGridColumns.HandicapIndex) = HandicapIndexFormat(objPR.HandicapIndex, Nothing)
                End If
                ' Applies the editable and read-only styles that match this row's CHOverride flag
                ' and blanks the inactive display cell.
                SetupGridRow(nID)

            Next

            ' Row heights are sized once, after all the text is in, so that wrapped names fit.
            .AutoSizeRows()

            .Redraw = True
        End With

    End Sub

    ''' <summary>
    ''' Returns False only when the user cancels the prompt. Otherwise it writes every row, reloads
    ''' the rounds and returns True. Exceptions from the updates reach the caller, and the Finally
    ''' block still re-enables the buttons and restores the cursor.
    ''' </summary>
    Private Function Save() As Boolean

        Dim nRow As Integer
        Dim bCHOverride As Boolean

        Dim dcmdHandicapIndex As Decimal
        Dim dcmTotalDifferential As Decimal
        Dim nCourseHandicap As Integer

        Dim nPRID As Integer
        Dim objPR As CTournamentPlayerRound

        ' Yes runs cmdApplyIndex_Click, which applies the typed value from the selected round
        ' onward before the rows are read. No saves the grid as it stands. Cancel returns False,
        ' so cmdOK_Click leaves the dialog open.
        If m_bChanges Then
            Dim sb As New System.Text.StringBuilder
            With sb
                .Append("The ")
                If chkCHOverride.Checked Then
                    .Append("Course Handicap")
                Else
                    .Append("Handicap Index")
                End If

                .Append(" you entered above has not been applied to any rounds.  Would you like to apply it starting with ")
                .Append(cboRound.Text)
                .Append(" now?")
            End With

            Select Case (MessageBox.Show(sb.ToString, "Tournament Pairing Program", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question))
                Case DialogResult.Yes
                    cmdApplyIndex_Click(Me, Nothing)
                Case DialogResult.Cancel
                    Return False
                Case Else
                    ' Rien
            End Select


        End If


        Try

            ' Disabling the button panel keeps OK from being clicked again while the rows are
            ' being written.
            pnlButtons.Enabled = False
            SetWaitCursor(True)

            With grdHI
                ' Each row is matched to its player round by the hidden PlayerRoundID, not by its
                ' position.
                For nRow = .Rows.Fixed To .Rows.Count - 1
                    nPRID = CInt(.Item(nRow, GARMEREXGridColumns.PlayerRoundID))
                    objPR = m_objRounds.Find(nPRID, TPPTournamentPlayerRoundFind.ID)

                    bCHOverride = CType(.Item(nRow, GARMEREXGridColumns.CHOverride), Boolean)
                    ' Only the active side's raw values are read from the grid. The inactive side
                    ' is sent the fixed 999 and 9999, the same values PopulateGrid stores for it.
                    If bCHOverride Then
                        dcmdHandicapIndex = CDec(999)
                        dcmTotalDifferential = CDec(9999)
                        nCourseHandicap = CType(.Item(nRow, GARMEREXGridColumns.CourseHandicapRaw), Integer)
                    Else
                        nCourseHandicap = CInt(CDec(999))
                        dcmdHandicapIndex = CType(.Item(nRow, GARMEREXGridColumns.HandicapIndexRaw), Decimal)
                        dcmTotalDifferential = CType(.Item(nRow, GARMEREXGridColumns.TotalDifferential), Decimal)
                    End If
                    ' One update call is made per round, with objPR.TournamentRound naming the
                    ' round being changed.
                    m_objPlayer.UpdateHandicapIndex(dcmdHandicapIndex, dcmTotalDifferential, bCHOverride, nCourseHandicap, objPR.TournamentRound, False)
                Next
            End With

            ' Reloading makes m_objRounds reflect the values that were just written.
            m_objRounds.Load()
            Return True

        Catch exp As Exception
            Throw exp
        Finally
            pnlButtons.Enabled = True
            SetWaitCursor(False)
        End Try

    End Function

    ''' <summary>
    ''' Brings one row into line with its CHOverride flag. The active handicap column gets the
    ''' normal editable style, and the other gets the read-only style and a blank display. A blank
    ''' active cell is rebuilt from its raw column. For example, ticking Enter C.H. on a row loaded
    ''' without an override shows CourseHandicapFormat(999), from the CInt(999) that PopulateGrid
    ''' stored, until a value is entered.
    ''' </summary>
    Private Sub SetupGridRow(ByVal nRow As Integer)

        With grdHI
            If CType(.Item(nRow, GARMEREXGridColumns.CHOverride), Boolean) Then
                .SetCellStyle(nRow, GARMEREXGridColumns.CourseHandicap, .Styles.Normal)
                .SetCellStyle(nRow, GARMEREXGridColumns.HandicapIndex, m_objStyleFixed)
                .Item(nRow, GARMEREXGridColumns.HandicapIndex) = Nothing
                If .Item(nRow, GARMEREXGridColumns.CourseHandicap) Is Nothing Then
                    .Item(nRow, GARMEREXGridColumns.CourseHandicap) = CourseHandicapFormat(CDec(CInt(.Item(nRow, GARMEREXGridColumns.CourseHandicapRaw))))
                End If
            Else
                .SetCellStyle(nRow, GARMEREXGridColumns.CourseHandicap, m_objStyleFixed)
                .SetCellStyle(nRow, GARMEREXGridColumns.HandicapIndex, .Styles.Normal)
                .Item(nRow, GARMEREXGridColumns.CourseHandicap) = Nothing
                If .Item(nRow, GARMEREXGridColumns.HandicapIndex) Is Nothing Then
                    .Item(nRow, GARMEREXGridColumns.HandicapIndex) = HandicapIndexFormat(CDec(.Item(nRow, GARMEREXGridColumns.HandicapIndexRaw)), Nothing)
                End If
            End If
        End With

    End Sub

#End Region

#Region "Grid Events"

    ''' <summary>
    ''' Applies the same rule as StartEditing to every edit, however it starts. The check box column
    ''' is always editable, H.I. only when the flag is off, and C.H. only when it is on. Every other
    ''' column is refused.
    ''' </summary>
    Private Sub grdHI_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdHI.BeforeEdit

        Select Case CType(e.Col, GARMEREXGridColumns)
            Case GARMEREXGridColumns.CHOverride
                e.Cancel = False
            Case GARMEREXGridColumns.HandicapIndex
                e.Cancel = CType(grdHI.Item(e.Row, GARMEREXGridColumns.CHOverride), Boolean)
            Case GARMEREXGridColumns.CourseHandicap
                e.Cancel = Not CType(grdHI.Item(e.Row, GARMEREXGridColumns.CHOverride), Boolean)
            Case Else
                e.Cancel = True
        End Select

    End Sub

    ''' <summary>
    ''' Both handicap columns are checked with General.HandicapIndexValid against the editor text,
    ''' and an entry that fails is cancelled instead of committed.
    ''' </summary>
    Private Sub grdHI_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles grdHI.ValidateEdit

        Select Case CType(e.Col, GARMEREXGridColumns)
            Case GARMEREXGridColumns.HandicapIndex, GARMEREXGridColumns.CourseHandicap
                e.Cancel = Not General.HandicapIndexValid(grdHI.Editor.Text)
        End Select

    End Sub

    ''' <summary>
    ''' Selecting the whole editor text means the first keystroke replaces the old value. The
    ''' Nothing check avoids reading Length when there is no text.
    ''' </summary>
    Private Sub grdHI_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdHI.SetupEditor

        Select Case e.Col
            Case GARMEREXGridColumns.HandicapIndex, GARMEREXGridColumns.CourseHandicap
                With CType(grdHI.Editor, TextBox)
                    .SelectionStart = 0
                    If .Text IsNot Nothing Then
                        .SelectionLength = .Text.Length
                    End If
                End With
        End Select

    End Sub

    ''' <summary>
    ''' Moving onto a cell opens its editor at once, through StartEditing.
    ''' </summary>
    Private Sub grdHI_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdHI.RowColChange

        StartEditing()

    End Sub

    ''' <summary>
    ''' After a committed edit, this updates the hidden raw columns to match the typed text and
    ''' rewrites the display in the standard format.
    ''' </summary>
    Private Sub grdHI_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdHI.AfterEdit

        Dim dcmHandicapIndex As Decimal
        Dim dcmCourseHandicap As Decimal
        Dim nCourseHandicap As Integer

        With grdHI
            Select Case CType(e.Col, GARMEREXGridColumns)
                Case GARMEREXGridColumns.HandicapIndex
                    dcmHandicapIndex = HandicapIndexFromString(.Item(e.Row, GARMEREXGridColumns.HandicapIndex).ToString)
                    .Item(e.Row, GARMEREXGridColumns.HandicapIndexRaw) = dcmHandicapIndex
                    ' The total differential is recalculated from the new index, so Save sends a
                    ' matching pair.
                    .Item(e.Row, GARMEREXGridColumns.TotalDifferential) = General.TotalDifferentialFromIndex(dcmHandicapIndex)
                    .Item(e.Row, GARMEREXGridColumns.HandicapIndex) = HandicapIndexFormat(dcmHandicapIndex, Nothing)
                Case GARMEREXGridColumns.CourseHandicap
                    dcmCourseHandicap = HandicapIndexFromString(.Item(e.Row, GARMEREXGridColumns.CourseHandicap).ToString)
                    ' CType rounds half to even, so 12.5 becomes 12 and 13.5 becomes 14.
                    ' KeyPressEdit already blocks a typed decimal point in this column.
                    nCourseHandicap = CType(dcmCourseHandicap, Integer)
                    .Item(e.Row, GARMEREXGridColumns.CourseHandicapRaw) = nCourseHandicap
                    .Item(e.Row, GARMEREXGridColumns.CourseHandicap) = CourseHandicapFormat(CDec(nCourseHandicap))
                Case GARMEREXGridColumns.CHOverride
                    ' Toggling the flag swaps the editable column and blanks the other one.
                    SetupGridRow(e.Row)
            End Select
        End With

    End Sub

    Private Sub grdHI_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdHI.Enter

    End Sub

#End Region

#Region "Event Procs"

    ''' <summary>
    ''' Copies txtIndexAll's value onto the round chosen in cboRound and every grid row after it,
    ''' and sets each of those rows' CHOverride to match chkCHOverride. Rows before the chosen round
    ''' are left alone, and if the round is not found no row changes.
    ''' </summary>
    Private Sub cmdApplyIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApplyIndex.Click

        Dim dcmHandicapIndex As Decimal
        Dim dcmTotalDifferential As Decimal

        Dim nRow As Integer
        Dim nStart As Integer

        Dim sString As String

        dcmHandicapIndex = txtIndexAll.Value
        ' The differential is derived before any rounding, but only the index branch below stores
        ' it.
        dcmTotalDifferential = General.TotalDifferentialFromIndex(dcmHandicapIndex)

        If chkCHOverride.Checked Then
            ' In C.H. mode the value becomes a whole number, rounded half to even, so 10.5 gives
            ' 10 and 11.5 gives 12.
            dcmHandicapIndex = CType(dcmHandicapIndex, Integer)
        End If
        If chkCHOverride.Checked Then
            sString = CourseHandicapFormat(CDec(CInt(dcmHandicapIndex)))
        Else
            sString = HandicapIndexFormat(dcmHandicapIndex, Nothing)
        End If

        With grdHI
            .Redraw = False
            ' Searches the RoundID column from the first data row for cboRound.Value, and gets -1
            ' when no row matches.
            nStart = .FindRow(cboRound.Value, .Rows.Fixed, GARMEREXGridColumns.RoundID, False, True, False)
            If nStart > -1 Then
                For nRow = nStart To .Rows.Count - 1
                    .Item(nRow, GARMEREXGridColumns.CHOverride) = chkCHOverride.Checked
                    ' SetupGridRow runs after the flag is set, so the styles follow the new mode
                    ' and the column that is now inactive is blanked. Any display text it rebuilds
                    ' from the old raw value is overwritten right after.
                    SetupGridRow(nRow)
                    If chkCHOverride.Checked Then
                        .Item(nRow, GARMEREXGridColumns.CourseHandicapRaw) = CInt(dcmHandicapIndex)
                        .Item(nRow, GARMEREXGridColumns.CourseHandicap) = sString
                    Else
                        .Item(nRow, GARMEREXGridColumns.HandicapIndex) = sString
                        .Item(nRow, GARMEREXGridColumns.HandicapIndexRaw) = dcmHandicapIndex
                        .Item(nRow, GARMEREXGridColumns.TotalDifferential) = dcmTotalDifferential
                    End If
                Next
            End If
            .Redraw = True
        End With

        ' The flag is cleared even when no row matched, so Save will not prompt again for this
        ' value.
        m_bChanges = False

    End Sub

    ''' <summary>
    ''' The dialog closes with OK only when Save returns True. Cancelling Save's prompt keeps the
    ''' form open.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        If Save() Then
            DialogResult = System.Windows.Forms.DialogResult.OK
        End If

    End Sub

    Private Sub txtIndexAll_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIndexAll.TextChanged

        ' Every change of text sets the flag, including changes made by code.
        m_bChanges = True

    End Sub

    ''' <summary>
    ''' Relabels the box for the chosen mode and resets its value to the fixed 999, so a number
    ''' entered in one mode is not carried into the other. It then focuses the box so the user can
    ''' type right away.
    ''' </summary>
    Private Sub chkCHOverride_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCHOverride.CheckedChanged

        If chkCHOverride.Checked Then
            lblIndexAll.Text = "Crs. Handicap:"
        Else
            lblIndexAll.Text = "Handicap Index:"
        End If
        txtIndexAll.Value = CDec(999)
        txtIndexAll.Focus()

    End Sub

    Private Sub txtIndexAll_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIndexAll.KeyPress

        ' A course handicap is a whole number, so the decimal point keystroke is swallowed in C.H.
        ' mode.
        If chkCHOverride.Checked Then
            If e.KeyChar = "." Then
                e.Handled = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Blocks the decimal point while editing a C.H. cell in the grid, in the same way
    ''' txtIndexAll_KeyPress does for the box above.
    ''' </summary>
    Private Sub grdHI_KeyPressEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles grdHI.KeyPressEdit
        If e.Col = GARMEREXGridColumns.CourseHandicap Then
            If e.KeyChar = "."c Then
                e.Handled = True
            End If
        End If
    End Sub

#End Region

End Class
