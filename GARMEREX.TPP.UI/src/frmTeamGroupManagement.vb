' Lets the user pick one of the tournament's team groups and edit, for each tournament round,
' either a percentage per team position or a single total-team percentage with a Use flag, along
' with the group's handicap-difference options. In a mixed tournament, the per-position
' percentages are split into men's and women's blocks. Selecting a group in the combo loads its
' settings into the check boxes and rebuilds the grid through PopulateTeamGroupInformation,
' PopulateGrid and SetupGrid. Save writes the options back to the team group and the grid rows
' back to its two distribution collections, and treats empty cells as 100. Edits set the shared
' m_bChanges flag, which PromptChanges checks before the form closes or another group is selected,
' while m_bLoading keeps StartEditing quiet during a rebuild.
Imports GARMEREX.Infrastructure.FlexGrid
Imports GARMEREX.TPP
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure

Public Class frmTeamGroupManagement
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Interactive entry point: SetupForm selects the team group whose ID is TeamGroupIDLastUsed,
    ''' or the first group in sorted order if that ID is not in the list.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm()

    End Sub

    ''' <summary>
    ''' Automated entry point: the given group is preselected and SetupForm hides the top panel,
    ''' Cancel, Apply and the control box.
    ''' </summary>
    Public Sub New(ByVal objTeamGroup As CTeamGroup)
        MyBase.new()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objTeamGroup)
    End Sub

#End Region

    ''' <summary>
    ''' All team groups of g_objTournament, sorted once in SetupForm;
    ''' cboTeamGroup_SelectedIndexChanged looks the chosen group up here by ID.
    ''' </summary>
    Private m_objTeamGroups As CTeamGroups
    ''' <summary>
    ''' The group being edited; it stays Nothing until cboTeamGroup_SelectedIndexChanged assigns it,
    ''' and SetupGrid builds nothing while it is Nothing.
    ''' </summary>
    Private m_objTeamGroup As CTeamGroup
    ''' <summary>
    ''' Per-round, per-position, per-gender percentages of m_objTeamGroup, refetched in every
    ''' PopulateGrid and written by SaveDistribution.
    ''' </summary>
    Private m_objDist As CTeamGroupDistributions
    ''' <summary>
    ''' One record per round holding the Use flag and total-team percentage, refetched in
    ''' PopulateGrid and written by the SaveDistributionFoursome overloads.
    ''' </summary>
    Private m_objDistFoursome As CTeamGroupDistributionFoursomes
    Private m_objRounds As CTournamentRounds
    ''' <summary>
    ''' True while PopulateGrid fills the grid, so that the RowColChange events it causes do not
    ''' start cell editing.
    ''' </summary>
    Private m_bLoading As Boolean
    ''' <summary>
    ''' Created in SetupGrid with the fixed-cell back colour; SetupEditableRow applies it to
    ''' whichever side of a row cannot be edited.
    ''' </summary>
    Private m_objStyleDisabled As C1.Win.C1FlexGrid.CellStyle
    ''' <summary>
    ''' Used both as the upper bound of a valid percentage and as the scale of the save progress
    ''' bar.
    ''' </summary>
    Private Const mc_decDefault As Integer = 100
    ''' <summary>
    ''' Used for both the fixed row count (two header rows) and the fixed column count (Round and
    ''' the hidden RoundID).
    ''' </summary>
    Private Const mc_nColsFixed As Integer = 2
    ''' <summary>
    ''' Default total-team percentage for a round with no stored record, and also the width of each
    ''' position column.
    ''' </summary>
    Private Const mc_nFoursomeDefault As Integer = 50
    ''' <summary>
    ''' Dirty flag behind the Changes property; PromptChanges asks to save only while it is True.
    ''' </summary>
    Private m_bChanges As Boolean

    ''' <summary>
    ''' Indexes of the two fixed grid columns: Round is column 0 and RoundID is column 1.
    ''' </summary>
    Protected Enum GARMEREXGridColumns As Integer
        Round
        RoundID
    End Enum

    ''' <summary>
    ''' The Use check box column is always second from the right. For example, a team size of 4 in a
    ''' mixed tournament gives 12 columns, so this returns 10.
    ''' </summary>
    Private Function FoursomeColumn() As Integer
        Return grdPct.Cols.Count - 2
    End Function

    ''' <summary>
    ''' The total-team percentage column is always the rightmost one, so it is 11 in the 12-column
    ''' example.
    ''' </summary>
    Private Function FoursomePctColumn() As Integer
        Return grdPct.Cols.Count - 1
    End Function

    ''' <summary>
    ''' A row's percentage cell is editable exactly when its Use box is ticked; its position cells
    ''' follow the opposite rule.
    ''' </summary>
    Private Function FoursomePctEditable(ByVal nRow As Integer) As Boolean
        Return FoursomeValue(nRow)
    End Function

    ''' <summary>
    ''' Convert.ToBoolean turns an empty (Nothing) cell into False, so a cleared Use cell counts as
    ''' unticked.
    ''' </summary>
    Private Function FoursomeValue(ByVal nRow As Integer) As Boolean
        Return Convert.ToBoolean(grdPct(nRow, FoursomeColumn()))
    End Function

    ''' <summary>
    ''' An empty cell, such as one cleared with Delete, is read as 100, as in Save and ValidateEdit.
    ''' </summary>
    Private Function FoursomePctValue(ByVal nRow As Integer) As Decimal
        If grdPct(nRow, FoursomePctColumn()) Is Nothing Then Return 100
        Return Convert.ToDecimal(grdPct(nRow, FoursomePctColumn()))
    End Function

    ''' <summary>
    ''' Keeps the row's colouring in line with grdPct_BeforeEdit: the side that cannot be edited
    ''' gets the grey disabled style.
    ''' </summary>
    Private Sub SetupEditableRow(ByVal nRow As Integer)
        Dim objStyleEditable As C1.Win.C1FlexGrid.CellStyle
        Dim objStyleUnEditable As C1.Win.C1FlexGrid.CellStyle

        If FoursomeValue(nRow) Then
            objStyleUnEditable = m_objStyleDisabled
            objStyleEditable = grdPct.Styles.Normal
        Else
            objStyleUnEditable = grdPct.Styles.Normal
            objStyleEditable = m_objStyleDisabled
        End If

        grdPct.SetCellStyle(nRow, Me.FoursomePctColumn, objStyleEditable)
        Dim nCol As Integer
        ' Covers only the position columns, from column 2 up to just before the Use column; Round
        ' and RoundID keep their fixed style.
        For nCol = 2 To Me.FoursomeColumn - 1
            grdPct.SetCellStyle(nRow, nCol, objStyleUnEditable)
        Next
    End Sub

    Private Sub StartEditing()
        'Was trying to avoid message asking 
        'to send changes on grid if not editing by 
        'starting editing when enter a column cell.

        If m_bLoading Then Exit Sub

        ' Only the percentage cell (when Use is ticked) and the position cells (when it is not)
        ' are opened for editing; Round, RoundID and the Use check box are left to the grid.
        ' Because AndAlso binds more loosely than And, the editability test runs first and the row
        ' range test runs only when it passes.
        With grdPct
            Select Case .Col
                Case GARMEREXGridColumns.Round, GARMEREXGridColumns.RoundID
                Case FoursomeColumn
                Case FoursomePctColumn
                    If Me.FoursomePctEditable(.Row) AndAlso (.Row >= .Rows.Fixed) And (.Row < .Rows.Count) Then
                        .StartEditing(.Row, .Col)
                    End If
                Case Else
                    If Not Me.FoursomePctEditable(.Row) AndAlso (.Row >= .Rows.Fixed) And (.Row < .Rows.Count) Then
                        .StartEditing(.Row, .Col)
                    End If

            End Select
        End With
    End Sub

    Private Sub EnableOK()
        Dim bOK As Boolean = True
        ' The handicap difference limit must be a whole number above zero. For example, "0" or an
        ' empty box disables OK while the option is ticked.
        If chkApplyTeamHCPDifference.Checked Then
            bOK = (Me.txtTeamHCPDifference.Text IsNot Nothing AndAlso Me.txtTeamHCPDifference.Text.Length > 0)
            If bOK Then
                bOK = (CInt(Me.txtTeamHCPDifference.Text) > 0)
            End If
        End If

        If bOK Then
            ' This check runs whenever the method box is ticked, even though Save stores the
            ' method only when the team difference option is ticked too. Valid values run from 1
            ' to mc_decDefault, so "100" passes and "101" disables OK.
            If chkELDETIADifferenceMethod.Checked Then
                Dim nValue As Integer

                bOK = (Me.txtELDETIADifferencePercent.Text IsNot Nothing AndAlso Me.txtELDETIADifferencePercent.Text.Length > 0)
                If bOK Then
                    nValue = CInt(Me.txtELDETIADifferencePercent.Text)
                    If nValue < 1 OrElse nValue > mc_decDefault Then
                        bOK = False
                    Else
                        bOK = True
                    End If
                End If
            End If
        End If

        Me.cmdOK.Enabled = bOK
    End Sub

    ''' <summary>
    ''' False when the tournament has no team groups, because then the combo has nothing to select.
    ''' </summary>
    Public Function LoadedOK() As Boolean
        Return (cboTeamGroup.Items.Count > 0)
    End Function

    Protected Property Changes() As Boolean
        Get
            Return m_bChanges
        End Get
        Set(ByVal Value As Boolean)
            m_bChanges = Value
        End Set
    End Property

    Private Sub SetupForm(Optional ByVal objTeamGroupSelected As CTeamGroup = Nothing)
        Dim nTeamGroupID As Integer
        Dim objTeamGroup As CTeamGroup

        ' An explicitly passed group overrides the last-used ID.
        If objTeamGroupSelected Is Nothing Then
            nTeamGroupID = TeamGroupIDLastUsed
        Else
            nTeamGroupID = objTeamGroupSelected.TeamGroupID
        End If

        SetWaitCursor(True)

        m_bChanges = False
        m_objRounds = g_objTournament.Rounds
        m_objTeamGroups = g_objTournament.TeamGroups
        ' The combo lists the groups in the order produced by CTeamGroupSort.
        m_objTeamGroups.Sort(New CTeamGroupSort)

        With cboTeamGroup
            For Each objTeamGroup In m_objTeamGroups
                .AddItem(objTeamGroup.Name, objTeamGroup.TeamGroupID.ToString)
            Next

            ' An ID missing from the list falls back to the first item, and with no items nothing
            ' is selected, so LoadedOK returns False.
            If .FindItem(nTeamGroupID.ToString) Is Nothing Then
                'If this is called first time, set team group setup with Team Group ID = TeamGroupIDLastUsed
                'which should always exist
                If .Items.Count > 0 Then
                    .SelectedIndex = 0
                End If
            Else
                .Value = nTeamGroupID.ToString
            End If
        End With

        ' Selecting an item can lead to handlers that set m_bChanges, so the flag is cleared again
        ' before the user touches anything.
        m_bChanges = False

        SetWaitCursor(False)

        ' The player, team and flight menu items are turned off while this form is open;
        ' frmTeamRename_Closed turns them back on.
        If Me.LoadedOK Then
            g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)
        End If

        If objTeamGroupSelected IsNot Nothing Then
            'This is an automated call.  Modify properties to help make automation easier
            'Set this before show in Form_Load
            pnlTop.Visible = False
            cmdCancel.Visible = False
            cmdApply.Visible = False
            Me.ControlBox = False
            ' Called after the controls are hidden so the form lays itself out again without them.
            FormSizeChanged(Me, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' A missing record is read as 100 by PopulateGrid, so a value of 100 needs no new record. An
    ''' existing record is always kept and updated, even to 100, but only when its value actually
    ''' differs.
    ''' </summary>
    Private Sub SaveDistribution(ByVal objRound As CTournamentRound, ByVal nPos As Integer, ByVal nGender As TPPGender, ByVal decValue As Decimal)
        Dim objDist As CTeamGroupDistribution = Me.m_objDist.Find(objRound, nPos, nGender)

        If objDist Is Nothing Then
            If decValue = 100 Then
                Exit Sub 'Only return 100 dist no need to record.
            End If
            m_objDist.Add(objRound, nPos, nGender, decValue)
        Else
            If objDist.Distribution <> decValue Then
                objDist.Distribution = decValue
                objDist.Update()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates the round's total-team record if it does not exist, otherwise overwrites both the
    ''' Use flag and the percentage.
    ''' </summary>
    Private Sub SaveDistributionFoursome(ByVal objRound As CTournamentRound, ByVal bUseFoursome As Boolean, ByVal decFoursome As Decimal)
        Dim objDist As CTeamGroupDistributionFoursome = Me.m_objDistFoursome.Find(objRound)

        If objDist Is Nothing Then
            m_objDistFoursome.Add(objRound, bUseFoursome, decFoursome)
        Else
            objDist.UseFoursome = bUseFoursome
            objDist.Distribution = decFoursome
            objDist.Update()
        End If
    End Sub

    ''' <summary>
    ''' Clears only the Use flag of an existing record and keeps its stored percentage, so ticking
    ''' Use again later shows the old value. A round with no record is left without one, which
    ''' PopulateGrid already reads as unused.
    ''' </summary>
    Private Sub SaveDistributionFoursome(ByVal objRound As CTournamentRound)
        Dim objDist As CTeamGroupDistributionFoursome = Me.m_objDistFoursome.Find(objRound)

        If Not objDist Is Nothing Then
            objDist.UseFoursome = False
            objDist.Update()
        End If
    End Sub

    ''' <summary>
    ''' Saves the check box settings to m_objTeamGroup first, then every round row of the grid. It
    ''' returns True or throws, never False, and the Finally block restores the buttons, cursor and
    ''' progress bar either way.
    ''' </summary>
    Private Function Save() As Boolean
        Const strSaving = "Saving..."
        Dim i As Integer
        Dim decDist As Decimal
        Dim nCol As Integer
        Dim nRows As Integer
        Dim nRow As Integer
        Dim objRound As CTournamentRound
        Dim nGender As TPPGender = g_objTournament.Gender

        Try
            pnlButtons.Enabled = False
            SetWaitCursor(True)
            SetProgressBar(strSaving, 0)
            Dim bApplyTeamHandicapDifference As Boolean = chkApplyTeamHCPDifference.Checked
            ' The difference method only applies on top of the team handicap difference, so it is
            ' saved as off whenever that option is off.
            Dim bELDETIADifferenceMethod As Boolean = chkELDETIADifferenceMethod.Checked AndAlso bApplyTeamHandicapDifference
            Dim nTeamHandicapDifferenceLimit As Integer
            Dim nELDETIADifferenceMethodPercent As Integer
            ' An empty box leaves the value at 0, but a limit is stored only when its own option
            ' is on, so switching an option off keeps the previously stored limit.
            If Me.txtTeamHCPDifference.Text IsNot Nothing AndAlso Me.txtTeamHCPDifference.Text.Length > 0 Then
                nTeamHandicapDifferenceLimit = Convert.ToInt32(Me.txtTeamHCPDifference.Text)
            End If
            If Me.txtELDETIADifferencePercent.Text IsNot Nothing AndAlso Me.txtELDETIADifferencePercent.Text.Length > 0 Then
                nELDETIADifferenceMethodPercent = Convert.ToInt32(Me.txtELDETIADifferencePercent.Text)
            End If

            With Me.m_objTeamGroup
                .ApplyTeamHandicapDifference = bApplyTeamHandicapDifference
                If bApplyTeamHandicapDifference Then
                    .TeamHandicapDifferenceLimit = nTeamHandicapDifferenceLimit
                End If
                .USGADifferenceMethod = bELDETIADifferenceMethod
                If bELDETIADifferenceMethod Then
                    .USGADifferenceMethodPercent = nELDETIADifferenceMethodPercent
                End If
                .ApplyPctByHIRank = chkApplyPctByHIRank.Checked
                .CHTenth = chkCHTenth.Checked
                .Update(False)
            End With

            With grdPct
                nRows = m_objRounds.Count
                For nRow = 0 To nRows - 1
                    i = nRow + .Rows.Fixed
                    ' The round is looked up by the ID in the hidden RoundID column rather than by
                    ' row position.
                    objRound = m_objRounds.Find(Integer.Parse(.Item(i, GARMEREXGridColumns.RoundID).ToString), TPPTournamentRoundFind.ID)
                    ' A row uses either the total-team percentage or the per-position percentages,
                    ' never both, so the other kind is left unsaved or switched off.
                    If Me.FoursomeValue(i) Then
                        'If using Foursome do no save other distributions
                        SaveDistributionFoursome(objRound, True, Me.FoursomePctValue(i))
                    Else
                        SaveDistributionFoursome(objRound)
                        'Scoring only uses round distributions by position if Not using foursome
                        For nCol = 1 To m_objTeamGroup.Size
                            If nGender <> TPPGender.Female Then
                                ' The men's block starts at column 2, so position nCol is in
                                ' column nCol + 1.
                                i = 2 + nCol - 1
                                If .Item(nRow + .Rows.Fixed, i) Is Nothing Then
                                    decDist = 100
                                Else
                                    decDist = Decimal.Parse(.Item(nRow + .Rows.Fixed, i).ToString)
                                End If
                                SaveDistribution(objRound, nCol, TPPGender.Male, decDist)
                            End If
                            ' In a women-only tournament, women use the same columns as men would.
                            ' In a mixed tournament their block is shifted right by the team size;
                            ' for example, with size 4, position 3 is column 4 for men and column
                            ' 8 for women.
                            If nGender <> TPPGender.Male Then
                                i = 2 + nCol - 1
                                If nGender = TPPGender.Mixed Then
                                    i += m_objTeamGroup.Size
                                End If
                                If .Item(nRow + .Rows.Fixed, i) Is Nothing Then
                                    decDist = 100
                                Else
                                    decDist = Decimal.Parse(.Item(nRow + .Rows.Fixed, i).ToString)
                                End If
                                SaveDistribution(objRound, nCol, TPPGender.Female, decDist)
                            End If
                        Next
                    End If
                    ' Progress is computed from the number of rows already finished. For example,
                    ' with 5 rounds the bar shows 0, 20, 40, 60 and 80, and is then reset in
                    ' Finally.
                    SetProgressBar(strSaving, CInt((nRow * mc_decDefault) / nRows))

                Next
            End With
            m_bChanges = False
            Return True
        Catch exc As Exception
            Throw exc
        Finally
            SetProgressBar(Nothing, 0)
            SetWaitCursor(False)
            pnlButtons.Enabled = True
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the whole grid for m_objTeamGroup, with one row per tournament round in the order
    ''' of m_objRounds, starting at data row 2 below the two header rows.
    ''' </summary>
    Private Function PopulateGrid() As Boolean
        Dim decMen As Decimal
        Dim decWomen As Decimal
        Dim i As Integer
        Dim nCol As Integer
        Dim objDist As CTeamGroupDistribution
        Dim decDist As Decimal
        Dim bUseFoursome As Boolean
        Dim decFoursome As Decimal
        Dim nGender As TPPGender = g_objTournament.Gender
        Dim objDistFoursome As CTeamGroupDistributionFoursome

        m_bLoading = True
        ' SetupGrid runs first because it resets the grid to just the two header rows and sets the
        ' column count for the team size and gender.
        Dim nRows As Integer = m_objRounds.Count
        m_objDist = m_objTeamGroup.Distribution
        m_objDistFoursome = m_objTeamGroup.DistributionFoursome
        With grdPct
            SetupGrid()
            .Redraw = False
            .Rows.Count += nRows
            For nRow As Integer = 0 To nRows - 1
                i = nRow + .Rows.Fixed
                Dim objRound As CTournamentRound = m_objRounds(nRow)

                .Item(i, GARMEREXGridColumns.Round) = RoundDescription(objRound)
                .Item(i, GARMEREXGridColumns.RoundID) = objRound.TournamentRoundID

                For nCol = 1 To m_objTeamGroup.Size
                    'Men and women are passed out in the same order by position.
                    'Test can be done by check genders on player and order by position field.
                    If nGender <> TPPGender.Female Then
                        ' A position with no stored record shows 100, matching what
                        ' SaveDistribution leaves unrecorded.
                        objDist = m_objDist.Find(objRound, nCol, TPPGender.Male)
                        If Not objDist Is Nothing Then
                            decMen = objDist.Distribution
                        Else
                            decMen = 100
                        End If
                        i = 2 + nCol - 1
                        .Item(nRow + .Rows.Fixed, i) = decMen
                        decDist = decMen
                    End If

                    If nGender <> TPPGender.Male Then
                        objDist = m_objDist.Find(objRound, nCol, TPPGender.Female)
                        If Not objDist Is Nothing Then
                            decWomen = objDist.Distribution
                        Else
                            decWomen = 100
                        End If
                        i = 2 + nCol - 1
                        ' Uses the same column shift for women as Save, so values round-trip to
                        ' the same cells.
                        If nGender = TPPGender.Mixed Then
                            i += (m_objTeamGroup.Size)
                        End If
                        .Item(nRow + .Rows.Fixed, i) = decWomen
                        decDist = decWomen
                    End If
                Next

                'Assign foursome distribution values    
                objDistFoursome = Me.m_objDistFoursome.Find(objRound)
                ' A round without a total-team record shows Use unticked and a percentage of
                ' mc_nFoursomeDefault (50).
                bUseFoursome = objDistFoursome IsNot Nothing AndAlso objDistFoursome.UseFoursome
                .Item(nRow + .Rows.Fixed, Me.FoursomeColumn) = bUseFoursome
                If objDistFoursome IsNot Nothing Then
                    decFoursome = objDistFoursome.Distribution
                Else
                    decFoursome = mc_nFoursomeDefault
                End If
                .Item(nRow + .Rows.Fixed, Me.FoursomePctColumn) = decFoursome

                decDist = decFoursome

                SetupEditableRow(nRow + .Rows.Fixed)
            Next

            ' Rows are sized after all the round names are filled in, because the Round column
            ' wraps its text.
            .AutoSizeRows()
            .Redraw = True
        End With

        'Grid changes that aren't changes.
        m_bChanges = False
        m_bLoading = False
    End Function

    ''' <summary>
    ''' Builds two header rows and then columns in this order: Round, hidden RoundID, the position
    ''' columns, Use, and Pct. Column count is 4 plus the team size, doubled in a mixed tournament;
    ''' for example, size 4 and mixed gives 4 + 8 = 12.
    ''' </summary>
    Private Sub SetupGrid()
        Dim nNumberOfColumnsNeeded As Integer
        Dim i As Integer
        Dim nTeamPos As Integer
        Dim objCol As C1.Win.C1FlexGrid.Column
        Dim nCol As Integer

        With grdPct
            If Not m_objTeamGroup Is Nothing Then
                .Redraw = False
                .ExtendLastCol = True
                .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Custom
                .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
                .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.None
                .AllowEditing = True
                .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
                .AllowDrop = False
                .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
                .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Custom
                .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Rows
                .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
                .HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus

                ' The disabled style copies the Normal style and only changes its back colour to
                ' match the fixed cells.
                Me.m_objStyleDisabled = .Styles.Add("Disabled", .Styles.Normal)
                Me.m_objStyleDisabled.BackColor = .Styles.Fixed.BackColor

                .Rows.Fixed = mc_nColsFixed
                .Rows.Count = mc_nColsFixed
                .Cols.Count = 4
                .Cols.Fixed = mc_nColsFixed
                'For merge to stay merge cannot use sort not even on ints.

                nNumberOfColumnsNeeded = m_objTeamGroup.Size

                If g_objTournament.Gender = TPPGender.Mixed Then
                    nNumberOfColumnsNeeded *= 2
                End If

                .Cols.Count += nNumberOfColumnsNeeded

                With .Cols(GARMEREXGridColumns.RoundID)
                    .Visible = False
                    .DataType = GetType(Integer)
                End With

                With .Cols(GARMEREXGridColumns.Round)
                    .DataType = GetType(String)
                    .AllowMerging = True
                    .Caption = "Round"
                    .Width = 200
                    .Style.WordWrap = True
                End With

                ' Use and Pct share the caption "Total Team CH" with merging allowed, so header
                ' row 0 merges over both while row 1 labels them separately.
                With .Cols(Me.FoursomeColumn)
                    .DataType = GetType(Boolean)
                    .AllowMerging = True
                    .Caption = "Total Team CH"
                    .Width = 40
                    .Format = Nothing
                End With

                With .Cols(Me.FoursomePctColumn)
                    .DataType = GetType(Integer)
                    .AllowMerging = True
                    .Caption = "Total Team CH"
                    .Width = 40
                End With

                .Item(1, 0) = "Round"
                .Item(1, Me.FoursomeColumn) = "Use"
                .Item(1, Me.FoursomePctColumn) = "Pct."
                .Styles.Fixed.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

                .Rows(0).AllowMerging = True
                .Rows(1).AllowMerging = True

                ' In a mixed tournament, the first half of the columns are men's positions 1 to
                ' Size and the second half are women's positions 1 to Size. For example, with Size
                ' 4, column index 6 (nCol 4) gets position 1 with the women's label.
                For nCol = 0 To nNumberOfColumnsNeeded - 1
                    objCol = .Cols(nCol + 2)
                    objCol.DataType = GetType(Integer)
                    objCol.Width = mc_nFoursomeDefault
                    If g_objTournament.Gender = TPPGender.Mixed Then
                        If nCol + 1 <= (nNumberOfColumnsNeeded \ 2) Then
                            nTeamPos = nCol + 1
                        Else
                            nTeamPos = nCol + 1 - (nNumberOfColumnsNeeded \ 2)
                        End If
                    Else
                        nTeamPos = nCol + 1
                    End If

                    .Item(1, nCol + 2) = nTeamPos.ToString

                    ' The position number equals nCol + 1 only in the first block, which is
                    ' labelled men, or women for a women-only tournament; every later column
                    ' belongs to the women's block.
                    If nCol + 1 = nTeamPos Then
                        If g_objTournament.Gender = TPPGender.Female Then
                            .Item(0, nCol + 2) = "Players (Women)"
                        Else
                            .Item(0, nCol + 2) = "Players (Men)"
                        End If
                    Else
                        .Item(0, nCol + 2) = "Players (Women)"
                    End If
                Next
                ResizeGrid()
                .Redraw = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns False only when the user picks Cancel, which lets callers abort closing or switching
    ''' groups. No discards the edits, and Yes returns whatever Save returns.
    ''' </summary>
    Private Function PromptChanges() As Boolean
        If m_bChanges Then
            Select Case MessageBox.Show("Would you like to save your changes?", "Tournament Pairing Program", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case Windows.Forms.DialogResult.Yes
                    Return Save()
                Case Windows.Forms.DialogResult.No
                    Return True
                Case Windows.Forms.DialogResult.Cancel
                    Return False
            End Select
        End If

        Return True
    End Function

    ''' <summary>
    ''' After SizeOneColumn fits column 0, the Round column is kept at least 80 pixels wide.
    ''' </summary>
    Private Sub ResizeGrid()
        SizeOneColumn(grdPct, 0)
        With grdPct.Cols(GARMEREXGridColumns.Round)
            If .Width < 80 Then
                .Width = 80
            End If
        End With

    End Sub

    ''' <summary>
    ''' DoEvents lets the wait cursor appear before the work starts. Assigning these controls can
    ''' raise their change handlers, which set m_bChanges; PopulateGrid runs afterwards and clears
    ''' the flag again, and EnableOK then reflects the loaded values.
    ''' </summary>
    Private Sub PopulateTeamGroupInformation()
        SetWaitCursor(True)
        Application.DoEvents()

        With m_objTeamGroup
            chkApplyPctByHIRank.Checked = .ApplyPctByHIRank
            chkApplyTeamHCPDifference.Checked = .ApplyTeamHandicapDifference
            Me.txtTeamHCPDifference.Text = .TeamHandicapDifferenceLimit.ToString
            chkELDETIADifferenceMethod.Checked = .USGADifferenceMethod
            Me.txtELDETIADifferencePercent.Text = .USGADifferenceMethodPercent.ToString
            chkCHTenth.Checked = .CHTenth
        End With

        PopulateGrid()
        EnableOK()
        SetWaitCursor(False)
    End Sub

#Region " Button and Event Handlers "

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Save clears m_bChanges, so the Closing handler that follows does not ask to save again.
        If Save() Then
            Me.Close()
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub frmTeamPercentage_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        e.Cancel = Not PromptChanges()
    End Sub

    Private Sub grdPct_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPct.BeforeEdit
        Select Case e.Col
            Case GARMEREXGridColumns.Round, GARMEREXGridColumns.RoundID
                e.Cancel = True
            Case Me.FoursomePctColumn
                ' These rules match the cell colours set by SetupEditableRow.
                e.Cancel = Not Me.FoursomePctEditable(e.Row)
            Case Me.FoursomeColumn
                e.Cancel = False
            Case Else
                ' Position cells are locked while the round uses the total-team percentage.
                e.Cancel = Me.FoursomePctEditable(e.Row)
        End Select
    End Sub

    Private Sub grdPct_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdPct.RowColChange
        StartEditing()
    End Sub

    ''' <summary>
    ''' Checks every typed value except the Use check box. An empty entry counts as 100, and text
    ''' that does not parse with the UI culture's number format, or falls outside 0 to 100, cancels
    ''' the edit.
    ''' </summary>
    Private Sub grdPct_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles grdPct.ValidateEdit
        Dim decValue As Decimal
        Dim dblValue As Double
        Dim decOldValue As Decimal

        With Me.grdPct
            If e.Col <> Me.FoursomeColumn Then
                Dim objNumberFormat As System.Globalization.NumberFormatInfo = System.Threading.Thread.CurrentThread.CurrentUICulture.NumberFormat
                Dim strValue As String = .Editor.Text

                If strValue Is Nothing Or strValue.Length = 0 Then
                    decValue = 100
                Else
                    Dim objStyle As System.Globalization.NumberStyles = System.Globalization.NumberStyles.Number

                    If Double.TryParse(strValue, objStyle, objNumberFormat, dblValue) Then
                        decValue = Convert.ToDecimal(dblValue)
                    Else
                        e.Cancel = True
                    End If
                End If

                If e.Cancel OrElse decValue > 100 OrElse decValue < 0 Then
                    e.Cancel = True
                    Exit Sub
                End If

                ' An empty cell counts as 100 for the comparison, so typing 100 into it is not
                ' treated as a change.
                If .Item(e.Row, e.Col) Is Nothing Then
                    decOldValue = 100
                Else
                    decOldValue = Decimal.Parse(.Item(e.Row, e.Col).ToString)
                End If

                If decValue <> decOldValue Then
                    m_bChanges = True
                    'This is to allow for column totals that are not actually 100%
                    For i As Integer = e.Row + 1 To .Rows.Count - 1
                        .Item(i, e.Col) = decValue
                    Next

                    ' For a position column, the new value is also copied to every column to the
                    ' right within the same gender block, from the edited row down; the edited
                    ' cell itself is skipped because the grid commits the new value. For example,
                    ' with Size 4 in a mixed tournament, entering 80 at row 2 column 3 fills rows
                    ' 2 and below in columns 4 and 5, leaving the women's columns 6 to 9
                    ' unchanged.
                    If e.Col <> Me.FoursomePctColumn Then
                        Dim nLastTeamColumn As Integer = 2 + m_objTeamGroup.Size - 1


                        ' An edited column past the men's block is in the women's block, so the
                        ' fill runs to its last column instead: 9 with Size 4.
                        If nLastTeamColumn < e.Col Then
                            nLastTeamColumn = 2 + 2 * m_objTeamGroup.Size - 1
                        End If

                        For c As Integer = e.Col + 1 To nLastTeamColumn
                            For nRow As Integer = e.Row To .Rows.Count - 1
                                If nRow <> e.Row OrElse c <> e.Col Then
                                    .Item(nRow, c) = decValue
                                End If
                            Next
                        Next
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub cboTeamGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTeamGroup.SelectedIndexChanged
        ' A negative index means no item is selected, so there is nothing to load.
        If cboTeamGroup.SelectedIndex < 0 Then Exit Sub

        Dim objTeamGroup As CTeamGroup = Me.m_objTeamGroups.Find(Integer.Parse(Me.cboTeamGroup.Value))

        If Not Me.m_objTeamGroup Is Nothing Then
            ' Reselecting the current group does nothing. This check also ends the handler if
            ' restoring the old value below raises it again.
            If objTeamGroup.TeamGroupID = Me.m_objTeamGroup.TeamGroupID Then
                Exit Sub
            End If
        End If

        ' If the user cancels the save prompt, the combo is set back to the group still being
        ' edited and the grid is left untouched.
        If Not PromptChanges() Then
            If Not Me.m_objTeamGroup Is Nothing Then
                Me.cboTeamGroup.Value = Me.m_objTeamGroup.TeamGroupID.ToString
            End If
            Exit Sub
        End If

        m_objTeamGroup = objTeamGroup
        PopulateTeamGroupInformation()
    End Sub

    Private Sub cmdApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        ' Saves without closing; the form stays on the same group with m_bChanges cleared.
        Save()
    End Sub

    Private Sub grdPct_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdPct.Enter
    End Sub

    Private Sub grdPct_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdPct.Resize
        ResizeGrid()
    End Sub

    ''' <summary>
    ''' Restores the menu items that SetupForm turned off when the form opened.
    ''' </summary>
    Private Sub frmTeamRename_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)
    End Sub

    ''' <summary>
    ''' The limit box and its label are usable only while the option is ticked, and OK is rechecked
    ''' because the limit rule in EnableOK depends on this box.
    ''' </summary>
    Private Sub chkApplyTeamHCPDifference_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkApplyTeamHCPDifference.CheckedChanged
        Me.txtTeamHCPDifference.Enabled = Me.chkApplyTeamHCPDifference.Checked
        lbl8Limit.Enabled = chkApplyTeamHCPDifference.Checked
        Me.EnableOK()

        m_bChanges = True
    End Sub

    ''' <summary>
    ''' The percent box and its label follow this check box, and OK is rechecked because EnableOK
    ''' validates the percent only while it is ticked.
    ''' </summary>
    Private Sub chkELDETIADifferenceMethod_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkELDETIADifferenceMethod.CheckedChanged
        txtELDETIADifferencePercent.Enabled = chkELDETIADifferenceMethod.Checked
        lblReducePct.Enabled = chkELDETIADifferenceMethod.Checked
        EnableOK()

        m_bChanges = True
    End Sub

    Private Sub txtTeamHCPDifference_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTeamHCPDifference.TextChanged
        m_bChanges = True
        EnableOK()
    End Sub

    Private Sub txtELDETIADifferencePercent_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtELDETIADifferencePercent.TextChanged
        m_bChanges = True
        EnableOK()
    End Sub

    ''' <summary>
    ''' Ticking or clearing Use swaps which side of the row is editable. ValidateEdit skips the Use
    ''' column, so this is the only place where that edit marks the form as changed.
    ''' </summary>
    Private Sub grdPct_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPct.AfterEdit
        If e.Col = Me.FoursomeColumn Then
            Me.SetupEditableRow(e.Row)
            m_bChanges = True
        End If
    End Sub

    Private Sub chkApplyPctByHIRank_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkApplyPctByHIRank.CheckedChanged
        m_bChanges = True
    End Sub

    ''' <summary>
    ''' Tab first commits the edit and then resends Tab or Shift+Tab, so the grid's own navigation
    ''' moves to the neighbouring cell. Enter moves to the first non-fixed column (column 2) of the
    ''' next row, if there is one.
    ''' </summary>
    Private Sub grdPct_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles grdPct.KeyDownEdit
        Select Case e.KeyCode
            Case Keys.Tab
                Me.grdPct.FinishEditing()
                e.Handled = True
                If (e.Modifiers And Keys.Shift) > 0 Then
                    SendKeys.SendWait("+{TAB}")
                Else
                    SendKeys.SendWait("{TAB}")
                End If
            Case Keys.Enter
                e.Handled = True
                If Me.grdPct.Row + 1 < Me.grdPct.Rows.Count Then
                    Me.grdPct.Select(Me.grdPct.Row + 1, Me.grdPct.Cols.Fixed)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' For plain text editors, selects the whole existing value so typing replaces it instead of
    ''' appending; columns with a DataMap or DateTime type keep their own editors.
    ''' </summary>
    Private Sub grdPct_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPct.SetupEditor
        Dim objColumn As C1.Win.C1FlexGrid.Column = grdPct.Cols(e.Col)

        'THIS SELECTS VALUE
        With objColumn
            If .DataMap Is Nothing AndAlso .DataType IsNot GetType(System.DateTime) Then
                Dim c As TextBox = CType(Me.grdPct.Editor, TextBox)
                c.SelectionStart = 0
                If c.Text IsNot Nothing Then
                    c.SelectionLength = c.Text.Length
                End If
            End If
        End With
    End Sub

    Private Sub grdPct_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdPct.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                If Me.grdPct.Row + 1 < Me.grdPct.Rows.Count Then
                    e.Handled = True
                    Me.grdPct.Select(Me.grdPct.Row + 1, Me.grdPct.Cols.Fixed)
                End If
            ' Clearing a cell stores Nothing, which FoursomePctValue, Save and ValidateEdit all
            ' read as 100.
            Case Keys.Delete, Keys.Back
                Me.grdPct(Me.grdPct.Row, Me.grdPct.Col) = Nothing
                m_bChanges = True
        End Select
    End Sub

    ''' <summary>
    ''' Rechecks OK and marks the form as changed so the tenths setting is offered for saving.
    ''' </summary>
    Private Sub chkCHTenth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EnableOK()
        m_bChanges = True
    End Sub

#End Region

End Class
