' Shows the results of a handicap index inquiry beside each tournament player's current index in a
' starting round, so the user can review them, print them and close with OK. The constructor
' stores the inquiry context, player list, inquiry list and round. It then sets up the grid
' columns and fills one row per inquiry item, matching each item to a tournament player by number
' and to that player's round record. Items whose status is not OK get only an error description
' and number, and are painted with a yellow style. Two sort-state fields let the string-valued
' handicap index columns be sorted through hidden decimal columns with a custom comparer.
Imports GARMEREX.Infrastructure.FlexGrid.Functions
Imports GARMEREX.Infrastructure.Utilities.General
Imports GARMEREX.Infrastructure.Inquiry

Imports GARMEREX.TPP.BusinessLayer.Constants
Imports GARMEREX.TPP.BusinessLayer

Public Class frmTPlayerInquiryAccept
	Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Windows Form Designer generated code "

	''' <summary>
	''' SetupForm must run after InitializeComponent, because it adds a style to grdPlayer and
	''' configures it, and that call creates the grid.
	''' </summary>
	Public Sub New(ByVal objTPP As TPPInquiry, ByVal objPlayers As CTournamentPlayers, ByVal objList As CGHINInquiryList, ByVal objRoundStart As CTournamentRound)

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
		SetupForm(objTPP, objPlayers, objList, objRoundStart)

	End Sub

