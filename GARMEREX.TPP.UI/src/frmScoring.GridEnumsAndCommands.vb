' Declares the row and column layouts of the players grid (grdPlayers) and the scoring grid
' (grdScoring), and handles the scoring form's menu options, the hidden auto-score button,
' refresh, deleting a player's scores and a few grid edit events. Score changes go the same way in
' each path: the grid cell is written, then UpdateScoresFromInput or UpdateScores receives the
' value, then PostScores is called with the player ID and the players-grid row. The shared
' m_bDirty flag is set whenever scores change. Refresh reads it to decide whether to offer saving
' before scores are reloaded from the database.
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Scoring
Imports System.Text.RegularExpressions
Imports GARMEREX.TPP.Infrastructure

Imports C1.Win.C1FlexGrid


Partial Public Class frmScoring
    Inherits frmTemplateButtonsOnBottom

    ''' <summary>
    ''' The ordinal of each member is used directly as a grdPlayers column index, as in Item(row,
    ''' PlayerGridColumns.ID) and e.Col = PlayerGridColumns.Status, so reordering members moves
    ''' columns. Description attributes carry the header text where it differs from the member name.
    ''' </summary>
    Private Enum PlayerGridColumns
        [ID]
        FlightSort
        TeamSort
        Flight
        Team
        <System.ComponentModel.Description("Time/Tee")> TimeTee
        <System.ComponentModel.Description("Tee/Time")> TeeTime
        TimeSort
        <System.ComponentModel.Description("#")> EntryNumber
        TeeSort
        PositionSort
        CourseSort
        Player
        <System.ComponentModel.Description("C.H.")> CourseHandicap
        <System.ComponentModel.Description("% C.H.")> TeamHandicap
        <System.ComponentModel.Description("Gross")> Gross
        <System.ComponentModel.Description("Net")> Net
        <System.ComponentModel.Description("ESC")> ESC
        <System.ComponentModel.Description("Total Gross")> TotalGross
        <System.ComponentModel.Description("Total Net")> TotalNet
        Status
        <System.ComponentModel.Description("Date")> PlayDate
        TeamSortSecondary
        ' Widths of columns that this grid does not have: they index m_nPlayerColumnWidths only.
        [In]
        Out
        Pair
        SNum
    End Enum

    ''' <summary>
    ''' Ordinals are grdScoring row indices: Hole = 0, Par = 1, Handicap = 2, PlayerGross = 3,
    ''' TeamGross = 8, TeamNet = 9. The literal rows 3, 8 and 9 in grdPlayers_KeyDown rely on these
    ''' values.
    ''' </summary>
    Private Enum ScoringGridRows
        Hole
        Par
        Handicap
        PlayerGross
        PlayerNet
        PlayerEsc
        PlayerGrossPoints
        PlayerNetPoints
        TeamGross
        TeamNet
        TeamGrossPoints
        TeamNetPoints
    End Enum

    ''' <summary>
    ''' Ordinals are grdScoring column indices, with Out and In placed between the nines. Hole1 to
    ''' Hole9 are columns 1 to 9, Out is 10, Hole10 to Hole18 are 11 to 19, In is 20, Total is 21
    ''' and ESCTotal is 23. Hole 10 is therefore column 11, not 10, which is why hole numbers go
    ''' through GetScoringGridColumnFromHole.
    ''' </summary>
    Private Enum ScoringGridColumns
        Description
        Hole1
        Hole2
        Hole3
        Hole4
        Hole5
        Hole6
        Hole7
        Hole8
        Hole9
        Out
        Hole10
        Hole11
        Hole12
        Hole13
        Hole14
        Hole15
        Hole16
        Hole17
        Hole18
        [In]
        Total
        NetTotal
        ESCTotal
    End Enum

    ''' <summary>
    ''' Adds nothing to GARMEREXCollection beyond a parameterless constructor that calls the base
    ''' one.
    ''' </summary>
    Private Class CTeeHoles
        Inherits GARMEREXCollection

        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    Private Sub mnuOptionsAutoSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOptionsAutoSave.Click

        ' Toggle this option (set to the opposite of its current value)
        Me.mnuOptionsAutoSave.Checked = Not Me.mnuOptionsAutoSave.Checked
        ' Writes the already-toggled Checked state, so the stored preference always matches the
        ' menu after the click.
        TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.ScoringAutoSave, False) = Me.mnuOptionsAutoSave.Checked
    End Sub

    Private Sub mnuOptionsMostLikely_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptionsMostLikely.Click

        Me.mnuOptionsMostLikely.Checked = Not Me.mnuOptionsMostLikely.Checked
        ' The preference stores the disabled state, so it is the inverse of the menu: a checked
        ' item stores False.
        TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.ScoringDisableMostLikely, False) = Not (Me.mnuOptionsMostLikely.Checked)
    End Sub

    Private Sub pnlButtons_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlButtons.MouseDown

        ' Right-clicking the buttons while holding Alt shows the hidden auto score button.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' Equality with Keys.Alt means Alt alone; Alt combined with Ctrl or Shift does not
            ' reveal the button.
            If ModifierKeys = Keys.Alt Then
                Me.cmdAutoScore.Visible = True
                MyBase.FormSizeChanged(Me, Nothing)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills random gross scores for every player row and posts each one, but only when the entry
    ''' method is PlayerHBH. All other entry methods match an empty Case and do nothing.
    ''' </summary>
    Private Sub cmdAutoScore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAutoScore.Click
        Dim column As ScoringGridColumns
        Dim iHole As Integer
        Dim nTeeNbr As Integer
        Dim iRow As Integer

        ' The round length gives the number of holes scored, from hole 1 upward.
        nTeeNbr = CInt(m_objRound.RoundLength)

        Dim nPar, nScore, iRand, nPlayer As Integer
        Dim rng As New Random()

        Select Case m_objScoringSettings.ScoreEntryMethod
            Case ScoreEntryMethod.PlayerFB
            Case ScoreEntryMethod.PlayerHBH
                SetProgressBar("Auto Scoring...", 0)
                For iRow = grdPlayers.Rows.Fixed To grdPlayers.Rows.Count - 1
                    ' Makes the row current, because the player ID below is read from
                    ' grdPlayers.Row rather than from iRow.
                    grdPlayers.Row = iRow

                    For iHole = 1 To nTeeNbr
                        column = GetScoringGridColumnFromHole(iHole)
                        nPar = m_SC.Par(1, iHole)
                        ' For an Integer, comparing with Nothing tests for 0, so a hole with no
                        ' par reading is scored as a par 4.
                        If nPar = Nothing Then nPar = 4

                        ' Generate the score
                        iRand = Convert.ToInt32((rng.NextDouble * 100))
                        If iRand >= 0 AndAlso iRand <= 12 Then
                            nScore = nPar - 1
                        ElseIf iRand >= 13 AndAlso iRand <= 75 Then
                            nScore = nPar
                        ElseIf iRand >= 76 AndAlso iRand <= 90 Then
                            nScore = nPar + 1
                        ElseIf iRand >= 91 AndAlso iRand <= 98 Then
                            nScore = nPar + 2
                        Else
                            nScore = nPar + 3
                        End If

                        ' Set the grid value
                        grdScoring(ScoringGridRows.PlayerGross, column) = nScore

                        ' Set the internal value
                        UpdateScoresFromInput(TPP.UI.frmScoring.ScoringGridRows.PlayerGross, column, nScore.ToString)

                    Next

                    m_bDirty = True

                    ' Post scores
                    nPlayer = Convert.ToInt32(grdPlayers.Item(grdPlayers.Row, PlayerGridColumns.ID))
                    PostScores(nPlayer, iRow)

                    ' Progress uses the total row count, fixed rows included. With 10 rows and one
                    ' fixed row, the last player reports 90%; the bar is cleared after the loop
                    ' instead of reaching 100.
                    SetProgressBar("Auto Scoring...", Convert.ToInt32((iRow * 100) / grdPlayers.Rows.Count))
                Next

                SetProgressBar(Nothing, 0)
            Case ScoreEntryMethod.PlayerTS
            Case ScoreEntryMethod.TeamFB
            Case ScoreEntryMethod.TeamHBH
            Case ScoreEntryMethod.TeamTS
        End Select
    End Sub

    ''' <summary>
    ''' Reloads the grids from the database while keeping the same player current. It acts only when
    ''' a data row, not a fixed row, is selected.
    ''' </summary>
    Private Sub cmdRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click

        With grdPlayers
            If .Row >= .Rows.Fixed AndAlso .Row < .Rows.Count Then
                Dim result As DialogResult
                ' Unsaved changes prompt through OkToSaveScores; with none, the refresh goes ahead
                ' as if No had been chosen.
                If m_bDirty = True Then
                    result = OkToSaveScores()
                Else
                    ' Default the save to NO
                    result = DialogResult.No
                End If

                ' Yes posts and then reloads, and No reloads without posting. Any other answer,
                ' such as Cancel, leaves everything untouched.
                If result = DialogResult.Yes OrElse result = DialogResult.No Then
                    Dim nPlayerId As Integer
                    Dim bRedraw As Boolean
                    nPlayerId = Convert.ToInt32(.Item(.Row, PlayerGridColumns.ID))
                    bRedraw = .Redraw
                    ' Drawing is suspended while both grids are rebuilt and restored to its
                    ' earlier setting, not forced back on.
                    .Redraw = False
                    If result = DialogResult.Yes Then
                        PostScores(nPlayerId, .Row)
                    End If

                    ' Re-query the scorecard from the database (in case another person was scoring a match in a different browser).
                    GetStablefordArray()

                    ' Team Stableford scoring reloads the team grid; every other scoring method
                    ' reloads the player grid.
                    If m_objScoringSettings.ScoringMethod = TPPScoringMethod.StablefordTeam Then
                        LoadTeamGrid()
                    Else
                        LoadPlayerGrid()
                    End If

                    ' Reload the current player from scores obtained from the database (current row is not the same one that is marked in red in the player grid).
                    Dim iRow As Integer = .FindRow(nPlayerId.ToString, .Rows.Fixed, PlayerGridColumns.ID, False, True, False)

                    ' A result below Rows.Fixed means the player was not found, and nothing is
                    ' reloaded.
                    If iRow >= .Rows.Fixed Then
                        ' Only when the player is still on the same row is LoadPlayer called
                        ' explicitly, since assigning an unchanged Row does not change the
                        ' selection.
                        If Not .Row = iRow Then
                            .Row = iRow
                        Else
                            LoadPlayer(nPlayerId, 1)
                        End If
                    End If
                    .Redraw = bRedraw

                End If
            End If
        End With
    End Sub

    Private Sub ddcShow_DropDownOpened(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddcShow.DropDownOpened

        ' Re-initialised on every opening. The cast fails if the drop-down form is not a
        ' frmScoreShowDropDown.
        DirectCast(Me.ddcShow.DropDownForm, frmScoreShowDropDown).Initialize()
    End Sub

    Private Sub grdPlayers_ComboDropDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPlayers.ComboDropDown

        ' Unhighlight the selected row.
        Dim cs As C1.Win.C1FlexGrid.CellStyle = Me.grdPlayers.GetCellStyleDisplay(e.Row, e.Col)
        cs.BackColor = grdPlayers.Styles.Normal.BackColor
        cs.ForeColor = grdPlayers.Styles.Normal.ForeColor
        Me.grdPlayers.SetCellStyle(e.Row, e.Col, cs)
    End Sub

    Private Sub grdPlayers_ComboCloseUp(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPlayers.ComboCloseUp

        ' Highlight the selected row again.
        Dim cs As C1.Win.C1FlexGrid.CellStyle = Me.grdPlayers.GetCellStyleDisplay(e.Row, e.Col)
        cs.BackColor = grdPlayers.Styles.Highlight.BackColor
        cs.ForeColor = grdPlayers.Styles.Highlight.ForeColor
        Me.grdPlayers.SetCellStyle(e.Row, e.Col, cs)
    End Sub

    ''' <summary>
    ''' Plain Delete clears the current player's or team's gross and net entries for the active
    ''' entry method and posts the cleared scores. KeyData includes modifiers, so Shift+Delete and
    ''' similar combinations are ignored.
    ''' </summary>
    Private Sub grdPlayers_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdPlayers.KeyDown

        If e.KeyData = Keys.Delete Then
            Dim nPlayerId As Integer
            nPlayerId = Convert.ToInt32(grdPlayers.Item(grdPlayers.Row, PlayerGridColumns.ID).ToString)
            ' The confirmation names m_szNameInProgress, while the scores cleared belong to the ID
            ' on the current grdPlayers row.
            If MessageBox.Show(String.Format("Would you like to delete scores for {0}?", m_szNameInProgress), "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                m_bDirty = True
                Dim g As C1.Win.C1FlexGrid.C1FlexGrid = Me.grdScoring
                Select Case m_objScoringSettings.ScoreEntryMethod
                    Case ScoreEntryMethod.PlayerHBH
                        Dim iHole As Integer
                        Dim nTeeNbrIter As Integer
                        Dim column As ScoringGridColumns
                        ' Covers m_nHoles holes; on the back side each hole number is shifted by
                        ' 9, so hole 1 becomes hole 10 and column Hole10 (11).
                        For iHole = 1 To m_nHoles
                            nTeeNbrIter = iHole
                            If Me.m_nSide = TPPSide.Back Then nTeeNbrIter += 9
                            column = GetScoringGridColumnFromHole(nTeeNbrIter)
                            ' The cell is cleared first and then read back, so UpdateScores gets
                            ' whatever GetHoleScoreFromString makes of the cleared cell.
                            g(3, column) = Nothing
                            ' Set the internal value
                            Dim score As HoleScore = GetHoleScoreFromString(Convert.ToString(g(3, column)))
                            UpdateScores(nTeeNbrIter, score, ScoringGridRows.PlayerGross)
                        Next
                    Case ScoreEntryMethod.PlayerFB
                        g(3, ScoringGridColumns.[In]) = Nothing
                        Dim score As HoleScore = GetHoleScoreFromString(Convert.ToString(g(3, ScoringGridColumns.[In])))
                        ' Here UpdateScores receives a column value (In = 20, Out = 10, ESCTotal =
                        ' 23) as its first argument, whereas the hole-by-hole branches pass a hole
                        ' number.
                        UpdateScores(ScoringGridColumns.[In], score, ScoringGridRows.PlayerGross)

                        g(3, ScoringGridColumns.[Out]) = Nothing
                        score = GetHoleScoreFromString(Convert.ToString(g(3, ScoringGridColumns.[Out])))
                        UpdateScores(ScoringGridColumns.[Out], score, ScoringGridRows.PlayerGross)

                        g(3, ScoringGridColumns.ESCTotal) = Nothing
                        score = GetHoleScoreFromString(Convert.ToString(g(3, ScoringGridColumns.Total)))
                        UpdateScores(ScoringGridColumns.ESCTotal, score, ScoringGridRows.PlayerGross)
                    Case ScoreEntryMethod.PlayerTS
                        g(3, ScoringGridColumns.Total) = Nothing
                        Dim score As HoleScore = GetHoleScoreFromString(Convert.ToString(g(3, ScoringGridColumns.Total)))
                        UpdateScores(ScoringGridColumns.Total, score, ScoringGridRows.PlayerGross)
                        g(3, ScoringGridColumns.ESCTotal) = Nothing
                        score = GetHoleScoreFromString(Convert.ToString(g(3, ScoringGridColumns.Total)))
                        UpdateScores(ScoringGridColumns.ESCTotal, score, ScoringGridRows.PlayerGross)
                    Case ScoreEntryMethod.TeamFB
                        ' Team entry clears both the team gross row (8) and the team net row (9).
                        g(8, ScoringGridColumns.[In]) = Nothing
                        Dim score As HoleScore = GetHoleScoreFromString(Convert.ToString(g(8, ScoringGridColumns.[In])))
                        UpdateScores(ScoringGridColumns.[In], score, ScoringGridRows.TeamGross)
                        g(8, ScoringGridColumns.[Out]) = Nothing
                        score = GetHoleScoreFromString(Convert.ToString(g(8, ScoringGridColumns.[Out])))
                        UpdateScores(ScoringGridColumns.[Out], score, ScoringGridRows.TeamGross)
                        g(9, ScoringGridColumns.[In]) = Nothing
                        score = GetHoleScoreFromString(Convert.ToString(g(9, ScoringGridColumns.[In])))
                        UpdateScores(ScoringGridColumns.[In], score, ScoringGridRows.TeamNet)
                        g(9, ScoringGridColumns.[Out]) = Nothing
                        score = GetHoleScoreFromString(Convert.ToString(g(9, ScoringGridColumns.[Out])))
                        UpdateScores(ScoringGridColumns.[Out], score, ScoringGridRows.TeamNet)
                    Case ScoreEntryMethod.TeamHBH
                        Dim iHole As Integer
                        Dim nTeeNbrIter As Integer
                        Dim column As ScoringGridColumns
                        For iHole = 1 To m_nHoles
                            nTeeNbrIter = iHole
                            If Me.m_nSide = TPPSide.Back Then nTeeNbrIter += 9
                            column = GetScoringGridColumnFromHole(nTeeNbrIter)
                            g(8, column) = Nothing
                            Dim score As HoleScore = GetHoleScoreFromString(Convert.ToString(g(8, column)))
                            UpdateScores(nTeeNbrIter, score, ScoringGridRows.TeamGross)
                            g(9, column) = Nothing
                            score = GetHoleScoreFromString(Convert.ToString(g(9, column)))
                            UpdateScores(nTeeNbrIter, score, ScoringGridRows.TeamNet)
                        Next
                    ' Total-score entry clears only the Total column of each team row.
                    Case ScoreEntryMethod.TeamTS
                        g(8, ScoringGridColumns.Total) = Nothing
                        Dim score As HoleScore = GetHoleScoreFromString(Convert.ToString(g(8, ScoringGridColumns.Total)))
                        UpdateScores(ScoringGridColumns.Total, score, ScoringGridRows.TeamGross)
                        g(9, ScoringGridColumns.Total) = Nothing
                        score = GetHoleScoreFromString(Convert.ToString(g(9, ScoringGridColumns.Total)))
                        UpdateScores(ScoringGridColumns.Total, score, ScoringGridRows.TeamNet)
                End Select
                ' Posting runs after the cells are cleared, so the emptied scores are saved for
                ' this player immediately.
                PostScores(nPlayerId, Me.grdPlayers.Row)
            End If
        End If
    End Sub

    Private Sub grdScoring_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdScoring.SetupEditor

        ' Any lower case letters typed are immediatelly converted to upper case. (GARMEREX-411)
        DirectCast(Me.grdScoring.Editor, TextBox).CharacterCasing = CharacterCasing.Upper
    End Sub

    Private Sub grdPlayers_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles grdPlayers.ValidateEdit

        ' Status in the round. (GARMEREX-370)
        If e.Col = PlayerGridColumns.Status Then
            ' The editor text must be a TPPStatus member name, otherwise Enum.Parse throws.
            ' Choosing Incomplete cancels the edit, so the cell keeps its previous status.
            Dim status As TPPStatus = CType([Enum].Parse(GetType(TPPStatus), Me.grdPlayers.Editor.Text), TPPStatus)
            e.Cancel = (status = TPPStatus.Incomplete)
        End If
    End Sub

End Class
