' Lets the user arrange tournament players or teams into the flights of a flight group. It works
' on a Cache of flight items, shown in two side-by-side flight controls (fmFlight1, fmFlight2) and
' an available grid of participants not yet placed. There are three modes: build a new player or
' team group with a given name and flight count, edit one given group with the group combo locked,
' or pick any existing group from the combo. SetupMgmtForm fills the combo and calls
' SetupFlightGroup, which loads the Cache and then SetupFlightGroupRemaining, which binds both
' controls and the grid to it. Events from either flight control are mirrored into the other
' control and the grid. Save writes the Cache back to the group's flights, creating the group
' first if needed.
Option Explicit On 

Imports GARMEREX.TPP.BusinessLayer

Partial Public Class frmFlightManagement

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Passes no name, so SetupForm receives False and the non-Create branch lists every existing
    ''' flight group in the combo.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        SetupMgmtForm()
    End Sub

    ''' <summary>
    ''' New group with nFlights blank flights and no team group, so m_bPlayers becomes True and the
    ''' flights hold players.
    ''' </summary>
    Public Sub New(ByVal szNewName As String, ByVal nFlights As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        SetupMgmtForm(szNewName, nFlights)
    End Sub

    ''' <summary>
    ''' New group built from objTeamGroup, so m_bPlayers becomes False and the flights hold that
    ''' group's teams.
    ''' </summary>
    Public Sub New(ByVal szNewName As String, ByVal nFlights As Integer, ByVal objTeamGroup As BusinessLayer.CTeamGroup)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        SetupMgmtForm(szNewName, nFlights, objTeamGroup)
    End Sub

    ''' <summary>
    ''' Edits one existing group; the combo gets only that group and is then disabled.
    ''' </summary>
    Public Sub New(ByVal objFlightGroup As BusinessLayer.CFlightGroup)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        SetupMgmtForm(objFlightGroup)
    End Sub

#End Region

