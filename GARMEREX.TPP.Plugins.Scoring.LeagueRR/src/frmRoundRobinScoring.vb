' A Windows form for entering results of round-robin and league matches: the user picks a flight,
' then a round, then edits each match's winner and scores in a C1FlexGrid, and Save writes the
' edited rows back to their CMatch objects. SetupForm lists the flights, builds the grid and loads
' rounds and matches, and the two combo handlers reload data only after PromptChanges lets the
' current edits be saved or discarded. Every edit sets a hidden per-row Changes flag, and
' SetChanged enables OK whenever any row is flagged. m_bLoading keeps editing and settings
' handlers quiet during loads, and the score 9999 stands for "no score": it is drawn blank and
' treated as unplayed when the starting round is chosen.
Option Explicit On

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Utilities
Imports C1.Win.C1FlexGrid
Imports GARMEREX.Infrastructure.FlexGrid.Functions

Public Class frmRoundRobinScoring

    ''' <summary>
    ''' Values are grid column indexes. The hidden WinnerID column holds the TPPMatchWinner number,
    ''' and the Winner combo's list position is cast straight to that enum.
    ''' </summary>
    Private Enum GARMEREXGridColumns

        'order is important. logic depends on first three cols being fixed
        Match = 0
        APlayer = 1
        BPlayer = 2
        Winner = 3
        AScore = 4
        BScore = 5
        ''' <summary>
        ''' Pipe-separated ComboList text for this row's Winner editor, in the order none, A, B,
        ''' halved, so a list position equals the TPPMatchWinner value it is cast to.
        ''' </summary>
        WinnerList = 6
        WinnerID = 7
        MatchID = 8
        ''' <summary>
        ''' Per-row dirty flag: Save writes only rows where it is True, and SetChanged reads it to
        ''' enable OK.
        ''' </summary>
        Changes = 9

    End Enum

    ''' <summary>
    ''' Must match the count of GARMEREXGridColumns members (Match through Changes = 10).
    ''' </summary>
    Private Const mc_nCols As Integer = 10
    'grid display when match not completed
    Private Const mc_szWinnerNone As String = "<Match Not Completed>"
    Private Const mc_szWinnerTied As String = "<Halved>"

    ''' <summary>
    ''' Per-tournament points for winner, loser and halved, plus the ScoreAutomatic switch;
    ''' chkAuto_CheckedChanged persists it through Update.
    ''' </summary>
    Private m_objScoringInfo As CScoringDefaults
    'Flag indicates if things to tournament plugin are loading
    Private m_bLoading As Boolean
    ''' <summary>
    ''' True when the selected flight group is for single players. It chooses player names or team
    ''' display text for rows and the Player/Team column captions, and only
    ''' cboFlight_SelectedIndexChanged sets it.
    ''' </summary>
    Private m_bPlayers As Boolean
    Private m_objPlayers As CTournamentPlayers
    Private m_objTPP As TPPLeagueRRScoring

    Private m_objMatchGroups As CMatchGroups
    ''' <summary>
    ''' Last flight and round the user accepted, used to put the combos back when PromptChanges is
    ''' cancelled.
    ''' </summary>
    Private m_nMatchGroupIDLast As Integer
    Private m_nMatchGroupRoundIDLast As Integer
    Private m_objMatchGroupRounds As CMatchGroupRounds

    'Current matches in current round of current flight group
    Private m_objMatches As CMatches

    'Overloaded constructor
    Public Sub New(ByVal objTPP As TPPLeagueRRScoring)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Runs after InitializeComponent because it fills the combos and grid that call creates.
        SetupForm(objTPP)

    End Sub

