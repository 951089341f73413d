' Lets the user choose a scorecard layout and print options for a tournament, then passes those
' choices to a CTppScoreCardEngine, which renders and prints the cards. The constructor that takes
' an engine runs SetUpForm, which fills the layout grid and every option combo. Combo handlers
' then re-run the dependent Populate methods so that the round, team group, player grouping,
' course, flight group and handicap lists stay consistent, and each list tries to keep its earlier
' selection. Both print buttons go through SetScoreCardEngineOptions, which checks the choices,
' copies them onto the engine and may open a scoring-options dialog before GetScoreCard runs. A
' preview bitmap is redrawn when the selection, a diagonal box or the splitter changes, and on
' idle after a resize, but never while m_bLoading is set.
Imports C1.Win.C1FlexGrid
Imports GARMEREX.Infrastructure.FlexGrid
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Scoring.OptionForms
Imports GARMEREX.TPP.Scoring
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.UI
Imports System.ComponentModel

Public Class frmCustomScorecard
	Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom
#Region "Constructors and Destructors"
	''' <summary>
	''' Builds the form with no engine: SetUpForm is not run, so no lists are filled and
	''' m_objTppScoreCardEngine stays Nothing.
	''' </summary>
	Public Sub New()
		MyBase.New()
		InitializeComponent()
		Exit Sub
	End Sub
	''' <summary>
	''' Stores the engine before SetUpForm, because every populate step reads the tournament,
	''' pairings and scorecard types from it. The wait cursor covers the whole load.
	''' </summary>
	Public Sub New(ByVal objScoreCardEngine As CTppScoreCardEngine)
		MyBase.New()
		SetWaitCursor(True)
		InitializeComponent()
		m_objTppScoreCardEngine = objScoreCardEngine
		SetUpForm()
		SetWaitCursor(False)
		Exit Sub
	End Sub
#End Region
#Region "Private Members"
	''' <summary>
	''' The engine that all options are copied onto and that renders the preview and the printed
	''' cards. Every list on the form is built from its Tournament and ScorecardTypes.
	''' </summary>
	Private m_objTppScoreCardEngine As CTppScoreCardEngine
	''' <summary>
	''' The tournament's rounds, cached at setup. cboRound.GetRound resolves the selected round
	''' against this collection.
	''' </summary>
	Private m_objRounds As CTournamentRounds
	Private m_objFlightGroups As CFlightGroups
	''' <summary>
	''' Used both to fill cboTeamGroup and to turn its selected ID back into a CTeamGroup through
	''' Find.
	''' </summary>
	Private m_objTeamGroups As CTeamGroups
	Private m_objFlights As CFlights
	''' <summary>
	''' Holds the imgReport images keyed by their zero-based position, in the order the image list
	''' enumerates them.
	''' </summary>
	Private m_hsImage As New Collections.Hashtable
	''' <summary>
	''' Set while SetUpForm or a delete changes grid rows or combos, so that SetupPreview returns at
	''' once instead of rendering for every intermediate event.
	''' </summary>
	Private m_bLoading As Boolean = False
	''' <summary>
	''' Set by every form SizeChanged event and cleared on the next Application.Idle. A drag resize
	''' therefore renders the preview once, after the events stop, rather than on each step.
	''' </summary>
	Private m_bResizing As Boolean = False
       ''' <summary>
       ''' Persisted menu settings; ShowPreview decides the layout in SetupPreviewWindow and is
       ''' saved when the context menu toggles it.
       ''' </summary>
       Private m_objSettings As ScorecardMenuSettings
#End Region
#Region "Private Enums"
	'this enum MUST match the images in the listbox image list control
	Private Enum ScorecardListIcon
		[ReadOnly] = 0
		Writeable = 1
	End Enum
	''' <summary>
	''' Grid column indexes. NameHidden holds a second copy of the name in a hidden column, Icon
	''' shows the read-only or writeable image, and Description is shown only when the preview pane
	''' is hidden.
	''' </summary>
	Private Enum GARMEREXGridColumns
		NameHidden = 0
		Icon = 1
		Name = 2
		Description = 3
	End Enum
#End Region
#Region "Const's"
	''' <summary>
	''' Must equal the number of GARMEREXGridColumns entries (0 to 3).
	''' </summary>
	Private Const mc_nCols As Integer = 4
#End Region
#Region "Protected Methods"
	''' <summary>
	''' Hook run after each print attempt from either print button; it does nothing here, and a
	''' derived form can override it to react after cards are printed.
	''' </summary>
	Protected Overridable Sub CardsPrinted()

	End Sub
