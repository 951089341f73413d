' Handles the editing side of the scoring grid. Each keystroke is filtered in KeyPressEdit, each
' text change is normalised in ChangeEdit, and the cursor is steered between hole,
' Out/In/Total/ESC and TeamNet cells according to m_objScoringSettings.ScoreEntryMethod. Finished
' values flow through UpdateScoresFromInput into UpdateScores. The same code sets column layout
' per side, builds score calculators and reacts to round, group, display and option changes. The
' handlers share m_bDirty and m_bDirtyStatus, which drive the save prompts, and m_nHoles and
' m_nSide, which must be set before the grid handlers rely on them.
Imports System.ComponentModel
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Scoring

Partial Public Class frmScoring
    Inherits frmTemplateButtonsOnBottom

#Region " Windows Form Designer generated code "

#End Region

#Region " Scoring Grid Events "

    'make sure data is formatted and in bounds
    Private Sub grdScoring_EnterCell(ByVal sender As Object, ByVal e As EventArgs) Handles grdScoring.EnterCell

        ' Only certain columns accept typing for each entry method, so whenever the cursor lands
        ' on a column that is not meant for input it is moved to the nearest column that is.
        With grdScoring
            'and only set row if needed
            Dim nRow As ScoringGridRows = CType(.Row, ScoringGridRows)
            ' In every method except ScoringMethodGSummary, entry is confined to the PlayerGross
            ' row.
            If m_objScoringSettings.ScoringMethod <> TPPScoringMethod.ScoringMethodGSummary Then
                If nRow <> ScoringGridRows.PlayerGross Then .Row = ScoringGridRows.PlayerGross
            End If

            'and position columns appropriatly
            Dim nCol As ScoringGridColumns = CType(.Col, ScoringGridColumns)

            ' Hole-by-hole entry sends Description, In and Total to Hole1, and Out to Hole10, the
            ' first back-nine hole. Total-score entry sends Description and NetTotal to Total.
            ' Front/back entry sends Description to Out, Total to In and NetTotal to ESCTotal.
            Select Case m_objScoringSettings.ScoreEntryMethod

                Case ScoreEntryMethod.PlayerHBH, ScoreEntryMethod.TeamHBH

                    Select Case nCol

                        Case ScoringGridColumns.Description, ScoringGridColumns.In, ScoringGridColumns.Total
                            .Col = ScoringGridColumns.Hole1

                        Case ScoringGridColumns.Out
                            .Col = ScoringGridColumns.Hole10

                    End Select

                Case ScoreEntryMethod.PlayerTS, ScoreEntryMethod.TeamTS

                    Select Case nCol

                        Case ScoringGridColumns.Description
                            .Col = ScoringGridColumns.Total

                        Case ScoringGridColumns.NetTotal
                            .Col = ScoringGridColumns.Total

                    End Select

                Case ScoreEntryMethod.PlayerFB, ScoreEntryMethod.TeamFB

                    Select Case nCol

                        Case ScoringGridColumns.Description
                            .Col = ScoringGridColumns.Out

                        Case ScoringGridColumns.Total
                            .Col = ScoringGridColumns.[In]

                        Case ScoringGridColumns.NetTotal
                            .Col = ScoringGridColumns.ESCTotal

                    End Select

            End Select

        End With

    End Sub

    ''' <summary>
    ''' Runs as the editor text changes. It uppercases the text, turns + and = into X, marks the
    ''' form dirty, and decides whether the entry is complete enough to move the cursor on.
    ''' </summary>
    Private Sub grdScoring_ChangeEdit(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdScoring.ChangeEdit

        With grdScoring

            Dim nCol As ScoringGridColumns = CType(.Col, ScoringGridColumns)
            Dim nRow As ScoringGridRows = CType(.Row, ScoringGridRows)
            Dim szInput As String = .Editor.Text
            Dim txt As TextBox = CType(.Editor, TextBox)

            ' The case-sensitive compare is nonzero only when the text holds lowercase letters,
            ' for example "x4". The text is rewritten as "X4", the caret is put back at the end,
            ' and the handler returns without doing the dirty or advance work for this change.
            If Not String.Compare(szInput, szInput.ToUpper, False) = 0 Then
                .Editor.Text = szInput.ToUpper
                txt.SelectionStart = txt.Text.Length
                Exit Sub
            End If

            'check for +
            If szInput.ToUpper.IndexOf("+"c) >= 0 OrElse szInput.ToUpper.IndexOf("="c) >= 0 Then
                ' For example "+4" becomes "X4", again with the caret moved to the end so typing
                ' continues after the text.
                .Editor.Text = szInput.Replace("+"c, "X"c).Replace("="c, "X"c)
                txt.SelectionStart = txt.Text.Length
                Exit Sub
            End If

            'set dirty flag
            m_bDirty = True

            ' The entry-method branches below differ only in when they advance the cursor and
            ' where they send it.
            Select Case m_objScoringSettings.ScoreEntryMethod

                Case ScoreEntryMethod.PlayerHBH, ScoreEntryMethod.TeamHBH

                    With grdScoring

                        If szInput.Length > 0 Then

                            ' bLastHole is True when the entry could still grow, which keeps the
                            ' cursor in the cell. With mnuOptionsMostLikely checked, "X" and "X1"
                            ' wait while "X5" moves on. With it unchecked, any X entry moves on at
                            ' once. Without an X, only a lone "1" waits, since it may become 10 to
                            ' 19.
                            Dim bLastHole As Boolean
                            If (szInput.Length > 0 AndAlso szInput.Substring(0, 1).ToUpper = "X") Then
                                If mnuOptionsMostLikely.Checked Then
                                    If szInput.Length = 1 Then
                                        bLastHole = True
                                    Else
                                        bLastHole = (szInput.Substring(1, 1) = "1" And szInput.Length = 2)
                                    End If
                                Else
                                    bLastHole = False
                                End If
                            Else
                                bLastHole = szInput.Substring(0, 1) = "1" And szInput.Length = 1
                            End If

                            If Not bLastHole Then

                                ' Hole9 skips the Out column and goes to Hole10 on an 18-hole
                                ' round. On a 9-hole round it either drops to the TeamNet row or
                                ' records the score in place, so the cursor stays put.
                                Select Case nCol

                                    Case ScoringGridColumns.Hole9
                                        If m_nHoles = 18 Then
                                            .Col = ScoringGridColumns.Hole10
                                        Else
                                            ' Moving down to TeamNet needs all three conditions:
                                            ' the cursor is on TeamGross, the TeamNet row is
                                            ' visible, and EnterTeamNet is set.
                                            If nRow = ScoringGridRows.TeamGross AndAlso .Rows(ScoringGridRows.TeamNet).Visible AndAlso m_objScoringSettings.EnterTeamNet Then
                                                .Col = ScoringGridColumns.Hole1
                                                .Row = ScoringGridRows.TeamNet
                                            Else
                                                'update scores
                                                UpdateScoresFromInput(CType(.Row, ScoringGridRows), CType(.Col, ScoringGridColumns), szInput)
                                            End If
                                        End If

                                    ' At Hole18 the TeamNet row is entered at Hole10 when only the
                                    ' back side is shown (m_nSide Back), and otherwise at Hole1.
                                    Case ScoringGridColumns.Hole18
                                        If nRow = ScoringGridRows.TeamGross AndAlso .Rows(ScoringGridRows.TeamNet).Visible AndAlso m_objScoringSettings.EnterTeamNet Then
                                            If m_nSide = TPPSide.Back Then
                                                .Col = ScoringGridColumns.Hole10
                                            Else
                                                .Col = ScoringGridColumns.Hole1
                                            End If
                                            .Row = ScoringGridRows.TeamNet
                                        Else
                                            'update scores
                                            UpdateScoresFromInput(CType(.Row, ScoringGridRows), CType(.Col, ScoringGridColumns), szInput)
                                        End If

                                    ' Every other hole column steps one column to the right.
                                    Case Else
                                        .Col += 1

                                End Select

                            End If

                        End If

                    End With

                ' For player totals, an X entry moves on at once and a single digit waits, for
                ' example "4" could become "45". A two-character entry waits only when it starts
                ' with "1", so that three-digit totals such as "105" are possible, while "45"
                ' moves on.
                Case ScoreEntryMethod.PlayerFB, ScoreEntryMethod.PlayerTS

                    With grdScoring

                        If szInput.Length > 0 Then

                            Dim bNextHole As Boolean
                            If (szInput.Length > 0 AndAlso szInput.Substring(0, 1).ToUpper = "X") Then
                                bNextHole = False
                            Else
                                If szInput.Length = 1 Then
                                    bNextHole = True
                                Else
                                    bNextHole = szInput.Substring(0, 1) = "1" And szInput.Length = 2
                                End If
                            End If

                            If Not bNextHole Then
                                ' The cursor goes Out, then In, then ESCTotal. Reaching ESCTotal
                                ' ends the edit through FinishEditing, which commits the value.
                                Select Case nCol

                                    Case ScoringGridColumns.Out
                                        .Col = ScoringGridColumns.[In]

                                    Case ScoringGridColumns.In, ScoringGridColumns.Total
                                        .Col = ScoringGridColumns.ESCTotal

                                    Case ScoringGridColumns.ESCTotal
                                        .FinishEditing()

                                End Select
                            End If

                        End If

                    End With

                ' Team totals use the same waiting rule as player totals, but completing In or
                ' Total on TeamGross continues on the TeamNet row when that row is visible.
                Case ScoreEntryMethod.TeamFB, ScoreEntryMethod.TeamTS

                    With grdScoring

                        If szInput.Length > 0 Then

                            Dim bNextHole As Boolean
                            If (szInput.Length > 0 AndAlso szInput.Substring(0, 1).ToUpper = "X") Then
                                bNextHole = False
                            Else
                                If szInput.Length = 1 Then
                                    bNextHole = True
                                Else
                                    bNextHole = szInput.Substring(0, 1) = "1" And szInput.Length = 2
                                End If
                            End If

                            If Not bNextHole Then
                                Select Case nCol

                                    Case ScoringGridColumns.Out
                                        .Col = ScoringGridColumns.[In]

                                    Case ScoringGridColumns.In, ScoringGridColumns.Total
                                        If nRow = ScoringGridRows.TeamGross And .Rows(ScoringGridRows.TeamNet).Visible Then
                                            .Row = ScoringGridRows.TeamNet
                                            ' Front/back entry starts TeamNet at Out, and
                                            ' total-score entry starts it at Total.
                                            If m_objScoringSettings.ScoreEntryMethod = ScoreEntryMethod.TeamFB Then
                                                .Col = ScoringGridColumns.Out
                                            Else
                                                .Col = ScoringGridColumns.Total
                                            End If
                                        Else
                                            ' When the TeamNet row is hidden or the cursor is
                                            ' already on it, the edit is committed instead.
                                            .FinishEditing()
                                        End If

                                End Select
                            End If

                        End If

                    End With

            End Select

        End With

    End Sub

    ''' <summary>
    ''' Filters each keystroke before it reaches the editor, so that only digits and X are accepted,
    ''' and for hole-by-hole entry only the shapes of a valid single-hole score.
    ''' </summary>
    Private Sub grdScoring_KeyPressEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles grdScoring.KeyPressEdit

        ' Control keys such as Backspace pass through unchanged so the user can still edit the
        ' text.
        If Char.IsControl(e.KeyChar) Then Exit Sub

        ' swap the equals and plus signs for X
        If e.KeyChar = "+"c OrElse e.KeyChar = "="c Then
            ' The key itself is rewritten here, so the editor receives an X instead of the + or =.
            e.KeyChar = "X"c
        End If

        Dim bIsNumeric As Boolean = Not Char.IsNumber(e.KeyChar)
        Dim bIsNotX As Boolean = Not Char.ToUpper(e.KeyChar) = "X"
        ' The key is suppressed when it is neither a number nor X.
        e.Handled = (bIsNumeric And bIsNotX)

        'add score criteria to stop entering any numeric entry after 1
        If Not e.Handled Then

            Select Case (m_objScoringSettings.ScoreEntryMethod)

                Case ScoreEntryMethod.TeamHBH, ScoreEntryMethod.PlayerHBH

                    ' Builds the text as it would look after this key, because the editor has not
                    ' yet received it. A selected range is replaced by the key; otherwise the key
                    ' is inserted at the caret. For example, "1" with the caret at position 1 and
                    ' "2" typed gives "12".
                    Dim txt As TextBox = CType(grdScoring.Editor, TextBox)
                    Dim szRawInput As String = txt.Text
                    'get raw 'not formatted' text
                    If txt.SelectionLength = 0 Then
                        If txt.SelectionStart = 0 Then
                            'add typed input to input since form does not refresh the grid every time key is pressed
                            szRawInput = String.Format("{0}{1}", _
                                                      Char.ToUpper(e.KeyChar), _
                                                      szRawInput)
                        Else
                            szRawInput = String.Format("{0}{1}{2}", _
                                                      szRawInput.Substring(0, txt.SelectionStart), _
                                                      Char.ToUpper(e.KeyChar), _
                                                      szRawInput.Substring(txt.SelectionStart))
                        End If
                    Else
                        'selection length is > 0
                        If txt.SelectionStart = 0 Then
                            'add typed input to input since form does not refresh the grid every time key is pressed
                            szRawInput = String.Format("{0}{1}", _
                                                      Char.ToUpper(e.KeyChar), _
                                                      szRawInput.Substring(txt.SelectionLength))
                        Else
                            szRawInput = String.Format("{0}{1}{2}", _
                                                      szRawInput.Substring(0, txt.SelectionStart), _
                                                      Char.ToUpper(e.KeyChar), _
                                                      szRawInput.Substring(txt.SelectionStart + txt.SelectionLength))
                        End If
                    End If

                    'split into characters
                    Dim aChar() As Char = szRawInput.ToCharArray

                    ' Rules for the projected text: a lone "0" is refused, and two characters are
                    ' refused when the first is 2 to 9, so "12" and "X5" pass but "45" does not.
                    ' Three characters need a leading X and a second character outside 2 to 9, so
                    ' "X12" passes while "X52" and "123" are refused. Four or more are refused.
                    Select Case szRawInput.Length
                        Case 1
                            e.Handled = aChar(0) = "0"c

                        Case 2
                            Select Case aChar(0)
                                Case "2"c To "9"c
                                    e.Handled = True
                            End Select

                        Case 3
                            If Char.ToUpper(aChar(0)) <> "X"c Then
                                e.Handled = True
                            Else
                                Select Case aChar(1)
                                    Case "2"c To "9"c
                                        e.Handled = True
                                End Select
                            End If

                        Case Else
                            e.Handled = True

                    End Select

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Turns a hole column into its hole number by reading the enum name after its first four
    ''' characters, so Hole12 gives "12" and then 12. Any other column gives 0. This depends on the
    ''' hole members keeping the HoleN naming.
    ''' </summary>
    Private Function GetHoleFromScoringGridColumns(ByVal nCol As ScoringGridColumns) As Integer

        Dim nHole As Integer

        Select Case nCol

            Case ScoringGridColumns.Hole1, ScoringGridColumns.Hole2, ScoringGridColumns.Hole3, _
                 ScoringGridColumns.Hole4, ScoringGridColumns.Hole5, ScoringGridColumns.Hole6, _
                 ScoringGridColumns.Hole7, ScoringGridColumns.Hole8, ScoringGridColumns.Hole9, _
                 ScoringGridColumns.Hole10, ScoringGridColumns.Hole11, ScoringGridColumns.Hole12, _
                 ScoringGridColumns.Hole13, ScoringGridColumns.Hole14, ScoringGridColumns.Hole15, _
                 ScoringGridColumns.Hole16, ScoringGridColumns.Hole17, ScoringGridColumns.Hole18
                nHole = Convert.ToInt32(nCol.ToString.Substring(4))

            Case Else
                nHole = 0

        End Select

        Return nHole

    End Function

    ''' <summary>
    ''' Converts the cell text to a HoleScore and passes it to UpdateScores. Hole-by-hole methods
    ''' pass the hole number, while front/back and total-score methods pass the raw column index.
    ''' Player methods always target PlayerGross, and team methods use the row that was given.
    ''' szText is Nothing when a cell has been cleared with Delete.
    ''' </summary>
    Private Sub UpdateScoresFromInput(ByVal nRow As ScoringGridRows, ByVal nCol As ScoringGridColumns, ByVal szText As String)

        Dim objScore As HoleScore = GetHoleScoreFromString(szText)

        Select Case m_objScoringSettings.ScoreEntryMethod

            Case ScoreEntryMethod.PlayerHBH
                UpdateScores(GetHoleFromScoringGridColumns(nCol), objScore, ScoringGridRows.PlayerGross)

            Case ScoreEntryMethod.PlayerFB
                UpdateScores(CInt(nCol), objScore, ScoringGridRows.PlayerGross)

            Case ScoreEntryMethod.PlayerTS
                UpdateScores(CInt(nCol), objScore, ScoringGridRows.PlayerGross)

            Case ScoreEntryMethod.TeamHBH
                UpdateScores(GetHoleFromScoringGridColumns(nCol), objScore, nRow)

            Case ScoreEntryMethod.TeamFB
                UpdateScores(CInt(nCol), objScore, nRow)

            Case ScoreEntryMethod.TeamTS
                UpdateScores(CInt(nCol), objScore, nRow)

        End Select

    End Sub

    ''' <summary>
    ''' Commits the cell's final value when editing ends. Convert.ToString turns an empty cell
    ''' (Nothing) into an empty string.
    ''' </summary>
    Private Sub grdScoring_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdScoring.AfterEdit

        UpdateScoresFromInput(CType(e.Row, ScoringGridRows), CType(e.Col, ScoringGridColumns), Convert.ToString(grdScoring(e.Row, e.Col)))

    End Sub

    ''' <summary>
    ''' Enter is swallowed so the grid does not act on it, and is handled by ProcessScoringEnterKey
    ''' instead. The argument is True unless the selected player is the last row of grdPlayers.
    ''' </summary>
    Private Sub grdScoring_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles grdScoring.KeyPress

        If e.KeyChar = Convert.ToChar(Keys.Enter) Then
            e.Handled = True
            ProcessScoringEnterKey(grdPlayers.Row <> grdPlayers.Rows.Count - 1)
        End If

    End Sub

    ''' <summary>
    ''' Delete clears the current cell, marks the form dirty and recalculates with Nothing as the
    ''' input, so the stored score is updated as well as the display.
    ''' </summary>
    Private Sub grdScoring_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdScoring.KeyDown

        If e.KeyData = Keys.Delete Then
            'set flag
            m_bDirty = True
            'erase
            With grdScoring
                .Item(.Row, .Col) = Nothing
            End With
            'recalc
            Dim ncol As ScoringGridColumns = CType(grdScoring.Col, ScoringGridColumns)
            Dim nrow As ScoringGridRows = CType(grdScoring.Row, ScoringGridRows)
            UpdateScoresFromInput(nrow, ncol, Nothing)

        End If

    End Sub

#End Region

    ''' <summary>
    ''' The loops assume Hole1 to Hole9 and Hole10 to Hole18 are contiguous column index ranges.
    ''' Side18 shows all 18 holes at width 29 plus Out and In, with Total at 34. Front and Back each
    ''' show their nine holes at width 62, hide the other nine along with Out and In, and widen
    ''' Total to 64.
    ''' </summary>
    Private Sub SetScoreGrid(ByVal Side As TPPSide)

        ' display the front nine if both sides or the front side is selected, and
        ' display the back nine if both sides or the back side is selected
        Dim nStartHole As Integer
        Dim nEndHole As Integer

        Select Case Side

            Case TPPSide.Side18

                nStartHole = CInt(ScoringGridColumns.Hole1)
                nEndHole = CInt(ScoringGridColumns.Hole9)

                While nStartHole <= nEndHole
                    grdScoring.Cols(nStartHole).Visible = True
                    grdScoring.Cols(nStartHole).Width = 29
                    nStartHole += 1
                End While

                grdScoring.Cols(CInt(ScoringGridColumns.Out)).Visible = True

                nStartHole = CInt(ScoringGridColumns.Hole10)
                nEndHole = CInt(ScoringGridColumns.Hole18)

                While nStartHole <= nEndHole
                    grdScoring.Cols(nStartHole).Visible = True
                    grdScoring.Cols(nStartHole).Width = 29
                    nStartHole += 1
                End While

                grdScoring.Cols(CInt(ScoringGridColumns.[In])).Visible = True
                grdScoring.Cols(CInt(ScoringGridColumns.Total)).Width = 34

            Case TPPSide.Front

                nStartHole = CInt(ScoringGridColumns.Hole1)
                nEndHole = CInt(ScoringGridColumns.Hole9)

                While nStartHole <= nEndHole
                    grdScoring.Cols(nStartHole).Visible = True
                    grdScoring.Cols(nStartHole).Width = 62
                    nStartHole += 1
                End While

                grdScoring.Cols(CInt(ScoringGridColumns.Out)).Visible = False

                nStartHole = CInt(ScoringGridColumns.Hole10)
                nEndHole = CInt(ScoringGridColumns.Hole18)

                While nStartHole <= nEndHole
                    grdScoring.Cols(nStartHole).Visible = False
                    nStartHole += 1
                End While

                grdScoring.Cols(CInt(ScoringGridColumns.[In])).Visible = False
                grdScoring.Cols(CInt(ScoringGridColumns.Total)).Width = 64


            Case TPPSide.Back

                nStartHole = CInt(ScoringGridColumns.Hole1)
                nEndHole = CInt(ScoringGridColumns.Hole9)

                While nStartHole <= nEndHole
                    grdScoring.Cols(nStartHole).Visible = False
                    nStartHole += 1
                End While

                grdScoring.Cols(CInt(ScoringGridColumns.Out)).Visible = False

                nStartHole = CInt(ScoringGridColumns.Hole10)
                nEndHole = CInt(ScoringGridColumns.Hole18)

                While nStartHole <= nEndHole
                    grdScoring.Cols(nStartHole).Visible = True
                    grdScoring.Cols(nStartHole).Width = 62
                    nStartHole += 1
                End While

                grdScoring.Cols(CInt(ScoringGridColumns.[In])).Visible = False
                grdScoring.Cols(CInt(ScoringGridColumns.Total)).Width = 64

        End Select

        ' ChangeEdit reads m_nSide at Hole18 to choose where the TeamNet row starts.
        m_nSide = Side

    End Sub

    ''' <summary>
    ''' Builds a ScoreCalculator into m_SC for m_nHoles holes. The team calculator is built only
    ''' when the settings name a team group (TeamGroupID &gt; 0); it is sized from m_objTeamGroup
    ''' and copies the pro, score type and scoring method settings. m_objTeamGroup must already be
    ''' set for that group before this call.
    ''' </summary>
    Private Sub LoadScoreCalculators()

        m_SC = New ScoreCalculator(1, m_nHoles, False)

        If m_objScoringSettings.TeamGroupID > 0 Then

            Dim nTeamSize As Integer = m_objTeamGroup.Size
            m_SCTeam = New ScoreCalculator(nTeamSize, m_nHoles, True)
            m_SCTeam.UsePro = m_objScoringSettings.UsePro
            m_SCTeam.ScoreType = m_objScoringSettings.ScoreType
            m_SCTeam.ScoringMethod = m_objScoringSettings.ScoringMethod

        End If

    End Sub

#Region " Events and Other Methods "

    Private Sub ddcShow_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddcShow.Resize

        ' Keeps the drop-down panel exactly as wide as the control.
        ddcShow.DropDownForm.Width = ddcShow.Width

    End Sub

    Private Sub ddcShow_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddcShow.TextChanged

        ' The display choice is saved at once, then applied, and focus goes back to the player
        ' list.
        m_objScoringSettings.DisplaySettings = ddcShow.Text
        m_objScoringSettings.Save()

        SetShowOptions()

        Me.grdPlayers.Focus()

    End Sub

    Private Sub cboGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.SelectedIndexChanged

        Me.grdPlayers.Focus()
        ' SetGroupOptions runs before the order is saved. The order is stored only when an item is
        ' selected, and it is parsed by name, so every combo value must match a
        ' ScoreGroupSortOptions member name or Enum.Parse throws.
        SetGroupOptions()

        If cboGroup.SelectedIndex > -1 Then
            m_objScoringSettings.ScoringOrder = CType([Enum].Parse(GetType(ScoreGroupSortOptions), cboGroup.Value), ScoreGroupSortOptions)
            m_objScoringSettings.Save()
        End If

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub

    Private Sub cboRound_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRound.SelectedIndexChanged

        ' Changes made while m_bLoading is set are ignored, which lets code set the combo without
        ' reloading.
        If Not m_bLoading Then

            'check dirty flag
            Dim result As DialogResult
            ' With unsaved changes, the user is asked first. Yes posts the current player's
            ' scores, No goes ahead without saving, and Cancel keeps the current round.
            If Not (Me.m_bDirty OrElse m_bDirtyStatus) Then
                result = DialogResult.OK
            Else
                Dim nPlayerID As Integer = Convert.ToInt32(grdPlayers.Item(grdPlayers.Row, 0))
                result = OkToSaveScores()
                'save scores
                If result = DialogResult.Yes Then PostScores(nPlayerID, grdPlayers.Row)
            End If

            'if clean or save scores
            If result <> DialogResult.Cancel Then

                Dim nOldID As Integer
                If m_objRound Is Nothing Then
                    nOldID = 0
                Else
                    nOldID = m_objRound.TournamentRoundID
                End If

                ' The previous round ID is read above so it can be compared with the newly
                ' selected round.
                m_objRound = cboRound.GetRound(m_objRounds)

                If m_objRound IsNot Nothing Then

                    ' Redraw is switched off during the reload and restored to its earlier value
                    ' afterwards, rather than forced on.
                    Dim bRedrawScoresGrid As Boolean = grdScoring.Redraw
                    Dim bRedrawPlayersGrid As Boolean = grdPlayers.Redraw

                    grdScoring.Redraw = False
                    grdPlayers.Redraw = False

                    ' The order matters: the settings for the new round are loaded first, because
                    ' m_nHoles, the team group lookup, LoadScoreCalculators and SetUpScoringGrid
                    ' all read values that depend on them.
                    m_objScoringSettings.Populate(m_objRound.TournamentRoundID, True)
                    m_nHoles = CInt(m_objRound.RoundLength)
                    m_objPlayerRounds = m_objRound.PlayerRounds
                    m_objTeamGroup = m_objTeamGroups.Find(m_objScoringSettings.TeamGroupID)

                    If m_objTeamGroup IsNot Nothing Then
                        ' Team member rounds are loaded only when the settings name a team group
                        ' that exists.
                        m_objTeamRounds = m_objTeamGroup.MemberRounds(m_objRound)
                    Else
                        m_objTeamRounds = Nothing
                    End If
                    GetStablefordArray()
                    LoadScoreCalculators()
                    SetUpScoringGrid(m_objScoringSettings.ScoreEntryMethod)

                    'reload the player grid
                    If m_objScoringSettings.ScoringMethod = TPPScoringMethod.ScoringMethodGSummary Then
                        LoadTeamGrid()
                    Else
                        LoadPlayerGrid()
                    End If

                    LoadGroups()

                    'refresh the grid
                    With grdPlayers

                        ' When at least one data row exists, the first player is selected at
                        ' column 12 and loaded using the ID held in column 0.
                        If .Rows.Count > .Rows.Fixed Then

                            ' after reloading player list, highlight first player
                            ' and assure that the new player is selected
                            .Select(.Rows.Fixed, 12)
                            Dim nPlayerID As Integer = Convert.ToInt32(.Item(.Rows.Fixed, 0))
                            LoadPlayer(nPlayerID, 1)

                        End If

                    End With

                    grdPlayers.Redraw = bRedrawPlayersGrid
                    grdScoring.Redraw = bRedrawScoresGrid
                    grdPlayers.Focus()

                End If

            ElseIf m_objRound IsNot Nothing Then

                ' Cancelling puts the combo back on the current round. m_bLoading is set around
                ' the call so this handler ignores the change it causes, and the earlier value is
                ' restored afterwards instead of cleared.
                Dim bLoading As Boolean = m_bLoading
                m_bLoading = True
                cboRound.SetRound(m_objRound)
                m_bLoading = bLoading

            End If

        End If

    End Sub

    Private Sub frmScoring_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' if unsaved data is on the form, ask the user if they want to save the data, cancel the close or discard the changes
        If m_bDirty OrElse m_bDirtyStatus Then

            Dim szScoreEntryInProgressValue As String = CStr(grdScoring.Item(3, 0))

            ' Yes posts the selected player's scores when that player's ID is positive. No clears
            ' both dirty flags so nothing is saved. Cancel sets e.Cancel, which keeps the form
            ' open.
            Select Case OkToSaveScores()

                Case DialogResult.Yes

                    Dim nPlayerID As Integer = CInt(grdPlayers.Item(grdPlayers.Row, 0))
                    If (nPlayerID > 0 And (m_bDirty OrElse m_bDirtyStatus)) Then PostScores(nPlayerID, grdPlayers.Row)

                Case DialogResult.No

                    m_bDirty = False
                    m_bDirtyStatus = False

                Case DialogResult.Cancel

                    e.Cancel = True

            End Select

        End If

    End Sub

#End Region

#Region "Options Menu"

    Private Sub mnuOptionsTimeTee_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptionsTimeTee.Click

        ' The two sort options are kept as opposites. Both handlers save the TimeTee state as the
        ' preference, so TeeTime is stored as its inverse.
        mnuOptionsTimeTee.Checked = Not (mnuOptionsTimeTee.Checked)
        mnuOptionsTeeTime.Checked = Not (mnuOptionsTimeTee.Checked)
        TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.ScoringSortTimeTee, False) = mnuOptionsTimeTee.Checked
        SetGroupOptions()

    End Sub

    Private Sub mnuOptionsTeeTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptionsTeeTime.Click

        mnuOptionsTeeTime.Checked = Not (mnuOptionsTeeTime.Checked)
        mnuOptionsTimeTee.Checked = Not (mnuOptionsTeeTime.Checked)
        TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.ScoringSortTimeTee, False) = mnuOptionsTimeTee.Checked
        SetGroupOptions()

    End Sub

    Private Sub mnuOptionOnlyShowPlayersWithNoScore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptionsOnlyShowPlayersWithNoScore.Click

        ' The preference is saved and the player list is filtered at once.
        mnuOptionsOnlyShowPlayersWithNoScore.Checked = Not (mnuOptionsOnlyShowPlayersWithNoScore.Checked)
        TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.ScoringOnlyShowNoScore, False) = mnuOptionsOnlyShowPlayersWithNoScore.Checked
        SetEnteredScoresVisible(mnuOptionsOnlyShowPlayersWithNoScore.Checked)

    End Sub

    Private Sub mnuOptionsRefreshPlayersWithNoScore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptionsRefreshPlayersWithNoScore.Click

        ' Reapplies the no-score filter, so players who have gained a score since the filter was
        ' turned on are hidden.
        SetEnteredScoresVisible(True)

    End Sub

    Private Sub mnuOptions_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptions.Popup

        ' Refresh makes sense only while the no-score filter is on, so it is enabled just then.
        mnuOptionsRefreshPlayersWithNoScore.Enabled = mnuOptionsOnlyShowPlayersWithNoScore.Checked

    End Sub

    Private Sub mnuOptionsPosition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptionsPosition.Click

        ' Only the preference is stored here; nothing in this handler applies it to the grids.
        mnuOptionsPosition.Checked = Not (mnuOptionsPosition.Checked)
        TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.ScoringPositionTee, False) = mnuOptionsPosition.Checked

    End Sub

#End Region

End Class
