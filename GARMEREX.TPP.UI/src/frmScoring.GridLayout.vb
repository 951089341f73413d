Option Strict On
Option Explicit On 

Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Delegates
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.BusinessLayer.CBusinessLayer
Imports GARMEREX.TPP.UI.CCommonFunctions
Imports CAppMainMenu = GARMEREX.TPP.UI.CCommonFunctions.CAppMainMenu
Imports GARMEREX.TPP.Infrastructure.License
Imports GARMEREX.TPP.PluginInterface
Imports GARMEREX.TPP.UI.Infrastructure
Imports GARMEREX.TPP.Infrastructure.Utilities

Imports C1.Win.C1FlexGrid
Imports GARMEREX.TPP.Infrastructure.Printing


Partial Public Class frmScoring
	Inherits frmTemplateButtonsOnBottom

#Region " Member Variables "

	' Setup Scoring Options

#End Region

#Region " Member Methods "

	Private Sub SetUpScoringGrid(ByVal EntryMethod As ScoreEntryMethod)
		' Puts the row labels in grdScoring.
		' This routine changes the visible state of the rows and columns.

		Dim Col As GARMEREX.TPP.UI.frmScoring.ScoringGridColumns

		With grdScoring

			' Set the row labels
			.Item(1, 0) = "Par"
			.Item(2, 0) = "Handicap"
			.Item(4, 0) = "Player Net"
			.Item(5, 0) = "Player Esc"
			.Item(6, 0) = "Player Gross Points"
			.Item(7, 0) = "Player Net Points"
			.Item(8, 0) = "Team Gross"
			.Item(9, 0) = "Team Net"
			.Item(10, 0) = "Team Gross Points"
			.Item(11, 0) = "Team Net Points"

			For Each oColumn As Column In .Cols
				' The cast assumes each ScoringGridColumns value equals the index of its
				' column in grdScoring, so columns cannot be reordered in the designer without
				' changing the enumeration too.
				Col = CType(oColumn.Index, ScoringGridColumns)
				With oColumn

					' First, deal with the changes in columns shown, and editing state.
					Select Case EntryMethod
						' Front/back entry hides the single holes and takes scores through the
						' Out and In columns. ESC applies only to player entry.
						Case ScoreEntryMethod.PlayerFB, _
						  ScoreEntryMethod.TeamFB
							Select Case Col
								Case ScoringGridColumns.Description
									.Visible = True
								Case ScoringGridColumns.Out
									.Visible = True
								Case ScoringGridColumns.In
									.Visible = True
								Case ScoringGridColumns.Total
									.Visible = True
								Case ScoringGridColumns.NetTotal
									.Visible = True
								Case ScoringGridColumns.ESCTotal
									.Visible = (EntryMethod = ScoreEntryMethod.PlayerFB)
								Case ScoringGridColumns.Hole1 To ScoringGridColumns.Hole10
									.Visible = False
								Case ScoringGridColumns.Hole12 To ScoringGridColumns.Hole18
									.Visible = False
								Case Else
									.Visible = False
							End Select
							Select Case Col

								Case ScoringGridColumns.Out
									.AllowEditing = True
								Case ScoringGridColumns.In
									.AllowEditing = True
								Case ScoringGridColumns.ESCTotal
									.AllowEditing = (EntryMethod = ScoreEntryMethod.PlayerFB)
								Case ScoringGridColumns.Hole10
									.AllowEditing = False
								Case ScoringGridColumns.Hole12 To ScoringGridColumns.Hole18
									.AllowEditing = False
								Case ScoringGridColumns.Total
									.AllowEditing = False
								Case ScoringGridColumns.NetTotal
									.AllowEditing = False
								Case Else
									.AllowEditing = False
							End Select
						Case ScoreEntryMethod.PlayerHBH, _
						  ScoreEntryMethod.TeamHBH
							' Hole-by-hole entry first makes every column visible. The Net and
							' ESC total columns are then hidden again below.
							.Visible = True
							Select Case Col
								' Only the hole columns can be edited here. Every other column
								' except Net and ESC totals is made read-only.
								Case ScoringGridColumns.Out
									.AllowEditing = False
								Case ScoringGridColumns.Hole1 To ScoringGridColumns.Hole18
									.AllowEditing = True
								Case ScoringGridColumns.NetTotal
									.Visible = False
								Case ScoringGridColumns.ESCTotal
									.Visible = False
								Case Else
									.AllowEditing = False
							End Select
						Case ScoreEntryMethod.PlayerTS, _
						  ScoreEntryMethod.TeamTS
							Select Case Col
								Case ScoringGridColumns.Description, _
								  ScoringGridColumns.NetTotal
									.Visible = True
								' Total-score entry edits only the Total column, plus ESC for
								' player entry.
								Case ScoringGridColumns.Total
									.Visible = True
									.AllowEditing = True
								Case ScoringGridColumns.ESCTotal
									.Visible = (EntryMethod = ScoreEntryMethod.PlayerTS)
									.AllowEditing = (EntryMethod = ScoreEntryMethod.PlayerTS)
								Case Else
									.Visible = False
							End Select
					End Select

				End With

			Next

			' Now, set the rows.
			For Each oRow As Row In .Rows
				With oRow

					' Row 0 is visible in every entry method. Player front/back and total
					' entry show only row 3 as the score row. Team front/back and total entry
					' show only the team rows 8 and 9.
					Select Case EntryMethod
						Case ScoreEntryMethod.PlayerTS, _
						ScoreEntryMethod.PlayerFB
							Select Case oRow.Index
								Case 0, 3
									.Visible = True
								Case Else
									.Visible = False
							End Select
						Case ScoreEntryMethod.TeamTS, _
						  ScoreEntryMethod.TeamFB
							Select Case oRow.Index
								Case 0, 8, 9
									.Visible = True
								Case Else
									.Visible = False
							End Select
						Case ScoreEntryMethod.TeamHBH
							Select Case oRow.Index
								Case 0, 1, 2, 8, 9
									.Visible = True
								Case Else
									.Visible = False
							End Select
						Case ScoreEntryMethod.PlayerHBH
							Select Case oRow.Index
								Case 0 To 7
									.Visible = True
								Case Else
									.Visible = False
							End Select
					End Select


				End With

			Next

			Select Case EntryMethod
				Case ScoreEntryMethod.PlayerHBH
					' do nothing

				Case ScoreEntryMethod.PlayerFB
					' StyleNew gives just this range its own style, so only these cells get
					' the window back color while the rest of the grid keeps its style.
					With .GetCellRange(3, 10, 3, 10)
						.StyleNew.BackColor = System.Drawing.SystemColors.Window
					End With
					With .GetCellRange(3, 20, 3, 20)
						.StyleNew.BackColor = System.Drawing.SystemColors.Window
					End With
					With .GetCellRange(3, 23, 3, 23)
						.StyleNew.BackColor = System.Drawing.SystemColors.Window
					End With
				Case ScoreEntryMethod.PlayerTS
					With .GetCellRange(3, 21, 3, 21)
						.StyleNew.BackColor = System.Drawing.SystemColors.Window
					End With
					With .GetCellRange(3, 23, 3, 23)
						.StyleNew.BackColor = System.Drawing.SystemColors.Window
					End With
				Case ScoreEntryMethod.TeamHBH
					With .GetCellRange(8, 1, 9, 9)
						.StyleNew.BackColor = System.Drawing.SystemColors.Window
					End With
					With .GetCellRange(8, 11, 9, 19)
						.StyleNew.BackColor = System.Drawing.SystemColors.Window
					End With
				Case ScoreEntryMethod.TeamFB
					With .GetCellRange(8, 10, 9, 10)
						.StyleNew.BackColor = System.Drawing.SystemColors.Window
					End With
					With .GetCellRange(8, 20, 9, 20)
						.StyleNew.BackColor = System.Drawing.SystemColors.Window
					End With
				Case ScoreEntryMethod.TeamTS
					With .GetCellRange(8, 21, 9, 21)
						.StyleNew.BackColor = System.Drawing.SystemColors.Window
					End With
			End Select

		End With

		SetGridHeight()
     
	End Sub

	Private Sub SetShowOptions()
		' Set row visible state based on Show options selected.
		' This is not the same as setting the score entry options.

		Dim bESC As Boolean
		Dim bGross As Boolean
		Dim blnHBH As Boolean
		Dim bNet As Boolean
		Dim bPlayDate As Boolean
		Dim bStatus As Boolean
		Dim bGroupScore As Boolean

		' Fetch the values chosen.
		Dim objShow As New CTPPScoringSettings.TPPScoringDisplaySettings(Me.ddcShow.Text)
		bGross = objShow.Gross
		bNet = objShow.Net
		' Group totals are never shown in the first round, whatever the Show options say.
		bGroupScore = objShow.Totals AndAlso Not m_bFirstRound
		bESC = objShow.ESC
		bPlayDate = objShow.PlayDate
		bStatus = objShow.Status

		Dim bScoreType As Boolean
		Dim bTeamGroup As Boolean

		' First, set the general options
		' Handle showing and hiding the player grid based on the show options

		Me.grdPlayers.Cols(PlayerGridColumns.Gross).Visible = bGross
		Me.grdPlayers.Cols(PlayerGridColumns.Net).Visible = bNet
		' ESC is only shown for non-team scoring, even when it is selected.
		Me.grdPlayers.Cols(PlayerGridColumns.ESC).Visible = (bESC AndAlso (m_objScoringSettings.ScoringMethod <> TPPScoringMethod.TEAM))
		Me.grdPlayers.Cols(PlayerGridColumns.Gross).Visible = bGross
		Me.grdPlayers.Cols(PlayerGridColumns.PlayDate).Visible = bPlayDate
		Me.grdPlayers.Cols(PlayerGridColumns.Status).Visible = bStatus
		Me.grdPlayers.Cols(PlayerGridColumns.TotalGross).Visible = (bGross And bGroupScore)
		Me.grdPlayers.Cols(PlayerGridColumns.TotalNet).Visible = (bNet And bGroupScore)

		blnHBH = (m_objScoringSettings.ScoreEntryMethod = ScoreEntryMethod.PlayerHBH) Or (m_objScoringSettings.ScoreEntryMethod = ScoreEntryMethod.TeamHBH)

		' Now, handle the setup of all of the rows.
		With Me.grdScoring
			bTeamGroup = (m_objScoringSettings.TeamGroupID > 0)
			bScoreType = (m_objScoringSettings.ScoreType <> TPPScoreType.NoScore)

			' Under team scoring the player rows (4 to 7 and 10 to 11) stay hidden. Team Gross
			' and Team Net still show when selected.
			.Rows(ScoringGridRows.PlayerGrossPoints).Visible = (bGross And bScoreType And _
			   blnHBH And (m_objScoringSettings.ScoringMethod <> TPPScoringMethod.TEAM))
			.Rows(ScoringGridRows.TeamGross).Visible = (bGross And bTeamGroup And blnHBH) Or _
			  (bGross And (m_objScoringSettings.ScoringMethod = TPPScoringMethod.TEAM))
			.Rows(ScoringGridRows.TeamGrossPoints).Visible = (bGross And bScoreType And _
			   bTeamGroup And blnHBH And (m_objScoringSettings.ScoringMethod <> TPPScoringMethod.TEAM))
			.Rows(ScoringGridRows.PlayerNet).Visible = (bNet And blnHBH And (m_objScoringSettings.ScoringMethod <> TPPScoringMethod.TEAM))
			.Rows(ScoringGridRows.PlayerNetPoints).Visible = (bNet And bScoreType And _
			  blnHBH And (m_objScoringSettings.ScoringMethod <> TPPScoringMethod.TEAM))
			.Rows(ScoringGridRows.TeamNet).Visible = (bNet And bTeamGroup And blnHBH) Or _
			  (bNet And (m_objScoringSettings.ScoringMethod = TPPScoringMethod.TEAM))
			.Rows(ScoringGridRows.TeamNetPoints).Visible = (bNet And bScoreType And _
			  bTeamGroup And blnHBH And _
			  (m_objScoringSettings.ScoringMethod <> TPPScoringMethod.TEAM))
			.Rows(ScoringGridRows.PlayerEsc).Visible = (bESC And blnHBH And (m_objScoringSettings.ScoringMethod <> TPPScoringMethod.TEAM))
			' Column 22 is shown only for non hole-by-hole entry. It is the counterpart of the
			' Player Net row, which is shown only for hole-by-hole entry.
			.Cols(ScoringGridColumns.NetTotal).Visible = (bNet And (Not blnHBH) And (m_objScoringSettings.ScoringMethod <> TPPScoringMethod.TEAM))
		End With

		SetGridHeight()
		SetGridWidth()
	End Sub

	Private Sub SetGroupOptions()
		Dim bShownTotals As Boolean
		Dim groupSort As ScoreGroupSortOptions

		' Enum.Parse needs a valid ScoreGroupSortOptions name, so nothing is done while no
		' group is selected.
		If cboGroup.SelectedIndex > -1 Then
			' Cast the selected group option enumeration
			groupSort = CType([Enum].Parse(GetType(ScoreGroupSortOptions), cboGroup.Value), ScoreGroupSortOptions)

			With grdPlayers
				' Find out what we are doing here..
				bShownTotals = (Me.ddcShow.Text.IndexOf("Totals") >= 0) And Not m_bFirstRound

				' Temporarily turn off redraw since this should help performance.
				Dim bRedraw As Boolean = .Redraw
				.Redraw = False

				' The entry number column is shown only when it is the sort key.
				.Cols(PlayerGridColumns.EntryNumber).Visible = (groupSort = ScoreGroupSortOptions.EntryNumber)

				' determine if the group options are shown....
				.Cols(PlayerGridColumns.Flight).Visible = (groupSort = ScoreGroupSortOptions.Flight) Or (groupSort = ScoreGroupSortOptions.FlightStartingTime) Or (groupSort = ScoreGroupSortOptions.FlightTeamStartingTime)
				.Cols(PlayerGridColumns.Team).Visible = (groupSort = ScoreGroupSortOptions.Team) Or (groupSort = ScoreGroupSortOptions.TeamStartingTime) Or (groupSort = ScoreGroupSortOptions.FlightTeamStartingTime)

				'  If a time is used to sort the list, show the tee time
				If Me.mnuOptionsTimeTee.Checked = True Then
					Select Case groupSort

						Case ScoreGroupSortOptions.StartingTime, _
						  ScoreGroupSortOptions.TeamStartingTime, _
						  ScoreGroupSortOptions.FlightStartingTime, _
						  ScoreGroupSortOptions.FlightTeamStartingTime
							.Cols(PlayerGridColumns.TimeTee).Visible = True
						Case Else
							.Cols(PlayerGridColumns.TimeTee).Visible = False
					End Select
					.Cols(PlayerGridColumns.TeeTime).Visible = False
				Else
					Select Case groupSort

						Case ScoreGroupSortOptions.StartingTime, _
						  ScoreGroupSortOptions.TeamStartingTime, _
						  ScoreGroupSortOptions.FlightStartingTime, _
						  ScoreGroupSortOptions.FlightTeamStartingTime
							.Cols(PlayerGridColumns.TeeTime).Visible = True
						Case Else
							.Cols(PlayerGridColumns.TeeTime).Visible = False
					End Select
					.Cols(PlayerGridColumns.TimeTee).Visible = False
				End If

				' Now, set the sort type -- Team or player name first

				Dim SortVal As PlayerGridColumns
				' Team scoring sorts on the team sort column instead of the player name, so
				' the name tie-break works for both scoring methods.
				If m_objScoringSettings.ScoringMethod = TPPScoringMethod.TEAM Then
					SortVal = PlayerGridColumns.TeamSort
				Else
					SortVal = PlayerGridColumns.Player
				End If

				' Now, do chosen sort option
				Select Case groupSort

					Case ScoreGroupSortOptions.Alphabetical
						.Sort(SortFlags.Ascending, SortVal)

					Case ScoreGroupSortOptions.EntryNumber
						.Sort(SortFlags.Ascending, 8)

					Case ScoreGroupSortOptions.Flight
						.Sort(SortFlags.Ascending, SortVal)
						.Sort(SortFlags.Ascending, 3)

					' The keys run from least to most significant, and the last Sort call
					' decides the main order. Reordering these calls changes the resulting
					' list.
					Case ScoreGroupSortOptions.FlightStartingTime
						' I have had problems with this sort.  It likes to combine the sort key
						' so we have to set it three times in different orders so it is 
						' sorted correctly.
						.Sort(SortFlags.Ascending, SortVal) ' By player
						.Sort(SortFlags.Ascending, 10)  ' By Entry Status
						' With the tee time option on, flight is sorted after tee time so it
						' becomes the more significant key. Otherwise tee time leads.
						If mnuOptionsTimeTee.Checked Then
							.Sort(SortFlags.Ascending, 9)   ' By tee time
							.Sort(SortFlags.Ascending, 7)   ' By flight
						Else
							.Sort(SortFlags.Ascending, 7)   ' By flight
							.Sort(SortFlags.Ascending, 9)   ' By tee time
						End If
						.Sort(SortFlags.Ascending, 11)  ' By country
						.Sort(SortFlags.Ascending, 1)

					Case ScoreGroupSortOptions.FlightTeamStartingTime
						' By Flight, Starting Time, Team, Player
						' I have had problems with this sort.  It likes to combine the sort key
						' so we have to set it three times in different orders so it is 
						' sorted correctly.
						.Sort(SortFlags.Ascending, SortVal) ' by player
						.Sort(SortFlags.Ascending, 10)  ' By Entry Status
						If mnuOptionsTimeTee.Checked Then
							.Sort(SortFlags.Ascending, 9)   ' By tee time
							.Sort(SortFlags.Ascending, 7)   ' By flight
						Else
							.Sort(SortFlags.Ascending, 7)   ' By flight
							.Sort(SortFlags.Ascending, 9)   ' By tee time
						End If
						.Sort(SortFlags.Ascending, 11)  ' By country
						.Sort(SortFlags.Ascending, 2) ' By team 
						.Sort(SortFlags.Ascending, 1)

					Case ScoreGroupSortOptions.StartingTime
						' I have had problems with this sort.  It likes to combine the sort key
						' so we have to set it three times in different orders so it is 
						' sorted correctly.
						.Sort(SortFlags.Ascending, SortVal)
						.Sort(SortFlags.Ascending, 10)  ' By Entry Status
						If mnuOptionsTimeTee.Checked Then
							' Sort by tee time
							.Sort(SortFlags.Ascending, 9)  ' By tee time
							.Sort(SortFlags.Ascending, 7)  ' By flight
						Else
							.Sort(SortFlags.Ascending, 7)  ' By flight
							.Sort(SortFlags.Ascending, 9)  ' By tee time
						End If
						.Sort(SortFlags.Ascending, 11)  ' By country

					Case ScoreGroupSortOptions.Team
						.Sort(SortFlags.Ascending, SortVal)
						.Sort(SortFlags.Ascending, 22)
						' The team key is applied last so it groups the players. Column 22 and
						' the name then order them within each team.
						.Sort(SortFlags.Ascending, 2)

					Case ScoreGroupSortOptions.TeamStartingTime
						' I have had problems with this sort.  It likes to combine the sort key
						' so we have to set it three times in different orders so it is 
						' sorted correctly.

						.Sort(SortFlags.Ascending, SortVal)
						.Sort(SortFlags.Ascending, 10)  ' By Entry Status
						If mnuOptionsTimeTee.Checked Then
							.Sort(SortFlags.Ascending, 9)   ' By tee time
							.Sort(SortFlags.Ascending, 7)   ' By flight
						Else
							.Sort(SortFlags.Ascending, 7)   ' By flight
							.Sort(SortFlags.Ascending, 9)   ' By tee time
						End If
						.Sort(SortFlags.Ascending, 11)  ' By country
						.Sort(SortFlags.Ascending, 2) ' By team

				End Select

				' Set the column widths
				SetGridWidth()

				' Finally, take care of the rows

				' Have to AutoSizeRows instead of checking for larger, since the
				' rows could shrink if the user chucks a long name for a short one
				' not sure why, but sizing to column 0 works here and sizing to
				' column 12 does not work.
				.AutoSizeRows()
				' Redraw goes back to the value saved above rather than True, so a caller that
				' had already turned redraw off keeps it off.
				.Redraw = bRedraw

			End With
		End If

	End Sub

	Private Sub SetGridWidth()
		' The Description column width is determined by the rest of the grid.
		' This way, we max out the full width by calculating the description
		' column with based on the width of the rest of the columns as set 
		' in the designer.  In the designer, the width column will not
		' matter, but we will calculate the width automatically here.

		Dim nColumnWidth As Integer = Me.grdPlayers.Width - 21
		Dim nCol As Integer, nWidth As Integer

		For nCol = 0 To Me.grdPlayers.Cols.Count - 1
			If Me.grdPlayers.Cols(nCol).Visible And (nCol <> PlayerGridColumns.Player) Then
				' m_nPlayerColumnWidths is indexed by column, so it must hold an entry for
				' every column in grdPlayers.
				nWidth += m_nPlayerColumnWidths(nCol)
			End If
		Next

		Me.grdPlayers.Cols(PlayerGridColumns.Player).Width = nColumnWidth - nWidth

		' Added to keep Plugin module from protesting...
		For nCol = Me.grdPlayers.Rows.Fixed To Me.grdPlayers.Rows.Count - 1
			' Merging is turned off row by row for the data rows only. The fixed rows keep
			' their own setting.
			Me.grdPlayers.Rows(nCol).AllowMerging = False
		Next

		' Added to keep Sort Team and Player Class Member combined in with Name...
		Me.grdPlayers.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.RestrictAll

		'--------------------------------------------------------------------------------------

		With grdScoring
			Select Case m_objScoringSettings.ScoreEntryMethod
				Case ScoreEntryMethod.PlayerHBH, _
				   ScoreEntryMethod.TeamHBH
					.Cols(21).Width = 30
					' The grid width is fixed per entry method. Column 21 or 23 is set to 30
					' to match the columns shown for that method.
					.Width = 784
				Case ScoreEntryMethod.PlayerFB, _
				   ScoreEntryMethod.TeamFB
					.Width = 330
					.Cols(23).Width = 30
				Case ScoreEntryMethod.PlayerTS, _
				  ScoreEntryMethod.TeamTS
					.Width = 262
					.Cols(23).Width = 30
			End Select
			' This centres the grid on the form. For example, a form 900 wide and the 784
			' hole-by-hole width give Left = 58.
			.Left = CInt((Me.Width - .Width) / 2)
		End With
	End Sub

	Private Sub SetGridHeight()
		Dim nNumberOfRows As Integer
		Dim nNumberWidth As Integer = grdScoring.Height
		Dim r As Integer

		With Me.grdScoring
			For r = 0 To .Rows.Count() - 1
				If .Rows(r).Visible Then
					nNumberOfRows += 1
				End If
			Next

			' Each visible row counts 17 pixels, plus 4 for the border. For example, 5 visible
			' rows give a height of 89. This must run after row visibility changes, which is
			' why both setup routines call it last.
			.Height = nNumberOfRows * 17 + 4
		End With

		' Changing the height of grdScoring requires the other grids to be laid out again.
		ResizeGrids()

	End Sub

	Private Function ScoreFormat(ByVal nScore As Integer) As String

		' A score of 9999 is shown as an empty cell instead of a number.
		If nScore = 9999 Then
			Return Nothing
		Else
			Return nScore.ToString

		End If

	End Function

#End Region


End Class