#Region " Class level variable declarations "

    ''' <summary>
    ''' Filled and sorted only outside Create mode; SetupGroupChange looks up the chosen group here
    ''' by ID.
    ''' </summary>
    Private m_objFlightGroups As CFlightGroups
    ''' <summary>
    ''' All tournament players, used for lookups, grid rows and the statistics setup when m_bPlayers
    ''' is True.
    ''' </summary>
    Private m_objPlayers As CTournamentPlayers
    ''' <summary>
    ''' Teams of m_objTeamGroup, set only for team-based groups; it stays Nothing when m_bPlayers is
    ''' True.
    ''' </summary>
    Private m_objTeams As CTeams
    ''' <summary>
    ''' Nothing until a group is loaded or first saved; Save creates the group when this is still
    ''' Nothing.
    ''' </summary>
    Private m_objFlightGroup As CFlightGroup

    ''' <summary>
    ''' Name for the group that Save creates in Create mode.
    ''' </summary>
    Private m_szNewFlightName As String
    ''' <summary>
    ''' True when flights hold players and False when they hold teams; this drives Style, the grid
    ''' type and every lookup.
    ''' </summary>
    Private m_bPlayers As Boolean
    ''' <summary>
    ''' Flight count used when the form opened in Create mode; Undo rebuilds that many blank
    ''' flights.
    ''' </summary>
    Private m_nInitialFlights As Integer
    Private m_objTeamGroup As CTeamGroup

#End Region

#Region " Form setup functions "

    ''' <summary>
    ''' In edit mode with no flight groups the combo stays empty, so this is False and the main menu
    ''' is left enabled.
    ''' </summary>
    Public Function LoadedOK() As Boolean
        LoadedOK = (cboGroup.Items.Count > 0)
    End Function

    Private Sub SetupMgmtForm(ByVal objFlightGroup As CFlightGroup)
        Dim nGroupID As Integer

        SetWaitCursor(True)

        Loading = True

        chkConfirm.Checked = Confirmations
        fmFlight1.GroupStatistics = GroupStatistics
        fmFlight2.GroupStatistics = GroupStatistics

        ' Passing True to SetupForm sets up the same state as a new group with a name.
        SetupForm(True)

        chkMultiple.Checked = Multiple

        m_objPlayers = g_objTournament.Players

        With cboGroup
            nGroupID = objFlightGroup.FlightGroupID
            ' The group ID, as a string, is the item key; SetupGroupChange later parses it back
            ' with Integer.Parse.
            .AddItem(objFlightGroup.Name, nGroupID.ToString)
            .SelectedIndex = 0
        End With

        SetupFlightGroup(objFlightGroup)
        cboGroup.Enabled = False
        lblGroup.Enabled = False

        ' Disables the main menu's player, team and flight items while this form is open; the
        ' Closed handler turns them back on.
        g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)

        Loading = False

        SetWaitCursor(False)
        ' Runs last so that no setup step leaves the form flagged as changed.
        SetChanges(False)
    End Sub

    Private Sub SetupMgmtForm(Optional ByVal szNewName As String = Nothing, Optional ByVal nSize As Integer = 0, Optional ByVal objTeamGroup As CTeamGroup = Nothing)
        SetWaitCursor(True)

        Loading = True

        chkConfirm.Checked = Confirmations
        fmFlight1.GroupStatistics = GroupStatistics
        fmFlight2.GroupStatistics = GroupStatistics

        ' Create mode needs both a name and a positive size; for example ("Flights", 0) gives
        ' False and takes the edit path.
        SetupForm(Not (szNewName Is Nothing) AndAlso nSize > 0)

        chkMultiple.Checked = Multiple

        If Create Then
            m_szNewFlightName = szNewName
            m_objTeamGroup = objTeamGroup
            ' A missing team group means a player-based group.
            m_bPlayers = (objTeamGroup Is Nothing)
        Else
            m_objFlightGroups = g_objTournament.FlightGroups
            ' Sorted before LoadFlightGroupCombo runs, so the combo lists groups in
            ' CFlightGroupSort order.
            m_objFlightGroups.Sort(New CFlightGroupSort)
        End If

        m_objPlayers = g_objTournament.Players

        If Create Then
            With cboGroup
                ' Key -1 marks a group that is not saved yet; SetupGroupChange exits early in
                ' Create mode, so this key is never used for a lookup.
                .AddItem(szNewName, (-1).ToString)
                .SelectedIndex = 0
            End With

            SetupFlightGroup(nSize)
            cboGroup.Enabled = False
            lblGroup.Enabled = False
        Else
            ' The selection made in LoadFlightGroupCombo is what cboGroup_SelectedIndexChanged and
            ' SetupGroupChange react to when they load a group.
            LoadFlightGroupCombo()
        End If

        ' Disables the main menu only when there is a group to work on.
        If LoadedOK() Then
            g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)
        End If

        Loading = False

        SetWaitCursor(False)
        SetChanges(False)
    End Sub

    Private Sub LoadFlightGroupCombo()
        'This procedure loads all of the already existing flight groups(depending on if
        'the flight group is player or team based) into the combo box that the user uses
        'to select a group to change their setup.
        Dim objFlightGroup As CFlightGroup
        Dim nFlightGroupIDLastUsed As Integer
        Dim objItem As GARMEREX.Infrastructure.Controls.CItem

        With Me.cboGroup
            .Items.Clear()

            For Each objFlightGroup In m_objFlightGroups
                .AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString)
            Next

            ' Reselects the group last saved (see Save); if that ID is no longer listed, for
            ' example because the group was deleted, the first entry is chosen instead.
            If .Items.Count > 0 Then
                '40026 - Editing Flight Group then going to Edit-Spawn Flight Group gives out of Bounds error on Flight Group number box
                nFlightGroupIDLastUsed = FlightGroupIDLastUsed
                objItem = .FindItem(nFlightGroupIDLastUsed.ToString)
                If objItem Is Nothing Then
                    .SelectedIndex = 0
                Else
                    .Value = objItem.Key
                End If
            End If
        End With
    End Sub

    Private Sub SetupFlightGroup(ByVal nFlights As Integer)
        ' Keeps the caller's Loading value and restores it at the end, so a call made during form
        ' setup leaves Loading True.
        Dim bLoading As Boolean = Loading
        Dim i As Integer
        Dim objCache As CGroupCache
        Dim objItem As CGroupCacheItem
        Dim objFlight As CFlight
        Dim objMember As CFlightMember
        Dim objFlightMembers As CFlightMembers

        Loading = True

        objCache = Cache

        ' Empties the cache by removing item 0 until none remain.
        While objCache.Count > 0
            objCache.RemoveAt(0)
        End While

        'Create a blank list of flights
        For i = 1 To nFlights
            ' Receives the cache as it stands, holding the i-1 flights added so far, along with
            ' the flight number i.
            objItem = New CGroupCacheItem(GenerateUniqueFlightName(i, objCache))
            objCache.Add(objItem)
        Next

        ' m_objTeamGroup is Nothing for player groups, so the method combo is filled for the
        ' matching participant type.
        PopulateFlightMethodCombo(Me.cboShow, m_objTeamGroup, False)

        ' Stored so that Undo in Create mode can rebuild the same number of blank flights.
        m_nInitialFlights = nFlights

        SetupFlightGroupRemaining()

        Loading = bLoading
    End Sub

    Private Sub SetupFlightGroup(ByVal objFlightGroup As CFlightGroup)
        Dim bPopulateCombo As Boolean
        Dim bLoading As Boolean = Loading

        Loading = True

        ' Computed before m_bPlayers is overwritten. The method combo is refilled only on the
        ' first load or when switching between a player group and a team group.
        bPopulateCombo = (m_objFlightGroup Is Nothing OrElse m_bPlayers <> objFlightGroup.Players)

        m_objFlightGroup = objFlightGroup
        m_objTeamGroup = objFlightGroup.TeamGroup
        m_bPlayers = m_objFlightGroup.Players

        Cache.LoadFromFlights(m_objFlightGroup)

        If bPopulateCombo Then
            PopulateFlightMethodCombo(Me.cboShow, m_objTeamGroup, False)
        End If

        ' MultipleCriteria has no entry of its own here, so such groups are shown by
        ' HandicapIndex.
        If m_objFlightGroup.Method = TPPFlightMethod.MultipleCriteria Then
            cboShow.Value = TPPFlightMethod.HandicapIndex.ToString
        Else
            cboShow.Value = m_objFlightGroup.Method.ToString
        End If

        m_objTeams = Nothing

        SetupFlightGroupRemaining()

        Loading = bLoading
    End Sub

    Private Sub SetupFlightGroupRemaining()
        m_objTeams = Nothing

        ' The team list comes from the current team group, so a team-based group needs
        ' m_objTeamGroup set before this runs.
        If Not m_bPlayers Then
            m_objTeams = m_objTeamGroup.Teams
        End If

        ' Style 0 means players and Style 1 means teams; the same numbers are passed to
        ' PopulateGrid below.
        If m_bPlayers Then
            Style = 0
        Else
            Style = 1
        End If

        ' In silent mode this override configures GroupStatistics from the current participants
        ' and group.
        If Not SetHashTableStatistic(True) Then
            cboShow.Value = TPPFlightMethod.HandicapIndex.ToString
        End If

        Dim objList As ArrayList
        Dim objFlightType As TPPFlightMethod

        'Get the statistic that we're going to use to show the flights
        Dim nStat As TPPGroupingTypes = GetShowStatistic()
        objFlightType = CGroupStatistics.FromGroupingTypeToFlight(nStat)

        'Setup the available list
        If m_bPlayers Then
            ' The cache builds the available list from all participants; that list fills the grid,
            ' and both controls are bound to the same cache.
            objList = Cache.AvailableList(m_objPlayers)
            Me.fmFlight1.SetupControl(Cache, objFlightType, m_objPlayers)
            Me.fmFlight2.SetupControl(Cache, objFlightType, m_objPlayers)
            PopulateGrid(objList, 0)
        Else
            objList = Cache.AvailableList(m_objTeams)
            Me.fmFlight1.SetupControl(Cache, objFlightType, m_objTeams)
            Me.fmFlight2.SetupControl(Cache, objFlightType, m_objTeams)
            PopulateGrid(objList, 1)
        End If

        SetChanges(False)
    End Sub

    Private Sub SetupGroupChange()
        Dim nFlightGroupID As Integer
        Dim objFlightGroup As CFlightGroup

        ' Create mode has one fixed, unsaved entry, so there is nothing to switch to.
        If Create Then Exit Sub

        If cboGroup.SelectedIndex > -1 Then
            nFlightGroupID = Integer.Parse(cboGroup.Value)
            ' Acts only when the selected ID differs from the loaded group, so setting the combo
            ' back to the current group below causes no reload.
            If m_objFlightGroup Is Nothing OrElse m_objFlightGroup.FlightGroupID <> nFlightGroupID Then
                'We would be changing flight groups
                If PromptChanges() Then
                    objFlightGroup = m_objFlightGroups.Find(nFlightGroupID)
                    SetupFlightGroup(objFlightGroup)
                Else
                    ' When the user keeps the pending changes, the combo returns to the loaded
                    ' group; with no group loaded, it stays where it is.
                    If Not (m_objFlightGroup Is Nothing) Then
                        cboGroup.Value = m_objFlightGroup.FlightGroupID.ToString
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' With bSilent, GroupStatistics is fully set up and True is returned. Otherwise only Statistic
    ''' is assigned, and the result tells whether the object kept the new value when read back.
    ''' </summary>
    Protected Overloads Overrides Function SetHashTableStatistic(ByVal bSilent As Boolean) As Boolean
        Dim nStat As TPPGroupingTypes = GetShowStatistic()
        Dim objStat As CGroupStatistics = GroupStatistics

        If bSilent Then
            ' A new group has no score type, tie-break or rounds yet, so only the participants
            ' (and team group) are supplied.
            If Create Then
                If m_bPlayers Then
                    objStat.SetupObject(nStat, m_objPlayers, Nothing)
                Else
                    objStat.SetupObject(nStat, m_objTeams, m_objTeamGroup, Nothing)
                End If
            Else
                With m_objFlightGroup
                    If m_bPlayers Then
                        objStat.SetupObject(nStat, .ScoreType, .TieBreakMethod, .RoundList(), .TieBreakRanges(), m_objPlayers, Nothing)
                    Else
                        objStat.SetupObject(nStat, .ScoreType, .TieBreakMethod, .RoundList(), .TieBreakRanges(), m_objTeams, m_objTeamGroup, Nothing)
                    End If
                End With
            End If

            Return True
        Else
            objStat.Statistic = nStat
            Return (objStat.Statistic = nStat)
        End If
    End Function

#End Region

#Region " Verify and save functions "

    Protected Overrides Function Save() As Boolean
        'This is the main function of the form.  This procedure actually saves everything
        'to the database.  If we are creating a new flight group, a new flight group
        'is created with the appropriate Flights.  If we're updating an existing flight
        'group, the changes are made to the database.
        Dim bYes As Boolean
        Dim bNo As Boolean
        Dim nCount As Integer
        Dim nTotalFlights As Integer
        Dim nNoFlightMembers As Integer
        Dim nFlightMembers As Integer
        Dim nCacheCount As Integer
        Dim i As Integer
        Dim nFlightIDs() As Integer
        Dim j As Integer
        Dim objCache As CGroupCache
        Dim objItem As CGroupCacheItem
        Dim objMember As CGroupCacheItemMembers
        Dim objFlight As CFlight
        Dim objFlights As CFlights
        Dim objResult As DialogResult
        Dim szMessage As String = "Saving..."
        Dim nFlightMethod As TPPFlightMethod
        Dim sbNoFlightMembers As System.Text.StringBuilder

        objCache = Cache

        ' With nothing changed outside Create mode, no data is written; only the last-used group
        ' IDs are recorded, per type and overall.
        If Not Changes AndAlso Not Create Then
            FlightGroupIDLastUsed(Not m_bPlayers) = m_objFlightGroup.FlightGroupID
            FlightGroupIDLastUsed = m_objFlightGroup.FlightGroupID
            Return True
        End If

        nCacheCount = objCache.Count()

        ' A group must have at least one flight.
        If nCacheCount = 0 Then
            MessageBox.Show("Please create at least one flight and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        nNoFlightMembers = 0
        For i = 0 To nCacheCount - 1
            objItem = objCache(i)
            If objItem.IsEmpty Then
                nNoFlightMembers += 1
            End If
        Next

        ' bYes stays True when every flight has members; bNo keeps its default False then, so no
        ' empty-flight removal runs.
        bYes = (nNoFlightMembers = 0)
        If Not bYes Then
            'Some of the Cache items have no flight members.  Let the
            'user know what we're going to do with them.
            sbNoFlightMembers = New System.Text.StringBuilder
            With sbNoFlightMembers
                .Append(nNoFlightMembers)
                .Append(" flight")
                If nNoFlightMembers > 1 Then
                    .Append(" do not")
                Else
                    .Append(" does not")
                End If
                .Append(" contain members.  Do you wish to remove these flights?")
            End With
            objResult = MessageBox.Show(sbNoFlightMembers.ToString, "Tournament Pairing Program", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            ' The choices map as follows: Yes gives bYes=True and bNo=True (remove empty flights),
            ' No gives bYes=True and bNo=False (keep them), and Cancel gives bYes=False (abort).
            ' bNo therefore means "remove".
            bYes = (objResult <> System.Windows.Forms.DialogResult.Cancel)
            bNo = (objResult <> System.Windows.Forms.DialogResult.No)
            If bYes Then
                ' For example, with 3 flights that are all empty, answering Yes would leave none,
                ' so the save is aborted; answering No keeps all 3.
                If bNo AndAlso nNoFlightMembers >= nCacheCount Then
                    'Removing the flights with no members would leave no flights at all.
                    MessageBox.Show("Removing the Flights with no members would leave no Flights remaining in this Flight Group.  A Flight Group must have at least one Flight to exist.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    bYes = False
                End If
            End If
        End If

        If bYes Then
            SetWaitCursor(True)
            SetProgressBar(szMessage, 0)

            nFlightMethod = CGroupStatistics.FromGroupingTypeToFlight(GetShowStatistic())

            ' The new group gets as many flights as the cache holds, the chosen method, Groups
            ' sizing, GrossNet scoring and no tie-break.
            If m_objFlightGroup Is Nothing Then
                'Create an empty flightgroup and populate it with the flights and the members
                m_objFlightGroup = g_objTournament.FlightGroups.Add(m_szNewFlightName, objCache.Count, nFlightMethod, TPPFlightSizeMethod.Groups, m_bPlayers, GARMEREX.TPP.Infrastructure.TPPScoreType.GrossNet, GARMEREX.TPP.Infrastructure.TPPTieBreakMethod.None, False, False, m_objTeamGroup, Nothing, True)
            Else
                ' Reached on a second Save in Create mode, because the first Save already assigned
                ' m_objFlightGroup; only the method is updated then.
                If Create Then
                    'Need to update the flight group.  The only field that we update in this
                    'procedure that we need to update is the flight method (because if the pairing
                    'method changes.
                    m_objFlightGroup.Method = nFlightMethod
                    m_objFlightGroup.Update(False)
                End If
            End If

            objFlights = m_objFlightGroup.Flights

            'First go throught the existing realm of flights.  If they're not found in the cache,
            'delete them.  If they don't have any members, delete them.
            i = 0
            ' i advances only when a flight is kept, so a removal never skips the next flight.
            ' Flights missing from the cache are removed, and empty ones are removed when bNo is
            ' set.
            nTotalFlights = objFlights.Count
            nCount = 0
            While i < objFlights.Count
                objFlight = objFlights(i)
                objItem = objCache.Find(objFlight.FlightID)
                If objItem Is Nothing Then
                    objFlights.RemoveAt(i)
                Else
                    If bNo AndAlso objItem.Members.Count = 0 Then
                        objFlights.RemoveAt(i)
                    Else
                        i += 1
                    End If
                End If
                objFlight = Nothing
                nCount += 1
                ' This pass covers progress 0 to 25. With 4 flights, CInt gives 6, 12, 19 and 25;
                ' 12.5 rounds to even. The loop does not run when there are no flights, so there
                ' is no division by zero.
                SetProgressBar(szMessage, CInt(25 * nCount / nTotalFlights))
            End While

            'Go through the cache.  If the cache has any flights with no members, delete it from the cache
            i = 0
            nTotalFlights = objCache.Count
            nCount = 0
            If bNo Then
                ' Each cache removal is mirrored at the same index in both flight controls, so
                ' their flight lists stay in line with the cache. This pass covers progress 25 to
                ' 50.
                While i < objCache.Count
                    objItem = objCache(i)
                    If objItem.Members.Count = 0 Then
                        objCache.RemoveAt(i)
                        fmFlight1.RemoveFlightFromList(i)
                        fmFlight2.RemoveFlightFromList(i)
                    Else
                        i += 1
                    End If
                    nCount += 1
                    SetProgressBar(szMessage, 25 + CInt(25 * nCount / nTotalFlights))
                End While
            End If

            SetProgressBar(szMessage, 50)

            '(now, dont forget.  there is no "Delete" for the cache.  there is only remove and removeat)
            nCacheCount = objCache.Count
            ' Flights are renumbered in cache order, with position i becoming flight number i+1.
            ' At least one item remains because of the earlier check, so the progress division is
            ' safe.
            For i = 0 To nCacheCount - 1
                objItem = objCache(i)
                objFlight = objItem.Flight
                ' A cache item with no Flight is a new flight; it is created and linked back to
                ' the item so a later Save updates it instead of adding it again.
                If objFlight Is Nothing Then
                    objFlight = objFlights.Add(objItem.Name, (i + 1), False)
                    objItem.Flight = objFlight
                Else
                    If i + 1 <> objFlight.Number OrElse String.Compare(objFlight.Name, objItem.Name) <> 0 Then
                        'the flight already existed, but names were switched or the name or number was
                        'modified.  see if the name we're going to give this flight is already given
                        'to another flight
                        SetTemporaryFlightNameIfNeeded(objFlights, objItem.Name, objFlight)
                        objFlight.Name = objItem.Name
                        objFlight.Number = i + 1
                        objFlight.Update(False)
                    End If
                End If

                'First put all of the members in an array
                objMember = objItem.Members
                nFlightMembers = objMember.Count

                ' Members are replaced as a whole: an empty item clears the flight, and otherwise
                ' the ID array becomes the flight's full member list.
                If nFlightMembers = 0 Then
                    'if this happens, delete all members from the flight
                    objFlight.Members.Clear()
                Else
                    ReDim nFlightIDs(nFlightMembers - 1)
                    For j = 0 To nFlightMembers - 1
                        nFlightIDs(j) = objMember.ID(j)
                    Next

                    'Now set all of the members
                    objFlight.SetAllMembers(nFlightIDs)
                End If

                SetProgressBar(szMessage, 50 + CInt(50 * (i + 1) / nCacheCount))
            Next

            ' Remembers the saved group so LoadFlightGroupCombo selects it next time.
            FlightGroupIDLastUsed(Not m_bPlayers) = m_objFlightGroup.FlightGroupID
            FlightGroupIDLastUsed = m_objFlightGroup.FlightGroupID

            SetProgressBar(Nothing, 0)
            SetChanges(False)
            SetWaitCursor(False)

            Return True
        Else
            'User doesn't want to continue with save.
            Return False
        End If
    End Function

#End Region

#Region " Drag and drop processing "

    ''' <summary>
    ''' A participant dragged back to the grid is appended as a new row, filled in for the current
    ''' statistic, and then handed to the area it came from.
    ''' </summary>
    Protected Overrides Sub InsertIntoAvailable(ByVal objData As CGHINDragDrop)
        Dim nRow As Integer
        Dim objParticipant As Object
        Dim nStat As TPPGroupingTypes

        If m_bPlayers Then
            objParticipant = m_objPlayers.Find(objData.ID, TPPTournamentPlayerFind.ID)
        Else
            objParticipant = m_objTeams.Find(objData.ID)
        End If

        nRow = Me.grdAvailable.Rows.Count
        Me.grdAvailable.Rows.Count += 1
        nStat = GetShowStatistic()

        PopulateGridRow(nRow, objParticipant, nStat)

        Me.grdAvailable.AutoSizeRows()

        With objData
            Select Case .Source
                Case CGHINDragDrop.GARMEREXDragDropSource.Area1
                    fmFlight1.InsertOrReplaceMember(-1, .ID)
                Case CGHINDragDrop.GARMEREXDragDropSource.Area2
                    fmFlight2.InsertOrReplaceMember(-1, .ID)
            End Select
        End With

        SetChanges(True)
    End Sub

#End Region

#Region " Right click processing "

    Protected Overrides Sub SetupRightClickMenu(ByVal nX As Integer, ByVal nY As Integer)
        ' bMultiple starts True in single-select mode. In multi-select mode it becomes True only
        ' when grid rows are selected.
        Dim bMultiple As Boolean = Not Multiple
        Dim objCache As CGroupCache = Cache

        If Not bMultiple Then
            bMultiple = (Me.grdAvailable.Rows.Selected.Count > 0)
        End If

        ' A move item is shown only when its area has a flight selected; its text names that
        ' flight from the cache.
        If fmFlight1.FlightIndex > -1 AndAlso bMultiple Then
            Me.mnuGridMove0.Visible = True
            Me.mnuGridMove0.Text = "Move Selected to: " & objCache(fmFlight1.FlightIndex).Name
        Else
            Me.mnuGridMove0.Visible = False
        End If

        If fmFlight2.FlightIndex > -1 AndAlso bMultiple Then
            Me.mnuGridMove1.Visible = True
            Me.mnuGridMove1.Text = "Move Selected to: " & objCache(fmFlight2.FlightIndex).Name
        Else
            Me.mnuGridMove1.Visible = False
        End If

        ' The separator appears only when at least one move item is visible.
        Me.mnuGridSep1.Visible = (bMultiple AndAlso (fmFlight1.FlightIndex > -1 OrElse fmFlight2.FlightIndex > -1))

        Me.mnuGrid.Show(Me.grdAvailable, New System.Drawing.Point(nX, nY))
    End Sub

    Private Sub RightClickMoveToFlight(ByVal nArea As CGHINDragDrop.GARMEREXDragDropSource)
        Dim i As Integer
        Dim nParticipantIDs() As Integer
        Dim nRow As Integer

        With Me.grdAvailable
            ' Column 5 of the grid holds the participant ID, both for the selected-rows array and
            ' for the single current row.
            If Multiple Then
                nParticipantIDs = GARMEREX.Infrastructure.FlexGrid.Functions.SelectedToArray(Me.grdAvailable, 5, True)
                Select Case nArea
                    Case CGHINDragDrop.GARMEREXDragDropSource.Area1
                        fmFlight1.InsertOrReplaceMember(nParticipantIDs)
                    Case CGHINDragDrop.GARMEREXDragDropSource.Area2
                        fmFlight2.InsertOrReplaceMember(nParticipantIDs)
                End Select
                ' Redraw is off while rows are removed. The index advances only past rows that are
                ' not selected, so removing a row does not skip the one after it.
                .Redraw = False
                'Remove the row from the available list.
                i = .Rows.Fixed
                While i < .Rows.Count
                    If .Rows(i).Selected Then
                        .RemoveItem(i)
                    Else
                        i += 1
                    End If
                End While
                .Redraw = True
            Else
                ' The current row must be a data row, not a fixed header row.
                If .Row >= .Rows.Fixed Then
                    'Put the selected grid row into the flight
                    nRow = Integer.Parse(.Item(.Row, 5).ToString)
                    Select Case nArea
                        Case CGHINDragDrop.GARMEREXDragDropSource.Area1
                            fmFlight1.InsertOrReplaceMember(nRow, 0)
                        Case CGHINDragDrop.GARMEREXDragDropSource.Area2
                            fmFlight2.InsertOrReplaceMember(nRow, 0)
                    End Select
                    'Remove the row from the available list.
                    Me.grdAvailable.RemoveItem(.Row)
                End If
            End If
            SetChanges(True)
        End With

    End Sub

#End Region

#Region " FM control processing "

    ''' <summary>
    ''' Each control is told which flight the other control has selected.
    ''' </summary>
    Private Sub FlightManagement_FlightSelectedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles fmFlight1.FlightSelectedChanged, fmFlight2.FlightSelectedChanged
        If sender Is fmFlight1 Then
            fmFlight2.FlightIndexOther = fmFlight1.FlightIndex
        Else
            fmFlight1.FlightIndexOther = fmFlight2.FlightIndex
        End If
    End Sub

    Private Sub FlightManagement_CacheChanged(ByVal sender As Object, ByVal e As EventArgs) Handles fmFlight1.CacheChanged, fmFlight2.CacheChanged
        SetChanges(True)
    End Sub

    Private Sub FlightManagement_MembersChanged(ByVal sender As Object, ByVal e As ctlFlightManagement.MembersChangedArguments) Handles fmFlight1.MembersChanged, fmFlight2.MembersChanged
        Dim nRow As Integer
        Dim objParticipant As Object

        Select Case e.Source
            Case CGHINDragDrop.GARMEREXDragDropSource.Available
                ' Finds the grid row of the added member by its ID in column 5, searching from the
                ' first data row.
                nRow = grdAvailable.FindRow(e.MemberIDAdded.ToString, grdAvailable.Rows.Fixed, 5, False, True, False)

                ' With no removed member, the participant simply leaves the grid. Otherwise the
                ' member it displaced returns to the grid, reusing the same row or, if that row is
                ' not found (-1), a new row appended at the end.
                If e.MemberIDRemoved <= 0 Then
                    'The source is from the available grid and the user is going to
                    'move the entry into the other area.
                    Me.grdAvailable.RemoveItem(nRow)
                Else
                    'The source is from the available grid.  The user is going to
                    'move the line from one area into the other area.
                    If m_bPlayers Then
                        objParticipant = m_objPlayers.Find(e.MemberIDRemoved, TPPTournamentPlayerFind.ID)
                    Else
                        objParticipant = m_objTeams.Find(e.MemberIDRemoved)
                    End If

                    If nRow = -1 Then
                        nRow = Me.grdAvailable.Rows.Count
                        Me.grdAvailable.Rows.Count += 1
                    End If

                    PopulateGridRow(nRow, objParticipant, GetShowStatistic())
                End If

            Case CGHINDragDrop.GARMEREXDragDropSource.Area1
                fmFlight1.InsertOrReplaceMember(e.MemberIDRemoved, e.MemberIDAdded)

            Case CGHINDragDrop.GARMEREXDragDropSource.Area2
                fmFlight2.InsertOrReplaceMember(e.MemberIDRemoved, e.MemberIDAdded)

        End Select
    End Sub

    ''' <summary>
    ''' A flight added, deleted or renamed in one control is applied by index to the other control,
    ''' so both keep the same flight list as the cache.
    ''' </summary>
    Private Sub FlightManagement_FlightChanged(ByVal sender As Object, ByVal e As ctlFlightManagement.FlightChangedArguments) Handles fmFlight1.FlightChanged, fmFlight2.FlightChanged
        Dim fmFrom As ctlFlightManagement = CType(sender, ctlFlightManagement)
        Dim fmTo As ctlFlightManagement

        If fmFrom.Position = CGHINDragDrop.GARMEREXDragDropSource.Area1 Then
            fmTo = fmFlight2
        Else
            fmTo = fmFlight1
        End If

        Select Case e.Action
            Case ctlFlightManagement.FlightChangedArguments.ActionType.Add
                fmTo.AddFlightFromList(e.Index)

            Case ctlFlightManagement.FlightChangedArguments.ActionType.Delete
                fmTo.RemoveFlightFromList(e.Index)

            Case ctlFlightManagement.FlightChangedArguments.ActionType.Rename
                fmTo.RenameFlightFromList(e.Index)

        End Select

    End Sub

