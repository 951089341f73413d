Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.TPP.BusinessLayer

Public Class frmScoringMatch

#Region "Enums"

    ''' <summary>
    ''' Each member is used as a grid column index, so the order here fixes the column order. The
    ''' member count (14) must match mc_nCols.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        MatchNumber
        Time
        Tee
        TeeNumber
        ASeed
        AMember
        AScore
        BSeed
        BMember
        BScore
        Leading
        Result
        Thru
        MatchID
    End Enum

#End Region

#Region "Data Definitions"

    ' Business layer objects 
    Private m_objMatchGroups As CMatchGroups
    Private m_objMatchGroup As CMatchGroup
    Private m_objFlightMembers As CFlightMembers
    Private m_objPairing As CPairing
    Private m_objPairings As CPairings
    Private m_objPlayoff As CMatchGroupRoundPlayoffHoles
    Private m_objRounds As CMatchGroupRounds
    Private m_objRound As CMatchGroupRound
    Private m_objMatches As CMatches
    ''' <summary>
    ''' Holds the result rows for the current round. PopulateGridRow looks them up by MatchID
    ''' through Rows.Find, so this table needs MatchID as its single-column primary key.
    ''' </summary>
    Private m_dtMatches As DataTable

    ' Misc variables
    Private m_bLoading As Boolean
    ''' <summary>
    ''' Holds the smallest match number in the current round, so the grid can show match numbers
    ''' starting at 1. Zero means no match has been seen yet.
    ''' </summary>
    Private m_nMatchNumberMin As Integer
    ''' <summary>
    ''' Built from the round's pairing on a normal load. A refresh reuses the one built last time.
    ''' </summary>
    Private m_objFindGroup As CPairingGroupFindByMemberID
    Private m_objPlayers As CTournamentPlayers

#End Region

#Region "Constants"

    Private Const mc_szLoading As String = "Loading..."
    ''' <summary>
    ''' Must equal the number of GARMEREXGridColumns members. SetupGrid indexes every one of them as
    ''' a column.
    ''' </summary>
    Private Const mc_nCols As Integer = 14

#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        ' Run common setup
        SetupForm()

    End Sub

