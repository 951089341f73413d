' Lists the round robin distribution setups in a read-only FlexGrid, shows the selected one in
' labels and the rrdSetup control, and offers add, edit, delete, import and export. The
' constructor builds the grid, takes the setups collection from g_objTPP and fills the grid from
' it. Changes of the grid's current row go through SelectDistribution, which looks up m_objRR by
' the hidden ID column and enables or disables the edit controls. Add, edit and import refresh by
' repopulating the grid. Delete removes the collection item and the grid row directly.
Imports C1.Win.C1FlexGrid
Imports GARMEREX.Infrastructure.FlexGrid.Functions

Public Class frmPairingRRDistributionMgmt
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region "Private Constants and Enumerations"

    ''' <summary>
    ''' The currently selected setup. It is Nothing when the grid has no data rows, when the ID is
    ''' not found, or right after a delete; Edit and Delete act on it.
    ''' </summary>
    Private m_objRR As BusinessLayer.CRoundRobinSetup
    ''' <summary>
    ''' The shared collection, passed to the add/edit and import/export dialogs, so their changes
    ''' appear here once the grid is repopulated.
    ''' </summary>
    Private m_objRRSetups As BusinessLayer.CRoundRobinSetups

    ''' <summary>
    ''' Must equal the number of GARMEREXGridColumns members, since each member value is used
    ''' directly as a column index.
    ''' </summary>
    Private Const mc_nCols As Integer = 3

    ''' <summary>
    ''' Member order fixes the column indices: RRID is 0, RRName is 1, RRSize is 2.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        RRID
        RRName
        RRSize
    End Enum

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm()

    End Sub


#End Region

