' Windows form that manages a tournament's waiting list. It shows the waiting players in a grid,
' adds players chosen from the master player list, removes selected players, and moves selected
' players into the tournament's player list. Construction runs SetupForm, which takes the player,
' tournament-player and waiting-list collections from the TPPWaitingList object, fills the show
' combo, restores the saved show preference, builds the grid columns and loads the rows. The show
' combo makes one optional column visible beside Name and Priority, and PlayerShowOptions is tied
' to GARMEREXGridColumns by member name. Grid rows are matched to collection entries through the
' hidden PlayerID column.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.FlexGrid
Imports GARMEREX.TPP.Plugins.TournamentMgmt
Imports System.ComponentModel


Public Class frmWaitingListMgmt
    Inherits frmTemplateButtonsOnBottom

#Region "Member Variables and Enum"

    ''' <summary>
    ''' One more than the highest GARMEREXGridColumns value; column 9 has no enum member and
    ''' GridShowColumn always hides it.
    ''' </summary>
    Private Const mc_nCols As Integer = 10
    ''' <summary>
    ''' Host object that supplies the engine, tournament, host menus, progress bar and application
    ''' name; set once in SetupForm.
    ''' </summary>
    Private m_objTPP As TPPWaitingList
    ''' <summary>
    ''' True while SetupForm runs, so that setting the combo value during setup does not run
    ''' cboShow_SelectedIndexChanged before the grid exists.
    ''' </summary>
    Private m_bLoading As Boolean

    ''' <summary>
    ''' Values are used directly as grid column indexes (Name = 0 through PlayerID = 8). This works
    ''' because SetupGrid sets Cols.Fixed to 0.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        Name
        Priority
        Gender
        GARMEREXNumber
        LocalNumber
        Club
        State
        Member
        PlayerID
    End Enum

    ''' <summary>
    ''' Member names must match GARMEREXGridColumns names, because columns are looked up by name;
    ''' the Description gives the combo text and column caption.
    ''' </summary>
    Private Enum PlayerShowOptions
        <Description("GARMEREX Number")> GARMEREXNumber
        <Description("Local Number")> LocalNumber
        <Description("Club Name")> Club
        <Description("State")> State
        <Description("Gender")> Gender
    End Enum

#End Region 'Member Variables and Enum

#Region "Private Member Variables"
    ''' <summary>
    ''' Last sort column and order reported by grdWaiting_AfterSort; they start as Priority and
    ''' Ascending.
    ''' </summary>
    Private m_nSortCol As GARMEREXGridColumns
    Private m_nSortDirection As c1.win.c1flexgrid.SortFlags
    Private m_objPlayers As GARMEREX.TPP.BusinessLayer.CPlayers
    Private m_objTPlayers As GARMEREX.TPP.BusinessLayer.CTournamentPlayers
    Private m_objWaiting As GARMEREX.TPP.BusinessLayer.CTournamentWaitingList
#End Region

#Region "New/Close Form"
    Sub New(ByVal objTPP As TPPWaitingList)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        SetupForm(objTPP)
    End Sub


    Private Sub SetupForm(ByVal objTPP As TPPWaitingList)

        ' Must be set before PopulateShow and the preference step change cboShow, because either
        ' can raise SelectedIndexChanged.
        m_bLoading = True
        SetWaitCursor(True)

        'Save settings
        m_objTPP = objTPP
        ' Called with all False here; frmWaitingListMgmt_Closing calls it again with all True.
        m_objTPP.Host().SetupPlayerTeamFlightMenu(False, False, False, False)

        'save variables
        m_objPlayers = m_objTPP.TPPEngine().Players
        m_objTPlayers = m_objTPP.Tournament().Players
        m_nSortCol = GARMEREXGridColumns.Priority
        m_objWaiting = m_objTPP.Tournament.WaitingList
        m_nSortDirection = c1.win.c1flexgrid.SortFlags.Ascending

        ' --- Populate correct state of form
        PopulateShow()

        ' Set GARMEREX.TPPGlobalPreferences
        Dim strGlobalPref As String = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.PlayerlistShowValue)
        ' The saved preference is applied only if it is non-empty and matches a combo item.
        ' Otherwise the choice made by PopulateShow stays.
        If Not strGlobalPref Is Nothing AndAlso strGlobalPref.Length > 0 AndAlso Not cboShow.FindItem(strGlobalPref) Is Nothing Then
            cboShow.Value = strGlobalPref
        End If

        ' SetupGrid must follow the combo setup, because GridShowColumn parses cboShow.Value as a
        ' PlayerShowOptions name and Enum.Parse throws on an empty or unknown value.
        SetupGrid()
        LoadPlayers()
        SetWaitCursor(False)

        m_bLoading = False
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

#End Region

#Region "Setup Player Grid"


    ''' <summary>
    ''' Sizes the grid to one row per waiting-list entry and fills the rows in collection order. It
    ''' then sorts by Priority, so rows appear in waiting-list position order. For 3 entries,
    ''' Rows.Count becomes 4 and rows 1 to 3 hold the data.
    ''' </summary>
    Private Sub LoadPlayers()

        With grdWaiting
            .Redraw = False
            .Rows.Count = .Rows.Fixed + m_objWaiting.Count

            Dim i As Integer
            ' Starts at 1 because SetupGrid sets one fixed header row, so data rows begin at index
            ' 1.
            Dim nIndex As Integer = 1
            For i = 0 To m_objWaiting.Count - 1
                Dim objWaiting As CTournamentWaitingListPlayer = m_objWaiting.Item(i)
                LoadPlayerRow(nIndex, objWaiting)
                nIndex += 1
            Next i


            .Sort(c1.win.c1flexgrid.SortFlags.Ascending, GARMEREXGridColumns.Priority)

            .AutoResize = True
            .AutoSizeRows()
            .Redraw = True
        End With

    End Sub

    ''' <summary>
    ''' Fills one grid row from a waiting-list entry. The entry's Position goes into Priority, and
    ''' the other cells come from its player object.
    ''' </summary>
    Private Sub LoadPlayerRow(ByVal nRow As Integer, ByVal objWaiting As CTournamentWaitingListPlayer)
        Dim objPlayer As CPlayer = objWaiting.PlayerObject
        With grdWaiting
            .Item(nRow, GARMEREXGridColumns.PlayerID) = objPlayer.PlayerID
            .Item(nRow, GARMEREXGridColumns.Priority) = objWaiting.Position
            .Item(nRow, GARMEREXGridColumns.Name) = objPlayer.NameFull
            .Item(nRow, GARMEREXGridColumns.Gender) = objPlayer.Gender.ToString
            .Item(nRow, GARMEREXGridColumns.Club) = objPlayer.ClubName
            Dim objAddress As CAddress = objPlayer.Address
            ' Leaves State empty when the player has no address, rather than dereferencing
            ' Nothing.
            If objAddress Is Nothing Then
                .Item(nRow, GARMEREXGridColumns.State) = Nothing
            Else
                .Item(nRow, GARMEREXGridColumns.State) = objAddress.State
            End If

            Dim nNumber As Integer = objPlayer.LocalNumber()
            ' A number of 0 is shown as an empty cell instead of 0; the GARMEREX number below is
            ' handled the same way.
            If nNumber = 0 Then
                .Item(nRow, GARMEREXGridColumns.LocalNumber) = Nothing
            Else
                .Item(nRow, GARMEREXGridColumns.LocalNumber) = nNumber
            End If
            nNumber = objPlayer.GARMEREXNumber()
            If nNumber = 0 Then
                .Item(nRow, GARMEREXGridColumns.GARMEREXNumber) = Nothing
            Else
                .Item(nRow, GARMEREXGridColumns.GARMEREXNumber) = nNumber
            End If

            .Item(nRow, GARMEREXGridColumns.Member) = objPlayer.Member
        End With
    End Sub


    ''' <summary>
    ''' Reloads the combo items from PlayerShowOptions and keeps the earlier value if it still
    ''' matches an item. Otherwise the first item (GARMEREX Number) is selected, so the combo always
    ''' has a value.
    ''' </summary>
    Private Sub PopulateShow()

        ' save index number
        With cboShow
            Dim origValue As String = .Value
            cboShow.LoadFromEnum(GetType(PlayerShowOptions), False)

            If cboShow.FindItem(origValue) Is Nothing Then
                .SelectedIndex = 0
            Else
                .Value = origValue
            End If
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the grid as one header row and mc_nCols columns with no fixed columns. It sets up
    ''' the fixed columns (PlayerID, Name, Priority, Member), then each optional show column, then
    ''' applies the current show choice.
    ''' </summary>
    Private Sub SetupGrid()
        With grdWaiting

            .Rows.Count = 1
            .Rows.Fixed = 1
            .Cols.Fixed = 0
            .Cols.Count = mc_nCols


            .ExtendLastCol = True
            .SelectionMode = c1.win.c1flexgrid.SelectionModeEnum.ListBox
            .AutoSearch = c1.win.c1flexgrid.AutoSearchEnum.FromTop
            .AllowEditing = False
            .AllowDragging = c1.win.c1flexgrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = c1.win.c1flexgrid.AllowFreezingEnum.None
            .AllowMerging = c1.win.c1flexgrid.AllowMergingEnum.None
            .AllowResizing = c1.win.c1flexgrid.AllowResizingEnum.Both
            .AllowSorting = c1.win.c1flexgrid.AllowSortingEnum.SingleColumn

            With .Styles.Focus
                .BackColor = Color.FromKnownColor(KnownColor.Highlight)
                .ForeColor = Color.FromKnownColor(KnownColor.HighlightText)
            End With

            With .Cols(GARMEREXGridColumns.PlayerID)
                .Visible = False
                .DataType = GetType(System.Int32)
            End With

            With .Cols(GARMEREXGridColumns.Name)
                .Caption = "Name"
                .DataType = GetType(System.String)
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.Priority)
                .Caption = "Priority"
                .DataType = GetType(System.Int32)
                .Width = 50
            End With


            With .Cols(GARMEREXGridColumns.Name)
                .Caption = "Name"
                .DataType = GetType(System.String)
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.Member)
                .Caption = "Member"
                .DataType = GetType(System.Boolean)
                .Visible = False
            End With

            ' ---------- Do Others with Same Behavior ----------
            Dim nShow As PlayerShowOptions
            Dim nGridColumn As GARMEREXGridColumns
            ' Every show option gets a caption from its Description attribute, a width of 175 and
            ' is hidden. The number options become Int32 and the rest become word-wrapped strings.
            For Each nShow In [Enum].GetValues(GetType(PlayerShowOptions))
                nGridColumn = GetGARMEREXGridColumnFromShow(nShow)
                With .Cols(CInt(nGridColumn))
                    .Caption = General.EnumeratedTypeGetDescription(nShow)
                    .Width = 175
                    .Visible = False

                    Select Case nShow
                        Case PlayerShowOptions.LocalNumber, PlayerShowOptions.GARMEREXNumber

                            .DataType = GetType(System.Int32)


                        Case PlayerShowOptions.Club, PlayerShowOptions.State, PlayerShowOptions.Gender

                            .DataType = GetType(System.String)
                            .Style.WordWrap = True


                    End Select
                End With
            Next

            ' Makes only the column for the current combo value visible.
            GridShowColumn()

            ' Called after visibility is set, because SizeOneColumn works on the columns as they
            ' are now shown.
            SizeOneColumn(grdWaiting, GARMEREXGridColumns.Name)
        End With

    End Sub

    Private Function GetGARMEREXGridColumnFromShow(ByVal nShow As PlayerShowOptions) As GARMEREXGridColumns
        ' Matches by member name, so each PlayerShowOptions member needs a GARMEREXGridColumns
        ' member with the same name, or Enum.Parse throws ArgumentException.
        Return CType([Enum].Parse(GetType(GARMEREXGridColumns), nShow.ToString), GARMEREXGridColumns)
    End Function

    ''' <summary>
    ''' Turns the combo value back into the enum by member name. The combo values are member names,
    ''' and the same form is saved as the global preference.
    ''' </summary>
    Private Function GetPlayerShowOption() As PlayerShowOptions
        Return CType([Enum].Parse(GetType(PlayerShowOptions), cboShow.Value), PlayerShowOptions)
    End Function


    ''' <summary>
    ''' Walks every grid column. PlayerID, Name and Priority keep their set visibility, and each
    ''' other column is shown only if it is the column for the selected option. For example,
    ''' choosing Club shows column 5 and hides Gender, GARMEREXNumber, LocalNumber, State, Member
    ''' and column 9.
    ''' </summary>
    Private Sub GridShowColumn()
        Dim nCol As GARMEREXGridColumns
        Dim nColumn As C1.Win.C1FlexGrid.Column
        ' Figure column show from list container
        Dim nShow As PlayerShowOptions
        nShow = GetPlayerShowOption()
        Dim nColName As GARMEREXGridColumns = GetGARMEREXGridColumnFromShow(nShow)
        For Each nColumn In grdWaiting.Cols
            nCol = CType(nColumn.Index, GARMEREXGridColumns)
            Select Case nCol
                Case GARMEREXGridColumns.PlayerID, GARMEREXGridColumns.Name, GARMEREXGridColumns.Priority
                    ' no need to change
                Case Else
                    ' show or hide column based on show value
                    nColumn.Visible = (nCol = nColName)
            End Select
        Next
    End Sub