#Region "Public Functions"

    ''' <summary>
    ''' This is true only when at least one match group of a match-play type was added to cboMG.
    ''' </summary>
    Public Function LoadedOK() As Boolean
        ' Check to see if populated with any match groups
        Return (cboMG.Items.Count > 0)
    End Function

#End Region

#Region "Private Subs and Functions"

    ' Common setup for the form
    Private Sub SetupForm()
        ' This variable is reused later to hold the last round id.
        Dim nMatchGroupIDLastUsed As Integer
        Dim objMatchGroup As CMatchGroup
        Dim objCombo As GARMEREXComboBox

        SetWaitCursor(True)

        ' Set members
        m_bLoading = True

        ' Get the business objects
        m_objMatchGroups = g_objTournament.MatchGroups()
        m_objPairings = g_objTournament.Pairings()
        m_objPlayers = g_objTournament.Players()

        ' Setup the grid
        SetupGrid()

        ' Load the match groups combo
        objCombo = Me.cboMG
        For Each objMatchGroup In m_objMatchGroups
            With objMatchGroup
                Select Case .MatchType
                    Case TPPMatchGroupTypes.CrossOverMatchPlay, TPPMatchGroupTypes.Match, TPPMatchGroupTypes.Match
                        objCombo.AddItem(objMatchGroup.Name, objMatchGroup.MatchGroupID.ToString)
                    Case Else
                        ' All other types do not have match play scoring
                End Select
            End With
        Next
        ' Select an item
        If LoadedOK() Then
            ' Try to select the one last used
            nMatchGroupIDLastUsed = MatchGroupIDLastUsed()
            If cboMG.Items.Count > 0 Then
                ' Setting cboMG here raises its SelectedIndexChanged handler. That handler fills
                ' cboRound, and because m_bLoading is still True it does not load the grid. This
                ' is why cboRound has items when it is searched below.
                If objCombo.FindItem(nMatchGroupIDLastUsed.ToString) Is Nothing Then
                    ' Not in combobox so select the first in the combobox
                    Me.cboMG.SelectedIndex = 0
                Else
                    objCombo.Value = nMatchGroupIDLastUsed.ToString
                End If
            End If

            ' Select the last round used
            nMatchGroupIDLastUsed = MatchGroupRoundIDLastUsed()
            If Not Me.cboRound.FindItem(nMatchGroupIDLastUsed.ToString) Is Nothing Then
                Me.cboRound.Value = nMatchGroupIDLastUsed.ToString
            Else
                Me.cboRound.SelectedIndex = 0
            End If

            ' Finished loading
            m_bLoading = False

            ' Trigger the appropriate events
            Me.MatchGroupRoundSelectionChanged(False)
        End If

        SetWaitCursor(False)

    End Sub

    Private Sub MatchGroupSelectionChanged()
        Dim nMatchGroupID As Integer

        ' Check for validity
        nMatchGroupID = Integer.Parse(Me.cboMG.Value)
        ' A repeated event for the group already loaded does nothing. This keeps the rounds combo
        ' from being rebuilt.
        If m_objMatchGroup Is Nothing OrElse nMatchGroupID <> m_objMatchGroup.MatchGroupID Then

            ' Get the new match group
            m_objMatchGroup = m_objMatchGroups.Find(nMatchGroupID)

            ' Get associated rounds
            m_objRounds = m_objMatchGroup.Rounds()

            ' Load the round combobox
            Me.cboRound.MatchGroupRounds = m_objRounds

            ' Trigger the event manually
            If Not m_bLoading Then
                m_objRound = Me.cboRound.MatchGroupRound
                MatchGroupRoundSelectionChanged(False)

                ' Store the current match group id for later reference
                MatchGroupIDLastUsed() = m_objMatchGroup.MatchGroupID

            End If
        End If

    End Sub

    ''' <summary>
    ''' Does nothing while m_bLoading is True. SetupForm clears the flag and then calls this
    ''' directly, so the grid loads only once. With bRefresh the round is reloaded even if it has
    ''' not changed.
    ''' </summary>
    Private Sub MatchGroupRoundSelectionChanged(Optional ByVal bRefresh As Boolean = False)
        Dim objMatchGroupRound As CMatchGroupRound

        If Not m_bLoading Then
            If Not m_objMatchGroup Is Nothing AndAlso Me.cboRound.SelectedIndex > -1 Then
                ' Check for validity
                objMatchGroupRound = Me.cboRound.MatchGroupRound
                ' bRefresh forces a reload of the same round, for example to pick up scores
                ' entered elsewhere.
                If m_objRound Is Nothing OrElse m_objRound.MatchGroupRoundID <> objMatchGroupRound.MatchGroupRoundID OrElse bRefresh Then

                    ' Set progress bar
                    SetProgressBar(mc_szLoading, 0)

                    ' Get the new round
                    m_objRound = objMatchGroupRound

                    ' Get the match object
                    m_objMatches = m_objRound.Matches()
                    m_dtMatches = m_objRound.MatchResults()

                    ' Figure out what the first match number is so we can start
                    ' displaying at match number 1
                    Dim objMatch As CMatch
                    ' Example: match numbers 9, 12 and 10 give a minimum of 9, so they display as
                    ' 1, 4 and 2.
                    m_nMatchNumberMin = 0
                    For Each objMatch In m_objMatches
                        If m_nMatchNumberMin = 0 Then
                            m_nMatchNumberMin = objMatch.MatchNumber
                        ElseIf m_nMatchNumberMin > objMatch.MatchNumber Then
                            m_nMatchNumberMin = objMatch.MatchNumber
                        End If
                    Next

                    ' Get group information for the match (like tee time and tee number)
                    ' NOTE: We only do this if the round has changed or a full refresh is requested since 
                    ' the group information will be the same for all rounds of a match group
                    ' It can also take a little time for larger tournaments.
                    If Not bRefresh Then
                        Dim nPairingID As Integer
                        ' Get the pairing first 
                        nPairingID = m_objRound.PairingID()
                        ' Only on a non-refresh load is the pairing looked up and the group finder
                        ' rebuilt.
                        m_objPairing = m_objPairings.Find(nPairingID)
                        ' Create the find object
                        m_objFindGroup = New CPairingGroupFindByMemberID(m_objPairing)
                    End If

                    ' Get the playoff hole object
                    m_objPlayoff = m_objRound.PlayoffHoles()

                    ' Populate the grid
                    PopulateMatches(bRefresh)

                    ' Store the current match group round id
                    MatchGroupRoundIDLastUsed() = m_objRound.MatchGroupRoundID

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets up one header row and no fixed columns. The columns are indexed by GARMEREXGridColumns.
    ''' </summary>
    Private Sub SetupGrid()

        With Me.grdMatch

            ' Set flexgrid properties
            .Rows.Count = 1
            .Rows.Fixed = 1
            .Cols.Fixed = 0
            .Cols.Count = mc_nCols
            .ExtendLastCol = True
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row                ' Select the entire row
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop                  ' Auto search
            ' Cells are read-only. Scoring is done only through the result and hole-by-hole
            ' dialogs.
            .AllowEditing = False
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            ' The user can sort by any column, so a row's position does not identify its match.
            ' The hidden MatchID column is used for that.
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.SingleColumn

            ' Set column specific properties
            With .Styles.Focus
                .BackColor = Color.FromKnownColor(KnownColor.Highlight)
                .ForeColor = Color.FromKnownColor(KnownColor.HighlightText)
            End With

            With .Cols(GARMEREXGridColumns.MatchNumber)
                .DataType = GetType(System.Int32)
                .Caption = "#"
                .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .Width = 40
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.Time)
                .Caption = "Time"
                .DataType = Type.GetType("System.DateTime")
                .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                ' Shows times such as 1:05 PM.
                .Format = "h:mm tt"
                .Width = 60
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.Tee)
                .Caption = "Tee"
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .DataType = GetType(System.String)
                .Width = 35
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.TeeNumber)
                .DataType = GetType(System.Int32)
                ' This column is hidden. ScoreHBH reads it and passes it to the hole-by-hole form.
                .Visible = False
            End With

            With .Cols(GARMEREXGridColumns.AMember)
                .Caption = "Player/Team"
                .DataType = GetType(System.String)
                .Width = 105
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.ASeed)
                .Caption = "Seed"
                .DataType = GetType(System.Int32)
                .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .Width = 35
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.AScore)
                .Caption = "Score"
                .DataType = GetType(System.Int32)
                .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .Width = 35
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.BMember)
                .Caption = "Player/Team"
                .DataType = GetType(System.String)
                .Width = 105
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.BSeed)
                .Caption = "Seed"
                .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .DataType = GetType(System.Int32)
                .Width = 35
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.BScore)
                .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .Caption = "Score"
                .DataType = GetType(System.Int32)
                .Width = 35
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.Leading)
                .Caption = "Leading"
                .DataType = GetType(System.String)
                .Width = 105
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.Result)
                .Caption = "Result"
                .DataType = GetType(System.String)
                .Width = 60
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.Thru)
                .Caption = "Thru"
                .DataType = GetType(System.String)
                .Width = 35
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.MatchID)
                ' This column is hidden. It maps a grid row back to its CMatch, whatever the sort
                ' order.
                .Visible = False
                .DataType = GetType(System.Int32)
            End With

            ' Size the result column
            GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(Me.grdMatch, GARMEREXGridColumns.Result)

        End With

    End Sub

    ''' <summary>
    ''' Fills one row and returns True. It returns False without writing any cell when either side
    ''' has no member yet, so the caller can reuse the row. It needs m_objFindGroup, m_objMatchGroup
    ''' and m_objPlayers set for the current round.
    ''' </summary>
    Private Function PopulateGridRow(ByVal nRow As Integer, ByVal objMatch As CMatch) As Boolean
        Dim objFlightMember As CFlightMember
        Dim objPairingGroup As CPairingGroup
        Dim dr As DataRow

        With Me.grdMatch

            ' Make sure this is a valid match for flighted players like fourball, foursome and such
            ' where the players haven't been entered yet or in singles where the qualifying score
            ' is not entered.  
            If objMatch.AMemberID = 0 OrElse objMatch.BMemberID = 0 Then
                ' Nothing has been written to the row at this point. The next match can overwrite
                ' it.
                Return False
            End If

            ' Match number
            .Item(nRow, GARMEREXGridColumns.MatchNumber) = objMatch.MatchNumber - m_nMatchNumberMin + 1

            ' Get the match id
            .Item(nRow, GARMEREXGridColumns.MatchID) = objMatch.MatchID

            ' Get the time and tee if not blank
            ' First get the tee time and tee number from the tee sheet
            objPairingGroup = Nothing
            objPairingGroup = m_objFindGroup.FindGroup(objMatch.MatchID)
            If Not objPairingGroup Is Nothing Then
                .Item(nRow, GARMEREXGridColumns.Time) = objPairingGroup.Time
                .Item(nRow, GARMEREXGridColumns.Tee) = objPairingGroup.TeeDisplay()
                .Item(nRow, GARMEREXGridColumns.TeeNumber) = objPairingGroup.Tee
            Else
                .Item(nRow, GARMEREXGridColumns.Time) = Nothing
                .Item(nRow, GARMEREXGridColumns.Tee) = Nothing
                ' When no pairing group is found, the time and tee are blank and the hidden tee
                ' number defaults to 1. The hole-by-hole form receives that 1.
                .Item(nRow, GARMEREXGridColumns.TeeNumber) = 1
            End If

            ' Seeds
            .Item(nRow, GARMEREXGridColumns.ASeed) = objMatch.ASeed
            .Item(nRow, GARMEREXGridColumns.BSeed) = objMatch.BSeed

            ' Score
            If objMatch.AQualifyingScore <> 9999 Then
                .Item(nRow, GARMEREXGridColumns.AScore) = objMatch.AQualifyingScore
            Else
                .Item(nRow, GARMEREXGridColumns.AScore) = Nothing
            End If
            If objMatch.BQualifyingScore <> 9999 Then
                .Item(nRow, GARMEREXGridColumns.BScore) = objMatch.BQualifyingScore
            Else
                .Item(nRow, GARMEREXGridColumns.BScore) = Nothing
            End If

            ' Names/Teams
            If m_objMatchGroup.Flight.FlightGroup.Players Then
                ' Player flights show the full name, found by member ID. Team flights show the
                ' team on one line, joined with " / ".
                .Item(nRow, GARMEREXGridColumns.AMember) = Me.m_objPlayers.Find(objMatch.AMemberID, TPPTournamentPlayerFind.ID).NameFull
                .Item(nRow, GARMEREXGridColumns.BMember) = Me.m_objPlayers.Find(objMatch.BMemberID, TPPTournamentPlayerFind.ID).NameFull
            Else
                .Item(nRow, GARMEREXGridColumns.AMember) = objMatch.ATeam.TeamDisplay(CTeam.DisplayOptions.FullName, " / ")
                .Item(nRow, GARMEREXGridColumns.BMember) = objMatch.BTeam.TeamDisplay(CTeam.DisplayOptions.FullName, " / ")
            End If

            ' Need to look at the winner first and figure out who won
            ' just from the result for a quicker display.  Note that
            ' the winner may be blank even when the match has been scored
            ' so we need to check again after this is done
            Select Case objMatch.Winner
                Case TPPMatchWinner.A, TPPMatchWinner.B, TPPMatchWinner.Halved       'Completed
                    .Item(nRow, GARMEREXGridColumns.Thru) = "F"
                    ' Matches for handicapped tournaments will automatically be called for person with the lower
                    ' score even when there is no result, i.e, when both have the same qualifying score
                    .Item(nRow, GARMEREXGridColumns.Result) = objMatch.Result
                    Select Case objMatch.Winner
                        Case TPPMatchWinner.A
                            ' Leading copies the text from the member cells, so those cells must
                            ' already be filled.
                            .Item(nRow, GARMEREXGridColumns.Leading) = .Item(nRow, GARMEREXGridColumns.AMember)
                        Case TPPMatchWinner.B
                            .Item(nRow, GARMEREXGridColumns.Leading) = .Item(nRow, GARMEREXGridColumns.BMember)
                        Case TPPMatchWinner.Halved
                            .Item(nRow, GARMEREXGridColumns.Leading) = Nothing
                    End Select
                ' Any other Winner value leaves Leading, Result and Thru as they were.
                Case TPPMatchWinner.None
                    ' Live standing is shown only once holes have been played and the results
                    ' table is loaded. Otherwise the match shows all square.
                    If objMatch.HolesPlayed > 0 AndAlso Not m_dtMatches Is Nothing Then
                        Dim nResultAtNine As Integer
                        dr = m_dtMatches.Rows.Find(New Object() {objMatch.MatchID})
                        ' With no result row the match shows all square, and Thru is not written.
                        If dr Is Nothing Then
                            .Item(nRow, GARMEREXGridColumns.Leading) = Nothing
                            .Item(nRow, GARMEREXGridColumns.Result) = "AS"
                        Else
                            ' Get number of holes played
                            .Item(nRow, GARMEREXGridColumns.Thru) = objMatch.HolesPlayed
                            ' Get result
                            nResultAtNine = Convert.ToInt32(dr("ResultAtTime"))
                            ' The sign of the value gives the leader and its size gives the
                            ' margin. For example, -2 shows the B member leading with "2 up", and
                            ' 3 shows the A member leading with "3 up".
                            Select Case nResultAtNine
                                Case 0      ' All square
                                    .Item(nRow, GARMEREXGridColumns.Leading) = Nothing
                                    .Item(nRow, GARMEREXGridColumns.Result) = "AS"
                                Case Is < 0     ' B is up
                                    .Item(nRow, GARMEREXGridColumns.Leading) = .Item(nRow, GARMEREXGridColumns.BMember)
                                    .Item(nRow, GARMEREXGridColumns.Result) = String.Format("{0} {1}", Math.Abs(nResultAtNine), "up")
                                Case Is > 0     ' A is up
                                    .Item(nRow, GARMEREXGridColumns.Leading) = .Item(nRow, GARMEREXGridColumns.AMember)
                                    .Item(nRow, GARMEREXGridColumns.Result) = String.Format("{0} {1}", Math.Abs(nResultAtNine), "up")
                            End Select
                        End If
                    Else
                        ' Not started
                        .Item(nRow, GARMEREXGridColumns.Leading) = Nothing
                        .Item(nRow, GARMEREXGridColumns.Result) = "AS"
                    End If
            End Select

        End With

        ' Indicate that the row was populated
        Return True

    End Function

    ''' <summary>
    ''' Rebuilds every data row for m_objMatches. The progress bar runs from 10 to 100 while it
    ''' does.
    ''' </summary>
    Private Sub PopulateMatches(ByVal bRefresh As Boolean)
        Dim objMatch As CMatch
        Dim nRowOrig As Integer
        Dim nRowOffset As Integer

        SetWaitCursor(True)

        SetProgressBar(mc_szLoading, 10)

        ' Get pairing information such as tee time
        Dim nPairingID As Integer
        nPairingID = m_objRound.PairingID()
        SetProgressBar(mc_szLoading, 20)

        With Me.grdMatch

            ' Populate the grid
            .Redraw = False
            ' Dropping to the header row first clears cells from the previous round. The next line
            ' then allocates one row per match, and any trailing unused rows are removed after the
            ' loop.
            .Rows.Count = .Rows.Fixed
            .Rows.Count = m_objMatches.Count + .Rows.Fixed
            nRowOrig = .Rows.Fixed

            For Each objMatch In m_objMatches
                ' A skipped match does not advance nRowOrig, so the next match reuses that row.
                ' Each skip adds one to nRowOffset, and that many rows are trimmed from the end.
                If PopulateGridRow(nRowOrig, objMatch) Then
                    ' Increment the match number for display if match displayed otherwise
                    ' do NOT increment so we re-use the same row
                    nRowOrig += 1
                Else
                    ' Invalid match
                    nRowOffset += 1
                End If
                ' Maps rows done into the range 20 to 100. Example: with 10 matches (Rows.Count
                ' 11), after 5 rows nRowOrig is 6, so 20 + round(43.6) = 64.
                SetProgressBar(mc_szLoading, 20 + Convert.ToInt32(80 * nRowOrig / .Rows.Count))
            Next
            ' Adjust for any invalid rows
            .Rows.Count -= nRowOffset

            ' Make sure that the list is sorted by match number unless we are
            ' doing a full refresh
            If Not bRefresh Then
                ' On a refresh the rows keep the order of m_objMatches.
                .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.MatchNumber)
            End If

            ' Adjust row heights for two-line text
            .AutoSizeRows()

            ' Turn redraw back on
            .Redraw = True

        End With

        ' Clear progress bar
        SetProgressBar(Nothing, 0)

        SetWaitCursor(False)

    End Sub

    Private Sub ScoreResult()
        Dim objMatchForm As frmScoringMatchResult
        Dim nRow As Integer
        Dim nMatchID As Integer
        Dim objMatch As CMatch

        With Me.grdMatch
            nRow = .Row
            ' Row 0 is the header and -1 means no selection, so both count as no match selected.
            If nRow >= .Rows.Fixed Then
                nMatchID = Convert.ToInt32(.Item(nRow, GARMEREXGridColumns.MatchID))
                objMatch = m_objMatches.Find(nMatchID, TPPMatchFind.ID)
                objMatchForm = New frmScoringMatchResult(objMatch)
                If SetupModalDialog(objMatchForm, True) = DialogResult.OK Then
                    ' Reloaded before repainting the row, because an unfinished match reads its
                    ' standing from this table.
                    m_dtMatches = m_objRound.MatchResults()
                    ' Refresh the row
                    PopulateGridRow(nRow, objMatch)
                End If
            Else
                MessageBox.Show("Please select a match and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End With

    End Sub

    Private Sub ScoreHBH()
        Dim objMatchForm As frmScoringMatchHBH
        Dim nRow As Integer
        Dim nMatchID As Integer
        Dim nTeeNumber As Integer
        Dim objMatch As CMatch

        With Me.grdMatch
            nRow = .Row
            If nRow >= .Rows.Fixed Then
                nMatchID = Convert.ToInt32(.Item(nRow, GARMEREXGridColumns.MatchID))
                ' This is 1 when the match had no pairing group. See PopulateGridRow.
                nTeeNumber = Convert.ToInt32(.Item(nRow, GARMEREXGridColumns.TeeNumber))
                objMatch = m_objMatches.Find(nMatchID, TPPMatchFind.ID)
                objMatchForm = New frmScoringMatchHBH(objMatch, nTeeNumber)
                If SetupModalDialog(objMatchForm, True) = DialogResult.OK Then
                    m_dtMatches = m_objRound.MatchResults()
                    ' Refresh the row
                    PopulateGridRow(nRow, objMatch)
                End If
            Else
                MessageBox.Show("Please select a match and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End With

    End Sub

#End Region

#Region "Event Handlers"

    Private Sub cboMG_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMG.SelectedIndexChanged
        Me.MatchGroupSelectionChanged()
    End Sub

    Private Sub cboRound_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRound.SelectedIndexChanged
        Me.MatchGroupRoundSelectionChanged(False)
    End Sub

    ''' <summary>
    ''' The designer's ColumnInfo creates 10 columns, so Result (index 11) does not exist until
    ''' SetupGrid sets 14. The guard skips sizing when Resize fires before that.
    ''' </summary>
    Private Sub grdMatch_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdMatch.Resize
        ' Size the result column
        If Me.grdMatch.Cols.Count > GARMEREXGridColumns.Result Then
            GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(Me.grdMatch, GARMEREXGridColumns.Result)
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdScoreResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdScoreResult.Click
        ScoreResult()
    End Sub

    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        MatchGroupRoundSelectionChanged(True)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ScoreHBH()
    End Sub

    Private Sub grdMatch_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdMatch.DoubleClick
        ' Score a match by double click
        Dim nRow As Integer
        With Me.grdMatch
            ' MouseRow is 0 on the header and -1 off the rows. The row is selected first because
            ' ScoreHBH reads .Row.
            nRow = .MouseRow
            If nRow >= .Rows.Fixed Then
                .Row = nRow
                ScoreHBH()
            End If
        End With
    End Sub

    Private Sub grdMatch_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdMatch.KeyUp
        ' KeyActionEnter is None in the designer, so Enter does not move the cursor before this
        ' handler reads the current row.
        If e.KeyCode = Keys.Enter Then
            ' Score a match by enter key
            ScoreHBH()
            e.Handled = True
        End If
    End Sub

#End Region

End Class