#Region "Private Procedures"

    Private Sub SetupForm()
        SetWaitCursor(True)

        ' Must run before populating, because it sets the column count and the data types that
        ' PopulateGrid fills.
        SetupGrid()
        m_objRRSetups = g_objTPP.RoundRobinSetups

        PopulateAndSelectGrid()

        SetWaitCursor(False)
    End Sub

    Private Sub PopulateAndSelectGrid()

        PopulateGrid()

        'Select the first row if there are rows
        If m_objRRSetups.Count() > 0 Then
            ' With one fixed header row, the first data row is row 1.
            grdItems.Row = grdItems.Rows.Fixed
        End If

        ' Runs even when the grid is empty, so the labels and rrdSetup are cleared and the buttons
        ' disabled.
        SelectDistribution()

    End Sub

    Private Sub SetupGrid()
        Dim w_col As Column
        Dim s As CellStyle

        With Me.grdItems
            .Rows.Count = 1
            .Rows.Fixed = 1
            ' With no fixed columns, the enum values can index the columns directly.
            .Cols.Fixed = 0

            .Cols.Count = mc_nCols

            .ExtendLastCol = True

            .SelectionMode = SelectionModeEnum.Row
            .AutoSearch = AutoSearchEnum.FromTop
            .AllowEditing = False
            .AllowDragging = AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = AllowFreezingEnum.None
            .AllowMerging = AllowMergingEnum.None
            .AllowResizing = AllowResizingEnum.Both
            .AllowSorting = AllowSortingEnum.SingleColumn

            .AutoResize = True

            s = .Styles.Focus
            s.BackColor = Color.FromKnownColor(KnownColor.Highlight)
            s.ForeColor = Color.FromKnownColor(KnownColor.HighlightText)
            s = Nothing

            w_col = .Cols(GARMEREXGridColumns.RRID)
            With w_col
                ' The hidden ID is the lookup key used by SelectDistribution and by FindRow after
                ' add or edit.
                .Visible = False
                .DataType = GetType(Integer)
            End With
            w_col = Nothing

            w_col = .Cols(GARMEREXGridColumns.RRName)
            With w_col
                .DataType = GetType(String)
                .Style.WordWrap = True
                .Caption = "Distribution Name"
            End With
            w_col = Nothing

            w_col = .Cols(GARMEREXGridColumns.RRSize)
            With w_col
                .DataType = GetType(Integer)
                .Caption = "Size"
                .Width = 45
            End With
            w_col = Nothing

            ' Fits the name column to the remaining width; grdItems_Resize repeats this.
            SizeOneColumn(Me.grdItems, GARMEREXGridColumns.RRName)

        End With
    End Sub

    Private Sub PopulateGrid()

        Dim nRow As Integer
        Dim tpp As BusinessLayer.CRoundRobinSetup

        With Me.grdItems

            .Redraw = False

            ' Data rows plus the header, so four setups give five grid rows.
            .Rows.Count = m_objRRSetups.Count + .Rows.Fixed

            nRow = .Rows.Fixed
            For Each tpp In m_objRRSetups
                .Item(nRow, GARMEREXGridColumns.RRName) = tpp.Name
                .Item(nRow, GARMEREXGridColumns.RRID) = tpp.RoundRobinSetupID
                .Item(nRow, GARMEREXGridColumns.RRSize) = tpp.Size
                nRow += 1
            Next

            .AutoSizeRows()
            ' Sorting reorders the rows, so a grid row number never maps to a collection position;
            ' rows are matched only through the hidden ID.
            .Sort(SortFlags.Ascending, GARMEREXGridColumns.RRName)
            .Sort(SortFlags.Ascending, GARMEREXGridColumns.RRSize)

            .Redraw = True

        End With

    End Sub

    Private Sub SelectDistribution()

        Dim nKey As Integer
        Dim bEnabled As Boolean

        With Me.grdItems
            If .Rows.Count > .Rows.Fixed Then
                ' Reads the ID of the current row. The guard above ensures at least one data row
                ' exists.
                nKey = Convert.ToInt32(.Item(.Row, GARMEREXGridColumns.RRID))
                m_objRR = m_objRRSetups.Find(nKey)
            Else
                m_objRR = Nothing
            End If

            If m_objRR Is Nothing Then
                lblName.Text = Nothing
                lblSize.Text = Nothing
                rrdSetup.Clear()
            Else
                lblName.Text = m_objRR.Name
                rrdSetup.RRSize = m_objRR.Size
                lblSize.Text = m_objRR.Size.ToString
                rrdSetup.LoadRoundRobinSetup(m_objRR)

            End If

            ' Edit, Delete and rrdSetup are enabled only for a selected setup that is not
            ' ReadOnly, so read-only setups can be viewed but not changed.
            bEnabled = (Not m_objRR Is Nothing)
            If bEnabled Then
                bEnabled = (Not m_objRR.ReadOnly)
            End If

            cmdDelete.Enabled = bEnabled
            cmdEdit.Enabled = bEnabled
            rrdSetup.Enabled = bEnabled


        End With

    End Sub

    Private Sub AddEditDistribution(ByVal objRR As BusinessLayer.CRoundRobinSetup)

        ' objRR is Nothing when called from cmdAdd, which means a new setup; otherwise it is the
        ' current selection being edited.
        Dim frmRR As New frmPairingRRDistribution(m_objRRSetups, 0, objRR)

        If SetupModalDialog(frmRR, True) = DialogResult.OK Then
            'position the grid after all of the dust settles
            PopulateGrid()
            ' The dialog's RRSetup is the added or edited item, used below to find its new grid
            ' position.
            m_objRR = frmRR.RRSetup

            ' After the re-sort the row must be found by searching the RRID column as text,
            ' starting at the first data row.
            Dim nRow As Integer = grdItems.FindRow( _
                CStr(m_objRR.RoundRobinSetupID), _
                grdItems.Rows.[Fixed], _
                GARMEREXGridColumns.RRID, _
                True, True, False)

            With grdItems
                .Item(nRow, GARMEREXGridColumns.RRName) = Me.m_objRR.Name
                ' SelectDistribution is also called explicitly below, so the details refresh even
                ' when the row number does not change.
                .Row = nRow
            End With

            SelectDistribution()
        End If

    End Sub

    Private Sub DeleteDistribution()

        If Not Me.m_objRR Is Nothing Then
            'User clicks delete button, which really just removes it from
            'the collection
            Dim ostr As New System.Text.StringBuilder
            ostr.Append("Would you like to delete ")
            ostr.Append(Me.m_objRR.Name)
            ostr.Append("?  This will remove the distribution from the system, " & _
                "but will not effect any existing pairings.  If you decide to re-pair any existing Round Robin " & _
                "Setups, a new distribution will need to be selected.")

            Dim eResponse As DialogResult = MessageBox.Show( _
            ostr.ToString, _
            "Tournament Pairing Program", _
            MessageBoxButtons.YesNo, _
            MessageBoxIcon.Question)

            If eResponse = DialogResult.Yes Then

                ' Removes by ID from the collection, then removes only the current grid row
                ' instead of repopulating. SelectDistribution then loads whichever row becomes
                ' current, or clears the panel when no data rows remain.
                Dim nID As Integer = Me.m_objRR.RoundRobinSetupID
                Me.m_objRRSetups.Remove(nID)
                Me.m_objRR = Nothing
                grdItems.RemoveItem(grdItems.Row)

                SelectDistribution()

            End If
        End If

    End Sub

#End Region

#Region "Event Procedures"

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        AddEditDistribution(Nothing)
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        AddEditDistribution(Me.m_objRR)
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        If Not Me.m_objRR Is Nothing Then
            DeleteDistribution()
        End If
    End Sub

    Private Sub grdItems_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdItems.Resize
        ' Keeps the name column filling the grid width as the form resizes.
        SizeOneColumn(Me.grdItems, GARMEREXGridColumns.RRName)
    End Sub

    Private Sub grdItems_RowColChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdItems.RowColChange
        SelectDistribution()
    End Sub

    Private Sub cmdExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExport.Click
        Dim frmImportExport As New frmPairingRRDistributionImportExport(Me.m_objRRSetups, ImportExportModes.Export)

        ' The dialog result is ignored here; only import refreshes the grid.
        GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frmImportExport, True, Nothing)
    End Sub

    Private Sub cmdImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        Dim frmImportExport As New frmPairingRRDistributionImportExport(Me.m_objRRSetups, ImportExportModes.Import)

        Dim eDialogResult As DialogResult = GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frmImportExport, True, Nothing)

        If eDialogResult = Windows.Forms.DialogResult.OK Then
            ' After a successful import the grid is rebuilt and the first row selected again.
            PopulateAndSelectGrid()
        End If

    End Sub

#End Region

End Class
