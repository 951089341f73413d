' Lets the user choose which tournament rounds the real-time plug-in uses, shown as rows in a
' multi-select grid, and writes the chosen round IDs back to the shared parameters. The
' constructor passes the TPPRealTime object to SetupForm, which defines the columns, fills one row
' per round, then reselects rows whose hidden RoundID matches the IDs already stored in
' Parameters.SelectedRounds. OK calls Save, which stores the selected IDs only if there is at
' least one; Cancel closes without storing.
Partial Public Class frmSelectRounds

    Public Sub New(ByVal objTPP As TPPRealTime)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        SetupForm(objTPP)
    End Sub

#Region " Local Types "

    ''' <summary>
    ''' Member values double as grid column indexes, Round = 0 through Description = 5, so FindRow
    ''' in SetupForm searches column 1, the RoundID column.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        Round
        RoundID
        DatePlayed
        Holes
        Type
        Description
    End Enum
    ''' <summary>
    ''' Must equal the number of GARMEREXGridColumns members, since SetupGrid sets the column count
    ''' from it.
    ''' </summary>
    Private Const mc_nCols As Integer = 6

#End Region
#Region " Member Variables "

    Private m_objTPP As TPPRealTime
    Private m_objRounds As GARMEREX.TPP.BusinessLayer.CTournamentRounds

#End Region
#Region " Private Methods "

    Private Sub SetupForm(ByVal objTPP As TPPRealTime)
        m_objTPP = objTPP
        m_objRounds = m_objTPP.Tournament.Rounds

        ' The grid is set up before it is filled, because PopulateGrid sizes its rows from
        ' Rows.Fixed.
        SetupGrid()
        PopulateGrid()

        Dim arrRounds() As Integer = m_objTPP.Parameters.SelectedRounds
        If Not arrRounds Is Nothing AndAlso arrRounds.Length > 0 Then
            GARMEREX.Infrastructure.FlexGrid.Functions.SelectAll(Me.grdRound, False)

            Dim nRound, nRow As Integer
            For Each nRound In arrRounds
                ' Searches column 1 (RoundID) below the header for an exact, case-insensitive
                ' match, without wrapping; FindRow returns -1 when nothing matches, so saved IDs
                ' with no matching row are skipped.
                nRow = grdRound.FindRow(nRound.ToString, grdRound.Rows.Fixed, 1, False, True, False)
                If nRow >= grdRound.Rows.Fixed Then grdRound.Rows(nRow).Selected = True
            Next

        End If

    End Sub

    Private Sub PopulateGrid()
        With Me.grdRound
            ' Redraw stays off while cells are written and is turned back on at the end.
            .Redraw = False

            'Resize grid
            .Rows.Count = .Rows.Fixed + m_objRounds.Count

            'Fill Grid
            Dim nRow As Integer = .Rows.Fixed
            ' Rows were sized as the header plus one per round, e.g. 4 rounds give 5 rows with
            ' data in rows 1 to 4, and nRow walks them from the first row below the header.
            Dim objRound As GARMEREX.TPP.BusinessLayer.CTournamentRound
            m_objRounds.Sort(New GARMEREX.TPP.BusinessLayer.CTournamentRoundSort)
            For Each objRound In m_objRounds
                .Item(nRow, GARMEREXGridColumns.Round) = objRound.Round
                ' This hidden column is what preselection matches and Save reads, so every row
                ' needs it.
                .Item(nRow, GARMEREXGridColumns.RoundID) = objRound.TournamentRoundID
                .Item(nRow, GARMEREXGridColumns.Holes) = CInt(objRound.RoundLength)
                .Item(nRow, GARMEREXGridColumns.DatePlayed) = objRound.DatePlayedBegin
                .Item(nRow, GARMEREXGridColumns.Description) = modTPPRealTimeFunctions.RoundDescription(objRound)
                .Item(nRow, GARMEREXGridColumns.Type) = objRound.RoundType.ToString

                nRow += 1
            Next

            .Redraw = True
        End With
    End Sub

    Private Sub SetupGrid()
        With Me.grdRound
            .Redraw = False
            .Cols.Count = mc_nCols
            .Cols.Fixed = 0
            ' Starts with the header row only; PopulateGrid adds the data rows.
            .Rows.Count = 1
            .Rows.Fixed = 1
            .Row = -1

            .ExtendLastCol = True
            ' ListBox mode lets several whole rows be selected at once, which the preselection
            ' loop and Save rely on.
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop

            .AllowEditing = False
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False

            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None

            With .Styles.Focus
                .BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Highlight)
                .ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.HighlightText)
            End With

            With .Cols(GARMEREXGridColumns.RoundID)
                .DataType = GetType(System.Int32)
                ' Hidden, but it still holds each round's TournamentRoundID.
                .Visible = False
            End With

            With .Cols(GARMEREXGridColumns.Round)
                .DataType = GetType(System.Int32)
                .Caption = "Round"
                .Width = 50
            End With

            With .Cols(GARMEREXGridColumns.DatePlayed)
                .DataType = GetType(System.DateTime)
                .Caption = "Date"
                .Width = 80
                .Format = "MM/dd/yyyy"
            End With

            With .Cols(GARMEREXGridColumns.Holes)
                .DataType = GetType(System.Int32)
                .Caption = "Holes"
                .Width = 50
            End With

            With .Cols(GARMEREXGridColumns.Type)
                .DataType = GetType(System.String)
                .Caption = "Type"
                .Width = 60
            End With

            With .Cols(GARMEREXGridColumns.Description)
                .DataType = GetType(System.String)
                .Caption = "Description"
            End With
            GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(Me.grdRound, GARMEREXGridColumns.Description)

            .Redraw = True

        End With
    End Sub

    Private Function Save() As Boolean
        'Go ahead and save the selected rounds
        Dim arrRounds() As Integer
        arrRounds = GARMEREX.Infrastructure.FlexGrid.Functions.SelectedToArray(Me.grdRound, GARMEREXGridColumns.RoundID, True)

        ' An empty selection gets a warning and False, so Parameters.SelectedRounds keeps its old
        ' value and the form stays open.
        If arrRounds Is Nothing OrElse arrRounds.Length = 0 Then
            MessageBox.Show("Please select at least one round and try again.", m_objTPP.Host.ApplicationName, _
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        m_objTPP.Parameters.SelectedRounds = arrRounds
        Return True
    End Function

#End Region

#Region " Event Processing "

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Closes without calling Save, so the stored selection is unchanged.
        Me.Close()
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        GARMEREX.Infrastructure.FlexGrid.Functions.SelectAll(Me.grdRound, True)
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        GARMEREX.Infrastructure.FlexGrid.Functions.SelectAll(Me.grdRound, False)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' The form closes only when Save has stored a non-empty selection.
        If Save() Then
            Me.Close()
        End If
    End Sub
#End Region

End Class
