' Manages one panel of flights: a combo box lists the flight groups held in a CGroupCache, and a
' FlexGrid shows the members of the selected flight with their statistics. Members are tournament
' players or teams, depending on which SetupControl overload was called. Edits from drag and drop,
' up/down moves, right-click moves and sorts, and adding, renaming or deleting flights are applied
' to both the grid rows and the selected cache item's Members so the two keep the same order.
' Changes are reported through MembersChanged, FlightChanged and CacheChanged so the host can
' update other lists. The host must assign GroupStatistics and call SetupControl before rows are
' populated, and sets Position and FlightIndexOther so the control knows its side and which flight
' the other panel shows.
Option Strict On
Option Explicit On 

Imports GARMEREX.TPP
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.FlexGrid
Imports GARMEREX.Infrastructure.Utilities

Public Class ctlFlightManagement

    ''' <summary>
    ''' Lays out the grid, then lets CGroupStatistics configure the stat columns (Stat = 1,
    ''' StatAlpha = 2) for the default handicap-index method; both the insert label and the grid are
    ''' opened to drops.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        m_nStat = TPPFlightMethod.HandicapIndex
        SetupGrid()
        CGroupStatistics.SetupGrid(grdFlight, CGroupStatistics.ToGroupingType(m_nStat), m_bTeams, 1, 2)
        lblFlightInsert.AllowDrop = True
        grdFlight.AllowDrop = True
    End Sub

#Region "Class Variables"
    ''' <summary>
    ''' Width floor enforced by the SizeChanged handler; any narrower size is snapped back to 252
    ''' pixels.
    ''' </summary>
    Private Const mc_nMinWidth As Integer = 252

    ''' <summary>
    ''' Selects player or team mode: decides whether IDs are looked up in m_objTeams or m_objPlayers
    ''' and how rows are cast and displayed.
    ''' </summary>
    Private m_bTeams As Boolean
    Private m_bLoading As Boolean
    ''' <summary>
    ''' When True, replacing a grid member and deleting a flight ask the user first; when False both
    ''' proceed without a prompt.
    ''' </summary>
    Private m_bConfirmations As Boolean

    Private m_objPlayers As CTournamentPlayers
    Private m_objTeams As CTeams
    Private m_nStat As TPPFlightMethod
    ''' <summary>
    ''' Shared list of flights; a combo index n is read as m_objCache.Item(n), so cache and combo
    ''' have to be changed in step on add, rename and delete.
    ''' </summary>
    Private m_objCache As CGroupCache

    'Flexgrid stuff
    Private m_nLastIndex As Integer = -1
    ''' <summary>
    ''' Which side this control is on; it is the Source stamped on drags started here, it is
    ''' compared against incoming drags to refuse same-side drops, and its numeric value is the
    ''' combo index preselected by PopulateFlights.
    ''' </summary>
    Private m_nPosition As CGHINDragDrop.GARMEREXDragDropSource = CGHINDragDrop.GARMEREXDragDropSource.Area1
    ''' <summary>
    ''' Combo index of the flight shown in the other panel, or -1 when there is none; that flight
    ''' cannot stay selected here and is the target of the right-click move.
    ''' </summary>
    Private m_nOtherFlightIndex As Integer = -1
    ''' <summary>
    ''' Supplies the stat cell values; it is set only through GroupStatistics, so it must be
    ''' assigned before any row is populated or Statistic is set.
    ''' </summary>
    Private m_objGroupStats As CGroupStatistics
    ''' <summary>
    ''' Must equal the number of GARMEREXGridColumns members (Position through ID, 0 to 6).
    ''' </summary>
    Private Const mc_nCols As Integer = 7
#End Region

#Region "Public Events"
    ''' <summary>
    ''' Raised after changes to the cache's flights, member lists or member order.
    ''' </summary>
    Public Event CacheChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Reports member IDs that entered or left this flight together with a drag source or move
    ''' target.
    ''' </summary>
    Public Event MembersChanged(ByVal sender As Object, ByVal e As MembersChangedArguments)
    Public Event FlightChanged(ByVal sender As Object, ByVal e As FlightChangedArguments)
    Public Event FlightSelectedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
#End Region

#Region "Public Properties"
    Public Property Position() As CGHINDragDrop.GARMEREXDragDropSource
        Get
            Return m_nPosition
        End Get
        Set(ByVal Value As CGHINDragDrop.GARMEREXDragDropSource)
            m_nPosition = Value
        End Set
    End Property

    Public Property Confirmations() As Boolean
        Get
            Return m_bConfirmations
        End Get
        Set(ByVal Value As Boolean)
            m_bConfirmations = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the statistic for the flights
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
      Public Property Statistic() As TPPFlightMethod
        Get
            Return m_nStat
        End Get
        Set(ByVal Value As TPPFlightMethod)
            m_nStat = Value
            ' Redisplays stat columns 1 to 4 for the existing rows, keyed by the ID column; this
            ' needs GroupStatistics assigned first.
            m_objGroupStats.DisplayStatistics(grdFlight, GARMEREXGridColumns.ID, 1, 2, 3, 4)
        End Set
    End Property
    Public Property Teams() As Boolean
        Get
            Return m_bTeams
        End Get
        Set(ByVal Value As Boolean)
            m_bTeams = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the index for the flights combo box (used for focus)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
      Public Property FlightIndex() As Integer
        Get
            Return Me.cboFlight.SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            ' Only an upper bound is checked, so -1 clears the selection; an index at or beyond
            ' Items.Count is ignored and raises nothing.
            If Value < Me.cboFlight.Items.Count Then
                cboFlight.SelectedIndex = Value
                ' Setting SelectedIndex also runs ProcessFlightChange through the combo's change
                ' handler, which raises its own FlightSelectedChanged when the index actually
                ' changed, so listeners can be notified twice.
                RaiseEvent FlightSelectedChanged(Me, Nothing)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the index for the flight - used for right click Move.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
      Public Property FlightIndexOther() As Integer
        Get
            Return m_nOtherFlightIndex
        End Get
        Set(ByVal Value As Integer)
            m_nOtherFlightIndex = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
      Public Property GroupStatistics() As CGroupStatistics
        Get
            Return m_objGroupStats
        End Get
        Set(ByVal Value As CGroupStatistics)
            m_objGroupStats = Value
        End Set
    End Property
#End Region

#Region "Private Support Functions"
    ''' <summary>
    ''' Returns the cache item for the combo's selection, or Nothing when no flight is selected
    ''' because the function then ends without a Return; callers that use the result rely on a
    ''' flight being selected.
    ''' </summary>
    Private Function GetCurrentCacheItem() As CGroupCacheItem
        If cboFlight.SelectedIndex > -1 Then
            Return m_objCache.Item(cboFlight.SelectedIndex)
        End If
    End Function

    ''' <summary>
    ''' Same lookup for an explicit combo/cache index; any negative index yields Nothing.
    ''' </summary>
    Private Function GetCurrentCacheItem(ByVal nIndex As Integer) As CGroupCacheItem
        If nIndex > -1 Then
            Return m_objCache.Item(nIndex)
        End If
    End Function


    ''' <summary>
    ''' inserts or replaces a member into the current flight
    ''' </summary>
    ''' <param name="nDataInsert">Array of TournamentPlayerID or 
    ''' TeamID to insert into set</param>
    ''' <remarks></remarks>
    Public Sub InsertOrReplaceMember(ByVal nDataInsert() As Integer)
        ' Each ID goes through the single-ID overload with the default replacement ID 0, so a
        ' positive ID is appended unless some row's ID is 0, and no events are raised.
        For Each nData As Integer In nDataInsert
            InsertOrReplaceMember(nData)
        Next
    End Sub

    ''' <summary>
    ''' Inserts or replaces a member.
    ''' </summary>
    ''' <param name="nDataInsert"></param>
    ''' <param name="nDataReplace"></param>
    ''' <remarks>
    ''' Called from grdMain_Leave in ACTION_FLP. It is
    ''' called to replace a set member with a new member.
    ''' Simply deletes it from the flight, the insert 
    ''' functions will automatically add back as there
    ''' is a blank line for a deleted row.
    ''' </remarks>
    Public Sub InsertOrReplaceMember(ByVal nDataInsert As Integer, Optional ByVal nDataReplace As Integer = 0)
        ' Stays -1, meaning append at the end, when no row holds nDataReplace.
        Dim nIndex As Integer = -1

        If nDataInsert > 0 Then
            ' TFS Piece 302
            ' After a swap, we want to place the replacement member
            ' directly where the selected member was; not insert.
            nIndex = grdFlight.FindRow(nDataReplace.ToString, grdFlight.Rows.Fixed, GARMEREXGridColumns.ID, False, True, False)
            ' bHideEvent True suppresses both the swap prompt and the MembersChanged/CacheChanged
            ' events, so nothing is raised from here.
            InsertMember(nDataInsert, CGHINDragDrop.GARMEREXDragDropSource.Available, True, nIndex, False)
        Else
            ' A zero or negative insert ID means remove only: the row and cache member for
            ' nDataReplace are deleted, also without raising events.
            DeleteMember(nDataReplace)
        End If
    End Sub

    Public Sub RemoveFlightFromList(ByVal nIndex As Integer)
        ' The selection is captured before removal; if removing the entry changes SelectedIndex,
        ' the grid and enabled state are refreshed through ProcessFlightChange. The cache is not
        ' touched here.
        Dim nSelectedIndex As Integer = cboFlight.SelectedIndex
        cboFlight.Items.RemoveAt(nIndex)
        If cboFlight.SelectedIndex <> nSelectedIndex Then
            'We removed the selected item
            ProcessFlightChange()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the combo entry at nIndex from its cache item so a new name shows; the entry is
    ''' removed and re-added with the same index.
    ''' </summary>
    Public Sub RenameFlightFromList(ByVal nIndex As Integer)
        Dim objTemp As CGroupCacheItem = GetCurrentCacheItem(nIndex)
        cboFlight.Items.RemoveAt(nIndex)
        AddFlightToCombo(objTemp, nIndex)
    End Sub

    ''' <summary>
    ''' Adds a combo entry for a cache item that already exists at nIndex.
    ''' </summary>
    Public Sub AddFlightFromList(ByVal nIndex As Integer)
        AddFlightToCombo(GetCurrentCacheItem(nIndex), nIndex)
    End Sub

    ''' <summary>
    ''' Removes a member by ID from the grid, if its row is found, and from the selected flight's
    ''' Members, renumbering the remaining rows; it raises no events itself and requires a selected
    ''' flight.
    ''' </summary>
    Private Sub DeleteMember(ByVal nData As Integer)
        Dim nRow As Integer = grdFlight.FindRow(nData.ToString(), grdFlight.Rows.Fixed, GARMEREXGridColumns.ID, False, True, False)
        Dim objItem As CGroupCacheItem = GetCurrentCacheItem()
        If nRow >= grdFlight.Rows.Fixed Then
            grdFlight.RemoveItem(nRow)
        End If
        RenumberGrid()
        objItem.Members.Remove(nData)

    End Sub

    ''' <summary>
    ''' Display text is the flight name plus its 1-based index, e.g. index 0 named A gives "A (1)";
    ''' the value is the 0-based index as text, and nIndex is also passed as the last argument.
    ''' </summary>
    Private Sub AddFlightToCombo(ByVal objItem As CGroupCacheItem, ByVal nIndex As Integer)
        cboFlight.AddItem(objItem.Name & " (" & CStr(nIndex + 1) & ")", nIndex.ToString(), nIndex)
    End Sub

    ''' <summary>
    ''' Inserts member (TournamentPlayerID or TeamID) into 
    ''' the current set.
    ''' </summary>
    ''' <param name="nData">TournamentPlayerID or TeamID</param>
    ''' <param name="nSource"></param>
    ''' <remarks>
    ''' </remarks>
    Private Overloads Sub InsertMember(ByVal nData() As Integer, ByVal nSource As CGHINDragDrop.GARMEREXDragDropSource, Optional ByVal bHideEvent As Boolean = False)

        ' Each ID is appended through the single-ID overload with its default options, so each one
        ' raises its own MembersChanged and CacheChanged.
        For Each nData1 As Integer In nData
            InsertMember(nData1, nSource)
        Next

    End Sub
    ''' <summary>
    ''' Adds one player or team to the selected flight. With nRowReplace -1 it appends a grid row;
    ''' otherwise it overwrites that row and removes the member whose ID it held. Example: dropping
    ''' ID 57 on a row holding ID 42 gives nIndex 42, the row is rewritten for 57, 42 is removed
    ''' from Members, then MembersChanged(57, 42, source) is raised.
    ''' </summary>
    Private Overloads Sub InsertMember(ByVal nData As Integer, ByVal nSource As CGHINDragDrop.GARMEREXDragDropSource, Optional ByVal bHideEvent As Boolean = False, Optional ByVal nRowReplace As Integer = -1, Optional ByVal bConfirm As Boolean = True)
        ' Starts as already confirmed when confirmations are off; only the replace path with
        ' confirmations on can turn this False.
        Dim bConfirmed As Boolean = Not m_bConfirmations
        Dim nRow As Integer
        Dim nIndex As Integer
        Dim objItem As CGroupCacheItem


        Dim objPlayer As CTournamentPlayer
        Dim objTeam As CTeam = Nothing

        If m_bTeams Then
            objTeam = m_objTeams.Find(nData)
        Else
            objPlayer = m_objPlayers.Find(nData, TPPTournamentPlayerFind.ID)
        End If
        Dim strCurrent As String

        ' The name being replaced is read only for the swap prompt text.
        If nRowReplace > -1 Then
            strCurrent = grdFlight(nRowReplace, GARMEREXGridColumns.Name).ToString()
        End If

        ' Inserts with hidden events are never prompted.
        bConfirm = bConfirm And Not bHideEvent

        ' Only a replacement asks the user; appends are confirmed without a prompt.
        If bConfirm AndAlso nRowReplace <> -1 Then
            'If a slot was selected, replace directly with that player.
            If m_bConfirmations Then
                Dim objconfirm As New Text.StringBuilder
                With objconfirm
                    .Append("This will swap ")
                    .Append(strCurrent)
                    .Append(" with ")
                    If m_bTeams Then
                        .Append(objTeam.TeamDisplay(CTeam.DisplayOptions.FullName, " / "))
                    Else
                        .Append(objPlayer.NameFull)
                    End If

                    .Append(".  Would you like to continue?")
                    bConfirmed = MessageBox.Show(.ToString, "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
                End With
            End If
        Else
            bConfirmed = True
        End If

        If bConfirmed Then

            ' Needs a selected flight; otherwise objItem is Nothing.
            objItem = GetCurrentCacheItem()
            'if no replacement row, insert at end of grid.
            If nRowReplace = -1 Then
                ' When appending, the new row index equals the old row count, e.g. 4 rows (header
                ' plus 3) gives row 4; nIndex -1 tells the code below and the event that nothing
                ' was replaced.
                nRow = grdFlight.Rows.Count
                grdFlight.Rows.Count += 1
                nIndex = -1
            Else
                nRow = nRowReplace
                ' The replaced member's ID is read from the hidden ID column before the row is
                ' overwritten.
                nIndex = Integer.Parse(grdFlight(nRow, GARMEREXGridColumns.ID).ToString())
            End If


            If m_bTeams Then
                ' Members receives nRowReplace (a grid row number, or -1 for append) as its
                ' position argument, then the grid row is written from the same object.
                objItem.Members.Insert(objTeam, nRowReplace)
                PopulateGridRow(objTeam, nRow)
            Else
                objItem.Members.Insert(objPlayer, nRowReplace)
                PopulateGridRow(objPlayer, nRow)
            End If

            'if replacing, remove existing player.
            If nIndex > -1 Then objItem.Members.Remove(nIndex)
            ' Position cells are rewritten for all rows after the change.
            RenumberGrid()

            If Not bHideEvent Then
                ' nIndex is the replaced ID, or -1 when the member was appended.
                RaiseEvent MembersChanged(Me, New MembersChangedArguments(nData, nIndex, nSource))
                RaiseEvent CacheChanged(Me, New System.EventArgs)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Move member in list up or down in Cache and in grid.
    ''' </summary>
    ''' <param name="bUp"></param>
    ''' <remarks></remarks>
    Private Sub MoveMemberUpDown(ByVal bUp As Boolean)
        ' Swaps the current grid row with its neighbour and applies the same move to the cache, so
        ' both orders stay aligned.
        Dim nRowNew As Integer

        With grdFlight
            ' AndAlso binds tighter than OrElse, so the test below reads (up and at the first data
            ' row) or (down and at the last row). With one header row and 4 members in rows 1 to 4
            ' (Count 5), up from row 1 or down from row 4 (4 > 3) exits.
            Dim nRowOld As Integer = .Row
            'Already at Top or Last Player
            If bUp AndAlso nRowOld <= .Rows.Fixed OrElse _
              Not bUp AndAlso nRowOld > .Rows.Count - 2 Then
                Exit Sub
            End If

            If bUp Then
                nRowNew = nRowOld - 1
            Else
                nRowNew = nRowOld + 1
            End If

            ' Moving the row carries its cells with it, so the Position cells of both swapped rows
            ' are rewritten to their new row numbers.
            grdFlight.Rows.Move(nRowOld, nRowNew)
            grdFlight(nRowOld, GARMEREXGridColumns.Position) = nRowOld
            grdFlight(nRowNew, GARMEREXGridColumns.Position) = nRowNew

            Dim objItem As CGroupCacheItem = GetCurrentCacheItem()

            ' Grid rows become 0-based member indexes by subtracting the header rows; e.g. moving
            ' row 2 down to row 3 moves Members index 1 to 2.
            nRowOld -= .Rows.Fixed
            nRowNew -= .Rows.Fixed
            objItem.Members.Move(nRowOld, nRowNew)

        End With
        ' Only CacheChanged is raised, because flight membership is unchanged.
        RaiseEvent CacheChanged(Me, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Deletes the whole selected flight: each member is first reported back to Available, then the
    ''' flight is removed from the cache and the combo and the grid is cleared.
    ''' </summary>
    Private Sub RemoveSelectedFlight()
        Dim nRow As Integer
        Dim nPlayerCount As Integer

        Dim bConfirmed As Boolean = Not m_bConfirmations

        If m_bConfirmations Then
            Dim objconfirm As New Text.StringBuilder
            With objconfirm
                .Append("This will remove ")
                .Append(cboFlight.Text)
                .Append(".  Would you like to continue?")
                bConfirmed = MessageBox.Show(.ToString, "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
            End With
        End If

        'Move players back to Available
        If bConfirmed Then
            Dim objSet As CGroupCacheItem = GetCurrentCacheItem()
            nPlayerCount = objSet.Members.Count
            ' One arguments object is reused for every member, with MemberIDAdded -1 and Source
            ' Available; only MemberIDRemoved is changed before each raise.
            Dim objArgs As New MembersChangedArguments(-1, 0, CGHINDragDrop.GARMEREXDragDropSource.Available)

            ' Member keys are taken as strings holding the numeric IDs, and each is parsed back to
            ' an Integer for the event.
            Dim strIDs() As String = CType(objSet.Members.Keys, String())

            For nRow = 0 To nPlayerCount - 1
                objArgs.MemberIDRemoved = Integer.Parse(strIDs(nRow))
                RaiseEvent MembersChanged(Me, objArgs)
            Next

            'Remove from Cache and Flight Combo
            m_objCache.RemoveAt(cboFlight.SelectedIndex)
            nRow = cboFlight.SelectedIndex 'Need for event below
            ' Clearing the selection before removing the entry runs ProcessFlightChange, which
            ' disables the editing controls.
            cboFlight.SelectedIndex = -1
            cboFlight.Items.RemoveAt(nRow)

            ' With no selection, this leaves only the header row.
            PopulateGrid()
            ' FlightChanged carries the index the flight had before it was removed.
            RaiseEvent FlightChanged(Me, New FlightChangedArguments(FlightChangedArguments.ActionType.Delete, nRow))
            RaiseEvent CacheChanged(Me, New System.EventArgs)
        End If

    End Sub

    ''' <summary>
    ''' Runs when the combo selection changes or an entry is removed; the comparison with
    ''' m_nLastIndex makes a repeated call for the same index do nothing.
    ''' </summary>
    Private Sub ProcessFlightChange()
        'Make sure it isn't just a lost focus event
        If m_nLastIndex <> cboFlight.SelectedIndex Then
            m_nLastIndex = cboFlight.SelectedIndex

            ' Editing controls follow whether a flight is selected.
            SetEnabled(m_nLastIndex <> -1)
            'If changed to the Other Flight then just reset back to the Available Combo on the left.
            If m_nLastIndex = m_nOtherFlightIndex Then
                cboFlight.SelectedIndex = -1 'This will recall this procedure above!
            End If
            ' After a reset to -1 above, the nested call has already raised this event and cleared
            ' the grid; the outer call then repeats both with the same -1 state.
            RaiseEvent FlightSelectedChanged(Me, New System.EventArgs)
            PopulateGrid()
        End If
    End Sub

    ''' <summary>
    ''' Asks for a name, with the dialog given the cache, then appends a new empty flight to the
    ''' cache and the combo and selects it, which populates an empty grid through
    ''' ProcessFlightChange.
    ''' </summary>
    Private Sub AddNewFlight()
        Dim FrmGroupName As New frmGroupManagementRename("Flight Name", "Add Flight", m_objCache, Nothing)
        If SetupModalDialog(FrmGroupName, False) = DialogResult.OK Then
            Dim objItem As New CGroupCacheItem(FrmGroupName.NewName)
            m_objCache.Add(objItem)
            ' The new item is last in the cache, so its index is Count - 1.
            AddFlightFromList(m_objCache.Count - 1)
            cboFlight.SelectedIndex = cboFlight.Items.Count - 1
            RaiseEvent FlightChanged(Me, New FlightChangedArguments(FlightChangedArguments.ActionType.Add, cboFlight.SelectedIndex))
            RaiseEvent CacheChanged(Me, New System.EventArgs)
        End If
        ' The dialog is closed and disposed whether or not it was accepted.
        FrmGroupName.Close()
        FrmGroupName.Dispose()
        FrmGroupName = Nothing
    End Sub

    ''' <summary>
    ''' Renames the selected flight in the cache, then rebuilds its combo entry and sets the
    ''' selection back to the same index, since the remove-and-add of the entry can disturb it.
    ''' </summary>
    Private Sub RenameSelectedFlight()
        Dim frmGroupName As frmGroupManagementRename
        Dim objTemp As CGroupCacheItem = GetCurrentCacheItem()
        frmGroupName = New frmGroupManagementRename("Flight Name", "Rename Flight", m_objCache, objTemp.Name)
        If SetupModalDialog(frmGroupName, False) = DialogResult.OK Then
            ' m_bLoading stays True only while the entry is rebuilt.
            m_bLoading = True
            objTemp.Name = frmGroupName.NewName
            Dim nIndex As Integer = cboFlight.SelectedIndex
            RenameFlightFromList(nIndex)
            cboFlight.SelectedIndex = nIndex
            m_bLoading = False
            RaiseEvent FlightChanged(Me, New FlightChangedArguments(FlightChangedArguments.ActionType.Rename, cboFlight.SelectedIndex))
            RaiseEvent CacheChanged(Me, New System.EventArgs)
        End If
        frmGroupName.Close()
        frmGroupName.Dispose()
        frmGroupName = Nothing
    End Sub

    ''' <summary>
    ''' cmdAdd is not in this list, so a flight can be added even when none is selected.
    ''' </summary>
    Private Sub SetEnabled(ByVal bEnabled As Boolean)
        cmdUp.Enabled = bEnabled
        cmdDown.Enabled = bEnabled
        cmdRename.Enabled = bEnabled
        cmdDelete.Enabled = bEnabled
        grdFlight.Enabled = bEnabled
        lblFlightInsert.Enabled = bEnabled
    End Sub

    ''' <summary>
    ''' Player mode: clears the team collection so lookups go to objPlayers, then reloads the
    ''' flights from the cache.
    ''' </summary>
    Public Overloads Sub SetupControl(ByVal objCache As CGroupCache, ByVal nStat As TPP.BusinessLayer.TPPFlightMethod, ByVal objPlayers As CTournamentPlayers)
        m_objPlayers = objPlayers
        m_objTeams = Nothing

        m_bTeams = False
        m_nStat = nStat

        PopulateFlights(objCache)
        Utilities.Controls.RightAlignFixLabels(Me)
    End Sub

    ''' <summary>
    ''' Team mode counterpart; m_bTeams True routes each lookup, cast and display to CTeam.
    ''' </summary>
    Public Overloads Sub SetupControl(ByVal objCache As CGroupCache, ByVal nStat As TPP.BusinessLayer.TPPFlightMethod, ByVal objTeams As CTeams)
        m_objTeams = objTeams
        m_objPlayers = Nothing

        m_nStat = nStat
        m_bTeams = True

        PopulateFlights(objCache)
        Utilities.Controls.RightAlignFixLabels(Me)
    End Sub

    'Called during load and when stats change
    Private Sub PopulateFlights(ByVal objCache As CGroupCache)
        m_bLoading = True
        m_objCache = objCache
        With cboFlight
            Dim nListIndex As Integer
            Dim objItem As CGroupCacheItem

            .BeginUpdate()

            ' Resetting the last index makes ProcessFlightChange act on the selection set below,
            ' even if it equals the previous index.
            m_nLastIndex = -1

            .Items.Clear()
            For nListIndex = 0 To objCache.Count - 1
                objItem = objCache.Item(nListIndex)
                AddFlightToCombo(objItem, nListIndex)
            Next

            ' The position enum's numeric value picks which flight to preselect; if the combo has
            ' no entry at that index, nothing is selected.
            If .Items.Count > m_nPosition Then
                .SelectedIndex = CInt(m_nPosition)
            Else
                .SelectedIndex = -1
            End If
            SetEnabled(.SelectedIndex > -1)

            'Reload the players
            PopulateGrid()

            .EndUpdate()
        End With
        m_bLoading = False
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the selected flight: rows are cut back to the header, the stat
    ''' columns are reconfigured for m_nStat and the mode, then one row per member is filled in
    ''' Members order.
    ''' </summary>
    Private Sub PopulateGrid()
        With grdFlight
            Dim objItem As CGroupCacheItem
            Dim objMember As Object
            Dim nRowMember As Integer
            Dim nRow As Integer

            .Redraw = False
            .Rows.Count = .Rows.Fixed

            CGroupStatistics.SetupGrid(grdFlight, CGroupStatistics.ToGroupingType(m_nStat), m_bTeams, 1, 2)
            If cboFlight.SelectedIndex > -1 Then

                objItem = GetCurrentCacheItem()

                nRowMember = objItem.Members.Count
                ' Rows are added in one step; e.g. 3 members with one header row give Count 4.
                .Rows.Count += nRowMember

                For nCount As Integer = 0 To nRowMember - 1
                    objMember = objItem.Members.Item(nCount)
                    ' nRow starts at 0 and is incremented before use, so members fill rows 1 to n,
                    ' which matches the single fixed row set by SetupGrid.
                    nRow += 1
                    PopulateGridRow(objMember, nRow)
                Next
            End If
            .AutoSizeRows()
            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Writes each data row's grid row number into the Position column; with one header row the
    ''' first member shows 1.
    ''' </summary>
    Private Sub RenumberGrid()
        Dim nRow As Integer

        With grdFlight
            For nRow = .Rows.Fixed To .Rows.Count - 1
                .Item(nRow, GARMEREXGridColumns.Position) = nRow
            Next
        End With
    End Sub

    'can either be a CTournamentPlayer or CTeam 
    Private Sub PopulateGridRow(ByVal objItem As Object, ByVal nRow As Integer)
        ' The object is cast to CTeam or CTournamentPlayer according to m_bTeams; passing the
        ' other type throws InvalidCastException.
        With grdFlight
            Dim nID As Integer

            'change the object types
            If m_bTeams Then
                Dim objTeam As CTeam = CType(objItem, CTeam)
                nID = objTeam.TeamID
                .Item(nRow, GARMEREXGridColumns.Name) = objTeam.TeamDisplay(CTeam.DisplayOptions.FullName, " / ")
            Else
                Dim objPlayer As CTournamentPlayer = CType(objItem, CTournamentPlayer)
                nID = objPlayer.TournamentPlayerID
                .Item(nRow, GARMEREXGridColumns.Name) = objPlayer.NameFull
            End If

            ' The ID cell is what FindRow, drag start, replacement and sorting read back to
            ' identify the member; stat columns 1 to 4 (Stat through StatAlphaRaw) are then filled
            ' by m_objGroupStats keyed on that ID.
            .Item(nRow, GARMEREXGridColumns.ID) = nID
            .Item(nRow, GARMEREXGridColumns.Position) = nRow
            'Populate Stats
            m_objGroupStats.SetStatisticsRow(grdFlight, nRow, nID, 1, 2, 3, 4)
            .AutoSizeRow(nRow)
        End With
    End Sub


    ''' <summary>
    ''' Creates the fixed layout: one header row, mc_nCols columns with Position as the fixed
    ''' column, whole-row selection, and no editing, freezing, merging, resizing or sorting by the
    ''' user.
    ''' </summary>
    Private Sub SetupGrid()

        With grdFlight
            .Redraw = False

            .Rows.Fixed = 1
            .Rows.Count = .Rows.Fixed
            .Cols.Count = mc_nCols
            .Cols.Fixed = 1

            .ExtendLastCol = True
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
            .AllowEditing = False
            .AllowDrop = True
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
            ' Row dragging is enabled here; drags out to other controls are started by hand in
            ' MouseDown.
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Rows
            .ShowSort = False

            With .Styles.Focus
                .BackColor = Color.FromKnownColor(KnownColor.Highlight)
                .ForeColor = Color.FromKnownColor(KnownColor.HighlightText)
            End With

            'Column 0
            With .Cols.Item(GARMEREXGridColumns.Position)
                .DataType = GetType(System.Int32)
                .Width = 30
            End With

            'Column 1 Stat
            With .Cols.Item(GARMEREXGridColumns.Stat)
                .DataType = GetType(System.Int32)
                .Width = 50
                .Visible = True
            End With

            'Column 2 Stat Alpha
            With .Cols.Item(GARMEREXGridColumns.StatAlpha)
                .DataType = GetType(System.String)
                .Width = 50
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .Visible = False
            End With


            'Column 5 for 5 columns - description 
            With .Cols.Item(GARMEREXGridColumns.Name)
                .DataType = GetType(System.String)
                .Caption = "Name"
                .Style.WordWrap = True
            End With


            'Column 6 Team ID - hidden column 1 col total
            With .Cols.Item(GARMEREXGridColumns.ID)
                .DataType = GetType(System.Int32)
                ' ID is hidden, but it is the key the rest of the control reads to identify each
                ' row's member.
                .Visible = False
            End With

            'Column 4
            With .Cols.Item(GARMEREXGridColumns.StatAlphaRaw)
                ' StatAlphaRaw stays hidden; it is the numeric column RightClickSort uses for the
                ' alpha score methods and passes to HandicapIndexSort.
                .Visible = False
                'Stats are all numbers
                .DataType = GetType(Decimal)
            End With

            'Column 3
            With .Cols.Item(GARMEREXGridColumns.StatAlphaHole)
                .Visible = False
                .DataType = GetType(Integer)
            End With

            FlexGrid.SizeOneColumn(grdFlight, GARMEREXGridColumns.Name)

            'Allow resizing
            .AutoResize = True
            .Redraw = True
        End With
    End Sub
    ''' <summary>
    ''' Values 0 to 6 double as grid column indexes; Stat through StatAlphaRaw are the 1 to 4 passed
    ''' to CGroupStatistics.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        Position
        Stat
        StatAlpha
        StatAlphaHole
        StatAlphaRaw
        Name
        ID
    End Enum

    ''' <summary>
    ''' Based on the current statistic, determine which column to move division to
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetStatisticColumn() As GARMEREXGridColumns
        ' Numeric methods map to Stat and name or alpha methods to StatAlpha; any other method,
        ' such as MatchSeed, falls through and returns the enum default, Position.
        Select Case m_nStat
            Case TPPFlightMethod.HandicapIndex, TPPFlightMethod.ByPos, TPPFlightMethod.SS, TPPFlightMethod.SS_Pts, TPPFlightMethod.Stabl, TPPFlightMethod.ByScore
                Return GARMEREXGridColumns.Stat
            Case TPPFlightMethod.ByLastName, TPPFlightMethod.ByLastName_Alpha, TPPFlightMethod.HI_Alpha, TPPFlightMethod.ByPos_Alpha, TPPFlightMethod.ByScore_Alpha, TPPFlightMethod.ByNetScore_Alpha, TPPFlightMethod.ByFirstName, TPPFlightMethod.ByFirstName_Alpha
                Return GARMEREXGridColumns.StatAlpha
        End Select
    End Function

    ''' <summary>
    ''' Builds the context menu for the clicked row: the move-to-flight item appears only when
    ''' another flight exists and carries its name, and the re-sort items appear only when a flight
    ''' is selected.
    ''' </summary>
    Private Sub SetupRightClickMenu()
        'Show the Move to Flight Menu Option
        mnuGridMoveFlight.Visible = m_nOtherFlightIndex > -1
        If m_nOtherFlightIndex > -1 Then
            Dim objTemp As CGroupCacheItem = GetCurrentCacheItem(m_nOtherFlightIndex)
            mnuGridMoveFlight.Text = "Add Selected to: " & objTemp.Name
        End If
        Dim bVisible As Boolean = cboFlight.SelectedIndex > -1
        mnuGridSortAsc.Visible = bVisible
        mnuGridSortDesc.Visible = bVisible
        mnuGridSep2.Visible = bVisible
        If bVisible Then
            Dim objTemp As CGroupCacheItem = GetCurrentCacheItem()
            mnuGridSortAsc.Text = "Re-Sort " & objTemp.Name & " Ascending"
            mnuGridSortDesc.Text = "Re-Sort " & objTemp.Name & " Descending"
        End If
    End Sub
    ''' <summary>
    ''' Move selected member to the other flight or the available list.
    ''' </summary>
    ''' <param name="bAvailable">If true move to Available list, otherwise move to "Other" list.</param>
    ''' <remarks></remarks>
    Private Sub RightClickMoveToFlight(ByVal bAvailable As Boolean)
        Dim nID As Integer
        Dim nMoveToIndex As CGHINDragDrop.GARMEREXDragDropSource

        'Move to Flight or Available.
        If bAvailable Then
            nMoveToIndex = CGHINDragDrop.GARMEREXDragDropSource.Available
            'Since we can't move to the current area list we must move to the one not in this window
        ElseIf m_nPosition = CGHINDragDrop.GARMEREXDragDropSource.Area1 Then 'we are in the left window
            nMoveToIndex = CGHINDragDrop.GARMEREXDragDropSource.Area2
        Else
            nMoveToIndex = CGHINDragDrop.GARMEREXDragDropSource.Area1
        End If

        ' The member is taken from the current row, which MouseDown set to the clicked row before
        ' showing the menu.
        nID = Integer.Parse(grdFlight(grdFlight.Row, GARMEREXGridColumns.ID).ToString())

        ' Here Source carries the destination (Available or the other area), MemberIDAdded is -1
        ' and MemberIDRemoved is the moved ID; the row is removed locally only after listeners are
        ' told.
        RaiseEvent MembersChanged(Me, New MembersChangedArguments(-1, nID, nMoveToIndex))
        DeleteMember(nID)
        RaiseEvent CacheChanged(Me, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Re-sorts the grid by the column matching m_nStat, then rebuilds Members from the new row
    ''' order so the cache matches the display.
    ''' </summary>
    Private Sub RightClickSort(ByVal bAscending As Boolean)
        Dim nRow As Integer
        Dim nID As Integer
        Dim objItem As CGroupCacheItem


        Dim objPlayer As CTournamentPlayer
        Dim objTeam As CTeam

        With grdFlight
            .Redraw = False
            Select Case m_nStat
                ' Numeric methods, including MatchSeed, sort on Stat with the FlexGrid's built-in
                ' sort.
                Case TPPFlightMethod.Stabl, TPPFlightMethod.ByPos, TPPFlightMethod.SS, TPPFlightMethod.SS_Pts, TPPFlightMethod.HandicapIndex, TPPFlightMethod.MatchSeed, TPPFlightMethod.ByScore
                    If bAscending Then
                        grdFlight.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.Stat)
                    Else
                        grdFlight.Sort(C1.Win.C1FlexGrid.SortFlags.Descending, GARMEREXGridColumns.Stat)
                    End If
                Case TPPFlightMethod.ByPos_Alpha, TPPFlightMethod.HI_Alpha
                    If bAscending Then
                        grdFlight.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.StatAlpha)
                    Else
                        grdFlight.Sort(C1.Win.C1FlexGrid.SortFlags.Descending, GARMEREXGridColumns.StatAlpha)
                    End If
                Case TPPFlightMethod.ByLastName, TPPFlightMethod.ByLastName_Alpha, TPPFlightMethod.ByFirstName, TPPFlightMethod.ByFirstName_Alpha
                    ' Name methods sort through HandicapIndexSort, which is given the direction
                    ' and the StatAlpha and StatAlphaRaw columns.
                    grdFlight.Sort(New HandicapIndexSort(grdFlight, bAscending, GARMEREXGridColumns.StatAlpha, GARMEREXGridColumns.StatAlphaRaw))
                Case TPPFlightMethod.ByScore_Alpha, TPPFlightMethod.ByNetScore_Alpha
                    If bAscending Then
                        ' Alpha score methods sort on the hidden numeric StatAlphaRaw column
                        ' rather than the displayed text.
                        grdFlight.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.StatAlphaRaw)
                    Else
                        grdFlight.Sort(C1.Win.C1FlexGrid.SortFlags.Descending, GARMEREXGridColumns.StatAlphaRaw)
                    End If
            End Select

            ' Methods not matched above leave the row order as is, but Members is still cleared
            ' and refilled from the grid.
            objItem = GetCurrentCacheItem()
            objItem.Members.Clear()

            For nRow = .Rows.Fixed To .Rows.Count - 1
                ' Each row's ID is looked up in the collection for the current mode and appended,
                ' so Members ends up in grid order.
                nID = Integer.Parse(grdFlight(nRow, GARMEREXGridColumns.ID).ToString())
                If m_bTeams Then
                    objTeam = m_objTeams.Find(nID)
                    objItem.Members.Add(objTeam)
                Else
                    objPlayer = m_objPlayers.Find(nID, TPPTournamentPlayerFind.ID)
                    objItem.Members.Add(objPlayer)
                End If
            Next

            RenumberGrid()
            .Redraw = True

        End With
        RaiseEvent CacheChanged(Me, New System.EventArgs)
    End Sub
#End Region


#Region "Properites, Methods, Events, Enums and Classes"
    ''' <summary>
    ''' Payload for MembersChanged: MemberIDAdded is -1 when nothing joined, MemberIDRemoved is -1
    ''' when an insert replaced nothing, and Source is the drag source or, for right-click moves,
    ''' the destination. Fields are public, and RemoveSelectedFlight reuses one instance.
    ''' </summary>
    Public Class MembersChangedArguments
        Public MemberIDAdded As Integer
        Public MemberIDRemoved As Integer
        Public Source As CGHINDragDrop.GARMEREXDragDropSource
        Friend Sub New(ByVal MemberIDAdded As Integer, ByVal MemberIDRemoved As Integer, ByVal Source As CGHINDragDrop.GARMEREXDragDropSource)
            Me.MemberIDAdded = MemberIDAdded
            Me.MemberIDRemoved = MemberIDRemoved
            Me.Source = Source
        End Sub
    End Class
    ''' <summary>
    ''' Payload for FlightChanged: the action and the combo index concerned; for Delete that is the
    ''' index the flight had before removal.
    ''' </summary>
    Public Class FlightChangedArguments
        Public Action As ActionType
        Public Index As Integer
        Friend Sub New(ByVal nAction As ActionType, ByVal nIndex As Integer)
            Action = nAction
            Index = nIndex
        End Sub
        Public Enum ActionType
            Add
            Rename
            Delete
        End Enum
    End Class
#End Region

#Region "Event Procedures"
    ''' <summary>
    ''' Snaps the control back to the minimum width; setting Width raises this handler again, and
    ''' that pass recentres the two button groups.
    ''' </summary>
    Private Sub ctlFlightManagement_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        If Me.Width < mc_nMinWidth Then
            Me.Width = mc_nMinWidth
        Else
            GARMEREX.Infrastructure.Utilities.Controls.CenterButtonsSeparator(pnlFlightBottom.Width, 0, cmdUp, cmdDown, cmdRename)
            GARMEREX.Infrastructure.Utilities.Controls.CenterButtonsSeparator(pnlFlightBottom.Width, 0, cmdAdd, cmdDelete)
        End If
    End Sub
    ''' <summary>
    ''' Each selection change, including ones made in code, goes through ProcessFlightChange.
    ''' </summary>
    Private Sub cboFlight_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFlight.SelectedIndexChanged
        ProcessFlightChange()
    End Sub

    ''' <summary>
    ''' Keeps the Name column sized to the grid as it resizes.
    ''' </summary>
    Private Sub grdFlight_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdFlight.Resize
        SizeOneColumn(grdFlight, GARMEREXGridColumns.Name)
    End Sub

#Region "FlexGrid Drag and Drop"
    ''' <summary>
    ''' Accepts single or multi-ID drags on the insert label when they come from Available or from a
    ''' different area; drags from this control's own position are refused.
    ''' </summary>
    Private Sub lblFlightInsert_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lblFlightInsert.DragOver
        Dim garmerexData As CGHINDragDrop = CType(e.Data.GetData(GetType(CGHINDragDrop)), CGHINDragDrop)
        If garmerexData Is Nothing Then
            e.Effect = System.Windows.Forms.DragDropEffects.None
            Exit Sub
        End If

        Select Case garmerexData.Source
            Case CGHINDragDrop.GARMEREXDragDropSource.Available
                e.Effect = e.AllowedEffect
            Case Else
                If m_nPosition <> garmerexData.Source Then
                    e.Effect = e.AllowedEffect
                Else
                    e.Effect = System.Windows.Forms.DragDropEffects.None
                End If
        End Select
    End Sub

    Private Sub lblFlightInsert_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lblFlightInsert.DragDrop
        ' e.Effect was set by DragOver; only an accepted drop is applied, and it appends rather
        ' than replaces.
        If e.Effect = e.AllowedEffect Then
            Dim objDragDrop As CGHINDragDrop = CType(e.Data.GetData(GetType(CGHINDragDrop)), CGHINDragDrop)
            If objDragDrop.IsArray Then
                InsertMember(objDragDrop.IDs, objDragDrop.Source)
            Else
                InsertMember(objDragDrop.ID, objDragDrop.Source)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Grid drops replace a member, so array payloads are refused and the drop is accepted only
    ''' over a data row; the current row follows the mouse so DragDrop knows which row to replace.
    ''' </summary>
    Private Sub grdFlight_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles grdFlight.DragOver
        Dim garmerexData As CGHINDragDrop = CType(e.Data.GetData(GetType(CGHINDragDrop)), CGHINDragDrop)
        If garmerexData Is Nothing OrElse garmerexData.IsArray Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        Select Case garmerexData.Source
            Case CGHINDragDrop.GARMEREXDragDropSource.Available
                e.Effect = e.AllowedEffect
            Case Else
                If m_nPosition <> garmerexData.Source Then
                    e.Effect = e.AllowedEffect
                Else
                    e.Effect = DragDropEffects.None
                End If
        End Select

        If e.Effect = e.AllowedEffect Then
            If grdFlight.MouseRow >= grdFlight.Rows.Fixed Then
                grdFlight.Row = grdFlight.MouseRow
            Else
                e.Effect = DragDropEffects.None
            End If
        End If

    End Sub

    Private Sub grdFlight_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles grdFlight.DragDrop
        If e.Effect = e.AllowedEffect Then
            ' grdFlight.Row was moved to the hovered row in DragOver and becomes the replacement
            ' row, which can bring up the swap prompt.
            Dim objDragDrop As CGHINDragDrop = CType(e.Data.GetData(GetType(CGHINDragDrop)), CGHINDragDrop)
            'Replace existing player in flight with new player
            InsertMember(objDragDrop.ID, objDragDrop.Source, , grdFlight.Row)
        End If
    End Sub

    ''' <summary>
    ''' A left click on a data row starts a Move drag carrying that row's ID, with this control's
    ''' Position as source; a right click selects the row, then prepares and shows the context menu
    ''' at the pointer.
    ''' </summary>
    Private Sub grdFlight_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdFlight.MouseDown
        With grdFlight
            Select Case e.Button
                Case System.Windows.Forms.MouseButtons.Left
                    If .MouseRow >= .Rows.Fixed Then
                        Dim nPlayer As Integer = Integer.Parse(grdFlight(.MouseRow, GARMEREXGridColumns.ID).ToString())
                        .DoDragDrop(New CGHINDragDrop(nPlayer, m_nPosition, -1, -1), System.Windows.Forms.DragDropEffects.Move)
                    End If
                Case System.Windows.Forms.MouseButtons.Right
                    If .MouseRow >= .Rows.Fixed Then
                        .Row = grdFlight.MouseRow
                        SetupRightClickMenu()
                        mnuGrid.Show(grdFlight, New System.Drawing.Point(e.X, e.Y))
                    End If
            End Select
        End With
    End Sub
#End Region

#Region "Button Clicks"
    Private Sub cmdUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        MoveMemberUpDown(True)
    End Sub

    Private Sub cmdDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        MoveMemberUpDown(False)
    End Sub
    ''' <summary>
    ''' Deletes the entire selected flight, not a single member.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        RemoveSelectedFlight()
    End Sub

    Private Sub cmdRename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRename.Click
        RenameSelectedFlight()
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        AddNewFlight()
    End Sub
#End Region

#Region " Popup Menu Event "

    ''' <summary>
    ''' Moves the selected member back to the Available list.
    ''' </summary>
    Private Sub mnuGridMoveAvailable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGridMoveAvailable.Click
        RightClickMoveToFlight(True)
    End Sub
    ''' <summary>
    ''' Moves the selected member to the other area's flight.
    ''' </summary>
    Private Sub mnuGridMoveFlight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGridMoveFlight.Click
        RightClickMoveToFlight(False)
    End Sub
    Private Sub mnuGridSortAsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGridSortAsc.Click
        RightClickSort(True)
    End Sub

    Private Sub mnuGridSortDesc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGridSortDesc.Click
        RightClickSort(False)
    End Sub
#End Region
#End Region

End Class
