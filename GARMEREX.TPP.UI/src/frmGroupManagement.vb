' Shows the players or teams not yet placed in a group in a sortable grid, and lets the user drag
' them out, take them back, choose a statistic to rank by, and save, apply or undo edits. Derived
' forms override the hollow members SetHashTableStatistic, Save, SetupRightClickMenu and
' InsertIntoAvailable to compute statistics, persist, build context menus and accept drops.
' SetupForm builds the grid first; PopulateGrid or AppendToAvailableList then fill rows through
' PopulateGridRow, and a change in cboShow recomputes statistics and re-sorts through SortGrid.
' m_nStyle turns off dragging and menus for score pairings, m_bChanges and m_bLoading decide
' whether closing prompts, and m_nLastCol with m_bSortAscending drive header-click toggling.
Imports GARMEREX.Infrastructure.FlexGrid
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

Public Class frmGroupManagement

	Public Event TypeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
	Public Event ConfirmChanged(ByVal sender As Object, ByVal e As System.EventArgs)
	Public Event Undo(ByVal sender As Object, ByVal e As System.EventArgs)
	Public Event StatisticChanged(ByVal sender As Object, ByVal e As System.EventArgs)

	Public Sub New()
		MyBase.New()

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call

	End Sub

#Region " Form Properties "

    ''' <summary>
    ''' Backed by a global preference, so the value is shared with every other form reading the same
    ''' setting, not kept per instance.
    ''' </summary>
    Public Property Confirmations() As Boolean
        Get
            Return TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.Confirmations)
        End Get
        Set(ByVal Value As Boolean)
            TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.Confirmations) = value
        End Set
    End Property
    ''' <summary>
    ''' Also a global preference; when True, drags carry every selected row (BeforeMouseDown),
    ''' otherwise only the clicked row (MouseDown).
    ''' </summary>
    Public Overridable Property Multiple() As Boolean
        Get
            Return TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.TeamManagementMultipleDragDrop)
        End Get
        Set(ByVal Value As Boolean)
            TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.TeamManagementMultipleDragDrop) = value
        End Set
    End Property
    ''' <summary>
    ''' TypeChanged is raised on every assignment, even when the new value equals the old one.
    ''' </summary>
    Public Property Style() As TPPPairingTypes
        Get
            Return m_nStyle
        End Get
        Set(ByVal Value As TPPPairingTypes)
            m_nStyle = Value
            RaiseEvent TypeChanged(Me, New System.EventArgs)
        End Set
    End Property
    Public Property SortAscending() As Boolean
        Get
            Return m_bSortAscending
        End Get
        Set(ByVal Value As Boolean)
            m_bSortAscending = Value
        End Set
    End Property
    Public Property Changes() As Boolean
        Get
            Return m_bChanges
        End Get
        Set(ByVal Value As Boolean)
            m_bChanges = Value
        End Set
    End Property
    Public Property Loading() As Boolean
        Get
            Return m_bLoading
        End Get
        Set(ByVal Value As Boolean)
            m_bLoading = Value
        End Set
    End Property
    Public Property Create() As Boolean
        Get
            Return m_bCreate
        End Get
        Set(ByVal Value As Boolean)
            m_bCreate = Value
        End Set
    End Property
    ''' <summary>
    ''' Created lazily here, but PopulateGridRow and cboShow_SelectedIndexChanged read
    ''' m_objGroupStats directly, so this property must be read or assigned before rows are filled.
    ''' </summary>
    Public Property GroupStatistics() As CGroupStatistics
        Get
            If m_objGroupStats Is Nothing Then
                m_objGroupStats = New CGroupStatistics
            End If
            Return m_objGroupStats
        End Get
        Set(ByVal Value As CGroupStatistics)
            m_objGroupStats = Value
        End Set
    End Property
    Public Property Cache() As CGroupCache
        Get
            If m_objCache Is Nothing Then
                m_objCache = New CGroupCache
            End If
            Return m_objCache
        End Get
        Set(ByVal Value As CGroupCache)
            m_objCache = Value
        End Set
    End Property

#End Region

#Region " Abstract Methods "
    Protected Overridable Function SetHashTableStatistic(ByVal bSilent As Boolean) As Boolean

    End Function
    Protected Overridable Function Save() As Boolean

    End Function
    Protected Overridable Sub SetupRightClickMenu(ByVal nX As Integer, ByVal nY As Integer)
    End Sub
    Protected Overridable Sub InsertIntoAvailable(ByVal objData As CGHINDragDrop)
    End Sub

#End Region

    ''' <summary>
    ''' Must run before any population call, because SetupGrid sets the column count and types that
    ''' PopulateGridRow writes into.
    ''' </summary>
    Protected Overridable Sub SetupForm(ByVal bCreate As Boolean)
        m_bCreate = bCreate
        SetupGrid()
        If m_bCreate Then
            cmdApply.Visible = False
            ' In create mode Apply is hidden, and a layout pass is forced so the remaining buttons
            ' are placed without it.
            MyBase.FormSizeChanged(Me, Nothing)
        End If

        g_frmMain.SizeFormToClient(Me)
    End Sub

#Region " Form Events "

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        If Me.Modal Then
            ' Clearing the flag first means PromptChanges returns True if closing follows, so
            ' Cancel discards edits without asking.
            SetChanges(False)
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Else
            ' Close raises Closing, which calls PromptChanges and may ask to save.
            Me.Close()
        End If
    End Sub
	Protected Sub cboShow_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboShow.SelectedIndexChanged
		Dim nStat As TPPGroupingTypes, bOK As Boolean

		nStat = GetShowStatistic()
		bOK = True

		' Runs only for a real user change: while loading, or when the value equals the last one,
		' it just records the statistic.
		If Not m_bLoading AndAlso nStat <> m_nLastStat Then
			If m_nStyle <> TPPPairingTypes.ScorePairings Then
				' Passing False lets the override report failure; the grid's statistic columns 0
				' to 3 and ID column 5 are then refreshed and sorted ascending.
				If SetHashTableStatistic(False) Then
					m_objGroupStats.DisplayStatistics(grdAvailable, m_nStyle, 5, 0, 1, 2, 3)
					SortGrid(True)

					RaiseEvent StatisticChanged(Me, New EventArgs)
					bOK = True
				Else
                    ' Reverting the combo re-enters this handler with nStat equal to m_nLastStat,
                    ' which takes the Else branch and changes nothing further.
                    cboShow.Value = m_nLastStat.ToString()
					bOK = False
				End If
			Else
				' Score pairings keep no statistic in this grid, so listeners are told without
				' recomputing.
				RaiseEvent StatisticChanged(Me, New EventArgs)
			End If

			If bOK Then
				m_nLastStat = nStat
			End If
		Else
			m_nLastStat = nStat
		End If
	End Sub

#End Region

#Region " Grid and Storage Methods "

	Protected Function GetShowStatistic() As TPPGroupingTypes
		' The combo's Value must be the name of a TPPGroupingTypes member; Enum.Parse throws
		' otherwise.
		Return CType([Enum].Parse(GetType(TPPGroupingTypes), cboShow.Value), TPPGroupingTypes)
	End Function
	Protected Overridable Sub PopulateGrid(ByVal objAvailable As ArrayList, ByVal nStyle As TPPPairingTypes)
		Dim nGroupingType As TPPGroupingTypes
		Dim i As Integer, j As Integer
		Dim objItem As CGroupCacheItem
		Dim objTarget As Object

		nGroupingType = GetShowStatistic()

		With grdAvailable
			.Redraw = False
			' Drops every data row but keeps the header, then sizes for the new list; with one
			' header row and 3 items the count becomes 4 and items fill rows 1 to 3.
			.Rows.Count = .Rows.Fixed

			Dim intAvailableCount As Integer

			intAvailableCount = objAvailable.Count
			.Rows.Count = intAvailableCount + .Rows.Count


			CGroupStatistics.SetupGrid(grdAvailable, nGroupingType, nStyle, 0, 1)
			For i = 0 To intAvailableCount - 1
				j = i + .Rows.Fixed

				objTarget = objAvailable.Item(i)

				PopulateGridRow(j, objTarget, nGroupingType)

			Next i
			' Column 4 is the name column, matching GARMEREXGridColumns.Name, so recording Name
			' makes the next name-header click toggle to descending.
			.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 4)
			m_nLastCol = GARMEREXGridColumns.Name
			m_bSortAscending = True
			.AutoSizeRows()
			.Redraw = True
		End With
	End Sub
	Protected Overridable Sub AppendToAvailableList(ByVal objAvailable As ArrayList)
		Dim nGroupingType As TPPGroupingTypes
		Dim i As Integer, j As Integer, nFirst As Integer

		nGroupingType = GetShowStatistic()

		With grdAvailable
			.Redraw = False

			' Rows are appended after the existing ones, with no clear and no re-sort; with 5 rows
			' and 2 new items, rows 5 and 6 take items 0 and 1.
			nFirst = .Rows.Count
			.Rows.Count = .Rows.Count + objAvailable.Count

			For i = nFirst To .Rows.Count - 1
				PopulateGridRow(i, objAvailable.Item(i - nFirst), nGroupingType)
			Next i

			.Redraw = True
		End With

	End Sub
	Protected Overridable Sub PopulateGridRow(ByVal nRow As Integer, ByVal objItem As Object, ByVal nStat As TPPGroupingTypes)
		Dim i As Integer
		Dim objMatch As CMatch, objPlayer As CTournamentPlayer, objTeam As CTeam

		With grdAvailable
			If TypeOf (objItem) Is CTournamentPlayer Then
				objPlayer = CType(objItem, CTournamentPlayer)
				.Item(nRow, 4) = objPlayer.NameFull
				i = objPlayer.TournamentPlayerID
			ElseIf TypeOf (objItem) Is CTeam Then
                objTeam = CType(objItem, CTeam)
                .Item(nRow, 4) = objTeam.TeamDisplay(CTeam.DisplayOptions.FullName, " / ")
				i = objTeam.TeamID
			ElseIf TypeOf (objItem) Is CMatch Then
			End If

			' The hidden ID in column 5 is what drag sources and SelectedToArray read back, and
			' the statistics object keys its row on the same ID.
			.Item(nRow, 5) = i
			m_objGroupStats.SetStatisticsRow(grdAvailable, nRow, i, 0, 1, 2, 3)
		End With
	End Sub
	Private Sub SetupGrid()
		Dim objNameColumn As C1.Win.C1FlexGrid.Column
		Dim objIDColumn As C1.Win.C1FlexGrid.Column
		Dim objFocusStyle As C1.Win.C1FlexGrid.CellStyle

		With grdAvailable
			.Redraw = False

			'set heading rows
			.Rows.Fixed = 1
			.Rows.Count = .Rows.Fixed

			'set columns
			.Cols.Count = 6
			.Cols.Fixed = 0

			'set widths
			.ExtendLastCol = True

			'set grid configuration
			.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row

			'set search method
			.AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop

			'editing configuration
			.AllowEditing = False
			' Dropping is enabled so rows dragged out of the group area can come back; DragOver
			' decides which drops are accepted.
			.AllowDrop = True

			objFocusStyle = .Styles.Focus
			objFocusStyle.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Highlight)
			objFocusStyle.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.HighlightText)
			objFocusStyle = Nothing

			.AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
			.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
			.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
			' Single-column sorting makes header clicks raise BeforeSort, where statistic columns
			' are redirected to SortGrid.
			.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.SingleColumn
			.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None

			'set size, rowtypes, styles for columns
			With .Cols(0)
				.DataType = GetType(System.Int32)
				.Width = 50
				.Visible = True
			End With
			With .Cols(1)
				.DataType = GetType(System.String)
				.Width = 50
				.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
				.Visible = False
			End With
			objNameColumn = .Cols(4)
			With objNameColumn
				'name
				.DataType = GetType(System.String)
				.Caption = "Name"
				.Style.WordWrap = True
			End With
			objIDColumn = .Cols(5)
			With objIDColumn
				.DataType = GetType(System.Int32)
				.Visible = False
			End With
			With .Cols(2)
				.DataType = GetType(System.Int32)
				.Visible = False
			End With
			With .Cols(3)
				' Decimal type makes the grid compare raw values numerically rather than as text.
				.DataType = GetType(System.Decimal)
				.Visible = False
			End With

			'setup sizing of individual columns

			SizeOneColumn(grdAvailable, 4)
			.AutoResize = True
			.Redraw = True

		End With
	End Sub
	''' <summary>
	''' Picks the hidden column holding the chosen statistic's sortable form; the arrow goes on
	''' nSort while the data may be ordered by nSortSecondary, as raw types do (order by column 3,
	''' arrow on column 1).
	''' </summary>
	Protected Overridable Sub SortGrid(ByVal bAscending As Boolean)
		Dim bCustomSort As Boolean
		Dim nSort As GARMEREXGridColumns, nSortSecondary As GARMEREXGridColumns
		Dim nGroupingType As TPPGroupingTypes

		With grdAvailable
			Select Case GetShowStatistic()
				Case TPPGroupingTypes.WP, TPPGroupingTypes.Mean, TPPGroupingTypes.CALSAVIA, TPPGroupingTypes.POWGHP, TPPGroupingTypes.POWWHP, TPPGroupingTypes.POWWP, _
				TPPGroupingTypes.WGHP, TPPGroupingTypes.WHP, TPPGroupingTypes.WEGAShotPercent, TPPGroupingTypes.EGAShotPercent, TPPGroupingTypes.WWP, _
				TPPGroupingTypes.Average
					nSort = GARMEREXGridColumns.Stat
					nSortSecondary = GARMEREXGridColumns.Stat
					bCustomSort = True
				Case TPPGroupingTypes.Position, TPPGroupingTypes.Name, TPPGroupingTypes.Index, TPPGroupingTypes.POWIndex, TPPGroupingTypes.WorstIndex
					nSort = GARMEREXGridColumns.StatAlpha
					nSortSecondary = GARMEREXGridColumns.StatAlpha
					bCustomSort = True
				Case TPPGroupingTypes.HandicapIndex, TPPGroupingTypes.RefreshedHandicapIndex, TPPGroupingTypes.TRU, TPPGroupingTypes.CR18
					' Handicap-style values are ordered by a comparer over columns 1 and 3, so the
					' plain flag sort below is skipped.
					.Sort(New HandicapIndexSort(grdAvailable, bAscending, 1, 3))
					bCustomSort = False
					nSort = GARMEREXGridColumns.StatAlpha
					nSortSecondary = GARMEREXGridColumns.StatAlpha
				Case TPPGroupingTypes.WPRaw, TPPGroupingTypes.WEGARaw
					nSort = GARMEREXGridColumns.StatAlpha
					nSortSecondary = GARMEREXGridColumns.StatRaw
					bCustomSort = True
			End Select

			' A statistic matching no case leaves nSort at Stat (0) and bCustomSort False, so rows
			' keep their order and only the arrow moves to column 0.
			If bCustomSort Then
				If bAscending Then
					.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, nSortSecondary)
				Else
					.Sort(C1.Win.C1FlexGrid.SortFlags.Descending, nSortSecondary)
				End If
			End If
			If bAscending Then
				.ShowSortAt(C1.Win.C1FlexGrid.SortFlags.Ascending, nSort)
			Else
				.ShowSortAt(C1.Win.C1FlexGrid.SortFlags.Descending, nSort)
			End If

			m_nLastCol = nSort
			m_bSortAscending = bAscending
		End With

	End Sub
	Protected Overridable Function ResizeAvailablePanelWidth() As Integer
		' Integer division truncates: a 1000-pixel client area gives a 333-pixel panel.
		Return Me.ClientSize.Width \ 3

	End Function

	Private Sub frmGroupManagement_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
		' Base layout runs first so the panel width is set after the rest of the form has been
		' arranged.
		MyBase.FormSizeChanged(sender, e)

		'size available panel
		pnlAvailable.Width = ResizeAvailablePanelWidth()
	End Sub