#End Region
#Region "Private Methods"
	''' <summary>
	''' Sets up a single-row-header, non-editable grid that selects whole rows and searches from the
	''' top as the user types. Redraw is turned off while the columns are set up and turned back on
	''' at the end.
	''' </summary>
	Private Sub SetupGrid()
		Dim objCellStyle As C1.Win.C1FlexGrid.CellStyle
		With grdCard
			.Redraw = False
			.Cols.Count = mc_nCols
			.Cols.Fixed = 0
			.Rows.Count = 1
			.Rows.Fixed = 1
			.ExtendLastCol = True
			.SelectionMode = SelectionModeEnum.Row
			.AutoSearch = AutoSearchEnum.FromTop
			.AllowEditing = False
			.AllowDragging = AllowDraggingEnum.None
			.AllowDrop = False
			.AllowFreezing = AllowFreezingEnum.None
			.AllowMerging = AllowMergingEnum.None
			.AllowResizing = AllowResizingEnum.None
			.AllowSorting = AllowSortingEnum.SingleColumn
			' Paints the focused cell in the system highlight colours so that the current row
			' looks selected across all columns.
			objCellStyle = .Styles.Focus
			objCellStyle.BackColor = System.Drawing.SystemColors.Highlight
			objCellStyle.ForeColor = System.Drawing.SystemColors.HighlightText
			With .Cols(GARMEREXGridColumns.Name)
				.DataType = GetType(String)
				.Caption = "Name"
				.Style.WordWrap = True
			End With
			With .Cols(GARMEREXGridColumns.NameHidden)
				.DataType = GetType(String)
				.Visible = False
			End With
			With .Cols(GARMEREXGridColumns.Icon)
				.Width = 20
			End With
			With .Cols(GARMEREXGridColumns.Description)
				.DataType = GetType(String)
				.Caption = "Description"
				.Width = 400
				.Visible = False
				.Style.WordWrap = True
			End With
			' Sizes the Name column to fill the width left by the other visible columns;
			' grdCard_Resize and SetupPreviewWindow repeat this when that width changes.
			SizeOneColumn(grdCard, GARMEREXGridColumns.Name)
			.Redraw = True
		End With
	End Sub
	''' <summary>
	''' The button caption shows how many logos the engine holds, for example "Set Logo (2)". With
	''' no engine the button is hidden instead, and FormSizeChanged is called so that the remaining
	''' bottom buttons are laid out again.
	''' </summary>
	Private Sub SetLogoCaption()
		If Not m_objTppScoreCardEngine Is Nothing Then
			Me.cmdSetLogo.Text = String.Format("Set Logo ({0})", m_objTppScoreCardEngine.Logo.Count)
		Else
			Me.cmdSetLogo.Visible = False
			Call FormSizeChanged(Me, Nothing)
		End If
	End Sub
	''' <summary>
	''' Fills the whole form in a fixed order. Grid and cards come first; the round combo must be
	''' filled before PopulateCourses, and the team group before PopulateFlightGroups and
	''' PopulatePlayerSelection, because those methods read the selected values. m_bLoading stays
	''' True across all of it, so combo change events do not render previews.
	''' </summary>
	Private Sub SetUpForm()
		Dim objTeamGroup As CTeamGroup
		Dim objImage As Image
		Dim nIndex As Integer = 0
		Dim arrayLists As ArrayList
		m_bLoading = True
		' Loaded before anything else, because SetupPreviewWindow and SetupPreview read
		' ShowPreview.
		m_objSettings = ScorecardMenuSettings.Load()
		m_objRounds = m_objTppScoreCardEngine.Tournament.Rounds()
		m_objFlightGroups = m_objTppScoreCardEngine.Tournament.FlightGroups()
		m_objTeamGroups = m_objTppScoreCardEngine.Tournament.TeamGroups()
		For Each objImage In Me.imgReport.Images
			m_hsImage.Add(nIndex, objImage)
			nIndex = nIndex + 1
		Next
		Call SetupGrid()
		Call SetLogoCaption()
		Call PopulateCards()
		' Only rounds that have at least one pairing are passed to the round combo, along with the
		' tournament.
		arrayLists = GetPairedRounds()
		Me.cboRound.PopulateRounds(m_objTppScoreCardEngine.Tournament, arrayLists, True, True, True, True, TPPScoringExists.AllRounds, Nothing, False, True)
		Call PopulateCourses()
		Me.cboDotTeam.LoadFromEnum(GetType(ScoreCardDotOptions), True)
		Me.cboDot.LoadFromEnum(GetType(ScoreCardDotOptions), True)
		Me.cboPrintOrder.LoadFromEnum(GetType(ScoreCardSortOptions), True)
		Me.cboPlayerName.LoadFromEnum(GetType(PlayerNameOptions), True)
		Me.cboTeamName.LoadFromEnum(GetType(TeamNameOptions), True)
		Call PopulateHandicapOptions()
		Me.cboPacePlayOptions.LoadFromEnum(GetType(ScoreCardPaceOfPlay), True)
		Me.cboPreviousScores.LoadFromEnum(GetType(ScoreCardScoreDisplayOptions), True)
		Me.cboPlayerNumber.LoadFromEnum(GetType(PlayerNumberOptions), True)
		Me.cboStartHoleColor.Value = System.Drawing.Color.LightGray
		' Index 0 is a "<None>" entry with value -1. When the tournament has team groups, the
		' first real group is selected by default, which through the change handler also switches
		' the player grouping to Team.
		With Me.cboTeamGroup
			.AddItem("<None>", CInt(-1).ToString())
			For Each objTeamGroup In m_objTeamGroups
				.AddItem(objTeamGroup.Name, objTeamGroup.TeamGroupID.ToString())
			Next
			If .Items.Count > 1 Then
				.SelectedIndex = 1
			Else
				.SelectedIndex = 0
			End If
		End With
		Call PopulateFlightGroups()
		Call PopulatePlayerSelection()
		' Starts with the first scorecard row selected, if there is one, so that GetSelectedType
		' has a value.
		If grdCard.Rows.Count > grdCard.Rows.Fixed Then grdCard.Row = grdCard.Rows.Fixed
		m_bLoading = False
		' Runs after m_bLoading is cleared, so the first preview is actually drawn.
		Call SetupPreviewWindow()
		' Adds the idle handler that redraws after a resize; frmCustomScorecard_Closing removes it
		' again.
		AddHandler Application.Idle, AddressOf AppIdle
	End Sub
	''' <summary>
	''' Switches between two layouts. With the preview on, the grid docks left beside the splitter
	''' and picture box, and the Description column is hidden to save width. With it off, the grid
	''' fills the form and shows Description. The menu text always names the opposite action.
	''' </summary>
	Private Sub SetupPreviewWindow()
		If m_objSettings.ShowPreview Then
			Me.splCard.Visible = True
			Me.picPreview.Visible = True
			Me.grdCard.Dock = DockStyle.Left
			Me.grdCard.Cols(GARMEREXGridColumns.Description).Visible = False
			Me.mnuRCShowPreview.Text = "Hide Preview Window"
			Call SetupPreview()
		Else
			Me.mnuRCShowPreview.Text = "Show Preview Window"
			Me.splCard.Visible = False
			Me.picPreview.Visible = False
			Me.grdCard.Dock = DockStyle.Fill
			Me.grdCard.Cols(GARMEREXGridColumns.Description).Visible = True
			SizeOneColumn(grdCard, GARMEREXGridColumns.Name)
		End If
	End Sub
	''' <summary>
	''' The flag is cleared whether or not a preview was drawn, so one resize burst causes at most
	''' one render.
	''' </summary>
	Private Sub AppIdle(ByVal sender As Object, ByVal e As System.EventArgs)
		If m_bResizing Then Call SetupPreview()
		m_bResizing = False
	End Sub
	''' <summary>
	''' Rebuilds the grid from the engine's scorecard types, keeping only those whose IsValid
	''' accepts the current player grouping. Switching the grouping can therefore hide or show
	''' layouts. The name of the row that was selected is remembered first and searched for again
	''' after the rebuild; if it is gone, the first data row is selected instead.
	''' </summary>
	Public Sub PopulateCards()
		Dim objScoreCardScoreCardGroup As ScoreCardScoreCardGroup = GetScoreCardScoreCardGroup()
		Dim objValidScorecards As New ArrayList
		Dim nIndex As Integer
		Dim strScordCard As String
		Dim objScorecard As CScorecardType
		Dim eImage As ScorecardListIcon
		Dim objCellRange As CellRange
		With Me.grdCard
			.Redraw = False
			If .Row >= .Rows.Fixed Then strScordCard = Convert.ToString(.Item(.Row, GARMEREXGridColumns.Name))
			For Each objScorecard In m_objTppScoreCardEngine.ScorecardTypes
				If objScorecard.IsValid(objScoreCardScoreCardGroup) Then
					objValidScorecards.Add(objScorecard)
				End If
			Next
			' Resizes the grid to exactly one row per valid type below the header. Rows left over
			' from an earlier, longer list are dropped, not cleared.
			.Rows.Count = .Rows.Fixed + objValidScorecards.Count
			nIndex = .Rows.Fixed
			For Each objScorecard In objValidScorecards
				If objScorecard.ReadOnly Then
					eImage = ScorecardListIcon.ReadOnly
				Else
					eImage = ScorecardListIcon.Writeable
				End If
				objCellRange = .GetCellRange(nIndex, GARMEREXGridColumns.Icon)
				' The enum value is used directly as the image-list index: 0 for a read-only card,
				' 1 for a writeable one.
				objCellRange.Image = CType(imgReport.Images.Item(eImage), System.Drawing.Image)
				.Item(nIndex, GARMEREXGridColumns.Name) = objScorecard.Name
				.Item(nIndex, GARMEREXGridColumns.NameHidden) = objScorecard.Name
				.Item(nIndex, GARMEREXGridColumns.Description) = objScorecard.Description
				nIndex = nIndex + 1
			Next
			' Searches the Name column for the remembered name from the first data row. The flag
			' arguments passed select a case-insensitive, full-match search.
			nIndex = .FindRow(strScordCard, .Rows.Fixed, GARMEREXGridColumns.Name, False, True, False)
			If nIndex >= .Rows.Fixed Then
				.Row = nIndex
			ElseIf .Rows.Count > .Rows.Fixed Then
				.Row = .Rows.Fixed
			End If
			.Redraw = True
			' Runs after Redraw is back on, so that rows grow to fit the word-wrapped names and
			' descriptions.
			.AutoSizeRows()
		End With
	End Sub
	''' <summary>
	''' Reloads every handicap display option and then drops the three team variants unless a real
	''' team group is selected. "&lt;None&gt;" has value -1, so it fails the "&gt; 0" test. The
	''' earlier choice is kept when it still exists; otherwise the first entry is picked.
	''' </summary>
	Private Sub PopulateHandicapOptions()
		Dim strWasSelected As String
		With Me.cboHandicap
			strWasSelected = .Value
			Call .LoadFromEnum(GetType(ScoreCardHandicapDisplayOptions), True)
			.BeginUpdate()
			If Me.cboTeamGroup.SelectedIndex = -1 OrElse Convert.ToInt32(Me.cboTeamGroup.Value) <= 0 Then
				Call .RemoveItem(ScoreCardHandicapDisplayOptions.Team.ToString)
				Call .RemoveItem(ScoreCardHandicapDisplayOptions.TeamQuota.ToString)
				Call .RemoveItem(ScoreCardHandicapDisplayOptions.TeamHide.ToString)
			End If
			If Not .FindItem(strWasSelected) Is Nothing Then .Value = strWasSelected Else .SelectedIndex = 0
			.EndUpdate()
		End With
	End Sub
	''' <summary>
	''' Decides which player groupings may be printed. With no round selected, only Blank is
	''' offered. Otherwise every grouping is loaded, Match is removed unless the round is a match
	''' round, and Team is removed when the team-group lookup returns Nothing.
	''' </summary>
	Private Sub PopulatePlayerSelection()
		Dim strWasSelected As String
		Dim objRound As CTournamentRound
		Dim objTeamGroup As CTeamGroup
		With cboPlayers
			strWasSelected = .Value
			.BeginUpdate()
			objRound = Me.cboRound.GetRound(m_objRounds)
			If objRound Is Nothing Then
				.Items.Clear()
				Call .AddItem(EnumeratedTypeGetDescription(ScoreCardScoreCardGroup.Blank), ScoreCardScoreCardGroup.Blank.ToString)
			Else
				Call .LoadFromEnum(GetType(ScoreCardScoreCardGroup), True)
				If Not objRound Is Nothing Then If objRound.RoundType <> BusinessLayer.TPPRoundTypes.Match Then Call .RemoveItem(ScoreCardScoreCardGroup.Match.ToString())
				objTeamGroup = m_objTeamGroups.Find(Convert.ToInt32(Me.cboTeamGroup.Value))
				If objTeamGroup Is Nothing Then Call .RemoveItem(ScoreCardScoreCardGroup.Team.ToString())
			End If
			' Keeps the user's grouping when it is still listed; otherwise it falls back to the
			' first item. For example, picking a stroke round after Match was selected removes
			' Match and resets the grouping.
			If .FindItem(strWasSelected) Is Nothing Then .SelectedIndex = 0 Else .Value = strWasSelected

			.EndUpdate()
		End With
	End Sub
	''' <summary>
	''' Lists each course used by a pairing in the selected round once, using objCourses to skip
	''' course IDs already added. "&lt;All&gt;" with value -1 comes first. For example, two pairings
	''' at course 5 and one at course 7 give three entries: &lt;All&gt;, 5 and 7.
	''' </summary>
	Private Sub PopulateCourses()
		Dim nRoundID As Integer
		Dim objPairings As CPairings
		Dim objCourses As ArrayList
		Dim strWasSelected As String
		Dim objPairing As CPairing
		objPairings = m_objTppScoreCardEngine.Tournament.Pairings()
		nRoundID = Convert.ToInt32(Me.cboRound.Value)
		objCourses = New ArrayList
		With Me.cboCourse
			.BeginUpdate()
			strWasSelected = .Value
			.Items.Clear()
			.AddItem("<All>", CInt(-1).ToString())
			For Each objPairing In objPairings
				With objPairing
					If .TournamentRound.TournamentRoundID = nRoundID Then
						If Not objCourses.Contains(.TournamentCourse.TournamentCourseID) Then
							objCourses.Add(.TournamentCourse.TournamentCourseID)
							Call Me.cboCourse.AddItem(.TournamentCourse.CourseObject.FullName(), .TournamentCourse.TournamentCourseID.ToString())
						End If
					End If
				End With
			Next
			If .FindItem(strWasSelected) Is Nothing Then .SelectedIndex = 0 Else .Value = strWasSelected
			.EndUpdate()
		End With
       End Sub
       ''' <summary>
       ''' Offers flight groups that match the team-group choice. Player flight groups are listed
       ''' only when the team group is "&lt;None&gt;" (-1), and a team flight group only when its
       ''' TeamGroupID equals the selected one. "&lt;None&gt;" (-1) is always the first entry.
       ''' </summary>
       Private Sub PopulateFlightGroups()
           Dim nTeamGroupID As Integer = Convert.ToInt32(Me.cboTeamGroup.Value)
           Dim strWasSelected As String
           Dim objFlightGroup As CFlightGroup
           With Me.cboFlightGroup
               .BeginUpdate()
               strWasSelected = .Value
               .Items.Clear()
               .AddItem("<None>", CInt(-1).ToString())
               For Each objFlightGroup In m_objFlightGroups
                   If objFlightGroup.Players Then
                       If nTeamGroupID = -1 Then .AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString())
                   Else
                       If nTeamGroupID = objFlightGroup.TeamGroup.TeamGroupID Then
                           .AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString())
                       End If
                   End If
               Next
               If .FindItem(strWasSelected) Is Nothing Then .SelectedIndex = 0 Else .Value = strWasSelected
               .EndUpdate()
           End With
       End Sub
	''' <summary>
	''' Each of these getters parses the combo's Value back into its enum by member name. This works
	''' because LoadFromEnum and the code that sets Value elsewhere use the enum's ToString names as
	''' item values.
	''' </summary>
	Private Function GetScoreCardDotOptions() As ScoreCardDotOptions
		Return CType([Enum].Parse(GetType(ScoreCardDotOptions), cboDot.Value), ScoreCardDotOptions)
       End Function
	Private Function GetScoreCardTeamDotOptions() As ScoreCardDotOptions
		Return CType([Enum].Parse(GetType(ScoreCardDotOptions), cboDotTeam.Value), ScoreCardDotOptions)
	End Function
	Private Function GetScoreCardSortOptions() As ScoreCardSortOptions
		Return CType([Enum].Parse(GetType(ScoreCardSortOptions), Me.cboPrintOrder.Value), ScoreCardSortOptions)
	End Function
	''' <summary>
	''' When the player-number combo has no selection, Individual is returned; otherwise the value
	''' of the player-grouping combo is parsed.
	''' </summary>
	Private Function GetScoreCardScoreCardGroup() As ScoreCardScoreCardGroup
		If Me.cboPlayerNumber.SelectedIndex < 0 Then Return ScoreCardScoreCardGroup.Individual Else Return CType([Enum].Parse(GetType(ScoreCardScoreCardGroup), Me.cboPlayers.Value), ScoreCardScoreCardGroup)
	End Function
	Private Function GetScoreCardHandicapDisplayOptions() As ScoreCardHandicapDisplayOptions
		Return CType([Enum].Parse(GetType(ScoreCardHandicapDisplayOptions), Me.cboHandicap.Value), ScoreCardHandicapDisplayOptions)
	End Function
	Private Function GetScoreCardPaceOfPlayOptions() As ScoreCardPaceOfPlay
		Return CType([Enum].Parse(GetType(ScoreCardPaceOfPlay), Me.cboPacePlayOptions.Value), ScoreCardPaceOfPlay)
	End Function
	Private Function GetScoreCardScoreDisplayOptions() As ScoreCardScoreDisplayOptions
		Return CType([Enum].Parse(GetType(ScoreCardScoreDisplayOptions), Me.cboPreviousScores.Value), ScoreCardScoreDisplayOptions)
	End Function
	Private Function GetPlayerNameOption() As PlayerNameOptions
		Return CType([Enum].Parse(GetType(PlayerNameOptions), Me.cboPlayerName.Value), PlayerNameOptions)
	End Function
	Private Function GetTeamNameOption() As TeamNameOptions
		Return CType([Enum].Parse(GetType(TeamNameOptions), Me.cboTeamName.Value), TeamNameOptions)
	End Function
	Private Function GetPlayerNumberOption() As PlayerNumberOptions
		Return CType([Enum].Parse(GetType(PlayerNumberOptions), Me.cboPlayerNumber.Value), PlayerNumberOptions)
	End Function
	''' <summary>
	''' Draws the selected layout at the picture box's current size. It returns at once while
	''' loading or when the preview is turned off. The diagonal checkboxes are copied onto the
	''' engine first, so the preview shows them even before a print sets every option.
	''' </summary>
	Private Sub SetupPreview()
		Dim objScorecard As CScorecardType
		If m_bLoading OrElse Not m_objSettings.ShowPreview Then Exit Sub
		objScorecard = GetSelectedType()
		If Not objScorecard Is Nothing Then
			Call SetWaitCursor(True)
			With m_objTppScoreCardEngine
				.DiagonalBlank = Me.chkDiagBlank.Checked
				.DiagonalPlayer = Me.chkDiagPlayer.Checked
				.DiagonalTeam = Me.chkDiagTeam.Checked
				.DiagonalTotal = Me.chkDiagTotal.Checked
				.DiagonalInOut = Me.chkDiagInOut.Checked
				.DiagonalHBH = Me.chkDiagHBH.Checked
				.DiagonalMarker = Me.chkDiagMarker.Checked
			End With
			Dim objBitmap As Bitmap = m_objTppScoreCardEngine.GetScorecardPreview(objScorecard, Me.picPreview.Width, Me.picPreview.Height)
			Dim objOldImage As Image = Me.picPreview.Image
			Me.picPreview.Image = objBitmap
			' Disposes the bitmap being replaced, unless the engine handed back the same object,
			' so that repeated previews do not keep old bitmaps alive.
			If Not objOldImage Is Nothing AndAlso Not objOldImage Is objBitmap Then objOldImage.Dispose()
			Call SetWaitCursor(False)
		Else
			Me.picPreview.Image = Nothing

		End If
	End Sub
	''' <summary>
	''' Opens the designer either on an existing card type or on a new one built from an optional
	''' template with the given name. After OK, the types are reloaded from the engine, the grid is
	''' rebuilt, and the row whose name matches the designer's result (ignoring case) is selected.
	''' The designer is closed and disposed whether it returned OK or not.
	''' </summary>
	Private Sub StartDesigner(Optional ByVal objCardType As CScorecardType = Nothing, Optional ByVal objCardTypeTemplate As CScorecardType = Nothing, Optional ByVal szNewName As String = Nothing)
		Dim objDesigner As GARMEREX.TPP.ScoreCards.frmDesigner
		Dim nIndex As Integer

		' Lets pending paint messages run before the modal designer opens, and again after it
		' closes.
		Application.DoEvents()
		If objCardType Is Nothing Then objDesigner = New frmDesigner(Me.m_objTppScoreCardEngine, objCardTypeTemplate, szNewName) Else objDesigner = New frmDesigner(Me.m_objTppScoreCardEngine, objCardType)
		If Forms.SetupModalDialog(objDesigner, False, Me) = System.Windows.Forms.DialogResult.OK Then
			Application.DoEvents()
			Call SetWaitCursor(True)
			m_objTppScoreCardEngine.ScorecardTypes.Load()
			Call PopulateCards()
			objCardType = objDesigner.ScorecardType
			With Me.grdCard
				For nIndex = .Rows.Fixed To .Rows.Count - 1
					If String.Compare(Convert.ToString(.Item(nIndex, GARMEREXGridColumns.Name)), objCardType.Name, True) = 0 Then
						.Row = nIndex
						Exit For
					End If
				Next
			End With
			Call EnableOptions()
			Call SetupPreview()
			Call SetWaitCursor(False)
		End If
		objDesigner.Close()
		objDesigner.Dispose()
	End Sub
	''' <summary>
	''' Collects each distinct round object referenced by the tournament's pairings, in the order
	''' the pairings are first met. The round combo receives this list as its set of paired rounds.
	''' </summary>
	Private Function GetPairedRounds() As ArrayList
		Dim objPairings As CPairings
		Dim objPairing As CPairing
		Dim objRounds As New ArrayList

		objPairings = Me.m_objTppScoreCardEngine.Tournament.Pairings
		For Each objPairing In objPairings
			If Not objRounds.Contains(objPairing.TournamentRound) Then objRounds.Add(objPairing.TournamentRound)
		Next
		GetPairedRounds = objRounds
	End Function
	''' <summary>
	''' Checks the current choices and copies them onto the engine. It returns False, without
	''' printing, when a check fails or the scoring-options dialog is cancelled. A round is required
	''' unless the grouping is Blank, and a scorecard must be selected. Half-dot options need a
	''' round shorter than 18 holes in a tournament with Use18 set, and the Team grouping needs a
	''' team group.
	''' </summary>
	Private Function SetScoreCardEngineOptions() As Boolean
		Dim objTeamGroup As CTeamGroup
		Dim objScoreCardScoreCardGroup As ScoreCardScoreCardGroup = GetScoreCardScoreCardGroup()
		Dim objFlightGroup As CFlightGroup
		Dim objRound As CTournamentRound
		Dim bOptionsSet As Boolean
		Dim objScoreCardScoreDisplayOptions As ScoreCardScoreDisplayOptions
		Dim objCardType As CScorecardType
		Dim objDotOptions As ScoreCardDotOptions
		Dim objDotTeamOptions As ScoreCardDotOptions
		Dim objScorecardTypes As CScorecardTypes

		objTeamGroup = m_objTeamGroups.Find(Convert.ToInt32(Me.cboTeamGroup.Value))
		objFlightGroup = m_objFlightGroups.Find(Convert.ToInt32(Me.cboFlightGroup.Value))
		objRound = Me.cboRound.GetRound(m_objRounds)
		bOptionsSet = False
		objScoreCardScoreDisplayOptions = GetScoreCardScoreDisplayOptions()
		objCardType = GetSelectedType()
		objDotOptions = GetScoreCardDotOptions()
		objDotTeamOptions = GetScoreCardTeamDotOptions()
		If objRound Is Nothing AndAlso objScoreCardScoreCardGroup <> ScoreCardScoreCardGroup.Blank Then
			MessageBox.Show("Please select a round and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			Return False
		ElseIf objCardType Is Nothing Then
			MessageBox.Show("Please select a scorecard and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
			Return False
		End If
		Select Case objDotOptions
			Case ScoreCardDotOptions.Half, ScoreCardDotOptions.HalfDrop, ScoreCardDotOptions.HalfRoundUp, ScoreCardDotOptions.HalfOffLow, ScoreCardDotOptions.HalfDropOffLow, ScoreCardDotOptions.HalfRoundUpOffLow
				' With no round (the Blank grouping), the half-dot check is skipped. For example,
				' a 9-hole round is accepted only when Use18 is on, and any round of 18 or more
				' holes is rejected.
				If objRound Is Nothing Then
				ElseIf objRound.RoundLength >= 18 Then
					MessageBox.Show("Scorecards can not be half dotted for 18 hole rounds.  Please try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
					Return False
				ElseIf Not objRound.Tournament.Use18 Then
                   MessageBox.Show("To half dot scorecards, the ""Use 18 Hole Course Handicap for 9 Hole Rounds"" option must be selected.  Please select this option by selecting it from the Tournament/Edit Tournament menu.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                   Return False
				End If
		End Select
		' The same half-dot rules are applied separately to the team dot option.
		Select Case objDotTeamOptions
			Case ScoreCardDotOptions.Half, ScoreCardDotOptions.HalfDrop, ScoreCardDotOptions.HalfRoundUp, ScoreCardDotOptions.HalfOffLow, ScoreCardDotOptions.HalfDropOffLow, ScoreCardDotOptions.HalfRoundUpOffLow
				If objRound Is Nothing Then
				ElseIf objRound.RoundLength >= 18 Then
					MessageBox.Show("Scorecards can not be half dotted for 18 hole rounds.  Please try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
					Return False
				ElseIf Not objRound.Tournament.Use18 Then
                   MessageBox.Show("To half dot scorecards, the ""Use 18 Hole Course Handicap for 9 Hole Rounds"" option must be selected.  Please select this option by selecting it from the Tournament/Edit Tournament menu.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                   Return False
				End If
		End Select
		Select Case objScoreCardScoreCardGroup
			Case ScoreCardScoreCardGroup.Team
				If objTeamGroup Is Nothing Then
					MessageBox.Show("Please select a team group and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
					Return False
				End If
		End Select
		With Me.m_objTppScoreCardEngine
			objScorecardTypes = Me.m_objTppScoreCardEngine.ScorecardTypes
			.Scorecard = objCardType
			.DotOptions = objDotOptions
			.DotTeamOptions = objDotTeamOptions
			.FlightGroup = objFlightGroup
			.HandicapDisplayOptions = GetScoreCardHandicapDisplayOptions()
			.PaceOfPlayOptions = GetScoreCardPaceOfPlayOptions()
			.SortOptions = GetScoreCardSortOptions()
			.TeamGroup = objTeamGroup
			.TournamentCourseID = Convert.ToInt32(Me.cboCourse.Value)
			.TournamentRound = objRound
			.ScoreCardGroup = objScoreCardScoreCardGroup
			.ScoreCardScoreDisplayOption = objScoreCardScoreDisplayOptions
			.PlayerNumberOption = GetPlayerNumberOption()
			.PlayerNameOption = GetPlayerNameOption()
			.TeamNameOption = GetTeamNameOption()
			.ShadeStartingHole = Me.chkStartHole.Checked
			.ShadeStartingHoleColor = Me.cboStartHoleColor.Value
			.DiagonalBlank = Me.chkDiagBlank.Checked
			.DiagonalTeam = Me.chkDiagTeam.Checked
			.DiagonalPlayer = Me.chkDiagPlayer.Checked
			.DiagonalTotal = Me.chkDiagTotal.Checked
               .DiagonalInOut = Me.chkDiagInOut.Checked
               .DiagonalHBH = Me.chkDiagHBH.Checked
               .DiagonalMarker = Me.chkDiagMarker.Checked
			' An empty blank-card box means 2 cards; otherwise the typed number is converted with
			' Convert.ToInt32.
			If Me.txtBlankCards.Text.Length <> 0 Then .BlankCards = Convert.ToInt32(Me.txtBlankCards.Text) Else .BlankCards = 2
               Dim objPrevRounds As New CRounds
               Dim objRoundTemp As CTournamentRound
               Dim objStartRound As CTournamentRound = Nothing
               ' Splits the rounds around the selected one. Rounds with a lower Round number go
               ' into objPrevRounds, and the lowest-numbered round at or after the selected one
               ' becomes objStartRound. For example, with rounds 1, 2 and 3 and round 2 selected,
               ' prevRounds is {1} and start is round 2.
               If Not objRound Is Nothing Then
                   For Each objRoundTemp In m_objRounds
                       If objRoundTemp.Round < objRound.Round Then
                           objPrevRounds.Add(objRoundTemp.TournamentRoundID)
                           'get first round
                       ElseIf objStartRound Is Nothing Then
                           objStartRound = objRoundTemp
                       ElseIf objStartRound.Round > objRoundTemp.Round Then
                           objStartRound = objRoundTemp
                       End If
                   Next
               End If

               ' Asks which rounds' scores to show only when previous scores are requested and a
               ' round is chosen. Only the Individual and Team groupings open the dialog, Team
               ' passing its team group. Any other grouping counts as set without a dialog, and
               ' cancelling the dialog leaves bOptionsSet False.
               If objScoreCardScoreDisplayOptions <> ScoreCardScoreDisplayOptions.None AndAlso Not objRound Is Nothing Then
                   Dim frmScoringOptions As frmScoringOptions = Nothing
                   Select Case objScoreCardScoreCardGroup
                       Case ScoreCardScoreCardGroup.Individual
                           'allow user to select the rounds to be printed for the scorecard 
                           frmScoringOptions = New frmScoringOptions(m_objTppScoreCardEngine.Tournament, "Tournament Pairing Program", Nothing, Nothing, objPrevRounds, 0, 0, Nothing, objStartRound, GroupScoringGrossNetInfo.GrossAndNet)
                       Case ScoreCardScoreCardGroup.Team
                           frmScoringOptions = New frmScoringOptions(m_objTppScoreCardEngine.Tournament, "Tournament Pairing Program", objTeamGroup, Nothing, objPrevRounds, 0, 0, Nothing, objStartRound, GroupScoringGrossNetInfo.GrossAndNet)
                   End Select

                   If Not frmScoringOptions Is Nothing Then
                       If Forms.SetupModalDialog(frmScoringOptions, False, Me) = System.Windows.Forms.DialogResult.OK Then
                           .RoundList = frmScoringOptions.RoundList
                           .ScoreType = frmScoringOptions.ScoreType
                           bOptionsSet = True
                       End If
                       frmScoringOptions.Close()
                       frmScoringOptions.Dispose()
                   Else
                       bOptionsSet = True
                   End If
               Else
                   bOptionsSet = True

               End If
		End With
		Return bOptionsSet
	End Function
	''' <summary>
	''' Enables the previous-scores option only for round 2 or later, with the Team or Individual
	''' grouping, on a scorecard whose AllowScoring is set; in every other case the option is forced
	''' back to None. Edit and Delete are enabled only when a selected card exists and is not
	''' read-only.
	''' </summary>
	Private Sub EnableOptions()
		Dim objScorecard As CScorecardType
		Dim objRound As CTournamentRound
		Dim bPrevOK As Boolean
		Dim objScoreCardScoreCardGroup As ScoreCardScoreCardGroup
		objScorecard = GetSelectedType()
		objRound = Me.cboRound.GetRound(m_objRounds)
		bPrevOK = Not objRound Is Nothing AndAlso objRound.Round > 1
		objScoreCardScoreCardGroup = GetScoreCardScoreCardGroup()
		bPrevOK = bPrevOK AndAlso (objScoreCardScoreCardGroup = ScoreCardScoreCardGroup.Team OrElse objScoreCardScoreCardGroup = ScoreCardScoreCardGroup.Individual)
		If bPrevOK Then If objScorecard Is Nothing Then bPrevOK = False Else bPrevOK = objScorecard.AllowScoring
		Me.lblPreviousScores.Enabled = bPrevOK
		Me.cboPreviousScores.Enabled = bPrevOK
		If Not bPrevOK Then Me.cboPreviousScores.Value = ScoreCardScoreDisplayOptions.None.ToString()
		bPrevOK = Not objScorecard Is Nothing
		If bPrevOK Then bPrevOK = Not objScorecard.ReadOnly
		Me.cmdEdit.Enabled = bPrevOK
		Me.cmdDelete.Enabled = bPrevOK
	End Sub
	''' <summary>
	''' Looks up the engine's scorecard type by the name in the selected row. When there is no
	''' engine or no data row is selected, nothing is returned, so the function yields Nothing.
	''' </summary>
	Private Function GetSelectedType() As CScorecardType
		If Not m_objTppScoreCardEngine Is Nothing Then If grdCard.Row >= grdCard.Rows.Fixed Then Return m_objTppScoreCardEngine.ScorecardTypes.Item(Convert.ToString(grdCard.Item(grdCard.Row, GARMEREXGridColumns.Name)))
	End Function
#End Region
#Region "Control Handlers"
	''' <summary>
	''' A new round changes which groupings and courses are valid and whether previous scores can be
	''' shown.
	''' </summary>
	Private Sub cboRound_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRound.SelectedIndexChanged
		Call PopulatePlayerSelection()
		Call PopulateCourses()
		Call EnableOptions()
	End Sub
	''' <summary>
	''' The Blank grouping shows the blank-card count, turns off printing of selected groups, and
	''' clears and disables starting-hole shading. The card list is rebuilt because validity depends
	''' on the grouping.
	''' </summary>
	Private Sub cboPlayers_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPlayers.SelectedIndexChanged
		Dim objScoreCardScoreCardGroup As ScoreCardScoreCardGroup = GetScoreCardScoreCardGroup()
		Dim bBlank As Boolean = (objScoreCardScoreCardGroup = ScoreCardScoreCardGroup.Blank)
		Me.txtBlankCards.Visible = bBlank
		Me.lblBlankCards.Visible = bBlank
		Me.cmdPrintSelected.Enabled = Not bBlank
		If bBlank Then Me.chkStartHole.Checked = Not bBlank
		Me.chkStartHole.Enabled = Not bBlank
		Call PopulateCards()
		Call EnableOptions()
		Call PopulateHandicapOptions()
		Call SetupPreviewWindow()
	End Sub
	''' <summary>
	''' With the Blank grouping this runs the OK path. Otherwise, once the options are set, the
	''' engine's candidate groups are shown in a selection dialog sorted by the chosen print order.
	''' An empty selection or a cancel calls ScorecardProgressChanged with Nothing and 0 instead of
	''' GetScoreCard. CardsPrinted runs in all three cases.
	''' </summary>
	Private Sub cmdPrintSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintSelected.Click
           Dim frmSelect As frmScoreCardSelect
           Dim objGroups As CScoreCardGroups
           If GetScoreCardScoreCardGroup() = ScoreCardScoreCardGroup.Blank Then
               cmdOK_Click(sender, e)
           Else
               If SetScoreCardEngineOptions() Then
                   objGroups = m_objTppScoreCardEngine.GetSelectGroups(GetScoreCardScoreCardGroup())
                   frmSelect = New frmScoreCardSelect(objGroups, Me.GetScoreCardSortOptions())
                   If Forms.SetupModalDialog(frmSelect, False, Me) = System.Windows.Forms.DialogResult.OK Then
                       objGroups = frmSelect.Groups
                       If objGroups.Count > 0 Then m_objTppScoreCardEngine.GetScoreCard(objGroups) Else m_objTppScoreCardEngine.ScorecardProgressChanged(Nothing, 0)
                   Else
                       m_objTppScoreCardEngine.ScorecardProgressChanged(Nothing, 0)
                   End If
                   frmSelect.Close()
                   frmSelect.Dispose()
                   Call CardsPrinted()
               End If
           End If
       End Sub
	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
           ' Prints with Nothing in place of a chosen group list, after the options pass
           ' validation.
           If SetScoreCardEngineOptions() Then
               m_objTppScoreCardEngine.GetScoreCard(Nothing)
               CardsPrinted()
           End If
       End Sub
	''' <summary>
	''' Choosing a real team group (value &gt; 0) switches the grouping and the handicap display to
	''' Team. PopulatePlayerSelection must run first so that the Team grouping is back in the list
	''' before its value is set.
	''' </summary>
	Private Sub cboTeamGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTeamGroup.SelectedIndexChanged
		Dim bTeam As Boolean
		Call PopulateFlightGroups()
		Call PopulatePlayerSelection()
		bTeam = False
		If Me.cboTeamGroup.SelectedIndex > -1 AndAlso Convert.ToInt32(Me.cboTeamGroup.Value) > 0 Then bTeam = True
		If bTeam Then
			Me.cboPlayers.Value = ScoreCardScoreCardGroup.Team.ToString
			Me.cboHandicap.Value = ScoreCardHandicapDisplayOptions.Team.ToString
		End If
	End Sub
	''' <summary>
	''' Read-only cards never reach this, because EnableOptions disables Edit for them.
	''' </summary>
	Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
           Dim objScoreCard As CScorecardType
           objScoreCard = GetSelectedType()
           If Not objScoreCard Is Nothing Then StartDesigner(objScoreCard)
       End Sub
	''' <summary>
	''' After the user confirms, the card type is removed from the engine by name and its grid row
	''' is deleted. m_bLoading is set while the first row is selected, so the row-change handler
	''' skips its render, and the preview is then drawn once explicitly.
	''' </summary>
	Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
           Dim objScoreCard As CScorecardType
           Dim objResult As DialogResult
           Dim nRow As Integer
           Dim szScorecard As String
           objScoreCard = GetSelectedType()
           If Not objScoreCard Is Nothing Then
               objResult = MessageBox.Show("Would you like to delete this scorecard?", "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

               If objResult = System.Windows.Forms.DialogResult.Yes Then
                   szScorecard = objScoreCard.Name
                   m_objTppScoreCardEngine.ScorecardTypes.Remove(szScorecard)
                   nRow = Me.grdCard.FindRow(szScorecard, Me.grdCard.Rows.Fixed, GARMEREXGridColumns.Name, False, True, False)
                   If nRow >= grdCard.Rows.Fixed Then grdCard.Rows.Remove(nRow)
                   m_bLoading = True
                   If grdCard.Rows.Count > grdCard.Rows.Fixed Then grdCard.Row = grdCard.Rows.Fixed
                   m_bLoading = False
                   Call SetupPreview()
               End If
           End If
       End Sub
	''' <summary>
	''' Yes uses the selected card as a template, No starts from nothing, and Cancel exits. Without
	''' a selected card, no question is asked. The name dialog checks against the existing types and
	''' is seeded with the template's name, if any; the designer opens only when that dialog returns
	''' OK.
	''' </summary>
	Private Sub cmdDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDesign.Click
           Dim objScoreCard As CScorecardType
           Dim objResult As DialogResult
           Dim frm As frmScorecardName, bOK As Boolean
           Dim szScorecardName As String
           objScoreCard = GetSelectedType()
           If Not objScoreCard Is Nothing Then
               objResult = MessageBox.Show("Would you like to use the selected scorecard as a template?", "Tournament Pairing Program", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
               Select Case objResult
                   Case System.Windows.Forms.DialogResult.Yes
                   Case System.Windows.Forms.DialogResult.No
                       objScoreCard = Nothing
                   Case Else
                       Exit Sub
               End Select
           End If
           If Not objScoreCard Is Nothing Then szScorecardName = objScoreCard.Name
           frm = New frmScorecardName(Me.m_objTppScoreCardEngine.ScorecardTypes, szScorecardName)
           bOK = Forms.SetupModalDialog(frm, False, Me) = System.Windows.Forms.DialogResult.OK
           If bOK Then szScorecardName = frm.ReportName
           frm.Close()
           frm.Dispose()
           If bOK Then Call StartDesigner(Nothing, objScoreCard, szScorecardName)
       End Sub
	''' <summary>
	''' Keeps the Name column filling the grid's width as the grid resizes.
	''' </summary>
	Private Sub grdCard_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdCard.Resize
		Call SizeOneColumn(grdCard, GARMEREXGridColumns.Name)
	End Sub
	''' <summary>
	''' Each new selected row updates the edit, delete and previous-score controls and redraws the
	''' preview.
	''' </summary>
	Private Sub grdCard_RowColChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdCard.RowColChange
		Call EnableOptions()
		Call SetupPreview()
       End Sub

       Private Sub grdCard_AfterResizeColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdCard.AfterResizeColumn
           'allow the row heights to change if the user resizes the column width.  This keeps the
           'row heights propotional to the width of the columns.
           grdCard.AutoSizeRows()

       End Sub
	Private Sub cmdSetLogo_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles cmdSetLogo.Click
		If Not m_objTppScoreCardEngine Is Nothing Then If m_objTppScoreCardEngine.Logo.Edit() Then Call SetLogoCaption()
	End Sub
	Private Sub chkStartHole_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStartHole.CheckedChanged
		Me.cboStartHoleColor.Enabled = Me.chkStartHole.Checked
		Me.lblStartHoleColor.Enabled = Me.chkStartHole.Checked
	End Sub
	''' <summary>
	''' Every diagonal checkbox shares this handler; SetupPreview copies all seven flags onto the
	''' engine before rendering.
	''' </summary>
	Private Sub Diagonal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDiagInOut.CheckedChanged, chkDiagBlank.CheckedChanged, chkDiagPlayer.CheckedChanged, chkDiagTeam.CheckedChanged, chkDiagTotal.CheckedChanged, chkDiagHBH.CheckedChanged, chkDiagMarker.CheckedChanged
		Call SetupPreview()
	End Sub
	''' <summary>
	''' Moving the splitter changes the picture box's size, so the preview is drawn again at the new
	''' dimensions.
	''' </summary>
	Private Sub splCard_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles splCard.SplitterMoved
		Call SetupPreview()
	End Sub
	''' <summary>
	''' Only sets the flag; the render happens in AppIdle once the resize events have stopped.
	''' </summary>
	Private Sub frmCustomScorecard_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
		m_bResizing = True
	End Sub
	Private Sub picPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPreview.Click

	End Sub
	''' <summary>
	''' A right click on the preview or on the grid opens the same context menu at the pointer's
	''' position.
	''' </summary>
	Private Sub picPreview_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picPreview.MouseDown
		If e.Button = System.Windows.Forms.MouseButtons.Right Then Me.mnuRC.Show(Me.picPreview, New Point(e.X, e.Y))
	End Sub
	Private Sub grdCard_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdCard.MouseDown
		If e.Button = System.Windows.Forms.MouseButtons.Right Then Me.mnuRC.Show(Me.grdCard, New Point(e.X, e.Y))
	End Sub
	''' <summary>
	''' Flips the preview setting and saves it, so the next time the form opens it starts in the
	''' same layout.
	''' </summary>
	Private Sub mnuRCShowPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCShowPreview.Click
		m_objSettings.ShowPreview = Not m_objSettings.ShowPreview
		m_objSettings.Save()
		Call SetupPreviewWindow()
	End Sub
	''' <summary>
	''' Removes the static Application.Idle handler so that the closed form is no longer called or
	''' kept referenced by the application.
	''' </summary>
	Private Sub frmCustomScorecard_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		RemoveHandler Application.Idle, AddressOf AppIdle
	End Sub

#End Region


   End Class