#End Region

#Region " Form control processing "

    Private Sub frmFlightManagement_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        Dim nWidth As Integer

        ' Integer division splits the width left over beside pnlAvailable; for example, a client
        ' width of 1001 with a 300-wide panel gives 350 each.
        nWidth = (Me.ClientSize.Width - pnlAvailable.Width) \ 2
        pnlFlight1.Width = nWidth
        pnlFlight2.Width = nWidth

    End Sub

#End Region

#Region " Toolbar and menu processing "

    Private Sub mnuGridMove0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGridMove0.Click
        RightClickMoveToFlight(CGHINDragDrop.GARMEREXDragDropSource.Area1)
    End Sub

    Private Sub mnuGridMove1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGridMove1.Click
        RightClickMoveToFlight(CGHINDragDrop.GARMEREXDragDropSource.Area2)
    End Sub

    Private Sub cmdDistribute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDistribute.Click
        Dim objForm As frmFlightManagementDistribute
        Dim objCache As CGroupCache

        objCache = Cache

        objForm = New frmFlightManagementDistribute(m_objFlightGroup, objCache, m_bPlayers)

        ' On OK both controls are bound to the cache again, keeping the flights they had selected.
        If SetupModalDialog(objForm, True) = DialogResult.OK Then
            Dim nStat As TPPGroupingTypes = GetShowStatistic()
            Dim objFlightType As TPPFlightMethod
            Dim nIndex1 As Integer
            Dim nIndex2 As Integer

            objFlightType = CGroupStatistics.FromGroupingTypeToFlight(nStat)

            nIndex1 = fmFlight1.FlightIndex
            nIndex2 = fmFlight2.FlightIndex

            If m_bPlayers Then
                Me.fmFlight1.SetupControl(objCache, objFlightType, m_objPlayers)
                Me.fmFlight2.SetupControl(objCache, objFlightType, m_objPlayers)
            Else
                Me.fmFlight1.SetupControl(objCache, objFlightType, m_objTeams)
                Me.fmFlight2.SetupControl(objCache, objFlightType, m_objTeams)
            End If

            ' Distribution can reduce the flight count; for example, index 4 with 3 flights left
            ' becomes -1, meaning no selection.
            If nIndex1 >= objCache.Count Then
                nIndex1 = -1
            End If
            If nIndex2 >= objCache.Count Then
                nIndex2 = -1
            End If

            fmFlight1.FlightIndex = nIndex1
            fmFlight2.FlightIndex = nIndex2
            SetChanges(True)
        End If

    End Sub

    Private Sub cmdBreakpoints_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBreakpoints.Click
        Dim objCache As CGroupCache
        Dim objForm As frmFlightManagementBreakpoints
        Dim objFlightType As TPPFlightMethod = CGroupStatistics.FromGroupingTypeToFlight(GetShowStatistic())
        Dim objStat As CGroupStatistics
        Dim nIndex1 As Integer
        Dim nIndex2 As Integer

        objCache = Cache
        ' The dialog edits GroupStatistics itself, so a clone is kept for Cancel to restore.
        objStat = DirectCast(GroupStatistics.Clone(), CGroupStatistics)
        objForm = New frmFlightManagementBreakpoints(GroupStatistics, objCache)

        If SetupModalDialog(objForm, False) = DialogResult.OK Then
            Dim objList As ArrayList
            Dim nStatType As TPPFlightMethod = objForm.Stat

            ' When the dialog changed the statistic, the show combo follows; Loading is True
            ' meanwhile so that change handlers do not react.
            If nStatType <> objFlightType Then
                Loading = True
                Me.cboShow.Value = nStatType.ToString
                Loading = False
                objFlightType = nStatType
            End If

            nIndex1 = fmFlight1.FlightIndex
            nIndex2 = fmFlight2.FlightIndex

            If m_bPlayers Then
                objList = objCache.AvailableList(m_objPlayers)
                Me.fmFlight1.SetupControl(objCache, objFlightType, m_objPlayers)
                Me.fmFlight2.SetupControl(objCache, objFlightType, m_objPlayers)
                PopulateGrid(objList, 0)
            Else
                objList = objCache.AvailableList(m_objTeams)
                Me.fmFlight1.SetupControl(objCache, objFlightType, m_objTeams)
                Me.fmFlight2.SetupControl(objCache, objFlightType, m_objTeams)
                PopulateGrid(objList, 1)
            End If

            ' With no previous selection, the areas default to flights 0 and 1.
            If nIndex1 = -1 Then
                fmFlight1.FlightIndex = 0
            Else
                fmFlight1.FlightIndex = nIndex1
            End If
            If nIndex2 = -1 Then
                fmFlight2.FlightIndex = 1
            Else
                fmFlight2.FlightIndex = nIndex2
            End If

            SetChanges(True)
        Else
            ' On Cancel the saved copy goes back to the form and to both controls.
            GroupStatistics = objStat
            fmFlight1.GroupStatistics = objStat
            fmFlight2.GroupStatistics = objStat
        End If
        ' The modal dialog is closed and disposed here once its result has been read.
        objForm.Close()
        objForm.Dispose()
        objForm = Nothing
    End Sub

    ''' <summary>
    ''' Both controls are given the flight method that matches the new display statistic.
    ''' </summary>
    Private Sub frmFlightManagement_StatisticChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.StatisticChanged
        Dim objFlightType As TPPFlightMethod = CGroupStatistics.FromGroupingTypeToFlight(GetShowStatistic())

        fmFlight1.Statistic = objFlightType
        fmFlight2.Statistic = objFlightType
    End Sub

    Private Sub frmFlightManagement_Undo(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Undo
        'We want to undo all changes that we've made
        If Create Then
            SetupFlightGroup(m_nInitialFlights)
        Else
            SetupFlightGroup(m_objFlightGroup)
        End If
    End Sub

    Private Sub frmFlightManagement_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)
    End Sub

#End Region

#Region " Individual control change processing "

    Private Sub cboGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.SelectedIndexChanged
        SetupGroupChange()
    End Sub

    Private Sub chkMultiple_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMultiple.CheckedChanged
        ' The stored preference changes only on user input, not during setup. The grid's selection
        ' mode always follows the box: ListBox for multiple rows and Row for a single row.
        If Not Loading Then
            Multiple = chkMultiple.Checked
        End If
        If chkMultiple.Checked Then
            grdAvailable.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        Else
            grdAvailable.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        End If

    End Sub

    Private Sub chkConfirm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkConfirm.CheckedChanged
        ' The preference is stored only outside setup, but both flight controls always get the
        ' current value.
        If Not Loading Then
            Confirmations = chkConfirm.Checked
        End If

        fmFlight1.Confirmations = chkConfirm.Checked
        fmFlight2.Confirmations = chkConfirm.Checked
    End Sub

#End Region

End Class
