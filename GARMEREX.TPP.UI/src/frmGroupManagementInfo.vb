' Drives the right-hand grid of a group management form, where each grid row shows one group from
' the shared cache, the single fixed column shows the group name and each further column is one
' member slot holding a player, team or match. Grid column c maps to member index c - 1, and a
' slot ID of -1 marks an empty slot. Edits such as resizing, inserting, deleting, shifting and
' drag-and-drop swaps change the cache first, send displaced members to the available list, then
' repaint and call SetChanges(True). Row painting, renaming, the context menu, item lookup and new
' group creation go through overridable methods that derived forms can replace.
Imports C1.Win.C1FlexGrid
Imports GARMEREX.Utilities.GARMEREXFlexGridFunctions
Imports GARMEREX.Utilities.GARMEREXGeneral
Imports Microsoft.VisualBasic.ControlChars
Imports TPPClient.modGlobals
Imports TPPClient.TPPGenericFunctions
Imports TPPClient.TPP2004Functions
Imports GARMEREX.TPP.BusinessLayer.CGroupCache
Imports GARMEREX.TPP.BusinessLayer.CGroupCacheItem
Imports GARMEREX.TPP.BusinessLayer.CGroupCacheItemMembers
Imports GARMEREX.TPP.Infrastructure

''' <summary>
''' Base class for allowing info (right) grid manipulation
''' </summary>

Public Class frmGroupManagementInfo
    Inherits frmGroupManagement

#Region " Declarations "

#Region " Private "

    ''' <summary>
    ''' Cached copies of the statistic display and confirmation settings, filled in SetupForm;
    ''' ShowStatisticValue and ConfirmationsValue read them and write changes back to where they
    ''' came from.
    ''' </summary>
    Private m_bShowStat As Boolean, m_bConfirmations As Boolean

#End Region

#Region " Friend "

    ''' <summary>
    ''' Column indices of the info grid; Name is the fixed column holding the group name, placed
    ''' before the member slot columns.
    ''' </summary>
    Protected Enum GARMEREXInfoGridColumns
        Name = 0
    End Enum
#End Region

