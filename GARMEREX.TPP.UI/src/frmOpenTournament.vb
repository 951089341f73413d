' Lists the open tournaments in a grid and lets the user open, delete, create or import one. On
' load, StartSetupForm calls SetupGrid to lay out the columns, then fills one row per tournament,
' sorts the rows by name and selects the row whose ID matches the LastTournamentID preference.
' Hidden columns keep each row's ID, description and raw begin and end dates, so the handlers can
' read them back from whichever row is selected. OpenTournament and DeleteTournament act on the ID
' in the current row. Import reloads the grid and opens the new tournament, and Create runs the
' wizard and then closes the form.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.FlexGrid
Imports GARMEREX.TPP.Infrastructure

Public Class frmOpenTournament
    Inherits frmTemplateButtonsOnBottom

    ''' <summary>
    ''' Must equal the number of GARMEREXGridColumns members, because each member's value is used
    ''' directly as a column index.
    ''' </summary>
    Private Const mc_nCols As Integer = 8
    ''' <summary>
    ''' The value of each member is its column index, so the order of the members sets the column
    ''' order: Name, Players, DateRange and DateCreated are shown and the last four are hidden.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        Name
        Players
        DateRange
        DateCreated
        Details
        ID
        DateBegin
        DateEnd
    End Enum

  ''' <summary>
  ''' Setting the row count to one leaves only the header row, so calling this again drops any rows
  ''' already loaded; the import path relies on this when it reloads the grid.
  ''' </summary>
  Private Sub SetupGrid()

    With grdTournament
      .Rows.Count = 1
      .Rows.Fixed = 1
      .Cols.Fixed = 0
      .Cols.Count = mc_nCols

      .ExtendLastCol = True

      ' Whole-row selection with AutoSearch from the top lets typed text jump to the first
      ' matching row.
      .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
      .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop

      .AllowEditing = False
      .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
      .AllowDrop = False
      .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
      .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Custom
      .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
      .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.SingleColumn

      With .Styles.Focus
        .BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Highlight)
        .ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.HighlightText)
      End With

      ' ID and Details stay hidden but are still filled for each row, so the selection, open and
      ' delete code can read them from the current row.
      With .Cols(GARMEREXGridColumns.ID)
        .Visible = False
        .DataType = GetType(System.Int32)
      End With

      With .Cols(GARMEREXGridColumns.Details)
        .Visible = False
        .DataType = GetType(System.String)
      End With

      With .Cols(GARMEREXGridColumns.Name)
        .Caption = "Name"
        .DataType = GetType(System.String)
        .Style.WordWrap = True
      End With

      With .Cols(GARMEREXGridColumns.DateCreated)
        .Caption = "Date Created"
        .DataType = GetType(Date)
        .Format = "M/dd/yyyy"
        .Width = 80
      End With

      ' This column holds preformatted text, which sorts by characters, so text starting "10/"
      ' sorts before text starting "9/"; BeforeSort therefore sorts on DateBegin instead.
      With .Cols(GARMEREXGridColumns.DateRange)
        .Caption = "Tournament Dates"
        .Width = 140
        .DataType = GetType(String)
      End With

      With .Cols(GARMEREXGridColumns.DateBegin)
        .DataType = GetType(Date)
        .Visible = False
      End With

      With .Cols(GARMEREXGridColumns.DateEnd)
        .DataType = GetType(Date)
        .Visible = False
      End With

      With .Cols(GARMEREXGridColumns.Players)
        .Caption = "Players"
        .DataType = GetType(System.Int32)
        .Width = 55
        .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
        .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
      End With

      ' Merging is Custom, so only rows that opt in can merge; here that is just the header row.
      .Rows(0).AllowMerging = True

      ' The Resize handler repeats this call, so column 0 (Name) is sized again whenever the grid
      ' changes size.
      SizeOneColumn(grdTournament, 0)

    End With

  End Sub

  ''' <summary>
  ''' Fills the grid from the global tournament collection and restores the previous selection; the
  ''' import handler also calls it to reload the list.
  ''' </summary>
  Private Sub StartSetupForm()

    Dim objTPPTournaments As CTournaments
    Dim nCount, nCounter, nRow, nRowHighlight, nTournamentID As Integer
    Dim objTPPTournament As CTournament
    Dim strTournamentDates As String
    Dim dtStartDate, dtEndDate As Date

    Call SetupGrid()

    'Get rid of the default icon, as we don't really need it
    Me.Icon = Nothing

    With grdTournament

      ' Read before the grid is filled so the matching row can be found once sorting has moved the
      ' rows.
      nTournamentID = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalIntegerPreferences.LastTournamentID)

      'Get an array of open tournaments
      objTPPTournaments = g_objTPP.Tournaments
      ' Called before the loop reads each tournament's player count and dates.
      objTPPTournaments.SetDatesAndCounts()
      nRow = .Rows.Fixed
      nRowHighlight = nRow

      nCount = objTPPTournaments.Count
      ' All data rows are created up front; with zero tournaments only the header is left and the
      ' block below is skipped, which leaves lblDetails unchanged.
      .Rows.Count = .Rows.Fixed + nCount

      .AutoResize = True

      If nCount > 0 Then
        'Loop through all open tournaments, adding them to the grid
        For nCounter = 0 To (nCount - 1) Step 1
          objTPPTournament = objTPPTournaments(nCounter)
          .Item(nRow + nCounter, GARMEREXGridColumns.Name) = objTPPTournament.Name
          .Item(nRow + nCounter, GARMEREXGridColumns.ID) = objTPPTournament.TournamentID
          .Item(nRow + nCounter, GARMEREXGridColumns.DateCreated) = objTPPTournament.DateCreated
          .Item(nRow + nCounter, GARMEREXGridColumns.Details) = objTPPTournament.Description
          .Item(nRow + nCounter, GARMEREXGridColumns.Players) = objTPPTournament.PlayerCount
          .Item(nRow + nCounter, GARMEREXGridColumns.DateBegin) = objTPPTournament.TournamentDateBegin
          .Item(nRow + nCounter, GARMEREXGridColumns.DateEnd) = objTPPTournament.TournamentDateEnd
          dtStartDate = objTPPTournament.TournamentDateBegin
          dtEndDate = objTPPTournament.TournamentDateEnd
          ' M/d/yyyy prints no leading zeros, unlike the M/dd/yyyy format of the Date Created
          ' column.
          strTournamentDates = String.Format("{0} - {1}", dtStartDate.ToString("M/d/yyyy"), dtEndDate.ToString("M/d/yyyy"))
          .Item(nRow + nCounter, GARMEREXGridColumns.DateRange) = strTournamentDates
        Next

        ' Sorting reorders the rows, so the row for the saved ID has to be looked up after this
        ' step, not during the fill.
        .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.Name)
        .AutoSizeRows()

        'Select the last opened tournament
        nRow = .FindRow(nTournamentID, .Rows.Fixed, GARMEREXGridColumns.ID, True, True, True)

        ' FindRow returns -1 when no row has the saved ID, for example when that tournament was
        ' deleted, so the first data row is selected instead.
        If nRow < .Rows.Fixed Then
          nRow = .Rows.Fixed
        End If

        .Select(nRow, 0, True)
        ' Scrolls the selected row to the top when it would be at or below the bottom visible row.
        If nRow >= .BottomRow Then .TopRow = nRow

        ' Shows the description of the first selection here; later row changes update it through
        ' AfterRowColChange.
        lblDetails.Text = Convert.ToString(grdTournament.Item(nRow, GARMEREXGridColumns.Details))
      End If

    End With

  End Sub

  ''' <summary>
  ''' Yes deletes the tournament and the players found in no other tournament, No deletes only the
  ''' tournament, and Cancel does nothing; the default button is No.
  ''' </summary>
  Private Sub DeleteTournament()

    Dim blnDeleteExclusivePlayers As Boolean
    Dim dlgResult As DialogResult
    Dim strMsg As System.Text.StringBuilder
    Dim nID, nRow As Integer

    With grdTournament

      If .Row >= .Rows.Fixed Then

        ' Confirm the user has selected an open tournament

        strMsg = New System.Text.StringBuilder
        With strMsg
          .Append("Would you like to remove all players in this tournament from the Master Player List who are not in any other tournaments?  ")
          .Append(ControlChars.CrLf)
          .Append(ControlChars.CrLf)
          .Append("If you select yes, the players will be removed from the Master Player List and the tournament will be deleted.  If you select no, the tournament will be deleted, but the players will remain in the Master Player List.  This will allow them to be easily added to future tournaments.")
        End With

        dlgResult = MessageBox.Show(strMsg.ToString, "Tournament Pairing Program", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        ' True only when the answer is Yes; a No answer still goes on to delete the tournament.
        blnDeleteExclusivePlayers = dlgResult = System.Windows.Forms.DialogResult.Yes
        System.Windows.Forms.Application.DoEvents()

        ' Continue unless the user clicked "Cancel".

        If dlgResult <> System.Windows.Forms.DialogResult.Cancel Then

          modGenericFunctions.SetWaitCursor(True)
          pnlButtons.Enabled = False

          ' Get the tournament selected by the user from the tournament grid,
          ' then from the database, and then set the pointer to the current
          ' tournament to NOTHING, if the tournament we are deleting is the
          ' current tournament.

          nRow = .Row
          nID = Convert.ToInt32(.Item(nRow, GARMEREXGridColumns.ID))
          ' Clears the global current tournament and refreshes the main display before the
          ' tournament is removed, so the main window no longer shows it.
          If (Not g_objTournament Is Nothing) AndAlso (g_objTournament.TournamentID = nID) Then
            g_objTournament = Nothing
            g_frmMain.SetupTournamentDisplay()
          End If
          ' The tournament is removed from the collection before its grid row, while nRow still
          ' points at that row.
          g_objTPP.Tournaments.Remove(nID, blnDeleteExclusivePlayers)
          .RemoveItem(nRow)

          ' Make sure we select another tournament in the grid
          ' if there is one.

          If .Rows.Count > .Rows.Fixed Then
            ' Clamps the selection when the last row was deleted. For example, with four rows
            ' (header plus three), deleting row 3 leaves a count of 3, so nRow becomes 2.
            If nRow > (.Rows.Count - 1) Then
              nRow = .Rows.Count - 1
            End If
            .Select(nRow, 0, nRow, .Cols.Count - 1)

          End If
          pnlButtons.Enabled = True
          modGenericFunctions.SetWaitCursor(False)

        End If
      End If
    End With
  End Sub

  ''' <summary>
  ''' Opens the tournament in the current row and closes this form only when
  ''' modTPPFunctions.OpenTournament returns True; the buttons stay disabled while it runs.
  ''' </summary>
  Private Sub OpenTournament()

    Dim nID As Integer

    pnlButtons.Enabled = False
    With grdTournament
      If .Rows.Count > .Rows.Fixed Then
        ' Every caller checks first that the current row is a data row; the row-count test here
        ' only ensures that one exists.
        nID = Convert.ToInt32(.Item(.Row, GARMEREXGridColumns.ID))
        If modTPPFunctions.OpenTournament(nID) Then
          Me.Close()
          Application.DoEvents()
        End If
      End If
    End With

    pnlButtons.Enabled = True
  End Sub

  Private Sub cmdCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreate.Click
    ' Starts a wizard that will allow the new user to set up a new tournament.

    Me.Left = 0 - Me.Width - 10
    ' The form is first moved past the left edge of the screen and repainted, then the wizard
    ' runs, and the form closes whatever the wizard's outcome.
    Application.DoEvents()
    StartTournamentWizard()
    Me.Close()
  End Sub

  Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
    ' Closes the form

    Me.Close()

  End Sub

  Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click

    Call DeleteTournament()
  End Sub

  Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

    Call OpenTournament()
  End Sub

  Private Sub grdTournament_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdTournament.AfterRowColChange
    With grdTournament
      If .Rows.Count > .Rows.Fixed Then
        ' NewRange.r1 is the new top row of the selection; the guard skips the update when the
        ' grid holds only its header.
        lblDetails.Text = .Item(e.NewRange.r1, GARMEREXGridColumns.Details)
      End If
    End With
  End Sub

  Private Sub grdTournament_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdTournament.DoubleClick
    With grdTournament

      ' Make sure the user double-clicks on a tournament, as opposed to empty grid area.

      If (.Rows.Fixed <= .Row) AndAlso (.MouseRow >= .Rows.Fixed) Then
        ' MouseRow is -1 when the pointer is below the last row, so both the current row and the
        ' row under the mouse must be data rows.
        OpenTournament()
      End If

    End With
  End Sub

  Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
    ' Brings up a dialog, allowing the user to pick an exported tournament XML file to import

    Dim objImportForm As frmTournamentImportMethod
    Dim blnContinue, blnOverwrite As Boolean
    Dim eResolution As TPPTournamentImportResolution
    Dim nTournamentID, nRow As Integer

    Try
      pnlButtons.Enabled = False
      objImportForm = New frmTournamentImportMethod
      blnContinue = GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(objImportForm, False, Me) = System.Windows.Forms.DialogResult.OK
      System.Windows.Forms.Application.DoEvents()

      ' Both choices are read before the dialog is disposed and released on the next lines.
      eResolution = objImportForm.ComparisonMethod
      blnOverwrite = objImportForm.Overwrite

      objImportForm.Dispose()
      objImportForm.Close()
      objImportForm = Nothing

      If blnContinue Then
        ' The returned ID is positive only when a tournament was actually imported.
        nTournamentID = CTournamentImportExport.TournamentImport(eResolution, blnOverwrite)
        'Ensure a tournament was imported
        If nTournamentID > 0 Then
          'Repopulate the grid with the tournament just imported
          Call StartSetupForm()
          With grdTournament
            ' Searches for the ID as text with a full match; if no row matches, OpenTournament
            ' opens whichever row StartSetupForm selected.
            nRow = .FindRow(nTournamentID.ToString, .Rows.Fixed, GARMEREXGridColumns.ID, False, True, False)
            'Select the imported tournament if the search was successful,
            'then open the selected tournament through OpenTournament
            If nRow >= .Rows.Fixed Then
              .Row = nRow
            End If
            OpenTournament()
          End With
        End If
      End If

    Catch exThrown As Exception
      ' The exception goes back to the caller, and Finally still turns the buttons back on.
      Throw exThrown
    Finally
      pnlButtons.Enabled = True
    End Try
  End Sub

  Private Sub grdTournament_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdTournament.KeyDown
    ' Enter opens the current row, but only when it is a data row.
    If e.KeyCode = Keys.Enter Then
      With grdTournament
        If .Rows.Fixed <= .Row Then
          OpenTournament()
        End If
      End With
    End If
  End Sub

  Private Sub grdTournament_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdTournament.Resize
    Call SizeOneColumn(grdTournament, 0)
  End Sub

  Private Sub frmOpenTournament_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    ' Builds and fills the grid each time the form loads.
    Call StartSetupForm()

  End Sub

  ''' <summary>
  ''' Only a sort on DateRange is redirected: the requested sort is cancelled, the rows are sorted
  ''' by the hidden DateBegin column, and the sort mark is drawn on the DateRange header. All other
  ''' columns sort normally.
  ''' </summary>
  Private Sub grdTournament_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdTournament.BeforeSort
    ' Sort on BeginDate when sorting on TournamentDate
    Select Case CType(e.Col, GARMEREXGridColumns)

      Case GARMEREXGridColumns.DateRange
        e.Cancel = True
        grdTournament.Sort(e.Order, GARMEREXGridColumns.DateBegin)
        grdTournament.ShowSortAt(e.Order, GARMEREXGridColumns.DateRange)

    End Select
  End Sub
End Class
