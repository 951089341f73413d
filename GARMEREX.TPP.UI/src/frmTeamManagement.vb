' Builds and edits the teams of one team group, holding each team as an item in the inherited
' group cache while tournament players move between an available grid and an info grid that shows
' each team's members and combined handicap. The constructors choose create mode (a new name and
' team size, with an optional flight group), a single fixed team group, or a combo listing every
' team group. Each setup path sets Loading while the grids are filled and clears the change flag
' at the end, so loading never counts as an edit. Save checks the cache for duplicate players and
' empty teams, creates or updates the team group, removes teams no longer in the cache, then
' writes names, numbers and member IDs in cache order. The rename actions only rewrite cache item
' names; nothing is stored until Save.
Option Explicit On 
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Utilities.General
Imports GARMEREX.TPP.BusinessLayer
Imports Utilities = GARMEREX.Infrastructure.Utilities

Public Class frmTeamManagement
    Inherits GARMEREX.TPP.UI.frmGroupManagementInfo

#Region "Member Variables"

    ''' <summary>
    ''' Every team group in the tournament, sorted with CTeamGroupSort; loaded only outside create
    ''' mode, and used to fill cboGroup and to look up the group chosen there.
    ''' </summary>
    Private m_objTeamGroups As CTeamGroups
    ''' <summary>
    ''' Tournament players, used to turn member IDs back into player objects and passed to the
    ''' statistics and available-list builders.
    ''' </summary>
    Private m_objPlayers As CTournamentPlayers
    ''' <summary>
    ''' Group being edited. In create mode it stays Nothing until the first Save adds the group, and
    ''' later saves then update that same group.
    ''' </summary>
    Private m_objTeamGroup As CTeamGroup
    ''' <summary>
    ''' Flight group given to the team-method combo and to the statistics setup.
    ''' </summary>
    Private m_objFlightGroup As CFlightGroup
    ''' <summary>
    ''' Name used when Save has to add a new team group.
    ''' </summary>
    Private m_szNewTeamName As String
    ''' <summary>
    ''' Holds the team size given to SetupTeamGroup(Integer), not a team count; Undo uses a positive
    ''' value to rebuild the empty create-mode layout.
    ''' </summary>
    Private m_nInitialTeams As Integer

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' With no name and no size this goes to the non-create branch, which lists every team
        ' group in cboGroup.
        SetupMgmtForm()

    End Sub

    Public Sub New(ByVal szNewName As String, ByVal nTeams As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Create mode only applies when szNewName is not Nothing and nTeams is above zero;
        ' otherwise the form falls back to the group list.
        SetupMgmtForm(szNewName, nTeams)

    End Sub

#End Region

    Public Sub New(ByVal szNewName As String, ByVal nTeams As Integer, ByVal objFlightGroup As CFlightGroup)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Same as the two-argument constructor, but the new group will belong to objFlightGroup.
        SetupMgmtForm(szNewName, nTeams, objFlightGroup)
    End Sub

    Public Sub New(ByVal objTeamGroup As CTeamGroup)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Edits one existing group, which is locked into cboGroup.
        SetupMgmtForm(objTeamGroup)
    End Sub


    ''' <summary>
    ''' Creates a new cache object with a unique generated team name.
    ''' </summary>
    ''' <param name="nPosition">The position where the new object is expected to be 
    ''' inserted into the cache.</param>
    ''' <returns>The new cache object.</returns>
    Protected Overrides Function GetNewCacheItem(ByVal nPosition As Integer) As CGroupCacheItem
        ' Cache positions are zero-based, so the name is generated from the one-based number:
        ' inserting at position 2 asks for a name based on 3, checked against the current Cache.
        Return New CGroupCacheItem(GenerateUniqueTeamName(nPosition + 1, Cache))

    End Function 'GetNewCacheItem

    Protected Overrides Function GetAvailableItem(ByVal nID As Integer) As Object

        ' Items dragged back out of a team are players, looked up by their tournament player ID.
        Return m_objPlayers.Find(nID, TPPTournamentPlayerFind.ID)

    End Function

    Protected Overrides Sub SetupInfoRightClickMenu(ByVal nX As Integer, ByVal nY As Integer)

        ' Opens the context menu at the grid-relative point given by the caller.
        mnuRC.Show(grdInfo, New Point(nX, nY))

    End Sub

    ''' <summary>
    ''' Fills every member column of one team row, passing Nothing for slots that hold no player,
    ''' and then writes the team label into column 0. The label has the team name on one line and
    ''' the summed handicap index on the next. A handicap of 999 or more counts as no handicap, so
    ''' members with 10.2 and 5.0 give 15.2, while a team with any such member, or with no players
    ''' at all, shows NH.
    ''' </summary>
    Protected Overrides Sub PopulateInfoGridRow(ByVal objStats As CGroupStatistics, ByVal nRow As Integer, ByVal objCacheItem As CGroupCacheItem, ByVal bAlone As Boolean)

        Dim objPlayer As CTournamentPlayer
        Dim objBuilder As System.Text.StringBuilder
        Dim nHcp As Decimal
        Dim nTotal As Decimal
        Dim bNH As Boolean
        Dim bNHP As Boolean
        Dim nCol As Integer
        Dim objValue As Object
        Dim szHCP As String

        objBuilder = New System.Text.StringBuilder

        With grdInfo
            For nCol = .Cols.Fixed To .Cols.Count - 1
                ' Member index is the column minus one, because column 0 holds the team label.
                objValue = objCacheItem.Members(nCol - 1)
                If TypeOf objValue Is CTournamentPlayer Then
                    objPlayer = objCacheItem.Members(nCol - 1)
                    nHcp = objPlayer.HandicapIndex
                    If nHcp < 999 Then
                        nTotal += nHcp
                    Else
                        bNHP = True
                    End If
                    ' Records that at least one real player was found; a team made only of empty
                    ' slots is shown as NH.
                    bNH = True
                Else
                    objPlayer = Nothing
                End If
                PopulateInfoGridItem(objStats, nRow, nCol, objPlayer)
            Next nCol

            If bNH = False OrElse bNHP Then
                szHCP = "NH"
            Else
                szHCP = HandicapIndexFormat(nTotal, Nothing)
            End If

            objBuilder.Append(objCacheItem.Name)
            objBuilder.Append(ControlChars.NewLine)
            objBuilder.Append("HCP: ")
            objBuilder.Append(szHCP)
            .Item(nRow, 0) = objBuilder.ToString

            ' The row is sized only when it is refreshed by itself, as InsertIntoAvailable and
            ' RenameItem do.
            If bAlone Then
                .AutoSizeRow(nRow)
            End If
        End With

    End Sub

#Region "Utility Functions"

    Public Function LoadedOK() As Boolean

        ' Outside create mode an empty combo means there was no team group to edit.
        LoadedOK = cboGroup.Items.Count > 0

    End Function

    Private Sub SetupPreferences()

        ' Copies the two stored preferences onto their menu checks so the toggles in the
        ' right-click handlers start in the right state.
        mnuRCConfirm.Checked = ConfirmationsValue
        mnuRCSort.Checked = ShowStatisticValue

    End Sub

    ''' <summary>
    ''' Sets up the form for one given group. It passes True to SetupForm, the same flag that the
    ''' other overload passes for a valid new name and size.
    ''' </summary>
    Private Sub SetupMgmtForm(ByVal objTeamGroup As CTeamGroup)
        
        SetWaitCursor(True)

        Loading = True

        MyBase.SetupForm(True)

        SetupPreferences()

        m_objPlayers = g_objTournament.Players()

        With cboGroup
            ' Combo items are keyed by the group ID as text; SetupGroupChange parses that key back
            ' to an Integer.
            .AddItem(objTeamGroup.Name, objTeamGroup.TeamGroupID.ToString())
            .SelectedIndex = 0

            SetupTeamGroup(objTeamGroup)

            ' The combo is disabled because it holds only this one group.
            cboGroup.Enabled = False
            lblGroup.Enabled = False
        End With

        m_objFlightGroup = objTeamGroup.FlightGroup
        g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)

        Loading = False

        SetWaitCursor(False)

        ' Clears any change flag raised while the grids were filled.
        SetChanges(False)

    End Sub

    Private Sub SetupMgmtForm(Optional ByVal szNewName As String = Nothing, Optional ByVal nSize As Integer = 0, Optional ByVal objFlightGroup As CFlightGroup = Nothing)

        SetWaitCursor(True)

        Loading = True

        ' Create mode is requested only when a name is supplied and the size is positive; for
        ' example, a name with size 0 opens the group list instead.
        MyBase.SetupForm(Not (szNewName Is Nothing OrElse nSize <= 0))

        SetupPreferences()

        If Create Then
            m_szNewTeamName = szNewName
            m_objFlightGroup = objFlightGroup
        Else
            m_objTeamGroups = g_objTournament.TeamGroups()
            m_objTeamGroups.Sort(New CTeamGroupSort)
        End If
        m_objPlayers = g_objTournament.Players()

        ' A new group has no ID yet, so its single combo entry is keyed -1.
        If Create Then 'only one option
            With cboGroup
                .AddItem(szNewName, (-1).ToString())
                .SelectedIndex = 0
                m_objFlightGroup = objFlightGroup
                SetupTeamGroup(nSize)
                cboGroup.Enabled = False
                lblGroup.Enabled = False
            End With
        Else
            ' Nothing else on this path loads a group. The selection made inside
            ' LoadTeamGroupCombo is what cboGroup_SelectedIndexChanged and SetupGroupChange
            ' respond to.
            LoadTeamGroupCombo() 'populate team group combo

        End If

        ' The main menu is adjusted only when there is a group to show.
        If LoadedOK() Then g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)

        Loading = False

        SetWaitCursor(False)

        SetChanges(False)

    End Sub

    Private Sub LoadTeamGroupCombo()

        Dim objTeamGroup As CTeamGroup
        Dim nLastUsedID As Integer
        Dim objItem As CItem

        'clear the combo box
        With cboGroup
            ' BeginUpdate and EndUpdate wrap the rebuild so the list is redrawn once.
            .BeginUpdate()
            .Items.Clear()
            For Each objTeamGroup In m_objTeamGroups
                .AddItem(objTeamGroup.Name, objTeamGroup.TeamGroupID.ToString())
            Next objTeamGroup

            If .Items.Count > 0 Then
                ' Reselects the group most recently saved or viewed, which Save records; if that
                ' ID is no longer in the list, the first group is selected.
                nLastUsedID = TeamGroupIDLastUsed
                objItem = .FindItem(nLastUsedID.ToString())
                If objItem Is Nothing Then
                    .SelectedIndex = 0
                Else
                    .Value = objItem.Key
                End If
            End If

            .EndUpdate()

        End With

    End Sub

    Private Sub SetupTeamGroup(ByVal nTeamSize As Integer)

        Dim bLoading As Boolean

        ' Loading is saved and restored instead of simply cleared, so a caller that is already
        ' loading keeps its flag after this nested call.
        bLoading = Loading
        Loading = True

        Dim nLoop As Integer
        Dim nTeams As Integer
        Dim arList As ArrayList

        nTeams = m_objPlayers.Count \ nTeamSize
        If (m_objPlayers.Count Mod nTeamSize) > 0 Then
            'We have a screwy tournament...need extra team
            nTeams += 1
        End If

        ' The available grid is built from the players through the cache's AvailableList.
        arList = Cache.AvailableList(m_objPlayers)

        txtSize.Text = CStr(nTeamSize)
        ' Sizes the info grid with one member column per team slot.
        Me.AdjustInfoGrid(nTeamSize, True)

        PopulateTeamMethodCombo(cboShow, False, True, m_objFlightGroup, False)
        SetHashTableStatistic(True)

        ' Kept so that Undo in create mode can rebuild this same empty layout.
        m_nInitialTeams = nTeamSize

        PopulateGrid(arList, Nothing)

        ' Passes the number of player rows in the available grid, which is all rows minus the
        ' fixed header rows, with the team size.
        Me.AddExtraGroups(grdAvailable.Rows.Count - grdAvailable.Rows.Fixed, Me.MemberSize)
        SetupTeamGroupRemaining()

        Loading = bLoading
    End Sub

    Private Sub SetupTeamGroup(ByVal objTeamGroup As CTeamGroup)

        Dim bLoading As Boolean
        Dim arList As System.Collections.ArrayList
        Dim objCache As CGroupCache

        ' Loading is saved and restored as in the other overload, which lets Undo and
        ' SetupGroupChange call this while the form is live.
        bLoading = Loading
        Loading = True

        m_objTeamGroup = objTeamGroup
        m_objFlightGroup = objTeamGroup.FlightGroup

        objCache = Me.Cache
        ' Replaces the cache contents with the teams stored for this group; the available list
        ' below is built after this so that it reflects those teams.
        Cache.LoadFromTeams(m_objTeamGroup)

        arList = objCache.AvailableList(m_objPlayers)

        PopulateTeamMethodCombo(cboShow, False, True, m_objFlightGroup, False)

        ' Team and None have no statistic of their own, so they show NetBestBall2; SubMethod shows
        ' the group's sub-method; any other method is shown as itself.
        Select Case m_objTeamGroup.Method
            Case TPPTeamMethod.None, TPPTeamMethod.Team
                cboShow.Value = TPPTeamMethod.NetBestBall2.ToString
            Case TPPTeamMethod.SubMethod
                cboShow.Value = m_objTeamGroup.SubMethod.ToString
            Case Else
                cboShow.Value = m_objTeamGroup.Method.ToString
        End Select

        SetHashTableStatistic(True)
        PopulateGrid(arList, Nothing)

        txtSize.Text = CStr(m_objTeamGroup.Size)

        Me.AdjustInfoGrid(m_objTeamGroup.Size, True)

        ' The same mapping is applied again after the grids have been populated and sized.
        If m_objTeamGroup.Method = TPPTeamMethod.Team OrElse m_objTeamGroup.Method = TPPTeamMethod.None Then
            cboShow.Value = TPPTeamMethod.NetBestBall2.ToString
        ElseIf m_objTeamGroup.Method = TPPTeamMethod.SubMethod Then
            cboShow.Value = m_objTeamGroup.SubMethod.ToString
        Else
            cboShow.Value = m_objTeamGroup.Method.ToString
        End If

        ' Uses the group's stored team size rather than MemberSize.
        Me.AddExtraGroups(grdAvailable.Rows.Count - grdAvailable.Rows.Fixed, m_objTeamGroup.Size)
        SetupTeamGroupRemaining()

        Loading = bLoading

    End Sub

    Private Sub SetupTeamGroupRemaining()

        ' Clears Style and rebuilds the statistics before the info grid is redrawn, so each team
        ' row is populated with the current statistic.
        Style = Nothing
        If Not SetHashTableStatistic(True) Then
            cboShow.Value = TPPTeamMethod.NetBestBall2.ToString
        End If
        Dim nStat As TPPGroupingTypes
        Dim nTeamMethod As TPPTeamMethod

        nStat = Me.GetShowStatistic()
        nTeamMethod = CGroupStatistics.FromGroupingTypeToTeam(nStat)

        PopulateInfoGrid()

        ' Reached at the end of every setup and Undo, leaving the form with no pending changes.
        SetChanges(False)

    End Sub

    Private Sub SetupGroupChange()

        Dim nID As Integer

        ' A form in create mode has only one entry, so there is nothing to switch to.
        If Not Create Then
            If cboGroup.SelectedIndex > -1 Then

                nID = Integer.Parse(cboGroup.Value)

                ' Reloads only when a different group is chosen; reselecting the current ID does
                ' nothing.
                If m_objTeamGroup Is Nothing OrElse m_objTeamGroup.TeamGroupID <> nID Then 'if a 
                    'different flight was selected.

                    If PromptChanges() Then
                        'load the list and reset this flight
                        SetupTeamGroup(m_objTeamGroups.Find(nID))
                    Else
                        ' If the user keeps the pending edits, the combo is put back on the
                        ' current group. Any selection change this causes comes back here with the
                        ' same ID and is ignored.
                        If Not m_objTeamGroup Is Nothing Then
                            cboGroup.Value = CStr(m_objTeamGroup.TeamGroupID)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' With bSilent the statistics object is fully rebuilt and True is returned. In create mode
    ''' only the players and flight group exist; an existing group also supplies its score type,
    ''' tie-break method, rounds and tie-break ranges. Otherwise only the statistic is assigned, and
    ''' the result reports whether the object kept the requested value.
    ''' </summary>
    Protected Overrides Function SetHashTableStatistic(ByVal bSilent As Boolean) As Boolean

        Dim nStat As TPPGroupingTypes
        Dim objStats As CGroupStatistics

        nStat = Me.GetShowStatistic()
        objStats = GroupStatistics

        objStats.PlayerTeamGroup = m_objTeamGroup

        If bSilent Then
            If Create Then
                objStats.SetupObject(nStat, m_objPlayers, m_objFlightGroup)
            Else
                With m_objTeamGroup
                    objStats.SetupObject(nStat, .ScoreType, .TieBreakMethod, .RoundList, .TieBreakRanges, m_objPlayers, m_objFlightGroup)
                End With
            End If
            Return True
        Else
            objStats.Statistic = nStat
            Return (objStats.Statistic = nStat)
        End If

    End Function

    Protected Overrides Function Save() As Boolean

        Dim nLoop As Integer
        Dim nIDs() As Integer
        Dim nKount As Integer
        Dim nMember As Integer
        Dim nCTR As Integer
        Dim arEmpties As ArrayList
        Dim objTeams As CTeams
        Dim objTeamsName As CTeam
        Dim objCache As CGroupCache
        Dim objCacheItem As CGroupCacheItem
        Dim objMembers As CGroupCacheItemMembers
        Dim nProgressMax As Integer
        Dim nProgressCTR As Integer
        Dim bContinue As Boolean
        Dim szStatus As String
        Dim bMatch As Boolean
        Dim nPlayerA As Integer
        Dim nPlayerB As Integer
        Dim nA As Integer
        Dim nB As Integer
        Dim nTeamMethod As TPPTeamMethod

        szStatus = "Saving..."
        objCache = Cache

        ' Team size for the saved group; nMember is reused later as a loop index, after the size
        ' has been written.
        nMember = MemberSize
        ' When there are no edits and no create, only the last-used group is recorded.
        If Changes Or Create Then

            'Patch to ensure unique player on same team
            nLoop = objCache.Count
            ' Compares every pair of member IDs within each team, ignoring IDs of zero or less.
            ' For example, IDs 5, 0, 5 match at positions 0 and 2. Nothing is saved while any team
            ' holds a player twice.
            For Each objCacheItem In objCache
                objMembers = objCacheItem.Members()
                For nPlayerA = 0 To objMembers.Count - 2
                    nA = objMembers.ID(nPlayerA)
                    If nA > 0 Then
                        For nPlayerB = nPlayerA + 1 To objMembers.Count - 1
                            nB = objMembers.ID(nPlayerB)
                            If nB = nA AndAlso nB > 0 Then
                                bMatch = True
                                Exit For
                            End If
                        Next nPlayerB
                    End If
                    If bMatch Then Exit For
                Next nPlayerA
            Next objCacheItem

            If bMatch Then
                MessageBox.Show("The same player can not be on the same team more than once." & _
                                "  Please repair your teams and try again.", "Tournament Pairing Program", _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If

            ' Empty teams are allowed, but when confirmations are on the user has to agree to save
            ' them; for example, 2 empty teams give the prompt "2 Team(s) do not contain members".
            If ConfirmationsValue Then
                nKount = 0
                bMatch = False
                For Each objCacheItem In objCache
                    If objCacheItem.IsEmpty() Then
                        nKount += 1
                    End If
                Next objCacheItem

                bContinue = nKount = 0
                If Not bContinue Then
                    bContinue = MessageBox.Show(nKount & " Team(s) do not contain members." & _
                                                "  Would you like to continue?", _
                                                "Tournament Pairing Program", _
                                                MessageBoxButtons.YesNo, MessageBoxIcon.Question) = _
                                                Windows.Forms.DialogResult.Yes
                End If
            Else
                bContinue = True
            End If


            If bContinue Then
                SetWaitCursor(True)
                SetProgressBar(szStatus, 0)
                ' The group's method comes from the statistic shown in cboShow.
                nTeamMethod = CGroupStatistics.FromGroupingTypeToTeam(Me.GetShowStatistic())
                ' Adds the group the first time a create-mode form is saved; the other arguments
                ' are fixed defaults.
                If m_objTeamGroup Is Nothing Then
                    ' With CTeamGroups instance, add new TeamGroup
                    m_objTeamGroup = g_objTournament.TeamGroups().Add(m_szNewTeamName, nMember, nTeamMethod, Nothing, TPPTeamMethod.None, False, Nothing, 0, False, False, False, False, False, False, Nothing, Nothing, m_objFlightGroup, False, 0, False, 10, True)
                Else 'or update the existing TeamGroup
                    ' In create mode an existing group has its method and size overwritten; in
                    ' edit mode only the size is updated, and only when it has changed.
                    If Create Then
                        m_objTeamGroup.Method = nTeamMethod
                        m_objTeamGroup.Size = nMember
                        m_objTeamGroup.Update(False)
                    ElseIf m_objTeamGroup.Size <> nMember Then
                        m_objTeamGroup.Size = nMember
                        m_objTeamGroup.Update(False)
                    End If
                End If
                objTeams = m_objTeamGroup.Teams()

                'Prune out any old teams
                nLoop = 0
                nProgressMax = objTeams.Count
                nProgressCTR = 0
                Do While nLoop < objTeams.Count
                    objTeamsName = objTeams(nLoop)
                    objCacheItem = objCache.Find(objTeamsName.TeamID)
                    If objCacheItem Is Nothing Then
                        objTeams.RemoveAt(nLoop)
                    Else
                        nLoop += 1
                    End If
                    objTeamsName = Nothing
                    nProgressCTR += 1
                    SetProgressBar(szStatus, CInt((40 * nProgressCTR) / nProgressMax))
                Loop

                'Save Cache items
                nKount = objCache.Count

                ' Team numbers are the one-based cache positions. A cache item with no team gets a
                ' new team, which is linked back to the item so that later saves update it instead
                ' of adding another.
                For nLoop = 0 To nKount - 1
                    objCacheItem = objCache(nLoop)
                    objTeamsName = objCacheItem.Team
                    If objTeamsName Is Nothing Then
                        objTeamsName = objTeams.Add(objCacheItem.Name, 0, nLoop + 1, Nothing, False, Nothing, True)
                        objCacheItem.Team = objTeamsName
                    ElseIf nLoop + 1 <> objTeamsName.Number OrElse _
                                                String.Compare(objTeamsName.Name, objCacheItem.Name) <> 0 Then
                        ' Called with the collection, the target name and the team before that
                        ' team's name and number are rewritten.
                        SetTemporaryTeamNameIfNeeded(objTeams, objCacheItem.Name, objTeamsName)
                        objTeamsName.Name = objCacheItem.Name
                        objTeamsName.Number = nLoop + 1
                        objTeamsName.Update(False)
                    End If
                    ' An item with no members clears the stored team; otherwise all member IDs are
                    ' written in slot order in a single SetAllMembers call.
                    If objCacheItem.Members.Count = 0 Then
                        'clear Members collection
                        objTeamsName.Members().Clear()
                    Else
                        objMembers = objCacheItem.Members()
                        nCTR = objMembers.Count
                        ReDim nIDs(nCTR - 1)

                        For nMember = 0 To nCTR - 1
                            nIDs(nMember) = objMembers.ID(nMember)
                        Next nMember
                        objTeamsName.SetAllMembers(nIDs, 0)
                    End If
                    ' Progress covers 40 to 100; with 4 teams it reads 55, 70, 85 and 100.
                    SetProgressBar(szStatus, 40 + CInt((60 * (nLoop + 1)) / nKount))
                Next nLoop

                ' Lets LoadTeamGroupCombo reselect this group the next time the form opens.
                TeamGroupIDLastUsed = m_objTeamGroup.TeamGroupID

                SetProgressBar(Nothing, 0)

                Me.SetChanges(False)

                SetWaitCursor(False)

                Return True
            Else
                Return False
            End If
        Else
            TeamGroupIDLastUsed = m_objTeamGroup.TeamGroupID
            Return True
        End If

    End Function

    '''<summary> 
    '''<para>
    '''Returns the player at the specified position of a team to the available player pool.
    '''</para>
    ''' </summary>
    ''' <remarks>
    ''' <para>Called by 'InsertIntoAvailable'.</para>
    ''' </remarks>
    Private Sub InsertIntoAvailableItem(ByVal nStat As TPPGroupingTypes, ByVal objCache As CGroupCache, ByVal nID As Integer, ByVal nRow As Integer, ByVal nCol As Integer)

        ' An ID of -1 means the slot held no player, so there is nothing to return.
        If nID > -1 Then

            Dim nA As Integer
            Dim objCacheItem As CGroupCacheItem
            Dim objPlayer As CTournamentPlayer

            ' The current row count becomes the index of the row appended below.
            nA = grdAvailable.Rows.Count

            objPlayer = m_objPlayers.Find(nID, TPPTournamentPlayerFind.ID)

            'add a row
            With grdAvailable.Rows
                .Count += 1
            End With

            PopulateGridRow(nA, objPlayer, nStat)

            objCacheItem = objCache.Item(nRow)
            ' Clears the member slot; the column is shifted by one because column 0 holds the team
            ' label.
            objCacheItem.Members().Replace(nCol - 1)

        End If

    End Sub

    Protected Overrides Sub InsertIntoAvailable(ByVal objData As CGHINDragDrop)

        Dim nLoop As Integer
        Dim nStat As TPPGroupingTypes
        Dim objCache As CGroupCache

        nStat = GetShowStatistic()
        objCache = Cache

        ' An array drop carries a whole team, so each ID is taken from column position plus one.
        If objData.IsArray Then
            Dim aryID As Integer()
            aryID = objData.IDs
            For nLoop = 0 To aryID.GetUpperBound(0)
                'can't insert it back on the same team more than once.
                InsertIntoAvailableItem(nStat, objCache, aryID(nLoop), objData.Row, nLoop + 1)
            Next nLoop
        Else
            'can't insert it back on the same team more than once.
            InsertIntoAvailableItem(nStat, objCache, objData.ID, objData.Row, objData.Col)
        End If

        ' Only the row the players came from is refreshed, and it is sized on its own.
        PopulateInfoGridRow(GroupStatistics, objData.Row, objCache(objData.Row), True)

        grdAvailable.AutoSizeRows()

        Me.SetChanges(True)

    End Sub

    Protected Overrides Sub RenameItem(ByVal nRow As Integer)

        Dim szRenameCaption As String
        Dim objFormRename As frmGroupManagementRename
        Dim objCache As CGroupCache
        Dim objCacheItem As CGroupCacheItem

        objCache = Cache
        objCacheItem = objCache(nRow)

        szRenameCaption = "Rename " & objCacheItem.Name
        ' The cache is passed to the rename dialog together with the current name; nothing changes
        ' unless the dialog returns OK.
        objFormRename = New frmGroupManagementRename("Team Name", szRenameCaption, objCache, objCacheItem.Name)
        If SetupModalDialog(objFormRename, False) = Windows.Forms.DialogResult.OK Then
            objCacheItem.Name = objFormRename.NewName
            PopulateInfoGridRow(GroupStatistics, nRow, objCacheItem, True)
            Me.SetChanges(True)
        End If

    End Sub

    Private Sub AssignDefaultNames()

        Dim bOK As Boolean
        Dim objBuilder As System.Text.StringBuilder
        Dim nTeams As Integer
        Dim nLoop As Integer
        Dim objCache As CGroupCache

        objBuilder = New System.Text.StringBuilder
        With objBuilder
            .Append("This will rename your teams using the following format:")
            .Append(ControlChars.NewLine)
            .Append(ControlChars.NewLine)
            .Append("Team 1, Team 2, ...")
            .Append(ControlChars.NewLine)
            .Append(ControlChars.NewLine)
            .Append("Would you like to continue?")

            bOK = MessageBox.Show(.ToString(), "Tournament Pairing Program", MessageBoxButtons.YesNo, _
                                    MessageBoxIcon.Question) = _
                                    Windows.Forms.DialogResult.Yes
        End With

        ' Names are given in cache order, Team 1 to Team n, so every name differs; they are stored
        ' only when Save is run.
        If bOK Then
            objCache = Cache
            nTeams = objCache.Count
            For nLoop = 0 To nTeams - 1
                objCache(nLoop).Name = "Team " & nLoop + 1
            Next nLoop
            PopulateInfoGrid()
            Me.SetChanges(True)
        End If

    End Sub

    ''' <summary>
    ''' Names each team after the distinct, non-empty values of one player attribute, chosen by
    ''' nStat. Every team is first given its Team n name, so a team that yields no values keeps that
    ''' name. Values are joined in slot order with " / " and cut to 50 characters. If another cache
    ''' item already holds the name, a counter from 2 is appended to the base cut to 46 characters,
    ''' so "Oak / Pine" becomes "Oak / Pine 2", then "Oak / Pine 3".
    ''' </summary>
    Private Sub AssignNamesBasedOnStat(ByVal nStat As TPPTeamMethod)

        Dim bOK As Boolean
        Dim objBuilder As System.Text.StringBuilder
        Dim nTeams As Integer
        Dim nLoop As Integer
        Dim objCache As CGroupCache
        Dim arList As ArrayList
        Dim objBuilder2 As System.Text.StringBuilder
        Dim nMember As Integer
        Dim objMember As Object
        Dim objPlayer As CTournamentPlayer
        Dim szInfo As String
        Dim nCTR As Integer
        Dim szNewName As String
        Dim szRawName As String
        Dim szStatItem As String

        objBuilder = New System.Text.StringBuilder
        With objBuilder
            .Append("This will rename your teams using ")
            .Append(EnumeratedTypeGetDescription(nStat))
            .Append(" to build the team names.  In the event that a team name could not be generated for a team, the default team name will be used.")
            .Append(ControlChars.NewLine)
            .Append(ControlChars.NewLine)
            .Append("Would you like to continue?")
        End With

        bOK = MessageBox.Show(objBuilder.ToString(), "Tournament Pairing Program", MessageBoxButtons.YesNo, _
                    MessageBoxIcon.Question) = _
                            Windows.Forms.DialogResult.Yes

        ' Lets the form repaint after the message box closes and before the longer renaming work
        ' starts.
        Application.DoEvents()

        objBuilder = Nothing

        If bOK Then
            Try
                SetWaitCursor(True)
                ' Button panel is disabled while names are being rebuilt, and the Finally block
                ' turns it back on even if an error occurs.
                pnlButtons.Enabled = False
                objCache = Cache
                nTeams = objCache.Count
                arList = New ArrayList
                objBuilder2 = New System.Text.StringBuilder
                'Give each team a default name

                For nLoop = 0 To nTeams - 1
                    objCache(nLoop).Name = "Team " & (nLoop + 1)
                Next nLoop

                For nLoop = 0 To nTeams - 1
                    arList.Clear()
                    For nMember = 0 To objCache(nLoop).Members.Count - 1
                        objMember = objCache.Item(nLoop).Members.Item(nMember)
                        With objMember
                            If .GetType Is GetType(CTournamentPlayer) Then
                                objPlayer = objCache.Item(nLoop).Members.Item(nMember)
                                If Not objPlayer Is Nothing Then
                                    Select Case nStat
                                        Case TPPTeamMethod.Club
                                            szInfo = objPlayer.ClubName
                                        Case TPPTeamMethod.SortSequenceAlpha1
                                            szInfo = objPlayer.SortSequenceAlpha(1)
                                        Case TPPTeamMethod.SortSequenceAlpha2
                                            szInfo = objPlayer.SortSequenceAlpha(2)
                                        Case TPPTeamMethod.State
                                            szInfo = objPlayer.Player.Address.State
                                        Case TPPTeamMethod.School
                                            szInfo = objPlayer.School
                                    End Select
                                    ' Adds each value once, so two players from the same club add
                                    ' that club only once.
                                    If Not arList.Contains(szInfo) AndAlso Not StringEmpty(szInfo) Then
                                        arList.Add(szInfo)
                                    End If
                                End If
                            End If
                        End With
                    Next nMember
                    If arList.Count > 0 Then
                        objBuilder2.Length = 0

                        For Each szStatItem In arList
                            If objBuilder2.Length > 0 Then
                                objBuilder2.Append(" / ")
                            End If

                            objBuilder2.Append(szStatItem)
                        Next szStatItem

                        szRawName = objBuilder2.ToString()

                        If szRawName.Length > 50 Then
                            szRawName = szRawName.Substring(0, 50)
                        End If
                        szNewName = szRawName
                        nCTR = 2
                        ' Uniqueness is checked against the whole cache, including teams that
                        ' still hold their default Team n names.
                        Do While objCache.Find(szNewName) IsNot Nothing
                            szNewName = szRawName
                            If szNewName.Length > 46 Then
                                szNewName = szNewName.Substring(0, 46)
                            End If

                            szNewName = String.Format("{0} {1}", szNewName, nCTR)
                            nCTR += 1
                        Loop
                        objCache(nLoop).Name = szNewName
                    End If
                Next nLoop

                PopulateInfoGrid()
            Finally
                ' The change flag is set even when the loop stops early, since some names may
                ' already have been changed.
                SetChanges(True)
                pnlButtons.Enabled = True
                SetWaitCursor(False)
            End Try
        End If

    End Sub

#End Region

#Region "Handlers - Undo"

    Private Sub frmTeamManagement_Undo(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Undo

        ' In create mode with a recorded size, the empty layout is rebuilt; otherwise the group is
        ' reloaded from its stored teams.
        If Create AndAlso m_nInitialTeams > 0 Then
            SetupTeamGroup(m_nInitialTeams)
        Else
            SetupTeamGroup(m_objTeamGroup)
        End If

    End Sub 'Undo

#End Region

#Region "Handlers - Combo Box"

    Private Sub cboGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.SelectedIndexChanged

        SetupGroupChange()

    End Sub

#End Region

#Region "Handlers - Information Grid"

#Region "Handlers - Information Grid - Right Click Menu"

    Private Sub mnuRCConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCConfirm.Click

        ' Toggles the stored preference that Save reads before it prompts about empty teams.
        ConfirmationsValue = Not ConfirmationsValue
        mnuRCConfirm.Checked = ConfirmationsValue

    End Sub

    Private Sub mnuRCInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCInsert.Click

        ' Inserts a team at the selected row; the Add handler below calls InsertItem without a
        ' row.
        Me.InsertItem(grdInfo.Row)

    End Sub

    Private Sub mnuRCAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCAdd.Click

        Me.InsertItem()

    End Sub

    Private Sub mnuRCDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCDelete.Click

        Me.DeleteItem(grdInfo.Row)

    End Sub

    Private Sub mnuRCRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCRename.Click

        Me.RenameItem(grdInfo.Row)

    End Sub

    Private Sub mnuRCDefaultNames_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCDefaultNames.Click

        Me.AssignDefaultNames()

    End Sub

    Private Sub mnuRCSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCSort.Click

        ShowStatisticValue = Not ShowStatisticValue
        mnuRCSort.Checked = ShowStatisticValue

    End Sub

    Private Sub mnuRCHonors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCHonors.Click

        Me.AssignHonors()

    End Sub

    Private Sub mnuRCAddGroups_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCAddGroups.Click

        ' Passes the current count of player rows in the available grid, then redraws every team
        ' row.
        AddExtraGroups(grdAvailable.Rows.Count - grdAvailable.Rows.Fixed, Me.MemberSize)
        PopulateInfoGrid()
        SetChanges(True)

    End Sub

    Private Sub mnuRCLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCLeft.Click

        Me.MoveLeftRight(grdInfo.Row, grdInfo.Col, True)

    End Sub

    Private Sub mnuRCRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCRight.Click

        Me.MoveLeftRight(grdInfo.Row, grdInfo.Col, False)

    End Sub

    Private Sub mnuRCDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCDown.Click

        Me.MoveDown(grdInfo.Row, grdInfo.Col)

    End Sub

    Private Sub mnuRCUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCUp.Click

        Me.MoveUp(grdInfo.Row, grdInfo.Col)

    End Sub

    Private Sub grdInfo_Resize(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Column count minus one is the number of member columns, leaving out the label column.
        Me.AdjustInfoGrid(grdInfo.Cols.Count - 1, False)

    End Sub

    Private Sub mnuRCRenameClub_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCRenameClub.Click

        ' Each of these rename handlers passes a different player attribute to
        ' AssignNamesBasedOnStat.
        Me.AssignNamesBasedOnStat(TPPTeamMethod.Club)

    End Sub

    Private Sub mnuRCRenameSortSequenceAlpha1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCRenameSortSequenceAlpha1.Click

        Me.AssignNamesBasedOnStat(TPPTeamMethod.SortSequenceAlpha1)

    End Sub

    Private Sub mnuRCRenameSortSequenceAlpha2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCRenameSortSequenceAlpha2.Click

        Me.AssignNamesBasedOnStat(TPPTeamMethod.SortSequenceAlpha2)

    End Sub

    Private Sub mnuRCRenameState_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCRenameState.Click

        Me.AssignNamesBasedOnStat(TPPTeamMethod.State)

    End Sub

    Private Sub mnuRCRenameSchool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCRenameSchool.Click

        Me.AssignNamesBasedOnStat(TPPTeamMethod.School)

    End Sub

#End Region


#End Region

End Class