#End Region

#Region " Drag/Drop Methods "

	Private Sub grdAvailable_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdAvailable.Resize
		SizeOneColumn(grdAvailable, 4)
	End Sub
	Private Sub grdAvailable_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdAvailable.MouseDown
		Dim nID As Integer
		Dim bMultiple As Boolean

		' Score pairings allow neither dragging nor the right-click menu.
		If m_nStyle <> TPPPairingTypes.ScorePairings Then
			With grdAvailable
				Select Case e.Button
					Case Windows.Forms.MouseButtons.Left
						If .MouseRow >= .Rows.Fixed Then
							If Not Multiple Then
								nID = Integer.Parse(.Item(.MouseRow, 5).ToString())
								' Single mode drags only the clicked row's ID from column 5 as a
								' copy; the multiple-row drag starts in BeforeMouseDown.
								.DoDragDrop(New CGHINDragDrop(nID, CGHINDragDrop.GARMEREXDragDropSource.Available, -1, -1), DragDropEffects.Copy)
							End If
						End If

					Case Windows.Forms.MouseButtons.Right
						'allow right-click menu only when not in group mode and only for highlighted team(s)
						bMultiple = Multiple

						' In single mode a right-click first moves the selection to the clicked
						' row so the menu acts on it; a right-click on the header shows no menu.
						If Not bMultiple Then
							If .MouseRow >= .Rows.Fixed Then
								.Row = .MouseRow
								bMultiple = True
							End If
						End If

						If bMultiple Then
							SetupRightClickMenu(e.X, e.Y)
						End If

				End Select
			End With
		End If
	End Sub
	Private Sub grdAvailable_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles grdAvailable.DragOver
		Dim objData As CGHINDragDrop

		objData = CType(e.Data.GetData(GetType(CGHINDragDrop)), CGHINDragDrop)
		' Data of another type, or rows dragged from this same list, are refused so an item cannot
		' be dropped back where it came from.
		If objData Is Nothing OrElse objData.Source = CGHINDragDrop.GARMEREXDragDropSource.Available Then
			e.Effect = DragDropEffects.None
		Else
			If m_nStyle <> TPPPairingTypes.ScorePairings Then
				e.Effect = DragDropEffects.Copy
			Else
				e.Effect = DragDropEffects.None
			End If
		End If
	End Sub
	Private Sub grdAvailable_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles grdAvailable.DragDrop
		Dim objData As CGHINDragDrop

		' Proceeds only when the effect set in DragOver equals what the source offered, e.g. Copy
		' against Copy; a None effect never inserts.
		If e.Effect = e.AllowedEffect Then
			objData = CType(e.Data.GetData(GetType(CGHINDragDrop)), CGHINDragDrop)
			InsertIntoAvailable(objData)
		End If
	End Sub