#Region " Protected "

    ''' <summary>
    ''' Count of fixed columns, matching the single name column that SetupInfoGrid creates.
    ''' </summary>
    Protected Const mc_nColsFixed As Integer = 1

#End Region

#End Region

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region " Overridden Properties "


    ''' <summary>
    ''' Always reports False; assignments are accepted and ignored, so callers cannot switch this
    ''' form into multiple mode.
    ''' </summary>
    Public Overrides Property Multiple() As Boolean
        Get
            Multiple = False
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

#End Region

#Region " Protected "

    ''' <summary>
    ''' Caches the confirmation and statistic settings before the base setup runs, then configures
    ''' the info grid after it, so the grid starts with no rows and only the name column.
    ''' </summary>
    Protected Overrides Sub SetupForm(ByVal bCreate As Boolean)

        m_bConfirmations = Me.Confirmations()
        m_bShowStat = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.ShowStatistic, True)

        MyBase.SetupForm(bCreate)
        SetupInfoGrid()
    End Sub

    ''' <summary>
    ''' Returns string of item given objITEM
    ''' assumes objITEM has been verified as either player or team
    ''' appends statistic when statistics are shown
    ''' </summary>
    Protected Overridable Function GetItemDisplayWithStat(ByVal objStats As CGroupStatistics, ByVal nID As Integer, ByVal objItem As Object) As String
        ' Players and teams get their grid name, followed by the statistic for nID in parentheses
        ' when statistics are shown and the statistic text is not empty; a team shown as "A / B"
        ' with statistic "12" becomes "A / B (12)". Matches are formatted by
        ' GetItemMatchDisplayName with the grouping returned by GetShowStatistic, and any other
        ' object gives Nothing.
        Dim strItem As String
        Dim strStat As String = Nothing

        If (TypeOf objItem Is BusinessLayer.CTournamentPlayer) OrElse (TypeOf objItem Is BusinessLayer.CTeam) Then
            ' strStat stays Nothing when statistics are hidden, which skips the parenthesised
            ' suffix below.
            If Me.ShowStatisticValue Then strStat = objStats.GetStatisticsDisplay(nID)
            strItem = Me.GetItemDisplayName(objItem, True)

            If Not strStat Is Nothing AndAlso (strStat.Length > 0) Then
                Dim sbTemp As New Text.StringBuilder
                sbTemp.Append(strItem) : sbTemp.Append(" (") : sbTemp.Append(strStat) : sbTemp.Append(")")
                strItem = sbTemp.ToString
            End If
        ElseIf TypeOf objItem Is BusinessLayer.CMatch Then
            Dim objMatch As BusinessLayer.CMatch = DirectCast(objItem, BusinessLayer.CMatch)
            Dim nStat As BusinessLayer.TPPGroupingTypes
            nStat = Me.GetShowStatistic()
            strItem = GetItemMatchDisplayName(objMatch, nStat)
        Else
            strItem = Nothing
        End If

        Return strItem
    End Function

    ''' <summary>
    ''' Assumes objITEM has been verified as being of type CMatch
    ''' </summary>
    ''' <param name="objMatch">CMatch being queried</param>
    ''' <param name="nStat">Statistic to append as requested by user</param>
    Protected Overridable Function GetItemMatchDisplayName(ByVal objMatch As BusinessLayer.CMatch, ByVal nStat As BusinessLayer.TPPGroupingTypes) As String

    End Function
    ''' <summary>
    ''' Given a media (player, team, or match) return the media name
    ''' </summary>
    ''' <param name="bDisplayGrid">Specify True when generating output for display grid otherwise False when displaying in a form such as Hand Edit form</param>
    Protected Overridable Function GetItemDisplayName(ByVal objItem As Object, Optional ByVal bDisplayGrid As Boolean = False) As String
        ' Players use their full name, teams their full-name display joined by " / ", and matches
        ' are formatted with the Round grouping; any other object, including Nothing, falls
        ' through and returns Nothing.
        Dim objPairing As BusinessLayer.CMatch

        If TypeOf objItem Is BusinessLayer.CTournamentPlayer Then
            Dim objPlayer As BusinessLayer.CTournamentPlayer = _
                DirectCast(objItem, BusinessLayer.CTournamentPlayer)
            Return objPlayer.NameFull
        ElseIf TypeOf objItem Is BusinessLayer.CTeam Then
            Dim objTeam As BusinessLayer.CTeam = DirectCast(objItem, BusinessLayer.CTeam)
            Return objTeam.TeamDisplay(BusinessLayer.CTeam.DisplayOptions.FullName, " / ")
        ElseIf TypeOf objItem Is BusinessLayer.CMatch Then
            objPairing = DirectCast(objItem, BusinessLayer.CMatch)
            Return GetItemMatchDisplayName(objPairing, BusinessLayer.TPPGroupingTypes.Round)
        End If

    End Function

    ''' <summary>
    ''' Maps a player, team or match to its own ID; anything else, including Nothing since TypeOf is
    ''' False for it, gives -1, which PopulateInfoGridItem treats as a blank cell.
    ''' </summary>
    Private Function GetItemDisplayID(ByVal objItem As Object) As Integer


        If TypeOf objItem Is BusinessLayer.CTournamentPlayer Then
            Dim objPlayer As BusinessLayer.CTournamentPlayer = DirectCast(objItem, BusinessLayer.CTournamentPlayer)
            Return objPlayer.TournamentPlayerID

        ElseIf TypeOf objItem Is BusinessLayer.CTeam Then
            Dim objteam As BusinessLayer.CTeam = DirectCast(objItem, BusinessLayer.CTeam)
            Return objteam.TeamID

        ElseIf TypeOf objItem Is BusinessLayer.CMatch Then
            Dim objMatch As BusinessLayer.CMatch = DirectCast(objItem, BusinessLayer.CMatch)
            Return objMatch.MatchID
        End If

        Return -1

    End Function

    ''' <summary>
    ''' Number of member slots per group, counted as the non-fixed columns; with 5 columns and 1
    ''' fixed column it is 4. ResizeGrid, InsertItem and MoveDown rely on it matching the member
    ''' count of each cached group.
    ''' </summary>
    Public ReadOnly Property MemberSize() As Integer
        Get
            Return (Me.grdInfo.Cols.Count - Me.grdInfo.Cols.Fixed)
        End Get
    End Property

    ''' <summary>
    ''' Setting it updates both the cached flag and the form's Confirmations property so the two
    ''' stay in step; the getter reads only the cached flag.
    ''' </summary>
    Public Property ConfirmationsValue() As Boolean
        Get
            Return m_bConfirmations
        End Get
        Set(ByVal Value As Boolean)
            m_bConfirmations = Value
            Me.Confirmations = m_bConfirmations
        End Set
    End Property

    ''' <summary>
    ''' A change is saved to the global ShowStatistic preference and the whole info grid is
    ''' repainted so every cell gains or drops its statistic; assigning the current value does
    ''' nothing.
    ''' </summary>
    Public Property ShowStatisticValue() As Boolean
        Get
            Return m_bShowStat
        End Get
        Set(ByVal Value As Boolean)
            If Value <> m_bShowStat Then
                m_bShowStat = Value
                TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.ShowStatistic, False) = Value
                Me.PopulateInfoGrid()
            End If
        End Set
    End Property


    Protected Overridable Sub RenameItem(ByVal nRow As Integer)

    End Sub

    ''' <summary>
    ''' Called for a single group row; PopulateInfoGrid passes bAlone False while repainting every
    ''' row, and the swap routines pass True when refreshing just one or two rows.
    ''' </summary>
    Protected Overridable Sub PopulateInfoGridRow(ByVal objStats As CGroupStatistics, ByVal nRow As Integer, _
        ByVal objCacheItem As CGroupCacheItem, ByVal bAlone As Boolean)

    End Sub

    Protected Overridable Sub SetupInfoRightClickMenu(ByVal nX As Integer, ByVal nY As Integer)

    End Sub

    ''' <summary>
    ''' Called by SwapWithAvailable with the dragged ID; the returned object is placed into the slot
    ''' according to its runtime type.
    ''' </summary>
    Protected Overridable Function GetAvailableItem(ByVal nID As Integer) As Object

    End Function

    ''' <summary>
    ''' Builds a new group for the cache; callers pass the index the group will take, which is the
    ''' cache count when appending.
    ''' </summary>
    Protected Overridable Function GetNewCacheItem(ByVal nPosition As Integer) As CGroupCacheItem

    End Function

    ''' <summary>
    ''' Group name used in the delete and group swap confirmation prompts.
    ''' </summary>
    Protected Overridable Function GetCacheItemDisplayName(ByVal objCacheItem As CGroupCacheItem) As String
        'return name from cacheitem
        Return objCacheItem.Name
    End Function

    ''' <summary>
    ''' Counts empty slots (ID of -1 or below) across all groups and, when they cannot hold
    ''' nAvailable members, appends enough new groups of nTeamSize slots for the rest, rounding up.
    ''' For 10 available, 3 empty slots and a team size of 4: 7 remain, 7 \ 4 = 1 with remainder 3,
    ''' so 2 groups and 8 slots are added. nTeamSize is the divisor and must be positive. Only the
    ''' cache is changed; the grid is not repainted here.
    ''' </summary>
    Protected Overridable Sub AddExtraGroups(ByVal nAvailable As Integer, ByVal nTeamSize As Integer)

        Dim nTotal, nGroups, nGroup, nMember, nPerson, nAvailableMember As Integer, nCacheItemPosition As Integer
        Dim objCache As CGroupCache
        Dim objCacheItem As CGroupCacheItem

        objCache = Me.Cache()
        nTotal = objCache.Count

        For nGroup = 0 To (nTotal - 1)
            objCacheItem = objCache.Item(nGroup)
            nPerson = objCacheItem.Members.Count
            For nMember = 0 To (nPerson - 1)
                If (objCacheItem.Members.ID(nMember) <= -1) Then nAvailableMember += 1
            Next
        Next

        If nAvailableMember < nAvailable Then
            nAvailable -= nAvailableMember
            nGroups = nAvailable \ nTeamSize
            ' A partial group still needs a whole group of slots.
            If (nAvailable Mod nTeamSize) > 0 Then
                nGroups += 1
            End If
            For nGroup = 1 To nGroups
                objCacheItem = Me.GetNewCacheItem(objCache.Count)
                objCache.Add(objCacheItem)
                For nPerson = 1 To nTeamSize
                    objCacheItem.Members.Add()
                Next
            Next

        End If
    End Sub
    ''' <summary>
    ''' Sets the number of member slots in every group to nNewSize. Growing always proceeds;
    ''' shrinking proceeds without asking when every removed position is empty across the cache or
    ''' confirmations are off, and otherwise asks with a message worded for the current style.
    ''' Occupied members cut off by shrinking are returned to the available list.
    ''' </summary>
    Protected Overridable Sub ResizeGrid(ByVal nNewSize As Integer)

        Dim bCheck As Boolean
        Dim nColSize, nTotal, nCol, nRow As Integer
        Dim objCache As CGroupCache
        Dim objCacheItem As CGroupCacheItem
        Dim arlMembers As New ArrayList
        Dim objPlayer As BusinessLayer.CTournamentPlayer, bSuccess As Boolean
        Dim strMsg As String

        nColSize = Me.MemberSize
        objCache = Me.Cache
        nTotal = objCache.Count

        ' An unchanged size leaves the grid, cache and change flag untouched.
        If nNewSize = nColSize Then GoTo ExitSub

        If nNewSize > nColSize Then
            bCheck = True
        Else
            bSuccess = True
            ' Positions nNewSize to the old size minus one are the ones that would be cut; one
            ' occupied position anywhere in the cache is enough to need confirmation.
            For nCol = nNewSize To (nColSize - 1)
                If Not objCache.PositionEmpty(nCol) Then
                    bSuccess = False
                    Exit For
                End If
            Next
            bCheck = bSuccess

            If bCheck = False Then bCheck = Not (Me.ConfirmationsValue)
            If bCheck = False Then
                Select Case Me.Style
                    Case BusinessLayer.TPPPairingTypes.Players
                        strMsg = "This will cause players to be removed.  Would you like to continue?"
                    Case BusinessLayer.TPPPairingTypes.Teams
                        strMsg = "This will cause teams to be removed.  Would you like to continue?"
                    Case BusinessLayer.TPPPairingTypes.Match
                        strMsg = "This will cause matches to be removed.  Would you like to continue?"
                End Select

                bCheck = MessageBox.Show(strMsg, "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
            End If
        End If

        If bCheck = True Then
            ' The grid columns are resized first, then each cached group is padded or trimmed to
            ' the same count so grid and cache stay aligned.
            Me.AdjustInfoGrid(nNewSize, False)

            For nRow = 0 To (nTotal - 1)
                objCacheItem = objCache.Item(nRow)

                If nNewSize > nColSize Then
                    While objCacheItem.Members.Count < nNewSize
                        objCacheItem.Members.Add()
                    End While
                ElseIf nNewSize < nColSize Then
                    ' Removing at index nNewSize repeatedly shifts later members down into that
                    ' index, so shrinking from 4 to 2 removes the members at indices 2 then 3,
                    ' keeping the occupied ones in arlMembers.
                    While objCacheItem.Members.Count <> nNewSize
                        If objCacheItem.Members.ID(nNewSize) > -1 Then arlMembers.Add(objCacheItem.Members.Item(nNewSize))
                        objCacheItem.Members.RemoveAt(nNewSize)
                    End While
                End If
            Next

            If nNewSize < nColSize Then
                If arlMembers.Count > 0 Then MyBase.AppendToAvailableList(arlMembers)
            End If

            ' Marks unsaved changes and refits row heights to the new column layout.
            Me.SetChanges(True)
            Me.grdInfo.AutoSizeRows()
        End If

ExitSub:

    End Sub

    ''' <summary>
    ''' Resets the info grid to no rows and one fixed name column, with centred wrapping text,
    ''' highlight colours for the focused cell, a 40 pixel minimum row height, drops allowed and
    ''' user editing, sorting, resizing, merging, freezing and column dragging turned off. Redraw is
    ''' suspended while the settings are applied.
    ''' </summary>
    Private Sub SetupInfoGrid()
        With Me.grdInfo
            .Redraw = False
            ' No fixed rows, so grid row n is cache item n; DeleteItem and PopulateInfoGrid rely
            ' on this one-to-one mapping.
            .Rows.Fixed = 0
            .Rows.Count = .Rows.Fixed
            .Cols.Count = 1
            .Cols.Fixed = 1
            .Styles.Normal.TextAlign = TextAlignEnum.CenterCenter
            .ExtendLastCol = True
            .SelectionMode = SelectionModeEnum.CellRange
            .AutoSearch = AutoSearchEnum.None
            .AllowEditing = False
            .AllowDrop = True

            With .Styles.Focus
                .BackColor = Color.FromKnownColor(KnownColor.Highlight)
                .ForeColor = Color.FromKnownColor(KnownColor.HighlightText)
            End With

            .Rows.MinSize = 40

            .AllowFreezing = AllowFreezingEnum.None
            .AllowMerging = AllowMergingEnum.None
            .AllowResizing = AllowResizingEnum.None
            .AllowSorting = AllowSortingEnum.None
            .AllowDragging = AllowDraggingEnum.None
            .AutoResize = True

            With .Cols(GARMEREXInfoGridColumns.Name)
                .DataType = GetType(String)
                .Width = 100
                .Visible = True
                .TextAlign = TextAlignEnum.CenterCenter
                .Style.WordWrap = True
            End With

            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Sets the member column count to nColSize and divides the width to the right of the name
    ''' column evenly among them, after allowing for a vertical scroll bar and a 4 pixel margin.
    ''' With a 600 pixel grid, member columns starting at 100 and a 17 pixel scroll bar, 600 - 100 -
    ''' 17 - 4 = 479, and 479 / 3 floors to 159 per column. bClear True first resets the grid
    ''' through SetupInfoGrid, which drops all rows.
    ''' </summary>
    Protected Overridable Sub AdjustInfoGrid(ByVal nColSize As Integer, ByVal bClear As Boolean)
        If bClear = True Then SetupInfoGrid()

        With Me.grdInfo
            .Redraw = False
            .Cols.Count = .Cols.Fixed + nColSize

            Dim nWidth, nCol, nData As Integer

            ' With no member columns there is no column at index Cols.Fixed to measure, so the
            ' widths are left alone.
            If nColSize > 0 Then
                nData = .Width - (.Cols(.Cols.Fixed).Left)

                nData -= SystemInformation.VerticalScrollBarWidth

                nData -= 4

                nData = CInt(Math.Floor(nData / nColSize))
                For nCol = .Cols.Fixed To (.Cols.Count - 1)
                    With .Cols(nCol)
                        .StyleDisplay.WordWrap = True
                        .TextAlign = TextAlignEnum.CenterCenter
                        .Width = nData
                        .WidthDisplay = nData
                    End With
                Next
            End If

            .AutoSizeRows()
            .Redraw = True

        End With
    End Sub

    ''' <summary>
    ''' Rebuilds every row from the cache: the row count is set to the group count, then each group
    ''' is painted by PopulateInfoGridRow with bAlone False, with redraw suspended until rows are
    ''' resized.
    ''' </summary>
    Protected Overridable Sub PopulateInfoGrid()

        Dim nCache, nRow As Integer
        Dim objCache As CGroupCache
        Dim objCacheItem As CGroupCacheItem
        Dim objStats As CGroupStatistics

        objCache = Me.Cache
        nCache = objCache.Count

        objStats = Me.GroupStatistics

        With Me.grdInfo
            .Redraw = False

            .Rows.Count = nCache

            For nRow = 0 To (nCache - 1)
                objCacheItem = objCache.Item(nRow)
                Me.PopulateInfoGridRow(objStats, nRow, objCacheItem, False)
            Next

            .AutoSizeRows()
            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Writes one member cell: an object with no recognised ID clears the cell, otherwise the cell
    ''' gets the display text with any statistic.
    ''' </summary>
    Protected Overridable Sub PopulateInfoGridItem(ByVal objStats As CGroupStatistics, _
            ByVal nRow As Integer, ByVal nCol As Integer, ByVal objItem As Object)

        Dim nID As Integer
        Dim objMatch As BusinessLayer.CMatch
        Dim objPlayer As BusinessLayer.CTournamentPlayer
        Dim objteam As BusinessLayer.CTeam
        Dim strItem, strData As String

        With Me.grdInfo

            '##ParamCheck:[objItem (Optional)]
            nID = Me.GetItemDisplayID(objItem)

            If nID = -1 Then
                .Item(nRow, nCol) = Nothing
            Else
                .Item(nRow, nCol) = Me.GetItemDisplayWithStat(objStats, nID, objItem)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Handles a drop from the available list onto member slot nCol - 1 of group nRow. If the slot
    ''' is occupied and confirmations are on, the user must approve the replacement. On approval, an
    ''' empty target removes the dragged row from the available grid, while an occupied target
    ''' overwrites that available row with the displaced member, so the two trade places. The slot
    ''' then receives the dragged object and the row is repainted.
    ''' </summary>
    Protected Overridable Sub SwapWithAvailable(ByVal objData As CGHINDragDrop, ByVal nRow As Integer, ByVal nCol As Integer)


        Dim nID, nRemoveID, nRemoveRow As Integer
        Dim objCache As CGroupCache, objCacheItem As CGroupCacheItem
        Dim objItem, objRemove As Object
        Dim strData As String
        Dim bSuccess, bCheck As Boolean
        Dim objStat As BusinessLayer.TPPGroupingTypes
        Dim sbTemp As System.Text.StringBuilder

        objCache = Me.Cache
        objCacheItem = objCache.Item(nRow)
        ' The ID currently in the target slot; -1 means the slot is empty and nothing needs
        ' confirming.
        nRemoveID = objCacheItem.Members.ID(nCol - 1)

        ' Finds the available grid row whose column 5 text fully matches the dragged ID, ignoring
        ' case and without wrapping, starting after the fixed rows.
        nRemoveRow = Me.grdAvailable.FindRow(objData.ID.ToString(), Me.grdAvailable.Rows.Fixed, 5, False, True, False)
        objStat = Me.GetShowStatistic()

        objItem = Me.GetAvailableItem(objData.ID)

        If nRemoveID > -1 Then
            objRemove = objCacheItem.Members.Item(nCol - 1)

            bCheck = Not Me.ConfirmationsValue()
            If bCheck = False Then
                sbTemp = New System.Text.StringBuilder("This would remove ")
                With sbTemp
                    .Append(Me.GetItemDisplayName(objRemove))
                    .Append(" and replace with ")
                    .Append(Me.GetItemDisplayName(objItem))
                    .Append(".  Would you like to continue?")
                    bCheck = MessageBox.Show(.ToString, "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
                End With
            End If
        Else
            bCheck = True
        End If

        If bCheck = True Then
            Me.SetChanges(True)

            If nRemoveID = -1 Then
                Me.grdAvailable.RemoveItem(nRemoveRow)
            Else
                Me.PopulateGridRow(nRemoveRow, objRemove, objStat)
            End If

            ' Replace takes a typed argument, so the object is cast to whichever of the three
            ' types it is; any other type leaves the slot as it was.
            If TypeOf objItem Is BusinessLayer.CTournamentPlayer Then
                objCacheItem.Members.Replace(nCol - 1, DirectCast(objItem, BusinessLayer.CTournamentPlayer))
            ElseIf TypeOf objItem Is BusinessLayer.CTeam Then
                objCacheItem.Members.Replace(nCol - 1, DirectCast(objItem, BusinessLayer.CTeam))
            ElseIf TypeOf objItem Is BusinessLayer.CMatch Then
                objCacheItem.Members.Replace(nCol - 1, DirectCast(objItem, BusinessLayer.CMatch))
            End If

            Me.PopulateInfoGridRow(Me.GroupStatistics(), nRow, objCacheItem, True)
        End If

ExitSub:

    End Sub

    ''' <summary>
    ''' Handles a drag that started in this grid. A group drag (IsArray, started from the name
    ''' column) swaps all members of the source and target groups slot by slot after one
    ''' confirmation. A single-cell drag trades the two slots. Nothing changes when both slots are
    ''' empty, and a single swap involving one empty slot needs no confirmation.
    ''' </summary>
    Protected Overridable Sub SwapWithInfo(ByVal objData As CGHINDragDrop, ByVal nRow As Integer, ByVal nCol As Integer)


        Dim nCol2, nID, nID2, nLoop As Integer
        Dim objCache As CGroupCache
        Dim objCacheItemSource, objCacheItemTarget As CGroupCacheItem
        Dim objStat As BusinessLayer.TPPGroupingTypes
        Dim objItem, objItem2 As Object
        Dim bMultiple, bCheck As Boolean
        Dim sbTemp As New Text.StringBuilder

        objCache = Me.Cache
        objStat = Me.GetShowStatistic()

        ' objData.Row is the source group and nRow the target group; objData.Col and nCol are grid
        ' columns, so the member indices are one less.
        objCacheItemSource = objCache.Item(objData.Row)
        objCacheItemTarget = objCache.Item(nRow)


        bCheck = Not (Me.ConfirmationsValue)

        If objData.IsArray Then

            If bCheck = False Then
                With sbTemp
                    .Append("This will swap the members of ")
                    .Append(Me.GetCacheItemDisplayName(objCacheItemSource))
                    .Append(" with the members of ")
                    .Append(Me.GetCacheItemDisplayName(objCacheItemTarget))
                    .Append(".  Would you like to continue?")

                    bCheck = MessageBox.Show(.ToString, "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
                End With
            End If

            If bCheck Then
                'multiple

                Dim nTotal As Integer
                ' The loop runs over the source group's member count and reads the same index from
                ' the target, so the target needs at least that many slots, which holds when every
                ' group has MemberSize slots.
                nTotal = objCacheItemSource.Members.Count

                For nLoop = 0 To (nTotal - 1)

                    nID = objCacheItemSource.Members.ID(nLoop)
                    nID2 = objCacheItemTarget.Members.ID(nLoop)

                    ' Empty slots are carried as Nothing, which DirectCast passes through, so an
                    ' empty slot is exchanged like an occupied one.
                    If nID = -1 Then
                        objItem = Nothing
                    Else
                        objItem = objCacheItemSource.Members.Item(nLoop)
                    End If

                    If nID2 = -1 Then
                        objItem2 = Nothing
                    Else
                        objItem2 = objCacheItemTarget.Members.Item(nLoop)
                    End If

                    Select Case Me.Style
                        Case BusinessLayer.TPPPairingTypes.Players
                            objCacheItemSource.Members.Replace(nLoop, DirectCast(objItem2, BusinessLayer.CTournamentPlayer))
                            objCacheItemTarget.Members.Replace(nLoop, DirectCast(objItem, BusinessLayer.CTournamentPlayer))
                        Case BusinessLayer.TPPPairingTypes.Match
                            objCacheItemSource.Members.Replace(nLoop, DirectCast(objItem2, BusinessLayer.CMatch))
                            objCacheItemTarget.Members.Replace(nLoop, DirectCast(objItem, BusinessLayer.CMatch))
                        Case BusinessLayer.TPPPairingTypes.Teams
                            objCacheItemSource.Members.Replace(nLoop, DirectCast(objItem2, BusinessLayer.CTeam))
                            objCacheItemTarget.Members.Replace(nLoop, DirectCast(objItem, BusinessLayer.CTeam))
                    End Select

                Next

            End If

        Else
            nCol2 = objData.Col - 1
            nID = objCacheItemSource.Members.ID(nCol2)
            If nID = -1 Then
                objItem = Nothing
            Else
                objItem = objCacheItemSource.Members.Item(nCol2)
            End If

            nCol2 = nCol - 1
            nID2 = objCacheItemTarget.Members.ID(nCol2)
            If nID2 = -1 Then
                objItem2 = Nothing
            Else
                objItem2 = objCacheItemTarget.Members.Item(nCol2)
            End If

            ' Both slots empty: there is nothing to swap, and the flag stays False so no repaint
            ' or change mark happens below.
            If nID = -1 AndAlso nID2 = -1 Then
                bCheck = False
            ElseIf nID = -1 OrElse nID2 = -1 Then
                bCheck = True
            ElseIf bCheck = False Then
                With sbTemp
                    .Append("This will swap ")
                    .Append(Me.GetItemDisplayName(objItem))
                    .Append(" and ")
                    .Append(Me.GetItemDisplayName(objItem2))
                    .Append(".  Would you like to continue?")

                    bCheck = MessageBox.Show(.ToString, "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
                End With
            End If

            If bCheck Then
                'single

                If objData.Row = nRow Then
                    ' Within one group the member is moved from the source index to the target
                    ' index instead of being exchanged by two replacements.
                    objCacheItemSource.Members.Move(objData.Col - 1, nCol - 1)
                Else
                    Select Case Me.Style
                        Case BusinessLayer.TPPPairingTypes.Players
                            objCacheItemSource.Members.Replace(objData.Col - 1, DirectCast(objItem2, BusinessLayer.CTournamentPlayer))
                            objCacheItemTarget.Members.Replace(nCol - 1, DirectCast(objItem, BusinessLayer.CTournamentPlayer))
                        Case BusinessLayer.TPPPairingTypes.Teams
                            objCacheItemSource.Members.Replace(objData.Col - 1, DirectCast(objItem2, BusinessLayer.CTeam))
                            objCacheItemTarget.Members.Replace(nCol - 1, DirectCast(objItem, BusinessLayer.CTeam))
                        Case BusinessLayer.TPPPairingTypes.Match
                            objCacheItemSource.Members.Replace(objData.Col - 1, DirectCast(objItem2, BusinessLayer.CMatch))
                            objCacheItemTarget.Members.Replace(nCol - 1, DirectCast(objItem, BusinessLayer.CMatch))
                    End Select
                End If

            End If
        End If

        ' Both rows are repainted; when source and target are the same row it is painted twice.
        If bCheck Then
            Me.SetChanges(True)
            Dim objStats As CGroupStatistics = Me.GroupStatistics
            PopulateInfoGridRow(objStats, objData.Row, objCacheItemSource, True)
            PopulateInfoGridRow(objStats, nRow, objCacheItemTarget, True)
        End If
    End Sub
    ''' <summary>
    ''' Inserts a new group at nPosition, or at the end when nPosition is -1, gives it MemberSize
    ''' slots, repaints the whole grid and then restores the saved current cell, since repopulating
    ''' resets the row count.
    ''' </summary>
    Protected Overridable Sub InsertItem(ByVal nPosition As Integer)

        Dim nRow, nColSave, nRowSave, nTotal As Integer

        Dim objCache As CGroupCache
        Dim objCacheItem As CGroupCacheItem

        objCache = Me.Cache
        If nPosition = -1 Then nPosition = objCache.Count

        objCacheItem = Me.GetNewCacheItem(nPosition)
        objCache.Insert(nPosition, objCacheItem)

        With Me.grdInfo
            nRowSave = .Row
            nColSave = .Col

            nTotal = Me.MemberSize()
            For nRow = 1 To nTotal
                objCacheItem.Members.Add()
            Next

            Me.PopulateInfoGrid()

            .Row = nRowSave
            .Col = nColSave
        End With


        Me.SetChanges(True)

    End Sub
    ''' <summary>
    ''' Appends a new group at the end of the cache.
    ''' </summary>
    Protected Overridable Sub InsertItem()
        Me.InsertItem(-1)
    End Sub
    ''' <summary>
    ''' Orders the members of each group with a sorter built on the current group statistics; one
    ''' sorter is reused, its Members pointed at each group before that group is sorted. The grid is
    ''' then repainted and changes marked.
    ''' </summary>
    Protected Overridable Sub AssignHonors()

        Dim nTotal, nGroup As Integer
        Dim objCache As CGroupCache
        Dim objCacheItem As CGroupCacheItem
        Dim objMembers As CGroupCacheItemMembers
        Dim objSort As New CGroupCacheItemMembersSort(Me.GroupStatistics, Nothing)

        objCache = Me.Cache
        nTotal = objCache.Count

        For nGroup = 0 To (nTotal - 1)
            objCacheItem = objCache.Item(nGroup)
            objMembers = objCacheItem.Members
            objSort.Members = objMembers
            objMembers.Sort(objSort)
        Next

        Me.PopulateInfoGrid()
        Me.SetChanges(True)
    End Sub
    ''' <summary>
    ''' Deletes group nRow after moving its occupied members to the available list; an index outside
    ''' the cache is ignored. Confirmation is asked only when confirmations are on and the group is
    ''' not empty.
    ''' </summary>
    Protected Overridable Sub DeleteItem(ByVal nRow As Integer)

        Dim nTotal, nLoop, nCol As Integer
        Dim objCache As CGroupCache
        Dim objCacheItem As CGroupCacheItem
        Dim strData As String

        objCache = Me.Cache

        If (nRow >= 0) AndAlso (nRow < objCache.Count) Then
            Dim bCheck As Boolean
            Dim objMembers As CGroupCacheItemMembers
            ' The group is fetched only when confirmations are on, because the IsEmpty check and
            ' prompt below are reached only in that case.
            If Me.ConfirmationsValue() Then
                objCacheItem = objCache.Item(nRow)
            End If

            If Not Me.ConfirmationsValue Then
                bCheck = True
            ElseIf objCacheItem.IsEmpty Then
                bCheck = True
            Else

                Dim sbTemp As New Text.StringBuilder

                With sbTemp
                    .Append("This will delete ")
                    .Append(Me.GetCacheItemDisplayName(objCacheItem))
                    .Append(" and add all of it's members to the available list.  Would you like to continue?")
                    bCheck = MessageBox.Show(.ToString, "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
                End With
            End If

            If bCheck Then
                Dim arlMembers As ArrayList
                arlMembers = New ArrayList
                objMembers = objCache.Item(nRow).Members
                'add members to available list
                nTotal = objMembers.Count

                For nLoop = 0 To (nTotal - 1)
                    If objMembers.ID(nLoop) > -1 Then arlMembers.Add(objMembers.Item(nLoop))
                Next

                ' Members go back to the available list before the group is removed from the cache
                ' and from the grid at the same index, which match because the grid has no fixed
                ' rows.
                Me.AppendToAvailableList(arlMembers)

                'remove from cache
                objCache.RemoveAt(nRow)
                'remove from grid

                Me.grdInfo.RemoveItem(nRow)

                Me.SetChanges(True)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes member slot nCol - 1 of group nRow and closes the gap by shifting every later
    ''' member, in reading order across groups, one position earlier; the last group ends with a new
    ''' empty slot. An occupied removed member is added as a new row of the available grid, after
    ''' confirmation when confirmations are on. With groups [a b c][d e f], removing b gives [a c
    ''' d][e f _].
    ''' </summary>
    Protected Overridable Sub MoveUp(ByVal nRow As Integer, ByVal nCol As Integer)

        Dim nTotal, nLoop As Integer
        Dim objCache As CGroupCache
        Dim objCacheItem As CGroupCacheItem
        Dim objRemove, objLast, objAdded As Object
        Dim objMembers As CGroupCacheItemMembers
        Dim strData As String
        Dim bCheck As Boolean

        objCache = Me.Cache
        nTotal = objCache.Count
        objCacheItem = objCache.Item(nRow)


        objMembers = objCacheItem.Members

        If objMembers.ID(nCol - 1) > -1 Then
            objRemove = objMembers.Item(nCol - 1)

            bCheck = Not Me.ConfirmationsValue()
            If bCheck = False Then
                Dim sbTemp As New Text.StringBuilder
                With sbTemp
                    .Append("This will cause ")
                    .Append(Me.GetItemDisplayName(objRemove))
                    .Append(" to be removed.  Would you like to continue?")
                    bCheck = MessageBox.Show(.ToString, "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
                End With
            End If
        Else
            bCheck = True
        End If

        If bCheck = True Then

            ' objRemove is still Nothing when the slot was empty, so nothing is added to the
            ' available grid.
            If objRemove Is Nothing = False Then
                With Me.grdAvailable.Rows
                    .Count += 1
                    Me.PopulateGridRow(Me.grdAvailable.Rows.Count - 1, objRemove, Me.GetShowStatistic())
                End With
            End If

            objLast = Nothing

            ' Walks from the last group back to nRow, carrying each group's first member onto the
            ' end of the group before it; the last group receives an empty slot instead.
            For nLoop = (nTotal - 1) To nRow Step -1
                objCacheItem = objCache.Item(nLoop)
                objMembers = objCacheItem.Members

                If TypeOf objLast Is BusinessLayer.CTournamentPlayer Then
                    objMembers.Add(DirectCast(objLast, BusinessLayer.CTournamentPlayer))
                ElseIf TypeOf objLast Is BusinessLayer.CTeam Then
                    objMembers.Add(DirectCast(objLast, BusinessLayer.CTeam))
                ElseIf TypeOf objLast Is BusinessLayer.CMatch Then
                    objMembers.Add(DirectCast(objLast, BusinessLayer.CMatch))
                Else
                    objMembers.Add()
                End If

                ' Groups after nRow give up their first member to the previous group; group nRow
                ' appends the carried member before dropping slot nCol - 1, so its size is
                ' unchanged.
                If nLoop > nRow Then
                    objAdded = CType(objMembers.Item(0), Object)
                    objMembers.RemoveAt(0)
                    objLast = objAdded
                Else
                    'order important
                    objMembers.RemoveAt(nCol - 1)
                End If
            Next

            Me.PopulateInfoGrid()
            Me.SetChanges(True)
        End If
    End Sub

    ''' <summary>
    ''' Inserts an empty slot at index nCol - 1 of group nRow and pushes every later member, in
    ''' reading order across groups, one position on: each group's last member becomes the first of
    ''' the next group. With groups [a b c][d e f], inserting before b gives [a _ b][c d e] and f
    ''' overflows. Unlike MoveUp, no confirmation is asked.
    ''' </summary>
    Protected Overridable Sub MoveDown(ByVal nRow As Integer, ByVal nCol As Integer)

        Dim bCheck As Boolean
        Dim objCache As CGroupCache
        Dim objCacheItem As CGroupCacheItem
        Dim objMove, objAdded As Object
        Dim objMembers As CGroupCacheItemMembers
        Dim nTotal, nLoop, nColSize, nCol2 As Integer

        objCache = Me.Cache
        nTotal = objCache.Count

        objCacheItem = objCache.Item(nRow)
        objMembers = objCacheItem.Members

        objMembers.Insert(nCol - 1)

        ' Taking the last member back out keeps the group at its original size; that member is
        ' carried to the next group.
        objMove = CType(objMembers.Item(objMembers.Count - 1), Object)
        objMembers.RemoveAt(objMembers.Count - 1)

        For nLoop = (nRow + 1) To (nTotal - 1)
            objCacheItem = objCache.Item(nLoop)
            objMembers = objCacheItem.Members
            If TypeOf objMove Is BusinessLayer.CTournamentPlayer Then
                objMembers.Insert(DirectCast(objMove, BusinessLayer.CTournamentPlayer), 0)
            ElseIf TypeOf objMove Is BusinessLayer.CTeam Then
                objMembers.Insert(DirectCast(objMove, BusinessLayer.CTeam), 0)
            ElseIf TypeOf objMove Is BusinessLayer.CMatch Then
                objMembers.Insert(DirectCast(objMove, BusinessLayer.CMatch), 0)
            Else
                objMembers.Insert(0)
            End If

            objMove = CType(objMembers.Item(objMembers.Count - 1), Object)
            objMembers.RemoveAt(objMembers.Count - 1)
        Next

        ' A carried value that is Nothing or an Integer is treated as no member; anything else
        ' overflowed the last group and gets a new group of its own, filled with empty slots up to
        ' MemberSize.
        If objMove Is Nothing OrElse TypeOf objMove Is Integer Then
        Else
            'too many teams, add a new row
            objCacheItem = Me.GetNewCacheItem(objCache.Count)
            objMembers = objCacheItem.Members
            objCache.Add(objCacheItem)
            If TypeOf objMove Is BusinessLayer.CTournamentPlayer Then
                objMembers.Add(DirectCast(objMove, BusinessLayer.CTournamentPlayer))
            ElseIf TypeOf objMove Is BusinessLayer.CTeam Then
                objMembers.Add(DirectCast(objMove, BusinessLayer.CTeam))
            ElseIf TypeOf objMove Is BusinessLayer.CMatch Then
                objMembers.Add(DirectCast(objMove, BusinessLayer.CMatch))
            End If

            nColSize = Me.MemberSize
            For nCol2 = 1 To (nColSize - 1)
                objMembers.Add()
            Next

        End If

        Me.PopulateInfoGrid()
        Me.SetChanges(True)

    End Sub

    ''' <summary>
    ''' Removes one member column from every group and adds an empty slot elsewhere so group sizes
    ''' stay the same. Moving left removes slot nCol - 1 and appends an empty slot, shifting later
    ''' slots left; moving right removes the last slot and inserts an empty one at nCol - 1,
    ''' shifting slots right. For [a b c d] with nCol 2 moving right, d is removed and the group
    ''' becomes [a _ b c]. Occupied removed members return to the available list.
    ''' </summary>
    Protected Overridable Sub MoveLeftRight(ByVal nRow As Integer, ByVal nCol As Integer, ByVal bLeft As Boolean)

        Dim objCache As CGroupCache
        Dim objCacheItem As CGroupCacheItem
        Dim objObject As Object
        Dim nTotal, nLoop, nRemoveCol As Integer, bCheck As Boolean
        Dim arlMembers As ArrayList

        objCache = Me.Cache
        nTotal = objCache.Count

        arlMembers = New ArrayList

        If bLeft Then
            nRemoveCol = nCol
        Else
            nRemoveCol = Me.grdInfo.Cols.Count - 1
        End If

        nRemoveCol -= 1

        For nLoop = 0 To (nTotal - 1)
            objCacheItem = objCache.Item(nLoop)
            If objCacheItem.Members.ID(nRemoveCol) > -1 Then
                arlMembers.Add(CType(objCacheItem.Members.Item(nRemoveCol), Object))
            End If
        Next

        Dim strTemp As String

        ' The prompt is skipped when confirmations are off or every removed slot is empty.
        bCheck = Not (Me.ConfirmationsValue AndAlso arlMembers.Count <> 0)

        If bCheck = False Then
            Select Case Me.Style
                Case BusinessLayer.TPPPairingTypes.Match
                    strTemp = "matches"
                Case BusinessLayer.TPPPairingTypes.Players
                    strTemp = "players"
                Case BusinessLayer.TPPPairingTypes.Teams
                    strTemp = "teams"
            End Select


            bCheck = MessageBox.Show("This operations will cause " & strTemp & " to be removed.  Would you like to continue?", "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
        End If

        If bCheck = True Then

            'remove data
            For nLoop = 0 To (nTotal - 1)
                With objCache.Item(nLoop)
                    .Members.RemoveAt(nRemoveCol)

                    If bLeft Then
                        .Members.Add()
                    Else
                        .Members.Insert(nCol - 1)
                    End If
                End With
            Next

            MyBase.AppendToAvailableList(arlMembers)

            Me.PopulateInfoGrid()
            Me.SetChanges(True)

        End If

    End Sub

#End Region

#Region " Form Events "

    ''' <summary>
    ''' Repaints so every cell reflects the newly selected statistic.
    ''' </summary>
    Private Sub frmGroupManagementInfo_StatisticChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.StatisticChanged
        Me.PopulateInfoGrid()
    End Sub


    ''' <summary>
    ''' On close, asks the main form to set up its player, team and flight menu again.
    ''' </summary>
    Private Sub frmGroupManagementInfo_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)
    End Sub
    ''' <summary>
    ''' The apply button is enabled only while the size box has text.
    ''' </summary>
    Private Sub txtSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSize.TextChanged
        Me.cmdApplySize.Enabled = (Me.txtSize.Text IsNot Nothing AndAlso Me.txtSize.Text.Length > 0)
    End Sub

    ''' <summary>
    ''' Fixed width of 225 for the available panel, in place of the base calculation.
    ''' </summary>
    Protected Overrides Function ResizeAvailablePanelWidth() As Integer
        Return 225
    End Function
#End Region

#Region " Control Events "
    ''' <summary>
    ''' Integer.Parse requires the box text to be a whole number; the value becomes the new slot
    ''' count for every group.
    ''' </summary>
    Private Sub cmdApplySize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApplySize.Click
        Me.ResizeGrid(Integer.Parse(Me.txtSize.Text))
    End Sub

    ''' <summary>
    ''' A single left click starts a drag: on the name column the whole group is dragged as an array
    ''' of its member IDs with column -1, otherwise the one slot's ID is dragged with its row and
    ''' column. Right click moves the current cell to the clicked cell, or to the first member
    ''' column when the name column is clicked, then shows the context menu at the mouse position.
    ''' </summary>
    Private Sub grdInfo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdInfo.MouseDown
        With Me.grdInfo
            Dim nStart, nCol, nRow, nTotal, nIndex, nID As Integer
            Dim objCache As CGroupCache
            Dim objCacheItem As CGroupCacheItem
            Dim arlData() As Integer

            nRow = .MouseRow
            nCol = .MouseCol


            Select Case e.Button
                Case System.Windows.Forms.MouseButtons.Left
                    If e.Clicks = 1 Then
                        objCache = Me.Cache

                        If nRow >= 0 And nCol >= 0 Then
                            .Row = nRow

                            objCacheItem = objCache.Item(nRow)

                            If nCol < .Cols.Fixed Then
                                'multiple
                                .SelectionMode = SelectionModeEnum.Row
                                .Rows(nRow).Selected = True

                                ' The ID array has one entry per member column; DoDragDrop blocks
                                ' until the drop finishes, after which the row selection is
                                ' cleared and cell selection restored.
                                ReDim arlData(.Cols.Count - .Cols.Fixed - 1)
                                For nIndex = 0 To (arlData.GetUpperBound(0))
                                    arlData(nIndex) = objCacheItem.Members.ID(nIndex)
                                Next

                                .DoDragDrop(New CGHINDragDrop(arlData, CGHINDragDrop.GARMEREXDragDropSource.Area1, nRow, -1), DragDropEffects.Move)
                                For nIndex = .Rows.Fixed To .Rows.Count - 1
                                    .Rows(nIndex).Selected = False
                                Next

                                .SelectionMode = SelectionModeEnum.Cell
                            Else
                                'single
                                .Col = nCol
                                nID = objCacheItem.Members.ID(.Col - 1)
                                ' The dragged cell is highlighted only while DoDragDrop runs and
                                ' is reset to the normal style after the drop.
                                .SetCellStyle(nRow, nCol, .Styles.Highlight)
                                .DoDragDrop(New CGHINDragDrop(nID, CGHINDragDrop.GARMEREXDragDropSource.Area1, .Row, .Col), DragDropEffects.Move)
                                .SetCellStyle(nRow, nCol, .Styles.Normal)
                            End If
                        End If
                    End If
                Case System.Windows.Forms.MouseButtons.Right
                    If nCol >= 0 And nRow >= 0 Then
                        'give menu

                        Me.grdInfo.Row = nRow

                        If nCol < Me.grdInfo.Cols.Fixed Then
                            Me.grdInfo.Col = Me.grdInfo.Cols.Fixed
                        Else
                            Me.grdInfo.Col = nCol
                        End If

                        Me.SetupInfoRightClickMenu(e.X, e.Y)

                    End If
            End Select
        End With
    End Sub



    Private Sub grdInfo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdInfo.DoubleClick
        'rename

        Dim nCol, nRow As Integer

        With Me.grdInfo
            nCol = .MouseCol
            nRow = .MouseRow
            ' Only a double click on the name column of a row asks for a rename.
            If nCol >= 0 AndAlso nCol < .Cols.Fixed Then
                If nRow >= .Rows.Fixed Then
                    Me.RenameItem(nRow)
                End If
            End If

        End With
    End Sub

    ''' <summary>
    ''' Accepts only CGHINDragDrop data over a cell: group drags may land only on the name column
    ''' and single drags only on member columns. While a Move is accepted it moves the current cell
    ''' under the mouse, which DragDrop later reads as the target, and refuses a drop back onto the
    ''' drag's own cell or, for group drags, onto its own row.
    ''' </summary>
    Private Sub grdInfo_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles grdInfo.DragOver

        Dim nCol, nRow As Integer
        Dim objData As CGHINDragDrop
        objData = CType(e.Data.GetData(GetType(CGHINDragDrop)), CGHINDragDrop)

        If objData Is Nothing Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If

        nCol = grdInfo.MouseCol
        nRow = grdInfo.MouseRow

        If nRow >= 0 Then
            If nCol >= 0 Then
                If objData.IsArray AndAlso (nCol < Me.grdInfo.Cols.Fixed) Then
                    'let players be dragged 'on top of' column fixed section
                    e.Effect = e.AllowedEffect
                ElseIf (Not (objData.IsArray)) AndAlso (nCol >= Me.grdInfo.Cols.Fixed) Then
                    e.Effect = e.AllowedEffect
                Else
                    e.Effect = DragDropEffects.None
                End If

                If e.Effect = DragDropEffects.Move Then
                    'ok to drag drop, try visual if applicable...
                    With Me.grdInfo
                        Dim nIndex, nLoop As Integer
                        If objData.Source = CGHINDragDrop.GARMEREXDragDropSource.Available Then
                            'from available
                            .Row = nRow
                            .Col = nCol
                        Else
                            If objData.IsArray = False Then
                                'same grid
                                .Row = nRow
                                .Col = nCol
                                If nRow = objData.Row AndAlso nCol = objData.Col Then e.Effect = DragDropEffects.None
                            Else

                                ' Only the source row and the hovered row are shown selected.
                                For nIndex = .Rows.Fixed To (.Rows.Count - 1)
                                    .Rows(nIndex).Selected = (nIndex = objData.Row)
                                Next

                                .Rows(nRow).Selected = True
                                .Row = nRow

                                If nRow = objData.Row Then e.Effect = DragDropEffects.None


                            End If
                        End If
                    End With
                End If
            Else
                e.Effect = DragDropEffects.None
            End If
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub


    ''' <summary>
    ''' Runs only when DragOver granted the offered effect; the target is the current cell that
    ''' DragOver moved under the mouse. Drags from the available list go to SwapWithAvailable and
    ''' drags from this grid go to SwapWithInfo.
    ''' </summary>
    Private Sub grdInfo_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles grdInfo.DragDrop

        If e.Effect = e.AllowedEffect Then

            Dim objData As CGHINDragDrop, nCol, nRow As Integer
            objData = CType(e.Data.GetData(GetType(CGHINDragDrop)), CGHINDragDrop)

            With Me.grdInfo
                nCol = .Col
                nRow = .Row
            End With

            If objData.Source = CGHINDragDrop.GARMEREXDragDropSource.Available Then
                Me.SwapWithAvailable(objData, nRow, nCol)
            Else
                Me.SwapWithInfo(objData, nRow, nCol)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recomputes member column widths for the new grid size while keeping the slot count.
    ''' </summary>
    Private Sub grdInfo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdInfo.Resize
        Me.AdjustInfoGrid(Me.MemberSize, False)
    End Sub
#End Region

End Class
