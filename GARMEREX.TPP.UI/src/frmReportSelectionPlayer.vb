' Builds the selection form for reports run over a list of players, chosen in the gsPlayer
' selection grid. The report's group ID decides the source: group 28 lists every player from
' g_objTPP by PlayerID, and group 27 lists the current tournament's players by TournamentPlayerID.
' SetupForm fills the grid, and ValidateForm requires at least one selected player. WhereClause
' turns the selection into an IN filter on the ID column for the same group, so SetupForm and
' WhereClause must keep the same group-to-column mapping.
Imports GARMEREX.Infrastructure.Controls.Grid

Public Class frmReportSelectionPlayer
    Inherits frmReportSelectionDynamic

    ''' <summary>
    ''' First-dimension indexes into the objData array built in SetupForm.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        PlayerID
        PlayerName
        GARMEREXNumber
    End Enum

#Region "GDI+ Code"
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region

    Public Overrides Sub SetupForm(ByVal objReport As GARMEREX.Infrastructure.Reports.CReport)
        Dim objColumn As SelectionColumn
        Dim intPlayerCount As Integer
        ' For any other group the count stays 0, so objData gets no rows and the loops below add
        ' nothing.
        Select Case objReport.Parent.ReportGroupID
            Case 28
                intPlayerCount = g_objTPP.Players.Count
            Case 27
                intPlayerCount = g_objTournament.Players.Count
        End Select

        Dim intPlayerLoop As Integer
        ' Indexed as (column, row): the first bound 2 gives three columns, one per
        ' GARMEREXGridColumns value, and the second bound gives one row per player.
        Dim objData(2, intPlayerCount - 1) As Object
        Select Case objReport.Parent.ReportGroupID
            Case 28
                Dim objPlayer As BusinessLayer.CPlayer
                Dim objPlayers As BusinessLayer.CPlayers
                objPlayers = g_objTPP.Players
                For Each objPlayer In objPlayers
                    objData(GARMEREXGridColumns.PlayerID, intPlayerLoop) = objPlayer.PlayerID
                    objData(GARMEREXGridColumns.PlayerName, intPlayerLoop) = objPlayer.NameFull
                    ' A number of 0 is stored as Nothing so the grid cell is left empty rather
                    ' than showing 0.
                    If objPlayer.GARMEREXNumber = 0 Then
                        objData(GARMEREXGridColumns.GARMEREXNumber, intPlayerLoop) = Nothing
                    Else
                        objData(GARMEREXGridColumns.GARMEREXNumber, intPlayerLoop) = objPlayer.GARMEREXNumber
                    End If
                    intPlayerLoop = intPlayerLoop + 1
                Next objPlayer
            Case 27
                Dim objTournPlayer As BusinessLayer.CTournamentPlayer
                Dim objTournPlayers As BusinessLayer.CTournamentPlayers
                objTournPlayers = g_objTournament.Players
                For Each objTournPlayer In objTournPlayers
                    ' Tournament players are keyed by TournamentPlayerID, the column WhereClause
                    ' uses for group 27, while the number is read from the underlying player.
                    objData(GARMEREXGridColumns.PlayerID, intPlayerLoop) = objTournPlayer.TournamentPlayerID
                    objData(GARMEREXGridColumns.PlayerName, intPlayerLoop) = objTournPlayer.NameFull
                    If objTournPlayer.Player.GARMEREXNumber = 0 Then
                        objData(GARMEREXGridColumns.GARMEREXNumber, intPlayerLoop) = Nothing
                    Else
                        objData(GARMEREXGridColumns.GARMEREXNumber, intPlayerLoop) = objTournPlayer.Player.GARMEREXNumber
                    End If
                    intPlayerLoop = intPlayerLoop + 1
                Next objTournPlayer
        End Select

        With gsPlayer
            ' Redraw stays off while the columns, data, sorting and base setup are applied, and is
            ' turned back on at the end.
            .Redraw = False
            objColumn = .Columns.Add(GetType(String), "Name")
            objColumn.Width = 150
            objColumn = .Columns.Add(GetType(Integer), "GARMEREX Number")
            .Available.Add(objData, True)
            .Columns.Sort(GARMEREXSelectionSortFlags.Ascending, 0)
            .AutoResize = True
            MyBase.SetupForm(objReport)
            ' If the base setup leaves nothing selected, MoveToSelected(True) is called so the
            ' form does not open with an empty selection.
            If .Selected.Count = 0 Then .MoveToSelected(True)
            .Redraw = True
        End With
    End Sub

    Public Overrides Function ValidateForm() As Boolean
        Dim blnValid As Boolean = (gsPlayer.Selected.Count > 0)
        If Not blnValid Then
            MessageBox.Show("Please select at least one player and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        Return blnValid
    End Function

    Public Overrides Function WhereClause() As String
        Dim strBuilder As New System.Text.StringBuilder()
        ' The column must match the ID stored for each group in SetupForm: group 27 gives
        ' "TournamentPlayerID IN (", then the selection's InClause text, then ")".
        Select Case Me.Report.Parent.ReportGroupID
            Case 28
                strBuilder.Append("PlayerID IN (")
            Case 27
                strBuilder.Append("TournamentPlayerID IN (")
        End Select
        strBuilder.Append(gsPlayer.Selected.InClause)
        strBuilder.Append(")")
        Return strBuilder.ToString
    End Function

End Class