#End Region

	Private Sub grdAvailable_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdAvailable.BeforeSort
		' A click on a new column starts ascending; a repeat click on the same column flips the
		' direction.
		If e.Col <> m_nLastCol Then
			m_bSortAscending = True
		Else
			m_bSortAscending = Not m_bSortAscending
		End If

		If e.Col <> GARMEREXGridColumns.Name Then
			' Any non-name header cancels the grid's own sort and sorts by the chosen statistic,
			' whichever statistic column was clicked.
			e.Cancel = True
			SortGrid(m_bSortAscending)
		Else
			m_nLastCol = GARMEREXGridColumns.Name
		End If
	End Sub
	Private Sub grdAvailable_BeforeMouseDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles grdAvailable.BeforeMouseDown
        Dim nID() As Integer
        Dim bMultiple As Boolean

        If m_nStyle <> TPPPairingTypes.ScorePairings Then
            With grdAvailable
                Select Case e.Button
                    Case Windows.Forms.MouseButtons.Left
                        If .MouseRow >= .Rows.Fixed Then
                            If Multiple Then
                                ' Dragging starts only from the current, already selected row, so
                                ' clicks elsewhere still change the selection instead of dragging.
                                If .MouseRow = .Row AndAlso .Rows(.Row).Selected Then
                                    ' Collects the column-5 IDs of every selected row so the whole
                                    ' selection moves in one drag.
                                    nID = SelectedToArray(grdAvailable, 5, True)
                                    .DoDragDrop(New CGHINDragDrop(nID, CGHINDragDrop.GARMEREXDragDropSource.Available, -1, -1), DragDropEffects.Copy)
                                End If
                            End If
                        End If
                End Select
            End With
        End If
    End Sub