#End Region

#Region "Add/Remove Tournament Players"

    ''' <summary>
    ''' Collects the PlayerID of each selected row and asks for confirmation. For each ID it removes
    ''' the entry from the waiting-list collection and deletes the matching grid row. The progress
    ''' value uses integer division: for 3 IDs it reports 33, 66, then 100.
    ''' </summary>
    Private Sub RemoveFromWaitingList()
        Dim nIDs() As Integer = SelectedToArray(grdWaiting, GARMEREXGridColumns.PlayerID, True)
        If Not nIDs Is Nothing AndAlso nIDs.Length > 0 Then
            If MessageBox.Show("Would you like to remove the selected players from the waiting list?", m_objTPP.Host.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                With grdWaiting
                    .Redraw = False
                    SetWaitCursor(True)

                    Dim nCount As Integer = nIDs.Length
                    Dim nCurrent As Integer = 0
                    m_objTPP.Host.SetProgressBar("Removing...", 0)

                    Dim nID As Integer
                    Dim nRow As Integer
                    For Each nID In nIDs
                        m_objWaiting.Remove(nID, TPPTournamentWLFind.PlayerID)

                        ' always remove player from grid
                        nRow = .FindRow(nID, .Rows.Fixed, GARMEREXGridColumns.PlayerID, False)
                        ' A FindRow result below Rows.Fixed means no data row held that ID, so no
                        ' row is removed.
                        If nRow >= .Rows.Fixed Then
                            .Rows.Remove(nRow)
                        End If

                        ' update progress bar
                        nCurrent += 1
                        m_objTPP.Host.SetProgressBar("Removing...", (nCurrent * 100) \ nCount)
                    Next
                    ' Passing Nothing and 0 clears the progress bar after the loop.
                    m_objTPP.Host.SetProgressBar(Nothing, 0)
                    SetWaitCursor(False)
                    .Redraw = True
                End With
            End If
        Else
            MessageBox.Show("Please select one or more players and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' For each selected PlayerID, it finds the master player by ID, adds that player to the
    ''' tournament player list and removes the row from the grid. Waiting-list entries are not
    ''' removed one by one; the waiting list is reloaded once after the loop.
    ''' </summary>
    Private Sub AddToTournament()
        Dim nIDs() As Integer = SelectedToArray(grdWaiting, GARMEREXGridColumns.PlayerID, True)
        If Not nIDs Is Nothing AndAlso nIDs.Length > 0 Then
            If MessageBox.Show("Would you like to add the selected players from the tournament?", m_objTPP.Host.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                With grdWaiting
                    .Redraw = False
                    SetWaitCursor(True)

                    Dim nCount As Integer = nIDs.Length
                    Dim nCurrent As Integer = 0
                    m_objTPP.Host.SetProgressBar("Adding to Tournament...", 0)

                    Dim nID As Integer
                    Dim nRow As Integer
                    Dim objPlayer As GARMEREX.TPP.BusinessLayer.CTournamentPlayer
                    For Each nID In nIDs
                        ' add player to tournament player list
                        objPlayer = m_objTPlayers.Add(m_objPlayers.Find(nID, TPPPlayerFindMethod.ID), Nothing, Nothing, Nothing, Nothing, Nothing, 0, 999D, 999D, 9999D, 9999D, 999D, False, False, 0, TPPPro._Parent, CTPPPreferences.CaddieRequestDefault(), Nothing, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing)

                        ' always remove player from grid
                        nRow = .FindRow(nID, .Rows.Fixed, GARMEREXGridColumns.PlayerID, False)
                        If nRow >= .Rows.Fixed Then
                            .Rows.Remove(nRow)
                        End If

                        ' update progress bar
                        nCurrent += 1
                        m_objTPP.Host.SetProgressBar("Adding to Tournament...", (nCurrent * 100) \ nCount)
                    Next
                    ' Reloading once after all adds refreshes the waiting-list collection from its
                    ' source.
                    m_objWaiting.Load()
                    m_objTPP.Host.SetProgressBar(Nothing, 0)
                    ' Lets the host refresh its tournament display with the newly added players.
                    m_objTPP.Host.SetupTournamentDisplay()
                    SetWaitCursor(False)
                    .Redraw = True
                End With
            End If
        Else
            MessageBox.Show("Please select one or more players and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub AddFromMaster()
        ' special class to find a player in the master player list

        ' need to determine what column to find player from the master list 
        Dim nMasterColumn As GHINTPlayerFromMasterColumns
        ' Only Local Number makes the finder use the local number; every other option uses the
        ' GARMEREX number.
        Select Case GetPlayerShowOption()
            Case PlayerShowOptions.Club
                nMasterColumn = GHINTPlayerFromMasterColumns.GARMEREXNumber
            Case PlayerShowOptions.Gender
                nMasterColumn = GHINTPlayerFromMasterColumns.GARMEREXNumber
            Case PlayerShowOptions.GARMEREXNumber
                nMasterColumn = GHINTPlayerFromMasterColumns.GARMEREXNumber
            Case PlayerShowOptions.LocalNumber
                nMasterColumn = GHINTPlayerFromMasterColumns.LocalNumber
            Case PlayerShowOptions.State
                nMasterColumn = GHINTPlayerFromMasterColumns.GARMEREXNumber
        End Select

        ' The finder receives the tournament players, master players, waiting list and host
        ' object, along with the column chosen above.
        Dim frmFindPlayer As New frmSelectMasterPlayer(m_objTPlayers, m_objPlayers, nMasterColumn, m_objWaiting, m_objTPP)
        Dim bAddPlayer As Boolean = (SetupModalDialog(frmFindPlayer, False, Me) = System.Windows.Forms.DialogResult.OK)

        ' get player info for user
        Dim objPlayer As CPlayer = Nothing
        If bAddPlayer Then
            ' Player is read before the dialog is closed and disposed, and only when the dialog
            ' returned OK.
            objPlayer = frmFindPlayer.Player
        End If

        frmFindPlayer.Close()
        frmFindPlayer.Dispose()
        Application.DoEvents()  ' fix bug where name does not show in the player list

        If bAddPlayer Then
            ' assume player position is next item
            ' find largest index to increment for new index
            Dim nIndex As Integer = 0
            Dim objWaiting As CTournamentWaitingListPlayer
            For Each objWaiting In m_objWaiting
                If nIndex < objWaiting.Position Then
                    nIndex = objWaiting.Position
                End If
            Next
            objWaiting = m_objWaiting.Add(objPlayer, nIndex + 1)

            With grdWaiting
                .Redraw = False
                ' The new row is appended at the bottom and the grid is not re-sorted, so it stays
                ' last whatever the current sort.
                .Rows.Count += 1
                LoadPlayerRow(.Rows.Count - 1, objWaiting)
                ' Clears any existing selection so that only the new row is selected. The final
                ' Select call moves the cursor to it.
                SelectAll(grdWaiting, False)
                .Rows(.Rows.Count - 1).Selected = True
                .Redraw = True
                .Select(.Rows.Count - 1, .Cols.Fixed, True)
            End With
        End If
    End Sub


#End Region

#Region "Close Form"

    ''' <summary>
    ''' Ignored during setup. Otherwise it shows the chosen column and sorts the grid ascending by
    ''' it. It saves the choice as the global preference in the same member-name form SetupForm
    ''' reads back, then resizes the rows.
    ''' </summary>
    Private Sub cboShow_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboShow.SelectedIndexChanged
        If m_bLoading Then
            Exit Sub
        End If

        GridShowColumn()

        Dim nColumn As GARMEREXGridColumns
        Dim nShow As PlayerShowOptions
        With grdWaiting
            .Redraw = False
            nShow = GetPlayerShowOption()
            nColumn = GetGARMEREXGridColumnFromShow(nShow)

            .Sort(c1.win.c1flexgrid.SortFlags.Ascending, CInt(nColumn))

            ' set global preference value
            TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.PlayerlistShowValue) = nShow.ToString

            .AutoSizeRows()

            ' If the current row is at or beyond the top or bottom visible edge, it is scrolled to
            ' the top so it stays in view after the sort.
            If .Row <= .TopRow OrElse .Row >= .BottomRow Then
                .TopRow = .Row
            End If
            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Records the column and order of every completed sort in the form's sort fields.
    ''' </summary>
    Private Sub grdWaiting_AfterSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdWaiting.AfterSort
        m_nSortCol = CType(e.Col, GARMEREXGridColumns)
        m_nSortDirection = e.Order
    End Sub

    ''' <summary>
    ''' Recomputes the Name column width whenever the grid size changes.
    ''' </summary>
    Private Sub grdWaiting_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdWaiting.Resize
        SizeOneColumn(grdWaiting, GARMEREXGridColumns.Name)
    End Sub


#End Region

#Region "Add from Master/Remove/Add From Tournament"
    Private Sub cmdAddWaiting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddWaiting.Click
        AddFromMaster()
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        RemoveFromWaitingList()
    End Sub

    ''' <summary>
    ''' The OK button moves the selected players into the tournament and does not close the form.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        AddToTournament()
    End Sub

    Private Sub mnuAddMaster_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAddMaster.Click
        AddFromMaster()
    End Sub

    ''' <summary>
    ''' Re-enables the host menu calls with all True, matching the all-False call made in SetupForm.
    ''' </summary>
    Private Sub frmWaitingListMgmt_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        m_objTPP.Host.SetupPlayerTeamFlightMenu(True, True, True, True)
    End Sub

#End Region

End Class