#Region "New Members"

    ''' <summary>
    ''' Rewrites both scores on every data row from its stored winner using the current points. For
    ''' example, with Winner = 2 and Loser = 0, a row won by B gets A = 0 and B = 2. Rows with no
    ''' winner keep their scores but are still flagged as changed.
    ''' </summary>
    Private Sub ScoreAllMatchesByWinner()

        Dim nRow As Integer
        Dim nWinner As TPPMatchWinner

        With grdScoring
            ' Turning Redraw off avoids a repaint for each cell written in the loop.
            .Redraw = False
            For nRow = .Rows.Fixed To .Rows.Count - 1
                nWinner = CType(.Item(nRow, GARMEREXGridColumns.WinnerID), TPPMatchWinner)
                ' Flagged before the Select, so rows that match no case are marked changed too.
                .Item(nRow, GARMEREXGridColumns.Changes) = True
                Select Case nWinner
                    Case TPPMatchWinner.A
                        .Item(nRow, GARMEREXGridColumns.AScore) = m_objScoringInfo.Winner
                        .Item(nRow, GARMEREXGridColumns.BScore) = m_objScoringInfo.Loser
                    Case TPPMatchWinner.B
                        .Item(nRow, GARMEREXGridColumns.AScore) = m_objScoringInfo.Loser
                        .Item(nRow, GARMEREXGridColumns.BScore) = m_objScoringInfo.Winner
                    Case TPPMatchWinner.Halved
                        .Item(nRow, GARMEREXGridColumns.AScore) = m_objScoringInfo.Halved
                        .Item(nRow, GARMEREXGridColumns.BScore) = m_objScoringInfo.Halved
                    Case Else
                End Select
            Next
            .Redraw = True
            SetChanged()
        End With

    End Sub

    ''' <summary>
    ''' Opens the point value dialog modally, then closes and disposes it before returning.
    ''' With automatic scoring on, OK rescores every match from its winner with the new points.
    ''' </summary>
    Private Sub ScoreBasedOnWinner()

        Dim bOK As Boolean
        Dim objForm As New frmScoreWinner(m_objTPP, m_objScoringInfo)

        ' The dialog gets the same CScoringDefaults object, so the ScoreAutomatic flag is read
        ' only after it closes.
        bOK = (Forms.SetupModalDialog(objForm, True, Me) = System.Windows.Forms.DialogResult.OK)
        objForm.Close()
        objForm.Dispose()
        'Close the Modeless Progress Dialog
        Application.DoEvents()
        ' Rescoring needs both OK and automatic scoring. Cancelling the dialog leaves the grid as
        ' it was.
        If bOK AndAlso m_objScoringInfo.ScoreAutomatic Then ScoreAllMatchesByWinner()

    End Sub

    ''' <summary>
    ''' Returns True at the first flagged data row. If no row is flagged, or there are no data rows,
    ''' the function ends with its default False.
    ''' </summary>
    Private Function Changes() As Boolean

        Dim nRow As Integer

        With grdScoring
            For nRow = .Rows.Fixed To .Rows.Count - 1
                If Convert.ToBoolean(.Item(nRow, GARMEREXGridColumns.Changes)) Then Return (True)
            Next
        End With

    End Function

    ''' <summary>
    ''' False when no round-robin or league flight exists, so the caller can skip showing an empty
    ''' form.
    ''' </summary>
    Public Function LoadedOK() As Boolean

        Return (cboFlight.Items.Count > 0)

    End Function


    Private Function GetMatchGroupRound() As CMatchGroupRound
        'Returns the current match round

        Return (cboRound.MatchGroupRound)

    End Function

    Private Function GetMatchGroup() As CMatchGroup
        'Returns the current match group

        Dim nMatchGroupID As Integer

        ' Without a selection it returns Nothing; LoadRounds checks for this, and the flight
        ' handler tests SelectedIndex first.
        If cboFlight.SelectedIndex >= 0 Then
            ' The combo's value is the MatchGroupID text given to AddItem in SetupForm.
            nMatchGroupID = Convert.ToInt32(cboFlight.Value)
            Return (m_objMatchGroups.Find(nMatchGroupID))
        End If

    End Function


    Private Sub SetupForm(ByVal objTPP As TPPLeagueRRScoring)
        'Take a reference to the main class object

        m_bLoading = True
        SetWaitCursor(True)

        m_objTPP = objTPP

        'Member level convenience variables
        m_objMatchGroups = objTPP.Tournament.MatchGroups
        m_objPlayers = objTPP.Tournament.Players

        'Read the scoring parameters
        m_objScoringInfo = New CScoringDefaults(m_objTPP.Tournament.TournamentID)

        ' Set while m_bLoading is True, so chkAuto_CheckedChanged does not write the value
        ' straight back.
        chkAuto.Checked = m_objScoringInfo.ScoreAutomatic

        'Set up the grid before setting the indexes which triggers the code associated with the controls
        SetupGrid()

        'Add the flight groups to the listbox
        Dim objFlight As CMatchGroup
        ' Only round-robin and league groups are listed. Each item shows the flight name and
        ' carries the group ID as its value.
        For Each objFlight In m_objMatchGroups
            Select Case objFlight.MatchType
                Case TPPMatchGroupTypes.RoundRobin, TPPMatchGroupTypes.League
                    cboFlight.AddItem(objFlight.Flight.Name, objFlight.MatchGroupID.ToString)
            End Select
        Next

        If cboFlight.Items.Count > 0 Then
            ' As the comment above SetupGrid notes, setting the index runs the flight handler.
            ' That handler sets m_bPlayers and the column captions before the grid is rebuilt and
            ' filled here.
            cboFlight.SelectedIndex = 0
            ' Called again to reset the grid to its header row before LoadMatches adds rows.
            SetupGrid()
            LoadRounds()
            LoadMatches()
        End If

        ' Freshly loaded rows are unflagged, so OK starts disabled.
        SetChanged()
        SetWaitCursor(False)
        m_bLoading = False
    End Sub

    ''' <summary>
    ''' Gives the round combo the group's rounds, then preselects the first round in which no
    ''' active-against-active match has a result yet.
    ''' </summary>
    Private Sub LoadRounds()

        Dim objMatchGroup As CMatchGroup
        Dim objMatchGroupRound As CMatchGroupRound

        objMatchGroup = GetMatchGroup()
        If objMatchGroup Is Nothing Then Exit Sub
        ' Kept in a field because cboRound is bound to this collection.
        m_objMatchGroupRounds = objMatchGroup.Rounds()

        cboRound.MatchGroupRounds = m_objMatchGroupRounds

        For Each objRound As CMatchGroupRound In m_objMatchGroupRounds
            Dim objMatches As CMatches
            Dim bOK As Boolean
            Dim objMatch As CMatch
            objMatches = objRound.Matches
            ' Reset for each round; True means at least one match in this round has a result.
            bOK = False
            For Each objMatch In objMatches
                With objMatch
                    If .AStatus = TPPMatchContestantStatus.Active AndAlso .BStatus = TPPMatchContestantStatus.Active Then
                        ' A match counts as having a result if it has a winner, or if either score
                        ' differs from 9999. For example, no winner with scores 9999/9999 counts
                        ' as unplayed, but scores 3/9999 count as played.
                        If .Winner <> TPPMatchWinner.NONE OrElse (Convert.ToDouble(.AMatchScore) <> 9999.ToString() OrElse Convert.ToDouble(.BMatchScore) <> 9999.ToString()) Then
                            bOK = True
                            Exit For
                        End If
                    End If
                End With
            Next
            If Not (bOK) Then
                objMatchGroupRound = objRound
                Exit For
            End If

        Next

        ' If every round already has results, the combo keeps whatever round it shows.
        If Not (objMatchGroupRound Is Nothing) Then cboRound.MatchGroupRound = objMatchGroupRound

    End Sub


    Private Sub SetupGrid()
        'All grid attributes which don't involve data per se

        With grdScoring
            ' Setting the count to the single fixed row drops all data rows.
            .Rows.Count = 1       'this will give you a grid with fixed rows
            .Rows.Fixed = 1
            .Cols.Count = mc_nCols
            .Cols.Fixed = 3       'does not include changes or winner id
            .ExtendLastCol = True
            .SelectionMode = SelectionModeEnum.Cell
            .AutoSearch = AutoSearchEnum.FromTop
            .AllowEditing = True
            .AllowDragging = AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = AllowFreezingEnum.None
            .AllowMerging = AllowMergingEnum.None
            .AllowResizing = AllowResizingEnum.Both
            .AllowSorting = AllowSortingEnum.None
            .HighLight = HighLightEnum.WithFocus        'setting this to highlight a whole row and does not draw correctly in all cases 

            With .Styles.Focus
                .BackColor = Color.FromKnownColor(KnownColor.Highlight)
                .ForeColor = Color.FromKnownColor(KnownColor.HighlightText)
            End With

            'Set all hidden properties
            With .Cols.Item(GARMEREXGridColumns.MatchID)
                .Visible = False
                .DataType = GetType(Integer)
                .AllowMerging = False
            End With
            .DrawMode = DrawModeEnum.OwnerDraw      'allows suppression of empty values in certain columns

            With .Cols.Item(GARMEREXGridColumns.Changes)
                .Visible = False
                .DataType = GetType(Boolean)
                .AllowMerging = False
            End With

            With .Cols.Item(GARMEREXGridColumns.WinnerID)
                .Visible = False
                .DataType = GetType(Integer)
                .AllowMerging = False
            End With

            '   Stores a listbox item
            With .Cols.Item(GARMEREXGridColumns.WinnerList)
                .Visible = False
                .DataType = GetType(String)
                .AllowMerging = False
            End With


            With .Cols.Item(GARMEREXGridColumns.Match)
                .Caption = "#"
                .Width = 50
                .DataType = GetType(Integer)
                .TextAlign = TextAlignEnum.RightCenter
                .TextAlignFixed = TextAlignEnum.RightCenter
                .AllowMerging = False
            End With

            With .Cols.Item(GARMEREXGridColumns.APlayer)
                .Width = 175
                .DataType = GetType(String)
                .TextAlign = TextAlignEnum.LeftCenter
                .TextAlignFixed = TextAlignEnum.LeftCenter
                .Style.WordWrap = True
                .AllowMerging = False
            End With
            With .Cols.Item(GARMEREXGridColumns.BPlayer)
                .Width = 175
                .DataType = GetType(String)
                .TextAlign = TextAlignEnum.LeftCenter
                .TextAlignFixed = TextAlignEnum.LeftCenter
                .Style.WordWrap = True
                .AllowMerging = False
            End With


            With .Cols.Item(GARMEREXGridColumns.AScore)
                .Caption = "A Score"
                .Width = 75
                .DataType = GetType(Decimal)
                .TextAlign = TextAlignEnum.RightCenter
                .TextAlignFixed = TextAlignEnum.RightCenter
            End With
            With .Cols.Item(GARMEREXGridColumns.BScore)
                .Caption = "B Score"
                .Width = 75
                .DataType = GetType(Decimal)
                .TextAlign = TextAlignEnum.RightCenter
                .TextAlignFixed = TextAlignEnum.RightCenter
            End With
            With .Cols.Item(GARMEREXGridColumns.Winner)
                .Caption = "Winner"
                .Width = 175
                .DataType = GetType(String)
                .TextAlign = TextAlignEnum.LeftCenter
                .TextAlignFixed = TextAlignEnum.LeftCenter
                .Style.WordWrap = True
                .AllowMerging = False
            End With

            ' Uses m_bPlayers as it stands now. The flight handler calls it again after changing
            ' that flag.
            SetupPlayerColumnHeadings()

        End With
    End Sub

    Private Sub SetupPlayerColumnHeadings()

        If m_bPlayers Then
            grdScoring.Cols.Item(GARMEREXGridColumns.APlayer).Caption = "Player A"
            grdScoring.Cols.Item(GARMEREXGridColumns.BPlayer).Caption = "Player B"
        Else
            grdScoring.Cols.Item(GARMEREXGridColumns.APlayer).Caption = "Team A"
            grdScoring.Cols.Item(GARMEREXGridColumns.BPlayer).Caption = "Team B"
        End If

    End Sub


    ''' <summary>
    ''' OK is enabled only when at least one row is flagged, so saving with no edits is not
    ''' possible.
    ''' </summary>
    Private Sub SetChanged()

        Dim bChanged As Boolean

        bChanged = Changes()

        cmdOK.Enabled = bChanged

    End Sub

    ''' <summary>
    ''' Clears only the flags. Edited values stay in the grid until the next LoadMatches replaces
    ''' them.
    ''' </summary>
    Private Sub ClearChanges()

        Dim nRow As Integer

        With grdScoring
            For nRow = .Rows.Fixed To .Rows.Count - 1
                .Item(nRow, GARMEREXGridColumns.Changes) = False
            Next nRow
        End With

    End Sub


    ''' <summary>
    ''' Returns True when the caller may throw away the grid contents. Yes saves first, No drops the
    ''' flags, and Cancel returns False so the caller restores the previous selection or keeps the
    ''' form open.
    ''' </summary>
    Private Function PromptChanges() As Boolean

        If Changes() Then
            Select Case MessageBox.Show("Would you like to save your changes?", m_objTPP.Host.ApplicationName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case DialogResult.Yes
                    Return (Save())
                Case DialogResult.No
                    ClearChanges()
                    Return (True)
                Case DialogResult.Cancel
                    Return (False)
                ' Any other result leaves the function with its default False.
                Case Else

            End Select
        Else
            Return (True)
        End If
    End Function

    ''' <summary>
    ''' The static counter lets calls nest. The wait cursor stays until every True call has a
    ''' matching False. For example, True, True, False leaves the level at 1 and the cursor waiting.
    ''' An unmatched False is clamped at zero.
    ''' </summary>
    Private Sub SetWaitCursor(ByVal bOn As Boolean)

        Static nLevel As Integer

        If bOn Then
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            nLevel += 1
        Else
            nLevel -= 1
            If nLevel <= 0 Then
                nLevel = 0
                System.Windows.Forms.Cursor.Current = Cursors.Default()
            End If
        End If

    End Sub


    ''' <summary>
    ''' For each flagged row, finds the match by its hidden MatchID, copies the winner and both
    ''' scores into it, persists it with Update, then clears the flag and refreshes the row from the
    ''' updated object.
    ''' </summary>
    Private Function Save() As Boolean

        Dim bChanged As Boolean
        Dim nRow As Integer
        Dim nMatchID As Integer
        Dim nWinner As TPPMatchWinner
        Dim objMatch As CMatch

        SetWaitCursor(True)

        Try

            m_objTPP.Host.SetProgressBar("Saving...", 0)

            With grdScoring
                For nRow = .Rows.Fixed To .Rows.Count - 1
                    bChanged = Convert.ToBoolean(.Item(nRow, GARMEREXGridColumns.Changes))
                    If bChanged Then
                        nMatchID = Convert.ToInt32(.Item(nRow, GARMEREXGridColumns.MatchID))
                        ' Searches m_objMatches, the round loaded by the last LoadMatches, so the
                        ' grid rows and this collection must come from the same round.
                        objMatch = m_objMatches.Find(nMatchID, TPPMatchFind.ID)
                        nWinner = CType(.Item(nRow, GARMEREXGridColumns.WinnerID), TPPMatchWinner)
                        objMatch.Winner = nWinner
                        objMatch.AMatchScore = Convert.ToDecimal(.Item(nRow, GARMEREXGridColumns.AScore))
                        objMatch.BMatchScore = Convert.ToDecimal(.Item(nRow, GARMEREXGridColumns.BScore))
                        objMatch.Update()
                        .Item(nRow, GARMEREXGridColumns.Changes) = False
                        LoadMatchesRow(nRow, objMatch)
                    End If
                    ' Progress is the row index over the last index. For example, with one header
                    ' and four data rows (Count 5), row 2 reports 2*100/4 = 50.
                    m_objTPP.Host.SetProgressBar("Saving...", Convert.ToInt32(nRow * 100 / (.Rows.Count - 1)))
                Next nRow
            End With

            m_objTPP.Host.SetProgressBar("Saving...", 100)

            Return True

        Finally
            ' Runs on success or exception: it resets the host progress bar and cursor level, and
            ' recalculates OK from the flags that are still set.
            m_objTPP.Host.SetProgressBar(Nothing, 0)
            SetWaitCursor(False)
            SetChanged()
        End Try

    End Function

    ''' <summary>
    ''' Fills one grid row from a match and returns True. It writes nothing and returns False unless
    ''' both sides are Active, so LoadMatches can drop the unused row.
    ''' </summary>
    Private Function LoadMatchesRow(ByVal nIndex As Integer, ByVal objMatch As CMatch) As Boolean

        Dim szAText As String
        Dim szBText As String
        With grdScoring
            If objMatch.AStatus = TPPMatchContestantStatus.Active AndAlso objMatch.BStatus = TPPMatchContestantStatus.Active Then
                .Item(nIndex, GARMEREXGridColumns.MatchID) = objMatch.MatchID
                .Item(nIndex, GARMEREXGridColumns.Match) = objMatch.MatchNumber
                ' A loaded row starts clean. Save also relies on this when it reloads a row it has
                ' just written.
                .Item(nIndex, GARMEREXGridColumns.Changes) = False
                .Item(nIndex, GARMEREXGridColumns.AScore) = objMatch.AMatchScore
                .Item(nIndex, GARMEREXGridColumns.BScore) = objMatch.BMatchScore
                If m_bPlayers Then
                    ' Player mode looks up each side's full name by member ID; team mode uses the
                    ' team display text with reversed names joined by " / ".
                    szAText = m_objPlayers.Find(objMatch.AMemberID, TPPTournamentPlayerFind.ID).NameFull
                    szBText = m_objPlayers.Find(objMatch.BMemberID, TPPTournamentPlayerFind.ID).NameFull
                Else
                    szAText = objMatch.ATeam.TeamDisplay(CTeam.DisplayOptions.ReverseName, " / ")
                    szBText = objMatch.BTeam.TeamDisplay(CTeam.DisplayOptions.ReverseName, " / ")
                End If
                .Item(nIndex, GARMEREXGridColumns.APlayer) = szAText
                .Item(nIndex, GARMEREXGridColumns.BPlayer) = szBText
                ' Built per row because each row has its own names. Order must stay none, A, B,
                ' halved so the list index lines up with TPPMatchWinner in ValidateEdit.
                .Item(nIndex, GARMEREXGridColumns.WinnerList) = String.Format("{0}|{1}|{2}|{3}", mc_szWinnerNone, szAText, szBText, mc_szWinnerTied)
                Select Case objMatch.Winner
                    Case TPPMatchWinner.NONE
                        .Item(nIndex, GARMEREXGridColumns.Winner) = mc_szWinnerNone
                    Case TPPMatchWinner.Halved
                        .Item(nIndex, GARMEREXGridColumns.Winner) = mc_szWinnerTied
                    Case TPPMatchWinner.A
                        .Item(nIndex, GARMEREXGridColumns.Winner) = szAText
                    Case TPPMatchWinner.B
                        .Item(nIndex, GARMEREXGridColumns.Winner) = szBText
                End Select
                ' The numeric winner is stored separately from its display text, so the rest of
                ' the form never has to parse names.
                .Item(nIndex, GARMEREXGridColumns.WinnerID) = Convert.ToInt32(objMatch.Winner)
                Return (True)
            End If
        End With
        Return (False)
    End Function

    ''' <summary>
    ''' Rebuilds the grid for the round shown in cboRound. m_bLoading is raised so StartEditing does
    ''' not open an editor while rows are added.
    ''' </summary>
    Private Sub LoadMatches()
        Dim nRow As Integer
        Dim objMatch As CMatch

        m_bLoading = True

        With grdScoring
            .Redraw = False
            m_objMatches = GetMatchGroupRound().Matches

            .Rows.Count = .Rows.Fixed
            ' Sized for every match, then reduced by one for each match LoadMatchesRow skips. For
            ' example, 5 matches with 1 inactive give Count 6, then 5.
            .Rows.Count = .Rows.Fixed + m_objMatches.Count
            nRow = .Rows.Fixed

            For Each objMatch In m_objMatches
                If LoadMatchesRow(nRow, objMatch) Then
                    ' nRow advances only on success, so rows fill in order from the top and
                    ' skipped matches leave no gaps.
                    nRow += 1
                Else
                    .Rows.Count -= 1
                End If
            Next
            .Redraw = True

            SetChanged()
        End With
        m_bLoading = False

    End Sub

    ''' <summary>
    ''' Opens the cell editor as soon as a score cell gets focus, so typing goes straight into the
    ''' score. Other columns wait for a normal edit gesture.
    ''' </summary>
    Private Sub StartEditing()

        If m_bLoading Then Exit Sub

        With grdScoring
            If .Row >= .Rows.Fixed And .Row < .Rows.Count Then
                Select Case .Col
                    Case GARMEREXGridColumns.AScore, GARMEREXGridColumns.BScore
                    Case Else
                        Exit Sub
                End Select
                .StartEditing(.Row, .Col)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Always stores the new winner number and flags the row. With automatic scoring it also sets
    ''' both scores from the points, and no winner resets both to 9999, which draws blank.
    ''' bSetDisplay also rewrites the Winner text, which the combo editor path does not need because
    ''' the editor commits its own text.
    ''' </summary>
    Private Sub SetWinnerAndScore(ByVal nRow As Integer, ByVal nWinner As TPPMatchWinner, Optional ByVal bSetDisplay As Boolean = False)
        ' allows map from hidden enumerator combobox lists to passed in 
        ' environment variable winner and score values - overloaded so we can 
        ' control what data is set

        Dim sz As String

        With grdScoring
            .Item(nRow, GARMEREXGridColumns.WinnerID) = Convert.ToInt32(nWinner)
            If m_objScoringInfo.ScoreAutomatic Then
                Select Case nWinner
                    Case TPPMatchWinner.A

                        .Item(nRow, GARMEREXGridColumns.AScore) = m_objScoringInfo.Winner
                        .Item(nRow, GARMEREXGridColumns.BScore) = m_objScoringInfo.Loser
                    Case TPPMatchWinner.B

                        .Item(nRow, GARMEREXGridColumns.AScore) = m_objScoringInfo.Loser
                        .Item(nRow, GARMEREXGridColumns.BScore) = m_objScoringInfo.Winner
                    Case TPPMatchWinner.Halved

                        .Item(nRow, GARMEREXGridColumns.AScore) = m_objScoringInfo.Halved
                        .Item(nRow, GARMEREXGridColumns.BScore) = m_objScoringInfo.Halved

                    Case TPPMatchWinner.NONE

                        .Item(nRow, GARMEREXGridColumns.AScore) = 9999
                        .Item(nRow, GARMEREXGridColumns.BScore) = 9999
                    Case Else

                End Select
            End If

            If bSetDisplay Then
                Select Case nWinner
                    Case TPPMatchWinner.A
                        ' The display text is read from and written to the grid's current row. The
                        ' key-press caller passes that same row as nRow.
                        sz = Convert.ToString(.Item(.Row, GARMEREXGridColumns.APlayer))
                    Case TPPMatchWinner.B
                        sz = Convert.ToString(.Item(.Row, GARMEREXGridColumns.BPlayer))
                    Case TPPMatchWinner.Halved
                        sz = mc_szWinnerTied
                    Case TPPMatchWinner.NONE
                        sz = mc_szWinnerNone
                End Select

                .Item(.Row, GARMEREXGridColumns.Winner) = sz
            End If

            .Item(nRow, GARMEREXGridColumns.Changes) = True
            SetChanged()

        End With
    End Sub

#End Region

    ''' <summary>
    ''' Keeps the Winner column sized to the grid after every resize.
    ''' </summary>
    Private Sub grdScoring_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdScoring.Resize
        'overrides base method and sets size to a default value - specific to grid object

        SizeOneColumn(grdScoring, GARMEREXGridColumns.Winner)

    End Sub


    Private Sub grdScoring_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdScoring.BeforeEdit
        'standard way to specify a combobox in grid column using C1Flex grid

        With e

            Select Case .Col
                Case GARMEREXGridColumns.Winner
                    ' Loaded just before the editor opens because each row has different names in
                    ' its list.
                    grdScoring.Cols(GARMEREXGridColumns.Winner).ComboList = CStr(grdScoring(e.Row, GARMEREXGridColumns.WinnerList))
                Case GARMEREXGridColumns.AScore, GARMEREXGridColumns.BScore
                Case Else
                    ' Cancelling makes every column except Winner and the two scores read-only.
                    .Cancel = True

            End Select
        End With
    End Sub


    Private Sub grdScoring_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdScoring.AfterEdit

        'sets a flag per row to indicate that a change occurred
        grdScoring.Item(e.Row, GARMEREXGridColumns.Changes) = True
        SetChanged()
    End Sub

    Private Sub cboFlight_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFlight.SelectedIndexChanged
        'flight group changed - if OK to change, we reset data; if not OK we go back to 
        'previous group by setting the item in the combo box

        If cboFlight.SelectedIndex >= 0 And GetMatchGroup.MatchGroupID <> m_nMatchGroupIDLast Then
            If PromptChanges() Then
                m_nMatchGroupIDLast = Convert.ToInt32(cboFlight.Value)
                m_bPlayers = GetMatchGroup.Flight.FlightGroup.Players
                ' LoadMatches is not called here; the grid is rebuilt on the round side.
                LoadRounds()
                SetupPlayerColumnHeadings()
            Else
                cboFlight.Value = CStr(m_nMatchGroupIDLast)
            End If
        End If

    End Sub

    Private Sub cboRound_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRound.SelectedIndexChanged
        'change in match group round - if not OK go back to previous group round by 
        'setting the item in the combo box

        If cboRound.SelectedIndex >= 0 AndAlso GetMatchGroupRound.MatchGroupRoundID <> m_nMatchGroupRoundIDLast Then
            If PromptChanges() Then
                ' Matches are loaded before the new round ID is recorded.
                LoadMatches()
                m_nMatchGroupRoundIDLast = Convert.ToInt32(cboRound.Value)
            Else
                ' Restores the previous round when the user cancels the save prompt.
                cboRound.Value = CStr(m_nMatchGroupRoundIDLast)
            End If
        End If

    End Sub

    ''' <summary>
    ''' For the Winner combo, the selected list position is the new TPPMatchWinner value. For
    ''' example, picking the third entry gives index 2, the B side. Only a choice that differs from
    ''' the stored WinnerID updates the winner and scores.
    ''' </summary>
    Private Sub grdScoring_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles grdScoring.ValidateEdit
        Dim cboTemp As ComboBox
        Dim nWinner As Integer
        With e
            If .Col = GARMEREXGridColumns.Winner Then
                With grdScoring
                    If .Editor().GetType.IsSubclassOf(GetType(ComboBox)) Then
                        'if combobox - we need to find the index of the selected element
                        cboTemp = CType(.Editor(), ComboBox)
                        nWinner = Convert.ToInt32(.Item(e.Row, GARMEREXGridColumns.WinnerID))
                        If cboTemp.SelectedIndex <> nWinner Then
                            SetWinnerAndScore(e.Row, CType(cboTemp.SelectedIndex, TPPMatchWinner), False)
                        End If
                    End If
                End With
            End If
        End With
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' PromptChanges returning False cancels the close, which happens when the user presses Cancel.
    ''' </summary>
    Private Sub frmRoundRobinScoring_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'on closing of form - give the user the chance to save or abandon the changes

        e.Cancel = Not (PromptChanges())

    End Sub

    Private Sub grdScoring_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdScoring.RowColChange
        'if we want to start editing (ie data entry) when a field is clicked - we provided a procedure to do this

        StartEditing()

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' The result is ignored and the form stays open. A successful save disables OK again
        ' through SetChanged.
        Save()
    End Sub

    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        'reloads the data at the click of a button, after prompting to save existing changes
        If PromptChanges() Then
            LoadMatches()
        End If
    End Sub

    Private Sub cmdScoreWinner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdScoreWinner.Click

        ScoreBasedOnWinner()

    End Sub

    ''' <summary>
    ''' 9999 is blanked in both score columns, so an unplayed match shows empty cells. Other score
    ''' text in data rows is passed through StripTrailing0, while header captions are left alone.
    ''' </summary>
    Private Sub grdScoring_OwnerDrawCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs) Handles grdScoring.OwnerDrawCell

        'specifies how to draw the values in the cell - case statement shows how to do it by one column
        'in this case, we blank out a particular value in this column - ideally a constant should be defined.
        Select Case e.Col
            Case GARMEREXGridColumns.AScore, GARMEREXGridColumns.BScore
                If e.Text = 9999.ToString Then
                    e.Text = Nothing
                ElseIf e.Row >= grdScoring.Rows.Fixed Then
                    e.Text = (StripTrailing0(e.Text))
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Saves the setting immediately through Update. It is skipped during loading so the initial
    ''' assignment in SetupForm is not written back.
    ''' </summary>
    Private Sub chkAuto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAuto.CheckedChanged
        'set as automatic scoring by winner of match

        If m_bLoading Then Exit Sub
        m_objScoringInfo.ScoreAutomatic = chkAuto.Checked
        m_objScoringInfo.Update()

    End Sub

    Private Sub grdScoring_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles grdScoring.KeyPress
        'allows you to type in the value and assumes you want to set the current winner to that value

        Dim nWinner As TPPMatchWinner
        With grdScoring
            ' Works from any column of a data row: the digits 0 to 3 pick the winner directly, and
            ' other keys are ignored.
            If .Row >= .Rows.Fixed Then
                Select Case e.KeyChar
                    Case "0"
                    Case "1"
                    Case "2"
                    Case "3"
                    Case Else
                        Exit Sub
                End Select
                ' The character code minus that of "0" gives the digit, so typing "3" gives 3,
                ' which is cast to TPPMatchWinner.
                nWinner = CType(Convert.ToInt32(e.KeyChar) - Convert.ToInt32("0"c), TPPMatchWinner)
                SetWinnerAndScore(.Row, nWinner, True)
            End If
        End With

    End Sub
End Class