#End Region

    ''' <summary>
    ''' Key of the style that SetupForm creates and PopulateGrid later looks up by name for error
    ''' rows, so both must use this same constant.
    ''' </summary>
    Private Const mc_szStyleYellow As String = "Yellow"
    ''' <summary>
    ''' Column count; it must exceed every InquiryAcceptGridColumns value used as a column index in
    ''' SetupGrid and PopulateGrid.
    ''' </summary>
    Private Const mc_nCols As Integer = 12

    Private m_objList As CGHINInquiryList
    Private m_objTPP As TPPInquiry
	Private m_objPlayers As CTournamentPlayers
	''' <summary>
	''' Last sorted column and its direction, set to Name ascending by PopulateGrid and updated on
	''' each header click in grdPlayer_BeforeSort.
	''' </summary>
	Private m_nSortCol As InquiryAcceptGridColumns
	Private m_bSortAscending As Boolean
	Private m_objRoundStart As CTournamentRound

    ' SetupForm
    ' - Does all work needed to initialize form
    ' - - - - - - - - - - - - - - - - - - - - - - - - - - - -
    Private Sub SetupForm(ByVal objTPP As TPPInquiry, ByVal objPlayers As CTournamentPlayers, ByVal objList As CGHINInquiryList, ByVal objRoundStart As CTournamentRound)

		m_objTPP = objTPP
		m_objList = objList
		m_objPlayers = objPlayers
		m_objRoundStart = objRoundStart

		' Build Yellow Style
		Dim cellStyle As C1.Win.C1FlexGrid.CellStyle = grdPlayer.Styles.Add(mc_szStyleYellow, grdPlayer.Styles.Normal)
		cellStyle.BackColor = Color.Yellow

		' Columns get their data types before PopulateGrid writes typed values into them. The
		' yellow style already exists when PopulateGrid applies it.
		SetupGrid()
		PopulateGrid()

	End Sub

	Private Sub PopulateGrid()

		Dim nRow As Integer
		Dim nItem As Integer
		Dim objRoundPlayers As CTournamentPlayerRounds
		Dim objInquiry As CGHINInquiryItem
		Dim objPlayer As CTournamentPlayer
		Dim row As C1.Win.C1FlexGrid.Row
		Dim objPlayerRound As CTournamentPlayerRound
		Dim decHIWork As Decimal
		With grdPlayer
			.Redraw = False
			' One row per inquiry item below the fixed rows. For example, with one fixed row and
			' three items, Rows.Count becomes 4 and the loop fills rows 1 to 3.
			.Rows.Count = .Rows.Fixed + m_objList.Count
			nRow = .Rows.Fixed
			' nItem is the item's position in m_objList. It is stored in the hidden ListIndex
			' column, so a row can be tied back to its item after sorting reorders the rows.
			nItem = 0
			objRoundPlayers = m_objRoundStart.PlayerRounds
			For Each objInquiry In m_objList
				row = .Rows(nRow)
				' Find Player for GARMEREX Number
				objPlayer = m_objPlayers.Find(objInquiry.GARMEREXNumber, TPPTournamentPlayerFind.GARMEREXNumber)
				objPlayerRound = Nothing
				If Not objPlayer Is Nothing Then
					objPlayerRound = objRoundPlayers.Find(objPlayer.TournamentPlayerID, TPPTournamentPlayerRoundFind.TournamentPlayerID)
				End If
				' Common columns
				With row
					If Not objPlayer Is Nothing Then
						.Item(InquiryAcceptGridColumns.Name) = objPlayer.NameFull
					End If
					.Item(InquiryAcceptGridColumns.GARMEREXNumber) = objInquiry.GARMEREXNumber.ToString
					' Current Index
					If Not objPlayerRound Is Nothing Then
						' Each index is kept twice: a formatted string for display (no suffix
						' here) and the raw value in a hidden column that drives numeric sorting.
						.Item(InquiryAcceptGridColumns.OldHandicapIndexSort) = HandicapIndexFormat(objPlayerRound.HandicapIndex, Nothing)
						.Item(InquiryAcceptGridColumns.OldHandicapIndex) = objPlayerRound.HandicapIndex
					End If
					If objInquiry.Status = CGHINInquiryItem.GolferStatus.OK Then
						' Inquiry result columns
						.Item(InquiryAcceptGridColumns.Club) = objInquiry.Club
						' Example: association 5 and club number 42 give "05-042". A club number
						' of 1234 is not cut, giving "05-1234".
						.Item(InquiryAcceptGridColumns.ClubNumber) = String.Format("{0:00}-{1:#000}", objInquiry.Association, objInquiry.ClubNumber)
						.Item(InquiryAcceptGridColumns.Gender) = objInquiry.Gender.ToString
						.Item(InquiryAcceptGridColumns.HandicapIndexSort) = HandicapIndexFormat(objInquiry.HandicapIndex, objInquiry.HandicapIndexSuffix)
						.Item(InquiryAcceptGridColumns.ListIndex) = nItem
						.Item(InquiryAcceptGridColumns.InquiryName) = CPlayer.BuildNameFull(Nothing, objInquiry.FirstName, Nothing, objInquiry.LastName, Nothing)
						.Item(InquiryAcceptGridColumns.RevisionDate) = objInquiry.RevisionDate
						' The hidden decimal column holds a 9-hole index converted to its 18-hole
						' value, while the displayed string at column HandicapIndexSort is
						' formatted from the inquiry value with its suffix.
						decHIWork = objInquiry.HandicapIndex
						If objInquiry.Holes = InquiryHoles.Holes9 Then
							decHIWork = HandicapIndex9to18(decHIWork)
						End If
						.Item(InquiryAcceptGridColumns.HandicapIndex) = decHIWork
					Else
						' Inquiry error
						row.Item(InquiryAcceptGridColumns.InquiryName) = EnumeratedTypeGetDescription(objInquiry.Status)
						row.Item(InquiryAcceptGridColumns.GARMEREXNumber) = objInquiry.GARMEREXNumber
						row.Style = grdPlayer.Styles.Item(mc_szStyleYellow)
					End If
				End With
				nRow += 1
				nItem += 1
			Next
			.Rows.Count = nRow
			' Records the initial sort, so that a first click on the Name header toggles to
			' descending instead of re-sorting ascending.
			.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, InquiryAcceptGridColumns.Name)
			m_nSortCol = InquiryAcceptGridColumns.Name
			m_bSortAscending = True
			
			' Row heights are recomputed after filling because several columns word-wrap. Redraw
			' was switched off in SetupGrid and is restored only here.
			.AutoSizeRows()
			.Redraw = True
		End With

    End Sub

    Private Sub SetupGrid()

        With grdPlayer

			' Redraw stays off through PopulateGrid, which switches it back on, so SetupGrid is
			' expected to be followed by PopulateGrid.
			.Redraw = False

            ' Set Selection Style to by Row
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row

            ' Set Autosearch
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop

            ' Allow editing
            .AllowEditing = True

            ' Set Allow Sorting
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.SingleColumn

            ' Allow Resizing
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Columns

            ' Extend Last Col
            .ExtendLastCol = True

            ' Set Cell Highlighting
            .HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus

            With .Styles.Focus
                .BackColor = Color.FromKnownColor(KnownColor.Highlight)
                .ForeColor = Color.FromKnownColor(KnownColor.HighlightText)
            End With

            ' Set Number of columns
            .Cols.Count = mc_nCols

            ' Set Fixed columns
            .Cols.Fixed = 0

			' Hidden: Item Number
			With .Cols(InquiryAcceptGridColumns.ListIndex)
				.DataType = GetType(Integer)
				.Visible = False
			End With
			' GARMEREX Number
			With .Cols(InquiryAcceptGridColumns.GARMEREXNumber)
				.Caption = "GARMEREX No."
				.Width = 70
				.DataType = GetType(Integer)
				.StyleDisplay.WordWrap = True
				.AllowEditing = False
			End With
            ' Inquiry name
			With .Cols(InquiryAcceptGridColumns.InquiryName)
				.Caption = "Inquiry Name"
				.Width = 150
				.DataType = GetType(String)
				.StyleDisplay.WordWrap = True
				.AllowEditing = False
			End With
			' Tournament name
			With .Cols(InquiryAcceptGridColumns.Name)
				.Caption = "Tournament Name"
				.DataType = GetType(String)
				.StyleDisplay.WordWrap = True
				.AllowEditing = False
			End With
			' Gender
			With .Cols(InquiryAcceptGridColumns.Gender)
				.Caption = "Gender"
				.DataType = GetType(String)
				.Width = 50
				.AllowEditing = False
				.StyleDisplay.WordWrap = True
			End With
			' Assoc
			With .Cols(InquiryAcceptGridColumns.ClubNumber)
				.Caption = "Club #"
				.DataType = GetType(String)
				.Width = 50
				.StyleDisplay.WordWrap = True
				.AllowEditing = False
			End With
			' Club
			With .Cols(InquiryAcceptGridColumns.Club)
				.Caption = "Club"
				.DataType = GetType(String)
				.Width = 120
				.StyleDisplay.WordWrap = True
				.AllowEditing = False
			End With
			' Handicap Index
			With .Cols(InquiryAcceptGridColumns.HandicapIndexSort)
				.Caption = "H.I."
				.DataType = GetType(String)
				.Width = 40
				.StyleDisplay.WordWrap = True
				.AllowEditing = False
			End With
			With .Cols(InquiryAcceptGridColumns.OldHandicapIndexSort)
				.Caption = "H.I."
				.DataType = GetType(String)
				.Width = 40
				.StyleDisplay.WordWrap = True
				.AllowEditing = False
				.Visible = False
			End With
			' Revision Date
			With .Cols(InquiryAcceptGridColumns.RevisionDate)
				.Caption = "Rev. Date"
				.DataType = GetType(Date)
				.Width = 60
				.StyleDisplay.WordWrap = True
				.AllowEditing = False
			End With
			With .Cols(InquiryAcceptGridColumns.ListIndex)
				.DataType = GetType(Integer)
				.Visible = False
			End With
			' Hidden decimal columns behind the two visible index columns. grdPlayer_BeforeSort
			' sorts on these instead of the display strings.
			With .Cols(InquiryAcceptGridColumns.HandicapIndex)
                .DataType = GetType(Decimal)
                .Visible = False
            End With
			With .Cols(InquiryAcceptGridColumns.OldHandicapIndex)
                .DataType = GetType(Decimal)
                .Visible = False
            End With
			' The Name column has no fixed width above, so its width comes from SizeOneColumn.
			SizeOneColumn(grdPlayer, InquiryAcceptGridColumns.Name)

        End With

    End Sub

	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

		' Setting DialogResult on a modally shown form closes it and returns OK to the caller.
		Me.DialogResult = Windows.Forms.DialogResult.OK

	End Sub

	Private Sub grdPlayer_AfterResizeColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPlayer.AfterResizeColumn

		' Wrapped text changes height when a column's width changes, so the row heights are
		' recalculated.
		grdPlayer.AutoSizeRows()

	End Sub

	Private Sub grdPlayer_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdPlayer.BeforeSort

		Dim nCol As InquiryAcceptGridColumns = e.Col
		Dim nColSort As InquiryAcceptGridColumns
		' Set sorting direction
		If m_nSortCol <> nCol Then
			m_bSortAscending = True
		Else
			m_bSortAscending = Not m_bSortAscending
		End If
		m_nSortCol = nCol
		' If handicap index or old handicap index, perform sort ourselves and cancel
		e.Cancel = nCol = InquiryAcceptGridColumns.HandicapIndexSort Or nCol = InquiryAcceptGridColumns.OldHandicapIndexSort
		If e.Cancel Then
			If nCol = InquiryAcceptGridColumns.HandicapIndexSort Then
				nColSort = InquiryAcceptGridColumns.HandicapIndex
			Else
				nColSort = InquiryAcceptGridColumns.OldHandicapIndex
			End If
			' The comparer receives the clicked display column and the matching hidden decimal
			' column, plus the direction computed above.
			Dim handicapsort As New GARMEREX.Infrastructure.FlexGrid.HandicapIndexSort(grdPlayer, m_bSortAscending, nCol, nColSort)
			' Use IComparer method for special sort
			grdPlayer.Sort(handicapsort)
			' Since the built-in sort was cancelled, the sort glyph is drawn on the clicked column
			' here to match the chosen direction.
			If m_bSortAscending Then
				grdPlayer.ShowSortAt(C1.Win.C1FlexGrid.SortFlags.Ascending, nCol)
			Else
				grdPlayer.ShowSortAt(C1.Win.C1FlexGrid.SortFlags.Descending, nCol)
			End If
		End If

	End Sub

	Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
		
		' The report is built from the grid itself together with the tournament and application
		' names.
		Dim objReport As New rptInquiry(m_objTPP.Tournament.Name, m_objTPP.Host.ApplicationName, grdPlayer)
		objReport.Run()

		m_objTPP.Host.DisplayReport(objReport, "Handicap Index Inquiry Report")
		
		' The report is disposed only after DisplayReport returns.
		objReport.Dispose()
		objReport = Nothing

	End Sub

End Class
