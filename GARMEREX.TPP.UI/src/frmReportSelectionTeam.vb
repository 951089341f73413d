' Lets the user pick one team group as report criteria. SetupForm fills a four-column grid from
' the current tournament's team groups, ValidateForm insists that a data row is selected, and
' WhereClause turns that row into a TeamGroupID filter. The hidden first column carries the ID, so
' the filter still matches the right group after the grid is sorted by name. Resizing the grid
' refits the name column.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.FlexGrid


Public Class frmReportSelectionTeam
    Inherits frmReportSelectionDynamic

    ''' <summary>
    ''' Column positions in the grid. The same values index the row array passed to AddItem, so
    ''' reordering these members changes which grid column each value lands in.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        TeamGroupID = 0
        TeamGroupName
        TeamCount
        TeamMaxSize
    End Enum

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
   
    Public Overrides Sub SetupForm(ByVal objReport As GARMEREX.Infrastructure.Reports.CReport)
        ' One slot per grid column (indexes 0 to 3), reused for every team group row.
        Dim lstrData(3) As Object
        Dim objColumn As C1.Win.C1FlexGrid.Column
        Dim objTeamGroup As BusinessLayer.CTeamGroup
        Dim objTournTeamGroups As BusinessLayer.CTeamGroups = g_objTournament.TeamGroups
        With grdTeamGroup
            ' Redraw stays off while columns are defined and rows are added, and is turned back on
            ' only after sorting.
            .Redraw = False
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row


            '-----------------------------------------------------------
            'GRID DEFINITION
            '-----------------------------------------------------------
            .Cols.Count = 4
           
            .Styles.Focus.BackColor = Color.FromKnownColor(KnownColor.Highlight)
            .Styles.Focus.ForeColor = Color.FromKnownColor(KnownColor.HighlightText)
            objColumn = .Cols(0)
            ' Column 0 holds TeamGroupID. It is hidden from the user but read back by WhereClause.
            objColumn.Visible = False

            '-------------
            'number of teams
            '-------------
            objColumn = .Cols(2)
            objColumn.Caption = "Teams"
            objColumn.Width = 60
            objColumn.DataType = GetType(System.Int32)

            '-------------
            'maximum team size
            '-------------
            objColumn = .Cols(3)
            objColumn.Caption = "Max Size"
            objColumn.Width = 80
            objColumn.DataType = GetType(System.Int32)

            '-------------
            'team group name
            '-------------
            objColumn = .Cols(1)
            objColumn.Caption = "Team Group Name"
            objColumn.DataType = GetType(System.String)
            objColumn.Style.WordWrap = True
            '----------------------------------------------------------------
            'Size the column
            '----------------------------------------------------------------
            SizeOneColumn(grdTeamGroup, GARMEREXGridColumns.TeamGroupName)

            '----------------------------------------------------------------
            'Extend last column
            '----------------------------------------------------------------

            .ExtendLastCol = True

            '----------------------------------------------------------------
            'Load the grid
            '----------------------------------------------------------------
            For Each objTeamGroup In objTournTeamGroups
                lstrData(GARMEREXGridColumns.TeamGroupID) = objTeamGroup.TeamGroupID
                lstrData(GARMEREXGridColumns.TeamMaxSize) = objTeamGroup.Size
                lstrData(GARMEREXGridColumns.TeamGroupName) = objTeamGroup.Name
                ' The number of teams in the group fills the Int32 Teams column.
                lstrData(GARMEREXGridColumns.TeamCount) = objTeamGroup.Teams.Count
                .AddItem(lstrData)
            Next

            .AutoSizeRows()
            ' Sorting by name moves rows away from collection order, so a selected row must be
            ' identified by its hidden ID rather than by its position.
            .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.TeamGroupName)

            .Redraw = True

            ' Data rows are the rows beyond the fixed header rows. With one fixed row and three
            ' groups, Rows.Count is 4, the difference is 3, and the status is OK. A single group
            ' gives RunReport, and no groups gives NoData.
            If .Rows.Count - .Rows.Fixed = 0 Then
                LoadStatus = Reports.frmReportCriteria.GARMEREXReportLoadStatus.NoData
            ElseIf .Rows.Count - .Rows.Fixed = 1 Then
                LoadStatus = Reports.frmReportCriteria.GARMEREXReportLoadStatus.RunReport
            Else
                LoadStatus = Reports.frmReportCriteria.GARMEREXReportLoadStatus.OK
            End If

        End With

        ' The base SetupForm is called only after the grid is loaded and LoadStatus is set.
        MyBase.SetupForm(objReport)

    End Sub

    Public Overrides Function ValidateForm() As Boolean

        ' A Row value below Rows.Fixed means the cursor is on a header row or on nothing, so no
        ' team group has been chosen.
        If grdTeamGroup.Rows.Fixed > grdTeamGroup.Row Then
            MessageBox.Show("Please select a team group and try again.", "Tournament Pairing Program", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If


        Return True

    End Function

    Public Overrides Function WhereClause() As String
        Dim strbWhere As New System.Text.StringBuilder
        strbWhere.Append("TeamGroupID = ")

        ' Without a selected data row, the clause becomes "TeamGroupID = 0". A selected group with
        ' ID 12 yields "TeamGroupID = 12".
        If grdTeamGroup.Row >= grdTeamGroup.Rows.Fixed Then
            strbWhere.Append(grdTeamGroup.Item(grdTeamGroup.Row, GARMEREXGridColumns.TeamGroupID).ToString)
        Else
            strbWhere.Append("0")
        End If

        Return strbWhere.ToString
    End Function

    ''' <summary>
    ''' Refits the name column whenever the grid changes size, matching the sizing done in
    ''' SetupForm.
    ''' </summary>
    Private Sub grdTeamGroup_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdTeamGroup.Resize
        SizeOneColumn(grdTeamGroup, GARMEREXGridColumns.TeamGroupName)
    End Sub
End Class
