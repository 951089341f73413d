' Lists the master players in a row-select grid with one row per CPlayer and edits the selected
' player in the mpInfo panel. Players flow from g_objTPP.Players into grid cells through
' LoadPlayerRow, and the hidden PlayerID cell leads from a selected row back to its CPlayer, which
' DisplayPlayer loads into mpInfo. cboShow picks the one optional column that is visible and sorts
' the grid by it, and cboFilter hides rows that fail modMasterPlayer.PlayerFilterIsOK; both
' choices are saved as global preferences. Unsaved panel edits are checked by PromptChanges before
' a row change, a filter change that would hide the row, reactivation, cancel and closing.
' m_bLoading suppresses that prompt and the combo handlers while the form is being set up.
Option Explicit On

Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer

Public Class frmPlayerMaster
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    ''' <summary>
    ''' Collection the grid is filled from and that players are looked up in by id;
    ''' PlayerStillExists replaces it with a freshly fetched collection.
    ''' </summary>
    Private m_objPlayers As CPlayers
    Private m_objAddress As CAddress
    ''' <summary>
    ''' Player shown in mpInfo, or Nothing when no data row is selected; DisplayPlayer and
    ''' cmdAdd_Click set it, and save, delete, reactivate and add-to-tournament all act on it.
    ''' </summary>
    Private m_objPlayer As CPlayer
    ''' <summary>
    ''' True during SetupForm and while FilterRows restores cboFilter, so both combo handlers do
    ''' nothing and PromptChanges returns True without asking.
    ''' </summary>
    Private m_bLoading As Boolean
    ''' <summary>
    ''' Last sort column and order, starting at Name ascending to match LoadPlayers and updated in
    ''' grdPlayer_AfterSort; cmdAdd_Click re-sorts with them so a new row lands where the current
    ''' ordering puts it.
    ''' </summary>
    Private m_nSortCol As GARMEREXGridColumns
    Private m_nSortDirection As C1.Win.C1FlexGrid.SortFlags
    ''' <summary>
    ''' Filter that was in effect before the latest cboFilter change; FilterRows puts it back into
    ''' the combo when the user cancels.
    ''' </summary>
    Private m_nFilterOld As modMasterPlayer.TPPPlayerFilter = modMasterPlayer.TPPPlayerFilter.All

    ''' <summary>
    ''' Values are used directly as grid column indexes, because SetupGrid sets Cols.Fixed to 0, so
    ''' member order is column order: Name is column 0 and PlayerID is column 7.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        Name
        Gender
        GARMEREXNumber
        LocalNumber
        Club
        State
        Member
        PlayerID
        Deleted
    End Enum

    ''' <summary>
    ''' Member names must match GARMEREXGridColumns names exactly, because
    ''' GetGARMEREXGridColumnFromShow maps between them by name. The names are also what
    ''' cboShow.Value and the saved PlayerMasterShow preference hold.
    ''' </summary>
    Private Enum PlayerShowOptions
        <System.ComponentModel.Description("GARMEREX Number")> _
        GARMEREXNumber
        <System.ComponentModel.Description("Local Number")> _
        LocalNumber
        <System.ComponentModel.Description("Club Name")> _
        Club
        <System.ComponentModel.Description("State")> _
        State
        <System.ComponentModel.Description("Gender")> _
        Gender
    End Enum

    ''' <summary>
    ''' Must equal the number of GARMEREXGridColumns members (9, Name through Deleted), or SetupGrid
    ''' indexes columns that do not exist.
    ''' </summary>
    Private Const mc_nCols As Integer = 9

    ''' <summary>
    ''' SetupForm runs after InitializeComponent because it needs the designer-created grid, combos
    ''' and mpInfo.
    ''' </summary>
    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        SetupForm()
    End Sub

#Region "User Interface-Wide Functions"

    ''' <summary>
    ''' Counts only visible non-header rows so the label reflects the current filter rather than the
    ''' collection size; with five data rows of which three are hidden it shows 2.
    ''' </summary>
    Public Sub SetMasterCount()
        Dim nCount As Integer
        Dim nRow As Integer
        With Me.grdPlayer
            For nRow = .Rows.Fixed To .Rows.Count - 1
                If .Rows(nRow).Visible Then
                    nCount += 1
                End If
            Next nRow
        End With
        Me.lblCount.Text = nCount.ToString
    End Sub

    ''' <summary>
    ''' Reloads cboShow from PlayerShowOptions, keeps the current value if it is still listed, and
    ''' otherwise falls back to the first item (GARMEREXNumber).
    ''' </summary>
    Public Sub PopulateShow()
        Dim strPlayerShow As String

        With Me.cboShow
            strPlayerShow = .Value
            .LoadFromEnum(GetType(frmPlayerMaster.PlayerShowOptions), False)
            If .FindItem(strPlayerShow) Is Nothing Then
                .SelectedIndex = 0
            Else
                .Value = strPlayerShow
            End If
        End With
    End Sub

    ''' <summary>
    ''' Enum.Parse throws if the show option has no GARMEREXGridColumns member of the same name.
    ''' </summary>
    Private Function GetGARMEREXGridColumnFromShow(ByVal nShow As PlayerShowOptions) As GARMEREXGridColumns
        Return CType([Enum].Parse(GetType(GARMEREXGridColumns), nShow.ToString), GARMEREXGridColumns)
    End Function

    ''' <summary>
    ''' cboShow.Value holds an enum member name, as loaded by PopulateShow, and Enum.Parse turns it
    ''' back into the value.
    ''' </summary>
    Private Function GetPlayerShowOption() As PlayerShowOptions
        Return CType([Enum].Parse(GetType(PlayerShowOptions), Me.cboShow.Value), PlayerShowOptions)
    End Function

    ''' <summary>
    ''' Same name-to-value round trip for cboFilter, which SetupForm loaded from
    ''' modMasterPlayer.TPPPlayerFilter.
    ''' </summary>
    Private Function GetPlayerFilterOption() As modMasterPlayer.TPPPlayerFilter
        Return CType([Enum].Parse(GetType(modMasterPlayer.TPPPlayerFilter), Me.cboFilter.Value), modMasterPlayer.TPPPlayerFilter)
    End Function

    ''' <summary>
    ''' Name and PlayerID columns are skipped, so Name keeps its visibility and PlayerID stays
    ''' hidden as SetupGrid left it. Every other column is visible only if it is the chosen one:
    ''' choosing Club shows column 4 and hides 1, 2, 3, 5, 6 and 8, which keeps Member and Deleted
    ''' hidden.
    ''' </summary>
    Private Sub GridShowColumn()
        Dim nGARMEREXGridColumn As GARMEREXGridColumns = GetGARMEREXGridColumnFromShow(GetPlayerShowOption)
        Dim nGARMEREXGridColumn2 As GARMEREXGridColumns
        Dim Col As C1.Win.C1FlexGrid.Column

        For Each Col In Me.grdPlayer.Cols
            nGARMEREXGridColumn2 = Col.Index
            Select Case nGARMEREXGridColumn2
                Case GARMEREXGridColumns.Name, GARMEREXGridColumns.PlayerID
                Case Else
                    Col.Visible = (nGARMEREXGridColumn2 = nGARMEREXGridColumn)
            End Select
        Next Col
    End Sub

    ''' <summary>
    ''' Order matters: both combos get their values before SetupGrid and FilterRows read them,
    ''' SetupGrid sets the column count and types before LoadPlayers writes cells by index, and
    ''' FilterRows runs last so it sees every loaded row. m_bLoading stays True throughout so the
    ''' combo assignments do not trigger their change handlers.
    ''' </summary>
    Public Sub SetupForm()
        m_bLoading = True
        SetWaitCursor(True)
        m_objPlayers = g_objTPP.Players
        SetDetails(TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.PlayerDetails, False))
        m_nSortCol = GARMEREXGridColumns.Name
        m_nSortDirection = C1.Win.C1FlexGrid.SortFlags.Ascending
        Me.cboFilter.LoadFromEnum(GetType(modMasterPlayer.TPPPlayerFilter), True)

        Dim strFilter As String = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.MasterPlayerFilter)
        ' A saved filter is applied only if it is non-empty and still an item in the list;
        ' otherwise the combo keeps the value LoadFromEnum gave it.
        If strFilter IsNot Nothing AndAlso strFilter.Length > 0 _
              AndAlso Me.cboFilter.FindItem(strFilter) IsNot Nothing Then
            Me.cboFilter.Value = strFilter
        End If

        PopulateShow()
        Dim strPlayerShow As String
        strPlayerShow = GARMEREX.TPP.Infrastructure.TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.MasterPlayerShow)
        If strPlayerShow IsNot Nothing AndAlso strPlayerShow.Length > 0 _
                AndAlso Me.cboShow.FindItem(strPlayerShow) IsNot Nothing Then
            Me.cboShow.Value = strPlayerShow
        End If

        SetupGrid()
        LoadPlayers()
        FilterRows()
        SetWaitCursor(False)
        m_bLoading = False
    End Sub

    ''' <summary>
    ''' Keeps the button caption in step with the panel: while details are shown the button offers
    ''' to hide them.
    ''' </summary>
    Private Sub SetDetails(ByVal bVisible As Boolean)
        mpInfo.ShowDetails = bVisible
        If bVisible Then
            Me.cmdDetails.Text = "Hide Details"
        Else
            Me.cmdDetails.Text = "Show Details"
        End If
    End Sub

    ''' <summary>
    ''' Searches forward from nRow for the first visible row, then backward if none is found. Row 0
    ''' is the header, so nFirstRow staying 0 means no visible row exists. With data rows 1 to 4,
    ''' rows 3 and 4 hidden, and nRow = 3, the forward scan finds nothing and the backward scan
    ''' picks row 2.
    ''' </summary>
    Private Sub SelectRow(ByVal nRow As Integer)
        Dim bEnable As Boolean
        Dim nFirstRow As Integer
        Dim nLastRow As Integer
        Dim i As Integer

        For i = nRow To Me.grdPlayer.Rows.Count - 1
            If Me.grdPlayer.Rows(i).Visible Then
                nFirstRow = i
                Exit For
            End If
        Next i

        If nFirstRow = 0 Then
            For i = nRow - 1 To Me.grdPlayer.Rows.Fixed Step -1
                If Me.grdPlayer.Rows(i).Visible Then
                    nFirstRow = i
                    Exit For
                End If
            Next i
        End If

        ' Any found row is at or past Rows.Fixed; otherwise the panel is cleared and disabled.
        bEnable = (nFirstRow >= Me.grdPlayer.Rows.Fixed)
        If bEnable Then
            Me.grdPlayer.Select(nFirstRow, 0, True)
            DisplayPlayer(False)
        Else
            DisplayPlayer(True)
        End If
        Me.mpInfo.EnableControls = bEnable
    End Sub

    ''' <summary>
    ''' Resets the current player first, so an empty request, a header row, or an id not found in
    ''' m_objPlayers all end in the cleared, disabled state. Delete and Reactivate are enabled
    ''' opposite ways based on the player's Deleted flag.
    ''' </summary>
    Private Sub DisplayPlayer(ByVal bEmpty As Boolean)
        m_objPlayer = Nothing
        m_objAddress = Nothing
        If Not bEmpty AndAlso grdPlayer.Row >= grdPlayer.Rows.Fixed Then
            ' Column 7 is GARMEREXGridColumns.PlayerID. The hidden id cell is the only link from a
            ' grid row back to its CPlayer.
            m_objPlayer = m_objPlayers.Find(CInt(grdPlayer.Item(grdPlayer.Row, 7)), TPPPlayerFindMethod.id)
            If m_objPlayer IsNot Nothing Then
                m_objAddress = m_objPlayer.Address
            End If
        End If
        If m_objPlayer Is Nothing Then
            Me.mpInfo.Clear()
            Me.cmdDelete.Enabled = False
            Me.cmdReactivate.Enabled = False
            Me.cmdAddTournament.Enabled = False
            Me.cmdOK.Enabled = False
            Me.mpInfo.EnableControls = False
        Else
            Me.mpInfo.EnableControls = True
            Me.cmdDelete.Enabled = Not m_objPlayer.Deleted
            Me.cmdReactivate.Enabled = m_objPlayer.Deleted
            Me.cmdAddTournament.Enabled = Not m_objPlayer.Deleted
            Me.cmdOK.Enabled = True
            Me.mpInfo.LoadFromPlayer(m_objPlayer, m_objAddress)
        End If
    End Sub

    ''' <summary>
    ''' Only players with a PlayerID above zero can be deleted. When Remove returns True the grid
    ''' row is dropped; otherwise the player stays in the grid with its Deleted cell set and its row
    ''' hidden, so filters can still find it.
    ''' </summary>
    Private Sub DeletePlayer()
        Dim objGrid As C1.Win.C1FlexGrid.C1FlexGrid = Me.grdPlayer
        Dim nRow As Integer

        If m_objPlayer IsNot Nothing AndAlso m_objPlayer.PlayerID > 0 Then
            If MessageBox.Show("Would you like to delete " & m_objPlayer.NameFull & "?  " _
                   & "This player will not be removed from any tournaments that he/she may already be in, " _
                   & "but he/she will not be available for any future tournaments." _
                    , "Tournament Pairing Program", MessageBoxButtons.YesNo, _
                    MessageBoxIcon.Question) = DialogResult.Yes Then
                nRow = Me.grdPlayer.Row
                If m_objPlayer.Remove Then
                    objGrid.RemoveItem(Me.grdPlayer.Row)
                Else
                    objGrid.Rows(objGrid.Row).Visible = False
                    objGrid.Item(objGrid.Row, GARMEREXGridColumns.Deleted) = True
                End If
                SetMasterCount()
                ' Reselects the row now at the old index, or the last row when the deleted row was
                ' at the end; SelectRow then moves to the nearest visible row.
                If nRow < objGrid.Rows.Count Then
                    SelectRow(nRow)
                Else
                    SelectRow(objGrid.Rows.Count - 1)
                End If
                ' Clearing the flag stops the next row change from offering to save edits made to
                ' the player just deleted.
                mpInfo.Changes = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sizes the grid to the header plus one row per player in one step and fills data row i + 1
    ''' from collection item i. Redraw stays off so the grid does not repaint for each cell, then
    ''' the rows are sorted by Name (column 0) ascending and the first visible row is selected.
    ''' </summary>
    Private Sub LoadPlayers()
        Dim nCount As Integer
        Dim i As Integer
        Dim j As Integer
        Dim objPlayer As CPlayer
        Dim objRows As C1.Win.C1FlexGrid.RowCollection

        With Me.grdPlayer
            .Redraw = False
            .Rows.Count = .Rows.Fixed + m_objPlayers.Count
            j = 1
            nCount = 0
            For i = 0 To m_objPlayers.Count - 1
                objPlayer = m_objPlayers.Item(i)
                LoadPlayerRow(j, objPlayer)
                j = j + 1
            Next i
            If nCount > 0 Then
                objRows = .Rows
                objRows.Count = objRows.Count - nCount
            End If
            .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 0)
            .AutoResize = True
            SelectRow(1)
            .AutoSizeRows()
            SetMasterCount()
            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Writes every column of one row from the player. It serves the initial load, the refresh
    ''' after a save and a newly added player, so all three show the same formatting.
    ''' </summary>
    Private Sub LoadPlayerRow(ByVal nRow As Integer, ByVal objPlayer As CPlayer)
        Dim nLocalNumber As Integer
        Dim objAddress As CAddress

        With Me.grdPlayer
            .Item(nRow, GARMEREXGridColumns.PlayerID) = objPlayer.PlayerID
            .Item(nRow, GARMEREXGridColumns.Name) = objPlayer.NameFull
            .Item(nRow, GARMEREXGridColumns.Gender) = objPlayer.Gender.ToString
            .Item(nRow, GARMEREXGridColumns.Club) = objPlayer.ClubName
            objAddress = objPlayer.Address
            ' A player without an address gets an empty State cell instead of failing on the
            ' missing object.
            If objAddress Is Nothing Then
                .Item(nRow, GARMEREXGridColumns.State) = Nothing
            Else
                .Item(nRow, GARMEREXGridColumns.State) = objAddress.State
            End If
            nLocalNumber = objPlayer.LocalNumber
            ' Zero means the player has no local number, so the cell is left empty rather than
            ' showing 0; the GARMEREX number below reuses the same variable and rule.
            If nLocalNumber = 0 Then
                .Item(nRow, GARMEREXGridColumns.LocalNumber) = Nothing
            Else
                .Item(nRow, GARMEREXGridColumns.LocalNumber) = nLocalNumber
            End If
            nLocalNumber = objPlayer.GARMEREXNumber
            If nLocalNumber = 0 Then
                .Item(nRow, GARMEREXGridColumns.GARMEREXNumber) = Nothing
            Else
                .Item(nRow, GARMEREXGridColumns.GARMEREXNumber) = nLocalNumber
            End If
            ' Member and Deleted are stored in hidden cells because FilterExistingRow reads them
            ' from the grid when filtering.
            .Item(nRow, GARMEREXGridColumns.Member) = objPlayer.Member
            .Item(nRow, GARMEREXGridColumns.Deleted) = objPlayer.Deleted
        End With
    End Sub

    ''' <summary>
    ''' One fixed header row and no fixed columns, so column indexes equal GARMEREXGridColumns
    ''' values. Cell editing is off because edits go through mpInfo.
    ''' </summary>
    Private Sub SetupGrid()
        Dim nColumn As GARMEREXGridColumns
        Dim nShow As PlayerShowOptions
        With Me.grdPlayer
            .Rows.Count = 1
            .Rows.Fixed = 1
            .Cols.Fixed = 0
            .Cols.Count = mc_nCols
            .ExtendLastCol = True
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
            .AllowEditing = False
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.SingleColumn
            With .Styles.Focus
                .BackColor = System.Drawing.Color.FromKnownColor(Drawing.KnownColor.Highlight)
                .ForeColor = System.Drawing.Color.FromKnownColor(Drawing.KnownColor.HighlightText)
            End With
            Dim objColPlayerId As C1.Win.C1FlexGrid.Column
            Dim objColDeleted As C1.Win.C1FlexGrid.Column
            Dim objColName As C1.Win.C1FlexGrid.Column

            ' PlayerID and Deleted are hidden data columns; only the code reads them.
            objColPlayerId = .Cols(GARMEREXGridColumns.PlayerID)
            objColPlayerId.Visible = False
            objColPlayerId.DataType = GetType(Integer)

            objColDeleted = .Cols(GARMEREXGridColumns.Deleted)
            objColDeleted.Visible = False
            objColDeleted.DataType = GetType(Boolean)

            objColName = .Cols(GARMEREXGridColumns.Name)
            objColName.Caption = "Name"
            objColName.DataType = GetType(String)
            objColName.Style.WordWrap = True

            objColPlayerId = .Cols(GARMEREXGridColumns.PlayerID)
            objColPlayerId.Visible = False
            objColPlayerId.DataType = GetType(Integer)

            objColName = .Cols(GARMEREXGridColumns.Name)
            objColName.Caption = "Name"
            objColName.DataType = GetType(String)
            objColName.Style.WordWrap = True

            ' Member is hidden and typed Boolean; like Deleted it only feeds the filter.
            Dim objcolmember As C1.Win.C1FlexGrid.Column
            objcolmember = .Cols(GARMEREXGridColumns.Member)
            objcolmember.Caption = "Member"
            objcolmember.DataType = GetType(Boolean)
            objcolmember.Visible = False

            Dim objColShow As C1.Win.C1FlexGrid.Column
            ' Each show option's column takes its caption from the option's Description attribute
            ' and starts hidden until GridShowColumn reveals the chosen one. The number columns
            ' are typed Integer, so they hold numbers rather than text.
            For Each nShow In System.Enum.GetValues(GetType(PlayerShowOptions))
                nColumn = GetGARMEREXGridColumnFromShow(nShow)
                objColShow = .Cols(nColumn)
                objColShow.Caption = GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(nShow)
                objColShow.Width = 100
                objColShow.Visible = False
                Select Case nShow
                    Case PlayerShowOptions.GARMEREXNumber, PlayerShowOptions.LocalNumber
                        objColShow.DataType = GetType(Integer)
                    Case PlayerShowOptions.Gender, PlayerShowOptions.Club, PlayerShowOptions.State
                        objColShow.DataType = GetType(String)
                        objColShow.Style.WordWrap = True
                End Select
            Next

            ' Called only after every column is configured, so the show choice already loaded in
            ' SetupForm takes effect on the first display.
            GridShowColumn()
            ' Column 0 (Name) is the one sized by SizeOneColumn, here and again on every grid
            ' resize.
            GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(Me.grdPlayer, 0)
        End With
    End Sub

    ''' <summary>
    ''' Returns True when the caller may go ahead. With no pending edits, or while loading, it
    ''' returns True without asking. Yes returns the result of SaveChanges, so a failed save blocks
    ''' the action; No allows it without saving; Cancel blocks it.
    ''' </summary>
    Private Function PromptChanges() As Boolean
        If mpInfo.Changes And Not m_bLoading Then
            Select Case MessageBox.Show("Would you like to save your changes?" _
                    , "Tournament Pairing Program", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case DialogResult.Yes
                    Return SaveChanges()
                Case DialogResult.No
                    Return True
                Case DialogResult.Cancel
                    Return False
                Case Else
                    Return False
            End Select
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Fetches the collection again to confirm the player still exists, settles pending edits, then
    ''' asks for confirmation before clearing Deleted and persisting with Update. If a tournament is
    ''' selected, it also offers to add the player to it.
    ''' </summary>
    Private Sub ReactivatePlayer()
        If m_objPlayer IsNot Nothing AndAlso PlayerStillExists() Then
            If PromptChanges() Then
                Dim strMessage As New System.Text.StringBuilder
                Dim nResult As Windows.Forms.DialogResult
                With strMessage
                    .Append("Reactiving ")
                    .Append(m_objPlayer.NameFull)
                    .Append(" will make ")
                    ' Any gender other than Male uses "her".
                    If m_objPlayer.Gender = TPPGender.Male Then
                        .Append("him")
                    Else
                        .Append("her")
                    End If
                    .Append(" available to all master player functions, including adding to tournaments.  ")
                    .Append("Would you like to reactivate ")
                    .Append(m_objPlayer.NameFull)
                    .Append(" now?")
                End With
                nResult = MessageBox.Show(strMessage.ToString, "Tournament Pairing Program", _
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If nResult = DialogResult.Yes Then
                    ' The row is captured before the follow-up dialogs so the grid update below
                    ' applies to the row that was reactivated.
                    Dim nRow As Integer = Me.grdPlayer.Row
                    m_objPlayer.Deleted = False
                    m_objPlayer.Update()
                    If g_objTournament IsNot Nothing Then
                        ' Setting Length to 0 empties the builder so it can be reused for the
                        ' second question.
                        strMessage.Length = 0
                        With strMessage
                            .Append("Would you like to add ")
                            .Append(m_objPlayer.NameFull)
                            .Append(" to the selected tournament?")
                        End With
                        If MessageBox.Show(strMessage.ToString, "Tournament Pairing Program", _
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                            AddPlayerToTournament()
                        End If
                    End If

                    ' The Deleted cell is cleared so later filtering sees the player's new state.
                    Me.grdPlayer.Item(nRow, GARMEREXGridColumns.Deleted) = False
                    Me.grdPlayer.Rows(nRow).Visible = False
                    SetMasterCount()
                    If nRow < Me.grdPlayer.Rows.Count Then
                        SelectRow(nRow)
                    Else
                        SelectRow(Me.grdPlayer.Rows.Count - 1)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' With no pending edits it returns True and does nothing. Otherwise mpInfo writes the panel
    ''' into the player and address, given the collection as well, and the grid row is rewritten
    ''' only when that succeeds. The changes flag is cleared only on success, so after a failed save
    ''' later prompts still fire.
    ''' </summary>
    Private Function SaveChanges() As Boolean
        Dim nResult As Boolean
        If mpInfo.Changes Then
            Dim nRow As Integer = Me.grdPlayer.Row
            nResult = Me.mpInfo.SaveToPlayer(m_objPlayer, m_objAddress, m_objPlayers)
            If nResult Then
                LoadPlayerRow(nRow, m_objPlayer)    'Refresh from the data after the save
            End If
        Else
            nResult = True
        End If

        If nResult Then
            mpInfo.Changes = False
        End If

        Return nResult
    End Function

    ''' <summary>
    ''' Reads Member, Gender and Deleted from the row's cells rather than from a CPlayer, so any row
    ''' can be tested without a lookup. The Gender cell holds the enum name LoadPlayerRow wrote,
    ''' which Enum.Parse turns back into a TPPGender.
    ''' </summary>
    Private Function FilterExistingRow(ByVal nFilter As modMasterPlayer.TPPPlayerFilter, ByVal nRow As Integer) As Boolean
        Dim bMember As Boolean
        Dim nGender As TPPGender
        Dim bDeleted As Boolean

        With Me.grdPlayer
            bMember = Convert.ToBoolean(.Item(nRow, GARMEREXGridColumns.Member))
            nGender = CType([Enum].Parse(GetType(TPPGender), .Item(nRow, GARMEREXGridColumns.Gender).ToString), TPPGender)
            bDeleted = Convert.ToBoolean(.Item(nRow, GARMEREXGridColumns.Deleted))
            Return modMasterPlayer.PlayerFilterIsOK(bMember, nGender, bDeleted, nFilter)
        End With
    End Function

    Private Function FilterRows() As Boolean        'Returns False if the user canceled
        Dim nNewFilter As modMasterPlayer.TPPPlayerFilter = GetPlayerFilterOption()
        Dim nCurrentRow As Integer
        Dim bOldLoading As Boolean
        Dim bFilterOK As Boolean
        Dim i As Integer

        Dim bCancel As Boolean
        With grdPlayer
            ' The user is asked only when there are pending edits and the currently selected row
            ' would be hidden by the new filter.
            If Not m_bLoading AndAlso mpInfo.Changes Then
                If Not FilterExistingRow(nNewFilter, .Row) Then
                    bCancel = Not PromptChanges()
                End If
            End If

            ' On cancel the combo is set back to the previous filter, with m_bLoading raised so
            ' the change handler does not run FilterRows again or save the preference.
            If bCancel Then
                bOldLoading = m_bLoading
                m_bLoading = True
                cboFilter.Value = m_nFilterOld.ToString
                m_bLoading = bOldLoading
            Else
                .Redraw = False
                nCurrentRow = 0
                ' Every data row is shown or hidden by the new filter, and the first row that
                ' passes is remembered; with data rows 1 to 3 where only rows 2 and 3 pass,
                ' nCurrentRow becomes 2.
                For i = .Rows.Fixed To .Rows.Count - 1
                    bFilterOK = FilterExistingRow(nNewFilter, i)
                    .Rows(i).Visible = bFilterOK
                    If bFilterOK AndAlso nCurrentRow = 0 Then
                        nCurrentRow = i
                    End If
                Next i

                ' When no row passes, nCurrentRow stays 0, below Rows.Fixed, and the panel is
                ' cleared.
                If nCurrentRow >= .Rows.Fixed Then
                    .Row = nCurrentRow
                    DisplayPlayer(False)
                Else
                    DisplayPlayer(True)
                End If
                .Redraw = True
                SetMasterCount()
            End If
        End With
        Return Not bCancel
    End Function

    ''' <summary>
    ''' Fetches the player list again rather than trusting the collection loaded with the form, then
    ''' looks the current player up by id and warns if it is gone. m_objPlayers keeps the fresh
    ''' collection for later lookups and saves.
    ''' </summary>
    Private Function PlayerStillExists() As Boolean
        Dim bExists As Boolean
        m_objPlayers = g_objTPP.Players()
        bExists = (m_objPlayers.Find(m_objPlayer.PlayerID, TPPPlayerFindMethod.id) IsNot Nothing)
        If Not bExists Then
            MessageBox.Show("This player has been removed permanently from the master player list.  No further action can be taken on this player." _
                , "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
        Return bExists
    End Function

    ''' <summary>
    ''' Callers check that g_objTournament is set. A player already in the tournament, matched by
    ''' PlayerID, is refused with a message. Otherwise a modal frmTPlayerFromMasterIndex is opened
    ''' for a one-player list, and on OK the player is added with the default caddie request and the
    ''' main form's tournament display is refreshed.
    ''' </summary>
    Private Sub AddPlayerToTournament()
        Dim objTournamentPlayer As CTournamentPlayer
        Dim objTournamentPlayers As CTournamentPlayers

        objTournamentPlayers = g_objTournament.Players
        objTournamentPlayer = objTournamentPlayers.Find(m_objPlayer.PlayerID, TPPTournamentPlayerFind.PlayerID)
        If objTournamentPlayer Is Nothing Then
            Dim objForm As frmTPlayerFromMasterIndex
            Dim bOK As Boolean
            Dim objArray As New ArrayList
            objArray.Add(m_objPlayer)
            Dim g_Show As GHINTPlayerFromMasterColumns
            ' cboShow holds a PlayerShowOptions name. Any name that does not parse as a
            ' GHINTPlayerFromMasterColumns member falls back to GARMEREXNumber.
            Try
                g_Show = [Enum].Parse(GetType(GHINTPlayerFromMasterColumns), Me.cboShow.Value)
            Catch ex As Exception
                g_Show = GHINTPlayerFromMasterColumns.GARMEREXNumber
            End Try
            objForm = New frmTPlayerFromMasterIndex(Nothing, objArray, g_Show)
            bOK = GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(objForm, False, Me) = DialogResult.OK
            ' Lets pending window messages, such as repainting after the dialog closes, run before
            ' the player is added.
            Application.DoEvents()
            If bOK Then
                objForm.AddPlayer(objTournamentPlayers, 0, GARMEREX.TPP.BusinessLayer.CTPPPreferences.CaddieRequestDefault())
                g_frmMain.SetupTournamentDisplay()
            End If
        Else
            MessageBox.Show("The player is already in the selected tournament.  Please select another player and try again.", _
                "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

#End Region

#Region "User Interface-Generated Events"

    ''' <summary>
    ''' Saves the current edits but leaves the form open.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        SaveChanges()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Clearing the flag before Close makes the Closing handler's PromptChanges return True, so
        ' the user is not asked twice.
        If PromptChanges() Then
            mpInfo.Changes = False
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub

#Region "Grid Events"

    ''' <summary>
    ''' Runs after the selection has moved and loads the newly selected row's player into the panel.
    ''' </summary>
    Private Sub grdPlayer_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdPlayer.RowColChange
        DisplayPlayer(False)
    End Sub

    ''' <summary>
    ''' Cancelling the move keeps the selection on the edited row when the user chooses Cancel or
    ''' the save fails.
    ''' </summary>
    Private Sub grdPlayer_BeforeRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdPlayer.BeforeRowColChange
        e.Cancel = Not PromptChanges()
    End Sub

#End Region

#Region "mpInfo Events"

    ''' <summary>
    ''' Applies the same unsaved-edits check to every way of closing the form, not only the Cancel
    ''' button.
    ''' </summary>
    Private Sub frmPlayerMaster_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        e.Cancel = Not PromptChanges()
    End Sub

    Private Sub cmdDetails_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDetails.Click
        SetDetails(Not mpInfo.ShowDetails)
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        DeletePlayer()
    End Sub

    ''' <summary>
    ''' The add dialog gets the collection. On OK the new player is appended as the last row,
    ''' selected, re-sorted by the last sort column and order, and scrolled into view. The dialog is
    ''' closed and disposed whatever the result.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Dim frmAdd As New frmPlayerMasterAdd(m_objPlayers)
        If SetupModalDialog(frmAdd, False) = DialogResult.OK Then
            m_objPlayer = frmAdd.Player
            m_objAddress = m_objPlayer.Address
            With Me.grdPlayer
                .Redraw = False
                .Rows.Count += 1
                LoadPlayerRow(.Rows.Count - 1, m_objPlayer)
                .Row = .Rows.Count - 1
                .Sort(m_nSortDirection, m_nSortCol)
                .AutoSizeRows()
                .TopRow = .Row
                .Redraw = True
            End With
            SetMasterCount()
        End If
        frmAdd.Close()
        frmAdd.Dispose()
        frmAdd = Nothing
    End Sub

    ''' <summary>
    ''' Records the column and order of each grid sort so cmdAdd_Click can repeat it.
    ''' </summary>
    Private Sub grdPlayer_AfterSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdPlayer.AfterSort
        Me.m_nSortCol = e.Col
        Me.m_nSortDirection = e.Order
    End Sub

    ''' <summary>
    ''' Clears the changes flag before reloading so DisplayPlayer fills the panel from the unchanged
    ''' player object, discarding the edits; with no current player the panel is simply cleared.
    ''' </summary>
    Private Sub cmdUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUndo.Click
        mpInfo.Changes = False
        DisplayPlayer(m_objPlayer Is Nothing)
    End Sub

    Private Sub mpInfo_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mpInfo.Change
        ' Undo is enabled only while mpInfo reports pending changes.
        cmdUndo.Enabled = mpInfo.Changes
    End Sub

    Private Sub grdPlayer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdPlayer.Resize
        GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(Me.grdPlayer, 0)
    End Sub

#End Region

    ''' <summary>
    ''' Ignored during loading. Otherwise it shows the chosen column, sorts the grid ascending by
    ''' it, and saves the choice as the MasterPlayerShow preference.
    ''' </summary>
    Private Sub cboShow_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboShow.SelectedIndexChanged
        If Not m_bLoading Then
            GridShowColumn()
            With Me.grdPlayer
                .Redraw = False
                Dim nShow As PlayerShowOptions = GetPlayerShowOption()
                Dim nColumn As GARMEREXGridColumns = GetGARMEREXGridColumnFromShow(nShow)
                .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, nColumn)
                TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.MasterPlayerShow) = nShow.ToString
                .AutoSizeRows()
                ' Scrolls only when the selected row sits at or beyond the visible top or bottom
                ' edge after the sort.
                If .Row <= Me.grdPlayer.TopRow OrElse .Row >= .BottomRow Then
                    .TopRow = .Row
                End If
                .Redraw = True
            End With
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The preference is saved only when FilterRows completed. m_nFilterOld is updated in every
    ''' case, and after a cancel cboFilter has already been set back, so it reads the previous
    ''' filter again.
    ''' </summary>
    Private Sub cboFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFilter.SelectedIndexChanged
        Dim nFilter As modMasterPlayer.TPPPlayerFilter = GetPlayerFilterOption()
        If Not m_bLoading AndAlso FilterRows() Then
            TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.MasterPlayerFilter) = nFilter.ToString
        End If
        'Here we update the private variable holding the last filter setting
        m_nFilterOld = GetPlayerFilterOption()
    End Sub

    Private Sub cmdAddTournament_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddTournament.Click
        ' AddPlayerToTournament needs both a selected tournament and a current player, so each
        ' missing one is reported instead.
        If g_objTournament Is Nothing Then
            MessageBox.Show("Please select a tournament and try again.", _
                "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        ElseIf m_objPlayer Is Nothing Then
            MessageBox.Show("Please select a player and try again.", _
                "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            AddPlayerToTournament()
        End If
    End Sub

    Private Sub cmdReactivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReactivate.Click
        ReactivatePlayer()
    End Sub
End Class