#Region " Saving "

	Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            ' Disabling the buttons blocks repeat clicks while Save runs; Finally turns them back
            ' on whether Save succeeds, fails or throws.
            pnlButtons.Enabled = False

            ' The form closes only when Save returns True, so a failed save keeps the user's work
            ' on screen.
            If Save() Then
                If Me.Modal Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Else
                    Me.Close()
                End If
            End If
        Catch exError As System.Exception

            Throw exError

        Finally
            pnlButtons.Enabled = True
        End Try
    End Sub
    Private Sub cmdApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        ' The result is ignored: the form stays open either way, and Save is expected to update
        ' the change flag itself.
        Save()
    End Sub
    Private Sub cmdUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUndo.Click
        ' Listeners restore the prior state before the flag is cleared, which also disables Apply
        ' and Undo.
        RaiseEvent Undo(Me, New EventArgs)
        SetChanges(False)
    End Sub
    Private Sub frmGroupManagement_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Closing is cancelled when the user picks Cancel or when a chosen save fails.
        e.Cancel = Not PromptChanges()
    End Sub
    Protected Function PromptChanges() As Boolean
        Dim objResult As System.Windows.Forms.DialogResult

        ' Nothing is asked while loading or when there are no changes, and closing goes ahead.
        If m_bChanges And Not m_bLoading Then
            objResult = MessageBox.Show("Would you like to save your changes?", "Tournament Pairing Program", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Select Case objResult
                Case DialogResult.Yes
                    ' Yes lets Save's result decide whether closing continues.
                    Return Save()
                Case DialogResult.No
                    SetChanges(False)
                    Return True
                Case DialogResult.Cancel
                    Return False
            End Select
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Keeps Apply and Undo enabled exactly while there are unsaved changes.
    ''' </summary>
    Protected Overridable Sub SetChanges(ByVal bChanges As Boolean)
        m_bChanges = bChanges
        cmdApply.Enabled = bChanges
        cmdUndo.Enabled = bChanges
    End Sub

#End Region

#Region " Member Variables "

    ''' <summary>
    ''' Values 0 to 5 double as grid column indices, so Name is column 4 and ID column 5.
    ''' </summary>
    Protected Enum GARMEREXGridColumns
        Stat
        StatAlpha
        StatHoles
        StatRaw
        Name
        ID
    End Enum
    Private Const mc_nCols As Integer = 6

    Private m_bMultiple As Boolean
    Private m_bChanges As Boolean
    Private m_bLoading As Boolean
    Private m_bSortAscending As Boolean
    Private m_bCreate As Boolean
    ''' <summary>
    ''' Column last sorted, compared in BeforeSort to decide between toggling and restarting
    ''' ascending.
    ''' </summary>
    Private m_nLastCol As GARMEREXGridColumns
    ''' <summary>
    ''' Statistic last applied, used to skip repeat selections and to restore cboShow when
    ''' recomputing fails.
    ''' </summary>
    Private m_nLastStat As TPPGroupingTypes
    Private m_nStyle As TPPPairingTypes
    Private m_objCache As CGroupCache
    Private m_objGroupStats As CGroupStatistics


#End Region

End Class
