Imports System.ComponentModel

Public Class frmTPlayer
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Dim m_objPlayers As TPP.BusinessLayer.CTournamentPlayers
    Dim m_objPlayer As TPP.BusinessLayer.CTournamentPlayer
    Dim m_objMasterPlayers As TPP.BusinessLayer.CPlayers
    Dim m_bLoading As Boolean
    Dim m_nSortCol As GARMEREXGridColumns
    Dim m_nSortDirection As C1.Win.C1FlexGrid.SortFlags

    ''' <summary>
    ''' Each member's value is a grid column index, so the order here fixes the column layout. The
    ''' 15 members must match mc_nCols.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        Name
        Gender
        GARMEREXNumber
        LocalNumber
        EntryNumber
        Club
        State
        SortSequence1
        SortSequence2
        SortSequence3
        SortSequence4
        SortSequenceAlpha1
        SortSequenceAlpha2
        Age
        PlayerID
    End Enum

    ''' <summary>
    ''' Every member name must also exist in GARMEREXGridColumns, because the column is found by
    ''' parsing the name. A name with no matching column makes Enum.Parse throw.
    ''' </summary>
    Private Enum PlayerShowOptions
        <Description("GARMEREX Number")> GARMEREXNumber
        <Description("Local Number")> LocalNumber
        <Description("Entry Number")> EntryNumber
        <Description("Club Name")> Club
        <Description("State")> State
        <Description("Numeric Sort Sequence 1")> SortSequence1
        <Description("Numeric Sort Sequence 2")> SortSequence2
        <Description("Numeric Sort Sequence 3")> SortSequence3
        <Description("Numeric Sort Sequence 4")> SortSequence4
        <Description("Alpha Sort Sequence 1")> SortSequenceAlpha1
        <Description("Alpha Sort Sequence 2")> SortSequenceAlpha2
        <Description("Age")> Age
        <Description("Gender")> Gender
    End Enum

    ''' <summary>
    ''' Equals the number of GARMEREXGridColumns members, one grid column for each.
    ''' </summary>
    Private Const mc_nCols = 15

    Public Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me.SetupForm()

    End Sub

    ''' <summary>
    ''' Reloads the items from PlayerShowOptions and keeps the current choice if it still exists.
    ''' Otherwise it falls back to the first item.
    ''' </summary>
    Public Sub PopulateShow()

        ' This routine populates the show combo box, preserving the
        ' currently selected column.

        Dim cboTemp As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Dim strSelectedItem As String

        cboTemp = Me.cboShow
        strSelectedItem = cboTemp.Value
        cboTemp.LoadFromEnum(GetType(PlayerShowOptions), False)
        If cboTemp.FindItem(strSelectedItem) Is Nothing Then
            ' we couldn't find the previous item, default to the first one.
            cboTemp.SelectedIndex = 0
        Else
            ' we were able to find the previous item, select it again.
            cboTemp.Value = strSelectedItem
        End If

        cboTemp = Nothing

    End Sub

    ''' <summary>
    ''' Maps by member name, not by numeric value. The two enums number their members differently
    ''' (e.g. Gender is 12 here but column 1 in the grid).
    ''' </summary>
    Private Function GetGARMEREXGridColumnFromShow(ByVal nShow As PlayerShowOptions) As GARMEREXGridColumns

        Return GARMEREXGridColumns.Parse(GetType(GARMEREXGridColumns), nShow.ToString)

    End Function

    Private Function GetPlayerShowOption() As PlayerShowOptions

        ' Enum.Parse throws if the combo value is not a PlayerShowOptions member name.
        Return PlayerShowOptions.Parse(GetType(PlayerShowOptions), cboShow.Value)

    End Function

    ''' <summary>
    ''' Shows only the grid column chosen in cboShow and hides the other optional columns. Name and
    ''' PlayerID keep their own visibility.
    ''' </summary>
    Private Sub GridShowColumn()

        Dim nColEnum As GARMEREXGridColumns
        Dim objColumn As C1.Win.C1FlexGrid.Column
        Dim nCol As GARMEREXGridColumns
        Dim nShow As PlayerShowOptions

        nShow = GetPlayerShowOption()
        nColEnum = GetGARMEREXGridColumnFromShow(nShow)

        For Each objColumn In grdPlayer.Cols
            nCol = CType(objColumn.Index, GARMEREXGridColumns)
            Select Case nCol
                Case GARMEREXGridColumns.Name, GARMEREXGridColumns.PlayerID
                    ' always left as they are
                Case Else
                    objColumn.Visible = (nCol = nColEnum)
            End Select
        Next

    End Sub

    ''' <summary>
    ''' m_bLoading stays True until the grid is loaded. This stops the change prompt and the cboShow
    ''' handler from running during setup.
    ''' </summary>
    Public Sub SetupForm()

        Dim strState As String

        m_bLoading = True

        SetWaitCursor(True)

        ' get objects
        m_objPlayers = g_objTournament.Players
        m_objMasterPlayers = g_objTPP.Players

        ' The details panel starts in the state saved in the preferences. The default is hidden.
        SetDetails(GARMEREX.TPP.Infrastructure.TPPGlobalPreferences.PreferenceGlobal(GARMEREX.TPP.Infrastructure.TPPGlobalBooleanPreferences.PlayerDetails, False))

        ' Must run before the saved preference is applied, because FindItem searches the items
        ' loaded here.
        PopulateShow()

        ' set up sorting
        m_nSortCol = GARMEREXGridColumns.Name
        m_nSortDirection = C1.Win.C1FlexGrid.SortFlags.Ascending

        ' default the comboboxes if the global preference is specified
        strState = GARMEREX.TPP.Infrastructure.TPPGlobalPreferences.PreferenceGlobal(GARMEREX.TPP.Infrastructure.TPPGlobalStringPreferences.PlayerListShowColumn)
        ' A saved column is used only if it is still one of the combo items. Otherwise the choice
        ' made by PopulateShow stands.
        If strState IsNot Nothing AndAlso strState.Length > 0 AndAlso cboShow.FindItem(strState) IsNot Nothing Then
            cboShow.Value = strState
        End If

        ' Runs after cboShow is set, so GridShowColumn shows the chosen column.
        SetupGrid()
        LoadPlayers()

        SetWaitCursor(False)

        m_bLoading = False

        ' Setting Checked raises CheckedChanged, which writes the same value back to the
        ' preference.
        chkSaveToMaster.Checked = GARMEREX.TPP.Infrastructure.TPPGlobalPreferences.PreferenceGlobal(GARMEREX.TPP.Infrastructure.TPPGlobalBooleanPreferences.CopyToMaster, False)

        ' prohibit access to player menu
        g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)

    End Sub
    Private Sub SetDetails(ByVal bVisible As Boolean)

        ' set size of details panel
        mpInfo.ShowDetails = bVisible

        If bVisible Then
            cmdDetails.Text = "Hide Details"
        Else
            cmdDetails.Text = "Show Details"
        End If

    End Sub

    ''' <summary>
    ''' Selects the first visible row at or after nRow. If there is none, it selects the nearest
    ''' visible row before nRow. If no data row is visible, the detail panel is cleared and
    ''' disabled.
    ''' </summary>
    Private Sub SelectRow(ByVal nRow As Integer)

        Dim nNextRow As Integer
        Dim nIndex As Integer
        Dim bOK As Boolean

        For nIndex = nRow To grdPlayer.Rows.Count - 1
            If grdPlayer.Rows(nIndex).Visible Then
                nNextRow = nIndex
                Exit For
            End If
        Next

        ' Row 0 is the fixed header, so 0 here means the forward search found nothing.
        If nNextRow = 0 Then
            For nIndex = nRow - 1 To grdPlayer.Rows.Fixed Step -1
                If grdPlayer.Rows(nIndex).Visible Then
                    nNextRow = nIndex
                    Exit For
                End If
            Next
        End If

        bOK = (nNextRow >= grdPlayer.Rows.Fixed)
        If bOK Then
            ' Select a row
            grdPlayer.Select(nNextRow, GARMEREXGridColumns.Name, True)
            ' populate the details from that row
            DisplayPlayer(False)
        Else
            DisplayPlayer(True)
        End If

        mpInfo.EnableControls = bOK


    End Sub

    ''' <summary>
    ''' m_objPlayer is reset first, so a stale player is never left behind when no row is selected
    ''' or the ID is not found.
    ''' </summary>
    Private Sub DisplayPlayer( _
        ByVal bEmpty As Boolean)

        m_objPlayer = Nothing

        If Not bEmpty Then
            If grdPlayer.Row >= grdPlayer.Rows.Fixed Then
                ' find the player for this row
                m_objPlayer = m_objPlayers.Find(CInt(grdPlayer.Item(grdPlayer.Row, GARMEREXGridColumns.PlayerID)), TPP.BusinessLayer.TPPTournamentPlayerFind.ID)
            End If
        End If

        ' Delete, Save, H.I. and Preferences all act on m_objPlayer, so they are disabled whenever
        ' it is Nothing.
        If m_objPlayer Is Nothing Then
            ' the scenario there is no player selected
            mpInfo.Clear()
            cmdDelete.Enabled = False
            cmdOK.Enabled = False
            cmdHI.Enabled = False
            cmdPreference.Enabled = False
            mpInfo.EnableControls = False
        Else
            ' load it
            cmdDelete.Enabled = True
            cmdOK.Enabled = True
            cmdHI.Enabled = True
            cmdPreference.Enabled = True
            mpInfo.EnableControls = True

            mpInfo.LoadFromPlayer(m_objPlayer)
        End If

    End Sub

    Private Sub DeletePlayer()

        Dim nPlayerID As Integer
        Dim nRowSelect As Integer

        With grdPlayer

            ' Only a player with a positive TournamentPlayerID can be deleted.
            If Not m_objPlayer Is Nothing AndAlso m_objPlayer.TournamentPlayerID > 0 Then
                nPlayerID = m_objPlayer.TournamentPlayerID
                ' player exists - prompt for deletion
                If MessageBox.Show("Would you like to delete " & m_objPlayer.NameFull & " from this tournament?  This player will be removed from the tournament, but not from the master player list.", "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                    ' prepare to select the next row after deleting this one
                    nRowSelect = .Row

                    ' first remove it from the collection
                    m_objPlayers.Remove(nPlayerID, TPP.BusinessLayer.TPPTournamentPlayerFind.ID)

                    ' then remove it from the grid
                    .RemoveItem(.Row)

                    ' After RemoveItem the next row moves up into nRowSelect. If the deleted row
                    ' was the last one, the new last row is selected instead.
                    If nRowSelect < .Rows.Count Then
                        SelectRow(nRowSelect)
                    Else
                        SelectRow(.Rows.Count - 1)
                    End If

                    ' update existing lists
                    g_frmMain.SetupTournamentDisplay()

                    ' no more changes to save
                    mpInfo.Changes = False

                End If

            End If

        End With

    End Sub

    ''' <summary>
    ''' Always sorts by name ascending, whatever sort was in place before.
    ''' </summary>
    Private Sub LoadPlayers()

        ' loads the grid from the tournament players, then displays details of the first player.
        Dim nIndex As Integer
        Dim objPlayer As TPP.BusinessLayer.CTournamentPlayer

        With grdPlayer

            ' disable redraw until done
            .Redraw = False

            ' Load the grid
            .Rows.Count = .Rows.Fixed + m_objPlayers.Count

            For nIndex = 0 To m_objPlayers.Count - 1
                objPlayer = m_objPlayers.Item(nIndex)
                ' Data rows start at 1 because SetupGrid leaves exactly one fixed row.
                LoadPlayerRow(nIndex + 1, objPlayer)
            Next

            ' now that we've added them all, sort them by name
            .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.Name)

            ' Autoresize the grid
            .AutoResize = True

        End With

        ' set selection to the first row & display it
        SelectRow(1)

        ' force the rows to be sized correctly
        grdPlayer.AutoSizeRows()

        ' re-enable redraw
        grdPlayer.Redraw = True

    End Sub

    ''' <summary>
    ''' Writes every column of one row, hidden ones included, so switching the shown column needs no
    ''' reload.
    ''' </summary>
    Private Sub LoadPlayerRow(ByVal nRow As Integer, ByVal objPlayer As TPP.BusinessLayer.CTournamentPlayer)

        Dim nInteger As Integer
        Dim objAddress As TPP.BusinessLayer.CAddress
        Dim objPersonnel As TPP.BusinessLayer.CPlayer

        With grdPlayer

            objPersonnel = objPlayer.Player

            .Item(nRow, GARMEREXGridColumns.PlayerID) = objPlayer.TournamentPlayerID
            .Item(nRow, GARMEREXGridColumns.Name) = objPlayer.NameFull
            .Item(nRow, GARMEREXGridColumns.Gender) = objPersonnel.Gender.ToString
            .Item(nRow, GARMEREXGridColumns.Age) = objPlayer.Age
            .Item(nRow, GARMEREXGridColumns.Club) = objPlayer.ClubName
            .Item(nRow, GARMEREXGridColumns.EntryNumber) = objPlayer.EntryNumber
            .Item(nRow, GARMEREXGridColumns.SortSequence1) = objPlayer.SortSequence(1)
            .Item(nRow, GARMEREXGridColumns.SortSequence2) = objPlayer.SortSequence(2)
            .Item(nRow, GARMEREXGridColumns.SortSequence3) = objPlayer.SortSequence(3)
            .Item(nRow, GARMEREXGridColumns.SortSequence4) = objPlayer.SortSequence(4)
            .Item(nRow, GARMEREXGridColumns.SortSequenceAlpha1) = objPlayer.SortSequenceAlpha(1)
            .Item(nRow, GARMEREXGridColumns.SortSequenceAlpha2) = objPlayer.SortSequenceAlpha(2)

            objAddress = objPersonnel.Address
            ' A player with no address gets an empty State cell.
            If objAddress Is Nothing Then
                .Item(nRow, GARMEREXGridColumns.State) = Nothing
            Else
                .Item(nRow, GARMEREXGridColumns.State) = objAddress.State
            End If

            nInteger = objPersonnel.LocalNumber
            ' A zero number is left blank rather than shown as 0.
            If nInteger = 0 Then .Item(nRow, GARMEREXGridColumns.LocalNumber) = Nothing Else .Item(nRow, GARMEREXGridColumns.LocalNumber) = nInteger

            nInteger = objPersonnel.GARMEREXNumber
            If nInteger = 0 Then .Item(nRow, GARMEREXGridColumns.GARMEREXNumber) = Nothing Else .Item(nRow, GARMEREXGridColumns.GARMEREXNumber) = nInteger

        End With

    End Sub

    ''' <summary>
    ''' Rows.Count = 1 removes any data rows and keeps only the header.
    ''' </summary>
    Private Sub SetupGrid()

        Dim nGridColEnum As GARMEREXGridColumns
        Dim nShow As PlayerShowOptions
        Dim objColumn As C1.Win.C1FlexGrid.Column
        Dim objColumnLoop As C1.Win.C1FlexGrid.Column

        With grdPlayer

            .Rows.Count = 1
            .Rows.Fixed = 1
            .Cols.Fixed = 0
            .Cols.Count = mc_nCols

            ' settings for the entire grid
            .ExtendLastCol = True
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
            .AllowEditing = False
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.Free
            With .Styles.Focus
                .BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Highlight)
                .ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.HighlightText)
            End With

            ' not visible columns
            With .Cols(GARMEREXGridColumns.PlayerID)
                .Visible = False
                .DataType = GetType(Integer)
            End With

            ' set the first column parameters (name)
            objColumnLoop = .Cols(GARMEREXGridColumns.Name)
            With objColumnLoop
                .Caption = "Name"
                .DataType = GetType(String)
                .Style.WordWrap = True
            End With

            ' Name and PlayerID are not show options, so they are set up separately above.
            For Each nShow In [Enum].GetValues(GetType(PlayerShowOptions))

                nGridColEnum = GetGARMEREXGridColumnFromShow(nShow)

                objColumn = .Cols(nGridColEnum)
                With objColumn
                    .Caption = GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(nShow)
                    .Width = 100    ' by default we want to make the column wider (at least at first)
                    .Visible = False

                    ' now assign the datatype
                    Select Case nShow
                        Case PlayerShowOptions.GARMEREXNumber, PlayerShowOptions.LocalNumber, _
                                PlayerShowOptions.EntryNumber, PlayerShowOptions.SortSequence1, _
                                PlayerShowOptions.SortSequence2, PlayerShowOptions.SortSequence3, _
                                PlayerShowOptions.SortSequence4, _
                                PlayerShowOptions.Age
                            ' Integer columns sort by number, so 10 comes after 9 rather than
                            ' between 1 and 2.
                            .DataType = GetType(Integer)
                        Case PlayerShowOptions.Club, PlayerShowOptions.State, PlayerShowOptions.SortSequenceAlpha1, PlayerShowOptions.SortSequenceAlpha2, PlayerShowOptions.Gender
                            .DataType = GetType(String)
                            .Style.WordWrap = True
                    End Select
                End With
            Next

            ' now show the correct columns
            GridShowColumn()

            ' size first column (display column)
            GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdPlayer, GARMEREXGridColumns.Name)

        End With

    End Sub

    ''' <summary>
    ''' Returns True when the caller may go on (saved, discarded or nothing changed). Returns False
    ''' when the user cancels or the save fails.
    ''' </summary>
    Private Function PromptChanges() As Boolean

        ' No prompt is shown while the form is loading.
        If mpInfo.Changes And Not m_bLoading Then
            Select Case MessageBox.Show("Would you like to save your changes?", "Tournament Pairing Program", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case DialogResult.Yes
                    Return (SaveChanges)
                Case DialogResult.No
                    Return True
                Case DialogResult.Cancel
                    Return False
            End Select
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' The function name doubles as the result variable. It is True when the save succeeded or
    ''' there was nothing to save.
    ''' </summary>
    Private Function SaveChanges() As Boolean

        Dim nRow As Integer

        If mpInfo.Changes Then
            ' player has been modified
            nRow = grdPlayer.Row
            SaveChanges = mpInfo.SaveToPlayer(m_objPlayer, m_objPlayers, m_objMasterPlayers, chkSaveToMaster.Checked)

            If SaveChanges Then

                ' was a successful save - renew data in grid
                LoadPlayerRow(nRow, m_objPlayer)

            End If
        Else
            ' no changes
            SaveChanges = True
        End If

        ' if it was successful, or there were no changes, remove the Changes flag as everything is in sync.
        If SaveChanges Then
            mpInfo.Changes = False
        End If

    End Function

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        SaveChanges()

    End Sub

    ''' <summary>
    ''' Changes is cleared before Close, so the Closing handler does not ask a second time.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        If PromptChanges() Then
            ' changes have been handled, save has been done if applicable and no more
            ' changes need to be saved.
            mpInfo.Changes = False
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        Else
            ' don't close
        End If

    End Sub

    ''' <summary>
    ''' Runs only after BeforeRowColChange has allowed the move, so the panel shows the new row.
    ''' </summary>
    Private Sub grdPlayer_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdPlayer.RowColChange

        DisplayPlayer(False)

    End Sub

    ''' <summary>
    ''' Cancelling keeps the current row selected while unsaved edits remain.
    ''' </summary>
    Private Sub grdPlayer_BeforeRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdPlayer.BeforeRowColChange

        ' first, see if we should cancel this change by giving them a chance to save changes
        e.Cancel = Not PromptChanges()

    End Sub

    ''' <summary>
    ''' Cancelling the save prompt keeps the form open.
    ''' </summary>
    Private Sub frmPlayerMaster_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' give them a chance to save changes; cancelling the prompt keeps the form open
        e.Cancel = Not PromptChanges()

    End Sub

    Private Sub cmdDetails_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDetails.Click

        SetDetails(Not mpInfo.ShowDetails)

    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click

        DeletePlayer()

    End Sub

    ''' <summary>
    ''' Records the column and order of any sort, including one started by clicking a header.
    ''' </summary>
    Private Sub grdPlayer_AfterSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdPlayer.AfterSort

        ' keep the sort setting in case we load again.
        m_nSortCol = e.Col
        m_nSortDirection = e.Order

    End Sub

    Private Sub cmdPreference_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPreference.Click

        Dim frmPlayerO As frmTPlayerOptional

        ' The optional-fields dialog receives m_objPlayer only after pending edits are saved or
        ' discarded.
        If PromptChanges() Then
            ' they have been saved (if appropriate).  now allow them to set plugins
            frmPlayerO = New frmTPlayerOptional(m_objPlayer)
            SetupModalDialog(frmPlayerO, True)
            frmPlayerO = Nothing
        End If

    End Sub

    ''' <summary>
    ''' The preference is written as soon as the box changes, not when the form closes.
    ''' </summary>
    Private Sub chkSaveToMaster_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSaveToMaster.CheckedChanged

        GARMEREX.TPP.Infrastructure.TPPGlobalPreferences.PreferenceGlobal(GARMEREX.TPP.Infrastructure.TPPGlobalBooleanPreferences.CopyToMaster, False) = chkSaveToMaster.Checked

    End Sub

    Private Sub cmdHI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHI.Click

        Dim frmPlayerH As frmTPlayerHI

        ' Pending edits are resolved first, so the handicap dialog works on the saved player.
        If PromptChanges() Then
            ' they have been saved (if appropriate).  now allow them to set private handicap
            frmPlayerH = New frmTPlayerHI(m_objPlayer)
            ' The panel is reloaded only when the dialog returns OK.
            If SetupModalDialog(frmPlayerH, True) = DialogResult.OK Then
                ' handicap was saved; update it on the screen from the player object
                mpInfo.LoadFromPlayer(m_objPlayer)
            End If
            frmPlayerH = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Clears the flag, then reloads the panel from the player object, which drops unsaved edits.
    ''' With no player selected, the panel is cleared instead.
    ''' </summary>
    Private Sub cmdUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUndo.Click

        mpInfo.Changes = False
        DisplayPlayer(m_objPlayer Is Nothing)

    End Sub

    Private Sub mpInfo_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mpInfo.Change

        cmdUndo.Enabled = mpInfo.Changes

    End Sub

    ''' <summary>
    ''' Refits the Name column to the new grid width.
    ''' </summary>
    Private Sub grdPlayer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdPlayer.Resize

        GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdPlayer, GARMEREXGridColumns.Name)

    End Sub

    ''' <summary>
    ''' Re-enables the menu items that SetupForm disabled.
    ''' </summary>
    Private Sub frmTPlayer_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed

        ' re-allow access to player menu since we're exiting
        g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)

    End Sub

    Private Sub cboShow_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboShow.SelectedIndexChanged

        ' Skipped while loading, because SetupForm sets the shown column itself.
        If Not m_bLoading Then

            Dim nSortCol As GARMEREXGridColumns
            Dim nShow As PlayerShowOptions

            ' don't do this during load
            GridShowColumn()

            With grdPlayer
                .Redraw = False
                ' resort grid based upon the selected item.
                nShow = GetPlayerShowOption()
                nSortCol = GetGARMEREXGridColumnFromShow(nShow)
                ' Choosing a column also re-sorts the grid ascending by that column.
                .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, nSortCol)

                ' save preference
                GARMEREX.TPP.Infrastructure.TPPGlobalPreferences.PreferenceGlobal(GARMEREX.TPP.Infrastructure.TPPGlobalStringPreferences.PlayerListShowColumn) = nShow.ToString

                ' resize and adjust view
                .AutoSizeRows()

                ' If the sort moved the selected row to or beyond the edge of the view, it is
                ' scrolled to the top.
                If .Row <= Me.grdPlayer.TopRow OrElse .Row >= .BottomRow Then
                    .TopRow = .Row
                End If

                .Redraw = True
            End With
        End If

    End Sub

End Class
