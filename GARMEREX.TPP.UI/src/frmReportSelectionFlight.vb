''' <summary>
''' Lets the user choose one flight group as the report's criterion. SetupForm fills a row-selecting
''' grid with the tournament's flight groups, sorts them by name, sets LoadStatus from the row count
''' and only then calls the base setup. ValidateForm requires a selected data row, and WhereClause
''' turns that row's hidden ID into a filter.
''' </summary>
Public Class frmReportSelectionFlight

	Inherits frmReportSelectionDynamic

	Private Enum GARMEREXGridColumns
		FlightGroupID
		FlightGroupName
		FlightCount
	End Enum

	Public Overrides Sub SetupForm(ByVal objReport As GARMEREX.Infrastructure.Reports.CReport)

		Dim objFlightGroup As BusinessLayer.CFlightGroup
		Dim objFlightGroups As BusinessLayer.CFlightGroups = g_objTournament.FlightGroups()
		Dim arrItem(3) As Object
		' Only groups whose Players flag equals this value are listed, so a parent report group ID
		' of 7 shows player groups and any other ID shows the rest.
		Dim blnPlayers As Boolean = (objReport.Parent().ReportGroupID = 7)

		With grdFlightGroup

			.Redraw = False
			.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
			' Columns are indexed by GARMEREXGridColumns values, so the enum order must match the
			' column order.
			.Cols.Count = 3
			.Styles.Focus.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Highlight)
			.Styles.Focus.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.HighlightText)

			With .Cols(GARMEREXGridColumns.FlightGroupID)
				.Visible = False
			End With

			With .Cols(GARMEREXGridColumns.FlightCount)
				.Caption = "Flights"
				.Width = 60
				.DataType = GetType(Global.System.Int32)
			End With

			With .Cols(GARMEREXGridColumns.FlightGroupName)
				.Caption = "Flight Group Name"
				.DataType = GetType(Global.System.String)
			End With

			GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdFlightGroup, GARMEREXGridColumns.FlightGroupName)
			.ExtendLastCol = True

			For Each objFlightGroup In objFlightGroups
				If blnPlayers = objFlightGroup.Players Then
					arrItem(GARMEREXGridColumns.FlightGroupID) = objFlightGroup.FlightGroupID
					arrItem(GARMEREXGridColumns.FlightGroupName) = objFlightGroup.Name
					arrItem(GARMEREXGridColumns.FlightCount) = objFlightGroup.Flights.Count
					.AddItem(arrItem)
				End If
			Next
			.AutoSizeRows()
			' Sorting happens after all rows are added, so the displayed order is by name, not by
			' collection order.
			.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.FlightGroupName)
			.Redraw = True

			' Counts data rows by excluding the fixed header rows: none gives NoData, exactly one
			' gives RunReport, and two or more give OK.
			Select Case .Rows.Count - .Rows.Fixed
				Case 0
					Me.LoadStatus = GARMEREX.Infrastructure.Reports.frmReportCriteria.GARMEREXReportLoadStatus.NoData
				Case 1
					Me.LoadStatus = GARMEREX.Infrastructure.Reports.frmReportCriteria.GARMEREXReportLoadStatus.RunReport
				Case Else
					Me.LoadStatus = GARMEREX.Infrastructure.Reports.frmReportCriteria.GARMEREXReportLoadStatus.OK
			End Select

		End With

		MyBase.SetupForm(objReport)

	End Sub

	Public Overrides Function ValidateForm() As Boolean
		' Row is below Rows.Fixed when no data row is selected, such as when the grid is empty.
		If grdFlightGroup.Rows.Fixed > grdFlightGroup.Row Then
			MessageBox.Show("Please select a Flight group and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Error)
			Return False
		Else
			Return True
		End If
	End Function

	Public Overrides Function WhereClause() As String

		Dim sb As New System.Text.StringBuilder

		sb.Append("FlightGroupID = ")
		' Without a selected data row the clause becomes "FlightGroupID = 0".
		If grdFlightGroup.Row >= grdFlightGroup.Rows.Fixed Then
			sb.Append(grdFlightGroup.Item(grdFlightGroup.Row, GARMEREXGridColumns.FlightGroupID).ToString)
		Else
			sb.Append("0")
		End If

		Return sb.ToString

	End Function

	''' <summary>
	''' Re-sizing the name column on each resize keeps it fitted to the grid's current width.
	''' </summary>
	Private Sub grdFlightGroup_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdFlightGroup.Resize
		GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdFlightGroup, GARMEREXGridColumns.FlightGroupName)
	End Sub

End Class
