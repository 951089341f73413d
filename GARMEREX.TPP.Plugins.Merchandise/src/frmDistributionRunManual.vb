' Lets the user hand-edit the gross and net prize placings of a distribution. An available grid
' lists every player or team with its scores, and one or two place grids show the distribution
' DataTables, filtered to the selected flight. Each editing command changes the Rank or ID column
' of m_dtGross or m_dtNet. ReRankResults then renumbers the ranks, and RefreshPlaceGrid has the
' distribution re-assign prizes before the grid is repainted. A Rank of Int32.MaxValue marks an
' unranked row, and a row with ID 0 is an empty slot that ValidateResults refuses on OK.
' Place-grid context menus record the clicked side in m_bGrossRightClick for the shared handlers.
Imports GARMEREX.TPP.BusinessLayer
Imports System.Text
Imports GARMEREX.Infrastructure.FlexGrid.Functions
Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.ADO.SQLServer
Imports GARMEREX.TPP.Infrastructure

Public Class frmDistributionRunManual

    ''' <summary>
    ''' Forwards every argument to SetupForm only after InitializeComponent, because SetupForm
    ''' sizes, configures and fills the designer's controls.
    ''' </summary>
    Public Sub New(ByVal objTPP As TPPMerchandise, ByVal objTournament As CTournament, ByVal objTG As CTeamGroup, ByVal objFlightList As CFlightList, ByVal objDistGross As CPrizeDistribution, ByVal objDistNet As CPrizeDistribution, ByVal nSignificance As TPPMerchandiseSignificance, ByVal nScoreType As TPPScoreType, ByVal dsScoring As DataSet, ByVal dsDistribution As DataSet, ByVal bGC As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objTPP, objTournament, objTG, objFlightList, objDistGross, objDistNet, nSignificance, nScoreType, dsScoring, dsDistribution, bGC)

    End Sub

    'Private Constants
    Private Const mc_szStyleUnranked As String = "Unranked"
    ''' <summary>
    ''' Names of the two cell styles SetupPlaceGrid adds to each place grid; PopulatePlaceGrid gives
    ''' rows ranked Int32.MaxValue the unranked style and all other rows the ranked one.
    ''' </summary>
    Private Const mc_szStyleRanked As String = "Ranked"
    ''' <summary>
    ''' Column of a scoring row whose text GetScoreDisplay returns as the score shown in both grid
    ''' kinds.
    ''' </summary>
    Private Const mc_szScoreDisplay As String = "SubTotalDisplay"
    Private Const mc_szScoreDisplayToPar As String = "SubTotalRelToParDisplay"

    Private Const mc_nColsPlace As Integer = 9
    ''' <summary>
    ''' Must equal the eight members of GARMEREXAvailableColumns, since those enum values are used
    ''' directly as column indexes of grdAvailable, which has no fixed columns.
    ''' </summary>
    Private Const mc_nColsAvailable As Integer = 8

    'Private Enums
    Private Enum GARMEREXAvailableColumns As Integer
        ''' <summary>
        ''' Column order of grdAvailable: ID, GrossRank and NetRank are hidden integer columns used
        ''' for lookup and as sort keys, while the other columns hold the text shown to the user.
        ''' </summary>
        ID
        Name
        Gross
        GrossRank
        GrossRankDisplay
        Net
        NetRank
        NetRankDisplay
    End Enum
    Private Enum GARMEREXPlaceColumns As Integer
        ''' <summary>
        ''' Column order of the place grids: Place holds the numeric rank used for sorting, tie
        ''' checks and button enabling, PlaceDisplay the rank text shown, and the hidden ID maps a
        ''' grid row back to its DataTable row.
        ''' </summary>
        PlaceDisplay
        Place
        Name
        Score
        Prize
        Overall
        LastRound
        GC
        ID
    End Enum

    'Private Variables
    Private m_objDistGross As CPrizeDistribution   'If null, there is no gross distributions
    Private m_objDistNet As CPrizeDistribution     'If null, there is no net distributions
    ''' <summary>
    ''' m_dsScoring feeds both scoring tables and is passed to AssignPrizes; m_dsDistribution holds
    ''' m_dtGross and m_dtNet, which RightClickPlaceRestore swaps out of it.
    ''' </summary>
    Private m_dsScoring As DataSet
    Private m_dsDistribution As DataSet
    Private m_nSignificance As TPPMerchandiseSignificance
    Private m_objTPP As TPPMerchandise
    Private m_objTournament As CTournament
    Private m_objTG As CTeamGroup  'If null, then this is an individual tournament
    Private m_objFlightList As CFlightList
    ''' <summary>
    ''' Only one of these lookups is loaded: players when m_objTG is Nothing, teams otherwise, and
    ''' GetName picks the same way.
    ''' </summary>
    Private m_objTPlayers As CTournamentPlayers
    Private m_objTeams As CTeams
    ''' <summary>
    ''' Last column sorted in grdAvailable and the direction for its next sort;
    ''' grdAvailable_BeforeSort flips the direction only when the same column is clicked twice in a
    ''' row.
    ''' </summary>
    Private m_nCol As GARMEREXAvailableColumns
    Private m_bColSort As Boolean
    Private m_bGC As Boolean
    ''' <summary>
    ''' The editable gross and net distribution tables; their Default copies are taken in SetupForm
    ''' before any GC column is added and serve as the source for RightClickPlaceRestore.
    ''' </summary>
    Private m_dtGross As DataTable
    Private m_dtNet As DataTable
    Private m_dtGrossDefault As DataTable
    Private m_dtNetDefault As DataTable
    ''' <summary>
    ''' True only while SetupForm runs, so the flight combo's change event ignores the index set
    ''' during setup.
    ''' </summary>
    Private m_bLoading As Boolean
    Private m_bConfirm As Boolean
    ''' <summary>
    ''' Which place grid opened the last place menu; RightClickPlaceGrid, RightClickPlaceDataTable
    ''' and the menu handlers all choose their side by it.
    ''' </summary>
    Private m_bGrossRightClick As Boolean
    ''' <summary>
    ''' Read-only scoring rows, keyed by ID, that supply the score text and rank of each entry to
    ''' both kinds of grid.
    ''' </summary>
    Private m_dtScoringGross As DataTable
    Private m_dtScoringNet As DataTable
    Private m_nScoreType As TPPScoreType


    ''' <summary>
    ''' Copies the GC checkbox of one grid row back to the table row with the same ID; when the ID
    ''' has no table row nothing is written.
    ''' </summary>
    Private Sub SaveGCFlag(ByVal nRow As Integer, ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByRef dt As DataTable)
        Dim dr As DataRow
        Dim nID As Integer

        nID = PlaceGridID(grd, nRow)
        dr = dt.Rows.Find(nID)
        If dr Is Nothing = False Then
            dr("GC") = PlaceGridGC(grd, nRow)
        End If
    End Sub

    ''' <summary>
    ''' Finds the scoring row by primary key and returns its display text, or Nothing when the ID
    ''' has no scoring row, which leaves the Score cell empty (for example for an empty slot).
    ''' </summary>
    Private Function GetScoreDisplay(ByVal dtScore As DataTable, _
                                        ByVal nID As Integer) As String
        Dim dr As DataRow

        dr = dtScore.Rows.Find(nID)

        If dr Is Nothing = False Then
            Return GetScoreDisplay(dr)
        End If

        Return Nothing

    End Function

    Private Function GetScoreDisplay(ByVal dr As DataRow) As String
        Return (dr(mc_szScoreDisplay).ToString)
    End Function

    ''' <summary>
    ''' Returns False and shows a warning when an active distribution still holds an empty slot. The
    ''' gross check runs first and the net check only when it passed, so at most one warning
    ''' appears.
    ''' </summary>
    Private Function ValidateResults() As Boolean
        Dim bOK As Boolean

        bOK = True

        If m_objDistGross Is Nothing = False Then
            ' Find(0) looks up primary key 0, the ID given to the empty slots that the insert
            ' commands create.
            If m_dtGross.Rows.Find(0) Is Nothing = False Then
                bOK = False
                MessageBox.Show("Please make sure all gross result positions are filled and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If

        If bOK = True Then
            If m_objDistNet Is Nothing = False Then
                If m_dtNet.Rows.Find(0) Is Nothing = False Then
                    bOK = False
                    MessageBox.Show("Please make sure all Net result positions are filled and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            End If
        End If

        ' The trim and AcceptChanges run only when the checks above passed.
        If bOK = True Then
            ' After a successful check, rows ranked beyond the prize count are removed and
            ' AcceptChanges marks the remaining edits of each table as committed.
            If m_dtGross Is Nothing = False Then
                ReduceResultsSize(m_objDistGross, m_dtGross)
                m_dtGross.AcceptChanges()
            End If
            If m_dtNet Is Nothing = False Then
                ReduceResultsSize(m_objDistNet, m_dtNet)
                m_dtNet.AcceptChanges()
            End If
        End If

        Return bOK

    End Function

    ''' <summary>
    ''' Selects the grdAvailable row whose column 0 (the ID) equals the given ID, searching from the
    ''' first data row; a result below Rows.Fixed means no match and the selection is left
    ''' unchanged.
    ''' </summary>
    Private Sub FindAvailableItem(ByVal nID As Integer)
        Dim nRow As Integer

        nRow = grdAvailable.FindRow(nID.ToString, grdAvailable.Rows.Fixed, 0, False, True, False)
        If nRow >= grdAvailable.Rows.Fixed Then
            grdAvailable.Row = nRow
            grdAvailable.Select(nRow, 1, True)
        End If

    End Sub

    ''' <summary>
    ''' For merchandise prizes, or when no cut value is used, removes rows ranked beyond the number
    ''' of prize detail entries while keeping unranked rows. With 5 detail entries and ranks 1, 2, 6
    ''' and Int32.MaxValue, only the rank-6 row is removed. The index advances only when a row is
    ''' kept, because RemoveAt shifts the later rows down into the current position.
    ''' </summary>
    Private Sub ReduceResultsSize(ByVal objDist As CPrizeDistribution, ByRef dt As DataTable)
        Dim nMax As Integer
        Dim nRank As Integer
        Dim nLoop As Integer

        If objDist.Type = TPPPrizeTypes.Merchandise OrElse objDist.CutValueUse = False Then
            nMax = objDist.Detail.Count
            While nLoop < dt.Rows.Count
                With dt.Rows(nLoop)
                    nRank = CInt(.Item("Rank"))
                    If nRank > nMax AndAlso nRank <> Int32.MaxValue Then
                        dt.Rows.RemoveAt(nLoop)
                    Else
                        nLoop += 1
                    End If
                End With
            End While
        End If

    End Sub

    ''' <summary>
    ''' Stores the arguments, lays out the group boxes, builds the scoring and distribution tables,
    ''' configures the grids and fills them, all with m_bLoading True. The default copies are taken
    ''' before AddGCColumn runs, so a restore begins from tables without GC and adds it again
    ''' itself.
    ''' </summary>
    Private Sub SetupForm(ByVal objTPP As TPPMerchandise, ByVal objTournament As CTournament, ByVal objTG As CTeamGroup, ByVal objFlightList As CFlightList, ByVal objDistGross As CPrizeDistribution, ByVal objDistNet As CPrizeDistribution, ByVal nSignificance As TPPMerchandiseSignificance, ByVal nScoreType As TPPScoreType, ByVal dsScoring As DataSet, ByVal dsDistribution As DataSet, ByVal bGC As Boolean)
        Dim bIndiv As Boolean
        Dim nTopMax As Integer
        Dim objItem As CFlightListItem

        m_bLoading = True

        m_objTPP = objTPP
        m_objTournament = objTournament
        m_objFlightList = objFlightList

        m_objDistGross = objDistGross
        m_objDistNet = objDistNet

        m_nSignificance = nSignificance
        m_dsScoring = dsScoring
        m_dsDistribution = dsDistribution

        m_objTG = objTG

        ' The confirmation preference is read once here; afterwards the Confirmations setter keeps
        ' m_bConfirm in step with the stored preference.
        m_bConfirm = Confirmations()
        m_nScoreType = nScoreType
        m_bGC = bGC

        ' Without flights the flight group is hidden and the available group is stretched up into
        ' its space. Otherwise the combo gets one item per flight with the FlightID as its value,
        ' and selecting index 0 does not repopulate yet because m_bLoading is True.
        If objFlightList Is Nothing OrElse objFlightList.Count = 0 Then
            grpFlight.Visible = False
            grpAvailable.Height += grpAvailable.Top - grpFlight.Top
            grpAvailable.Top = grpFlight.Top
        Else
            lblFlightGroup.Text = objFlightList.FlightGroup.Name
            For Each objItem In objFlightList
                cboFlight.AddItem(objItem.Flight.Name, objItem.FlightID.ToString)
            Next
            cboFlight.SelectedIndex = 0
        End If

        ' Height shared by the place groups, from the flight group's top to the button panel. With
        ' both distributions it is halved and reduced by 2, so 400 gives 198 each, and the net
        ' group starts 4 pixels below the gross group. With one distribution its group takes the
        ' whole height.
        nTopMax = pnlButtons.Top - grpFlight.Top

        If Not m_objDistGross Is Nothing AndAlso Not m_objDistNet Is Nothing Then
            grpGross.Top = grpFlight.Top
            nTopMax = nTopMax \ 2
            nTopMax = nTopMax - 2
            grpGross.Height = nTopMax
            grpNet.Top = grpGross.Height + grpGross.Top + 4
            grpNet.Height = nTopMax
        ElseIf Not m_objDistGross Is Nothing Then
            grpGross.Top = grpFlight.Top
            grpGross.Height = nTopMax
        Else
            grpNet.Top = grpFlight.Top
            grpNet.Height = nTopMax
        End If

        ' Loads the lookup GetName reads: tournament players when no team group is given, that
        ' group's teams otherwise.
        If m_objTG Is Nothing Then
            m_objTPlayers = objTournament.Players()
        Else
            m_objTeams = m_objTG.Teams()
        End If
        bIndiv = (Not m_objTG Is Nothing)
        ' The third argument chooses whether the scoring table or the distribution table is taken,
        ' and the fourth chooses gross or net, giving the four tables this form works on.
        m_dtScoringGross = GetScoringDataTable(m_dsScoring, True, True, bIndiv)
        m_dtScoringNet = GetScoringDataTable(m_dsScoring, True, False, bIndiv)

        m_dtGross = GetScoringDataTable(dsDistribution, False, True, bIndiv)
        m_dtNet = GetScoringDataTable(dsDistribution, False, False, bIndiv)

        ' Copies are kept untouched for restores; a distribution that is missing gives no table
        ' and no copy.
        If Not m_dtGross Is Nothing Then
            m_dtGrossDefault = m_dtGross.Copy
        End If
        If Not m_dtNet Is Nothing Then
            m_dtNetDefault = m_dtNet.Copy
        End If

        ' The available grid is configured first, and PopulateGrids fills it only after the place
        ' grids exist, because the fill code reads their columns.
        SetupAvailableGrid()

        ' GC is added to a table before its grid is configured and filled, because
        ' PopulatePlaceGrid reads GC from every row whenever m_bGC is True.
        If Not m_objDistGross Is Nothing Then
            If m_bGC = True Then
                AddGCColumn(m_dtGross)
            End If
            SetupPlaceGrid(grdGross, m_objDistGross, m_dtGross)
        End If
        If Not m_objDistNet Is Nothing Then
            If m_bGC = True Then
                AddGCColumn(m_dtNet)
            End If
            SetupPlaceGrid(grdNet, m_objDistNet, m_dtNet)
        End If

        ' Each group box is visible only when its distribution was passed in.
        grpGross.Visible = Not m_objDistGross Is Nothing
        grpNet.Visible = Not m_objDistNet Is Nothing

        PopulateGrids()

        m_bLoading = False

    End Sub

    ''' <summary>
    ''' Adds a Boolean GC column and sets it True on every existing row; AddToResults does the same
    ''' for rows added later. DataColumnCollection.Add rejects a second column of the same name, so
    ''' this runs once per table, on fresh copies when restoring.
    ''' </summary>
    Private Sub AddGCColumn(ByRef dt As DataTable)
        Dim dr As DataRow

        dt.Columns.Add("GC", GetType(Boolean))
        For Each dr In dt.Rows
            dr("GC") = True
        Next

    End Sub

    ''' <summary>
    ''' Reads the global confirmations preference, default False, each time it is read; setting it
    ''' updates m_bConfirm and the global preference together, which is how both menus' toggles act.
    ''' </summary>
    Private Property Confirmations() As Boolean
        Get
            Return TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.Confirmations, False)
        End Get
        Set(ByVal bValue As Boolean)
            m_bConfirm = bValue
            TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.Confirmations, False) = m_bConfirm
        End Set
    End Property

    ''' <summary>
    ''' Refills the available grid and every active place grid for the currently selected flight and
    ''' puts the cursor on the first data row of each place grid that has one; runs at setup and on
    ''' every flight change.
    ''' </summary>
    Private Sub PopulateGrids()
        PopulateAvailableGrid(m_dtScoringGross, m_dtScoringNet)
        If Not m_objDistGross Is Nothing Then
            PopulatePlaceGrid(grdGross, m_dtGross, m_dtScoringGross)
            If grdGross.Rows.Count > grdGross.Rows.Fixed Then
                grdGross.Row = grdGross.Rows.Fixed
            End If
        End If
        If Not m_objDistNet Is Nothing Then
            PopulatePlaceGrid(grdNet, m_dtNet, m_dtScoringNet)
            If grdNet.Rows.Count > grdNet.Rows.Fixed Then
                grdNet.Row = grdNet.Rows.Fixed
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the player's full name, or the team's display text joined with " / ", or Nothing
    ''' when the ID is not found in the loaded lookup.
    ''' </summary>
    Private Function GetName(ByVal nID As Integer) As String
        Dim objTP As CTournamentPlayer
        Dim objTeam As CTeam

        If m_objTG Is Nothing Then
            objTP = m_objTPlayers.Find(nID, 0)
            If objTP Is Nothing Then
                Return Nothing
            Else
                Return objTP.NameFull
            End If
        Else
            objTeam = m_objTeams.Find(nID)
            If objTeam Is Nothing Then
                Return Nothing
            Else
                Return objTeam.TeamDisplay(0, " / ")
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns -1 when there are no flights, which every filter in this class reads as "all rows";
    ''' otherwise the FlightID stored as the value of the selected combo item.
    ''' </summary>
    Private Function GetFlightID() As Integer

        If cboFlight.Items.Count = 0 Then
            Return -1
        Else
            Return CInt(cboFlight.Value)
        End If

    End Function

    ''' <summary>
    ''' Sizes the grid for every gross scoring row, fills only those in the selected flight and then
    ''' shrinks by the skipped count in nLoop. With 20 scoring rows and 8 of them in another flight,
    ''' 12 data rows remain. Net cells stay empty when the net table has no row for the ID. The last
    ''' sort applied, gross rank or net rank when there is no gross distribution, decides the final
    ''' order.
    ''' </summary>
    Private Sub PopulateAvailableGrid(ByVal dtGross As DataTable, ByVal dtNet As DataTable)
        Dim nFlightID As Integer
        Dim nTotal As Integer
        Dim nLoop As Integer
        Dim szKey As String
        Dim drGross As DataRow
        Dim nID As Integer
        Dim nFlight As Integer
        Dim drNet As DataRow

        With Me.grdAvailable
            .Redraw = False
            .Rows.Count = dtGross.Rows.Count + .Rows.Fixed
            nTotal = .Rows.Fixed
            nFlightID = GetFlightID()
            ' The first primary-key column of the gross scoring table holds the player or team ID
            ' used throughout.
            szKey = dtGross.PrimaryKey(0).ColumnName

            For Each drGross In dtGross.Rows
                nID = CInt(drGross.Item(szKey))
                ' A null FlightID counts as flight 0 here, so such rows appear only when there is
                ' no flight filter or the selected FlightID is 0.
                nFlight = CInt(NullToValue(drGross("FlightID"), 0))
                If nFlightID = -1 OrElse nFlightID = nFlight Then
                    ' Column indexes 0 to 7 follow GARMEREXAvailableColumns.
                    .Item(nTotal, 0) = nID
                    .Item(nTotal, 1) = GetName(nID)
                    .Item(nTotal, 2) = GetScoreDisplay(drGross)
                    .Item(nTotal, 3) = CInt(drGross("SubTotalRankNumeric"))
                    .Item(nTotal, 4) = drGross("SubTotalRank").ToString
                    drNet = dtNet.Rows.Find(nID)
                    If drNet Is Nothing = False Then
                        .Item(nTotal, 5) = GetScoreDisplay(drNet)
                        .Item(nTotal, 6) = CInt(drNet("SubTotalRankNumeric"))
                        .Item(nTotal, 7) = drNet("SubTotalRank").ToString
                    End If
                    nTotal += 1
                Else
                    nLoop += 1
                End If
            Next
            ' Removes the unused rows left at the end, since skipped scoring rows were never
            ' written into the grid.
            .Rows.Count -= nLoop
            .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 2)

            ' Without a gross distribution the gross columns are hidden, so ordering falls to the
            ' hidden net rank column.
            If m_objDistGross Is Nothing Then
                .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 6)
            Else
                .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 3)
            End If
            If .Rows.Count > .Rows.Fixed Then
                .Row = .Rows.Fixed
            End If

            .AutoSizeRows()
            .Redraw = True
        End With

    End Sub

    ''' <summary>
    ''' Rebuilds a place grid from a distribution table for the selected flight, sizing first and
    ''' shrinking by the skipped count afterwards. Each row gets the ranked or unranked style, the
    ''' Overall and LastRound cells are filled only when the table has both OverallDisplay and
    ''' BonusDisplay, and the score comes from the matching scoring table. The final order comes
    ''' from the numeric Place column.
    ''' </summary>
    Private Sub PopulatePlaceGrid(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal dtDistribution As DataTable, ByVal dtScore As DataTable)
        Dim nFlightID As Integer
        Dim nTotal As Integer
        Dim nLoop As Integer
        Dim dr As DataRow
        Dim nFlight As Integer
        Dim nID As Integer
        Dim nRank As Integer
        Dim bShowETP As Boolean
        Dim crRow As C1.Win.C1FlexGrid.CellRange

        With grd
            nFlightID = GetFlightID()
            ' Same test as SetupPlaceGrid uses to show the Overall and LastRound columns, so cells
            ' are filled only when those columns are visible.
            bShowETP = dtDistribution.Columns.Contains("OverallDisplay") AndAlso dtDistribution.Columns.Contains("BonusDisplay")
            .Redraw = False
            .Rows.Count = .Rows.Fixed + dtDistribution.Rows.Count
            nTotal = .Rows.Fixed

            For Each dr In dtDistribution.Rows
                nID = CInt(dr.Item("ID"))
                ' A null FlightID becomes -1 here, so such a row shows only when there are no
                ' flights.
                nFlight = CInt(NullToValue(dr("FlightID"), -1))
                If nFlightID = -1 OrElse nFlightID = nFlight Then
                    .Item(nTotal, CInt(GARMEREXPlaceColumns.ID)) = nID
                    .Item(nTotal, CInt(GARMEREXPlaceColumns.Name)) = GetName(nID)
                    .Item(nTotal, CInt(GARMEREXPlaceColumns.PlaceDisplay)) = CStr(dr.Item("RankDisplay"))
                    nRank = CInt(dr.Item("Rank"))
                    .Item(nTotal, CInt(GARMEREXPlaceColumns.Place)) = nRank
                    .Item(nTotal, CInt(GARMEREXPlaceColumns.Prize)) = CStr(dr.Item("PrizeDisplay"))
                    If bShowETP = True Then
                        .Item(nTotal, CInt(GARMEREXPlaceColumns.Overall)) = CStr(dr.Item("OverallDisplay"))
                        .Item(nTotal, CInt(GARMEREXPlaceColumns.LastRound)) = CStr(dr.Item("BonusDisplay"))
                    End If
                    If m_bGC = True Then
                        .Item(nTotal, CInt(GARMEREXPlaceColumns.GC)) = CBool(dr.Item("GC"))
                    End If
                    ' The style spans every column of the row, so an unranked row is painted like
                    ' a header row across the grid.
                    crRow = .GetCellRange(nTotal, .Cols.Fixed, nTotal, .Cols.Count - 1)
                    If nRank = Int32.MaxValue Then
                        crRow.Style = .Styles(mc_szStyleUnranked)
                    Else
                        crRow.Style = .Styles(mc_szStyleRanked)
                    End If
                    .Item(nTotal, CInt(GARMEREXPlaceColumns.Score)) = GetScoreDisplay(dtScore, nID)
                    nTotal += 1
                Else
                    nLoop += 1
                End If
            Next

            ' Shrinks by the number of rows of other flights so no blank rows stay at the bottom.
            .Rows.Count -= nLoop
            .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, CInt(GARMEREXPlaceColumns.Name))
            .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, CInt(GARMEREXPlaceColumns.Place))
            .AutoSizeRows()
            FlexGrid.Functions.SizeOneColumn(grd, CInt(GARMEREXPlaceColumns.Name))
            .Redraw = True
        End With

    End Sub

    ''' <summary>
    ''' Configures one place grid with row selection, no sorting, dragging or merging, the two named
    ''' styles and nine columns in GARMEREXPlaceColumns order. The grid allows editing only when
    ''' m_bGC is True, and even then every column except GC turns editing off. The Prize column's
    ''' width, alignment and caption follow the distribution's prize type.
    ''' </summary>
    Private Sub SetupPlaceGrid(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal objDist As CPrizeDistribution, ByRef dtResult As DataTable)
        Dim csNormal As C1.Win.C1FlexGrid.CellStyle
        Dim csUnranked As C1.Win.C1FlexGrid.CellStyle
        Dim bShowETP As Boolean

        With grd
            .Redraw = False
            .ExtendLastCol = True
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
            .AllowEditing = m_bGC
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Columns
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None

            .HighLight = C1.Win.C1FlexGrid.HighLightEnum.Always
            With .Styles.Focus
                .BackColor = Drawing.Color.FromKnownColor(Drawing.KnownColor.Highlight)
                .ForeColor = Drawing.Color.FromKnownColor(Drawing.KnownColor.HighlightText)
            End With

            ' Unranked rows take a style based on the fixed-cell style, ranked rows one based on
            ' the normal style.
            csUnranked = .Styles.Add(mc_szStyleUnranked, .Styles.Fixed)
            csNormal = .Styles.Add(mc_szStyleRanked, .Styles.Normal)

            .Rows.Fixed = 1
            .Rows.Count = 1

            ' mc_nColsPlace must equal the member count of GARMEREXPlaceColumns, because the enum
            ' values are used directly as column indexes with no fixed columns.
            .Cols.Count = mc_nColsPlace
            .Cols.Fixed = 0

            With .Cols(CInt(GARMEREXPlaceColumns.ID))
                .DataType = GetType(Integer)
                .Visible = False
                .AllowEditing = False
            End With
            With .Cols(CInt(GARMEREXPlaceColumns.Name))
                .Caption = "Name"
                .DataType = GetType(String)
                .Style.WordWrap = True
                .AllowEditing = False
            End With
            With .Cols(CInt(GARMEREXPlaceColumns.Place))
                .DataType = GetType(Integer)
                .Visible = False
                .AllowEditing = False
            End With
            With .Cols(CInt(GARMEREXPlaceColumns.Score))
                .DataType = GetType(String)
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .Caption = "Score"
                .Width = 35
                .AllowEditing = False
            End With

            With .Cols(CInt(GARMEREXPlaceColumns.PlaceDisplay))
                .DataType = GetType(String)
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .TextAlignFixed = .TextAlign
                .Caption = "Place"
                .Width = 35
                .AllowEditing = False
            End With
            With .Cols(CInt(GARMEREXPlaceColumns.Prize))
                .DataType = GetType(String)

                ' Merchandise prizes are text and get a wide left-aligned column; other prize
                ' types get a narrower right-aligned one.
                If objDist.Type = TPPPrizeTypes.Merchandise Then
                    .Width = 120
                    .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                Else
                    .Width = 70
                    .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                End If

                .Caption = GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(objDist.Type)
                .TextAlignFixed = .TextAlign
                .Style.WordWrap = True
                .AllowEditing = False
            End With
            ' The Overall and LastRound columns are shown only when the result table has both
            ' display columns that PopulatePlaceGrid reads.
            bShowETP = dtResult.Columns.Contains("OverallDisplay") AndAlso dtResult.Columns.Contains("BonusDisplay")
            With .Cols(CInt(GARMEREXPlaceColumns.Overall))
                .DataType = GetType(String)
                .Caption = "Tournament"
                .Width = 65
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .TextAlignFixed = .TextAlign
                .Visible = bShowETP
                .AllowEditing = False
            End With
            With .Cols(CInt(GARMEREXPlaceColumns.LastRound))
                .DataType = GetType(String)
                .Caption = "Low Rd."
                .Width = 45
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .TextAlignFixed = .TextAlign
                .Visible = bShowETP
                .AllowEditing = False
            End With
            With .Cols(CInt(GARMEREXPlaceColumns.GC))
                .DataType = GetType(Boolean)
                .Caption = "GC"
                .Width = 30
                .Visible = m_bGC
                .AllowEditing = True
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                .TextAlignFixed = .TextAlign
            End With
            FlexGrid.Functions.SizeOneColumn(grd, CInt(GARMEREXPlaceColumns.Name))
            .Redraw = True

        End With

    End Sub

    ''' <summary>
    ''' Configures the read-only available grid. Single-column sorting is switched on only so that
    ''' header clicks raise BeforeSort, which does the sorting itself. Gross and net columns are
    ''' shown only for distributions that exist, and the integer rank columns stay hidden as sort
    ''' keys.
    ''' </summary>
    Private Sub SetupAvailableGrid()
        Dim csFocus As C1.Win.C1FlexGrid.CellStyle

        With Me.grdAvailable
            .Redraw = False
            .ExtendLastCol = True
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
            .AllowEditing = False
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Columns
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.SingleColumn
            .HighLight = C1.Win.C1FlexGrid.HighLightEnum.Always
            With .Styles.Focus
                .BackColor = Drawing.Color.FromKnownColor(Drawing.KnownColor.Highlight)
                .ForeColor = Drawing.Color.FromKnownColor(Drawing.KnownColor.HighlightText)
            End With
            .Rows.Fixed = 1
            .Rows.Count = 1

            .Cols.Count = mc_nColsAvailable
            .Cols.Fixed = 0

            With .Cols(CInt(GARMEREXAvailableColumns.ID))
                .DataType = GetType(Integer)
                .Visible = False
            End With
            With .Cols(CInt(GARMEREXAvailableColumns.Name))
                .Caption = "Name"
                .DataType = GetType(String)
                .Style.WordWrap = True
            End With
            With .Cols(CInt(GARMEREXAvailableColumns.Gross))
                .Caption = "Gross"
                .DataType = GetType(String)
                .Width = 35
                .Visible = Not m_objDistGross Is Nothing
            End With
            With .Cols(CInt(GARMEREXAvailableColumns.GrossRank))
                .DataType = GetType(Integer)
                .Visible = False
            End With
            With .Cols(CInt(GARMEREXAvailableColumns.GrossRankDisplay))
                .DataType = GetType(String)
                .Width = 35
                .Caption = "Rank"
                .Visible = Not m_objDistGross Is Nothing
            End With
            With .Cols(CInt(GARMEREXAvailableColumns.Net))
                .Caption = "Net"
                .DataType = GetType(String)
                .Width = 35
                .Visible = Not m_objDistNet Is Nothing
            End With
            With .Cols(CInt(GARMEREXAvailableColumns.NetRank))
                .DataType = GetType(Integer)
                .Visible = False
            End With
            With .Cols(CInt(GARMEREXAvailableColumns.NetRankDisplay))
                .DataType = GetType(String)
                .Width = 35
                .Caption = "Rank"
                .Visible = Not m_objDistNet Is Nothing
            End With

            FlexGrid.Functions.SizeOneColumn(Me.grdAvailable, CInt(GARMEREXAvailableColumns.Name))
            .Redraw = True
        End With

    End Sub

    ''' <summary>
    ''' Has the matching distribution assign prizes to the edited table for the selected flight, the
    ''' third argument being True when a team group is given, then repaints the grid with the
    ''' matching scores. The commands that change ranks or IDs end here, so Prize and PrizeDisplay
    ''' come from AssignPrizes rather than from the edit itself.
    ''' </summary>
    Private Sub RefreshPlaceGrid(ByVal bGross As Boolean, ByRef dt As DataTable, ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim nID As Integer
        Dim dtScore As DataTable

        nID = GetFlightID()
        If bGross Then
            m_objDistGross.AssignPrizes(dt, m_dsScoring, Not m_objTG Is Nothing, bGross, False, nID)
        Else
            m_objDistNet.AssignPrizes(dt, m_dsScoring, Not m_objTG Is Nothing, bGross, False, nID)
        End If

        If bGross Then
            dtScore = m_dtScoringGross
        Else
            dtScore = m_dtScoringNet
        End If

        PopulatePlaceGrid(grd, dt, dtScore)

    End Sub

    ''' <summary>
    ''' Renumbers the ranks of the selected flight, or of the whole table with no flights, as
    ''' competition ranks. Rows are visited in Rank order, so a new value becomes the row's position
    ''' and a repeated value takes the rank given to the first of its group: ranks 1, 3, 3, 7 become
    ''' 1, 2, 2, 4. Unranked rows keep Int32.MaxValue but still use up a position. The prize engine
    ''' then rebuilds RankDisplay.
    ''' </summary>
    Private Sub ReRankResults(ByRef dt As DataTable)
        Dim nRankLast As Integer
        Dim nIDLast As Integer
        Dim nRank As Integer
        Dim nID As Integer
        Dim nFlightID As Integer
        Dim dv As DataView
        Dim drv As DataRowView

        nRankLast = -1
        nRank = 1
        nFlightID = GetFlightID()

        dv = New DataView(dt)
        If nFlightID <> -1 Then
            ' The filter reads "FlightID = n", limiting the renumbering to the selected flight.
            dv.RowFilter = String.Format("{0} = {1}", "FlightID", nFlightID)
        End If
        dv.Sort = "Rank"

        For Each drv In dv
            ' nID holds the row's old rank here, and nIDLast the new rank given to the last
            ' distinct old rank.
            nID = CInt(drv("Rank"))
            If nID <> Int32.MaxValue Then
                If nID <> nRankLast Then
                    drv.Row("Rank") = nRank
                    nRankLast = nID
                    nIDLast = nRank
                Else
                    drv.Row("Rank") = nIDLast
                End If
            End If
            nRank += 1
        Next

        m_objTPP.TPPPrizeEngine.BuildRankDisplay(dt, nFlightID)

    End Sub

    ''' <summary>
    ''' Moves the selected ranked row one step up or down in Rank order. When the row is tied with a
    ''' neighbour its rank changes by 1; otherwise it takes the neighbour's rank, so ranks 1, 2, 3,
    ''' 4 with the last row moved up become 1, 2, 3, 3, a tie. Unranked rows and moves past either
    ''' end change nothing before renumbering, and the moved row is selected again by ID afterwards.
    ''' </summary>
    Private Sub MoveResults(ByVal bGross As Boolean, ByVal dt As DataTable, ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal bUp As Boolean)
        Dim nID As Integer
        Dim dr As DataRow
        Dim nCurrent As Integer
        Dim nRank As Integer
        Dim szKey As String
        Dim dv As DataView
        Dim nLoop As Integer
        Dim nPrev As Integer
        Dim nNext As Integer
        Dim nPrevRank As Integer
        Dim nNextRank As Integer
        Dim nRow As Integer

        If grd.Row < grd.Rows.Fixed Then
            Exit Sub
        End If

        nID = PlaceGridID(grd, grd.Row)
        dr = dt.Rows.Find(nID)
        szKey = dt.PrimaryKey(0).ColumnName

        dv = New DataView(dt)
        dv.Sort = "Rank"
        If dr Is Nothing = False Then
            nLoop = 0
            While nLoop < dv.Count
                ' A linear search for the selected ID gives the row's position in the Rank-sorted
                ' view, from which the neighbours are read.
                If CInt(dv(nLoop).Row(szKey)) = nID Then
                    Exit While
                End If
                nLoop += 1
            End While

            nRank = CInt(dr("Rank"))
            If nRank <> Int32.MaxValue Then
                nPrevRank = Int32.MaxValue
                nNextRank = Int32.MaxValue
                ' A missing neighbour keeps Int32.MaxValue, so it never counts as a tie.
                If nLoop > 0 Then
                    nPrevRank = CInt(dv(nLoop - 1).Item("Rank"))
                End If
                If nLoop < dt.Rows.Count - 1 Then
                    nNextRank = CInt(dv(nLoop + 1).Item("Rank"))
                End If

                If bUp = True AndAlso nLoop > 0 Then
                    If nRank = nNextRank OrElse nRank = nPrevRank Then
                        nRank -= 1
                    Else
                        nRank = nPrevRank
                    End If
                ElseIf bUp = False AndAlso nLoop < dt.Rows.Count - 1 Then
                    If nRank = nNextRank OrElse nRank = nPrevRank Then
                        nRank += 1
                    Else
                        nRank = nNextRank
                    End If
                End If

                dr("Rank") = nRank
                ReRankResults(dt)
                RefreshPlaceGrid(bGross, dt, grd)
                ' The grid was rebuilt and re-sorted, so the moved row is found again by its
                ' hidden ID column.
                nRow = grd.FindRow(nID.ToString, grd.Rows.Fixed, CInt(GARMEREXPlaceColumns.ID), False, True, False)
                grd.Row = nRow
            End If
        End If

    End Sub

    ''' <summary>
    ''' After confirmation, deletes the selected row and closes the gap by moving every ranked row
    ''' below it in the selected flight up one place, so removing rank 2 from 1, 2, 3, 4 leaves 1,
    ''' 2, 3. The message is built from the grid row, and when the ID has no table row nothing is
    ''' changed.
    ''' </summary>
    Private Sub RemoveFromResults(ByVal bGross As Boolean, ByRef dt As DataTable, ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim dr As DataRow
        Dim drLoop As DataRow
        Dim nID As Integer
        Dim szName As String
        Dim sz As StringBuilder
        Dim nRank As Integer
        Dim nFlightID As Integer
        Dim nPlace As Integer

        If grd.Row < grd.Rows.Fixed Then
            MessageBox.Show("Please select an item in the list and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        nID = PlaceGridID(grd, grd.Row)
        szName = PlaceGridName(grd, grd.Row)
        dr = dt.Rows.Find(nID)

        sz = New StringBuilder
        With sz
            .Append("This will remove ")
            .Append(szName)
            .Append(" from the ")
            ' Passing Nothing as the position gives the plain "Gross" or "Net" label.
            .Append(GetPlaceLabel(bGross, Nothing))
            .Append(" results.  Would you like to continue?")
        End With

        If ConfirmAction(sz.ToString) = False Then
            Exit Sub
        End If

        If dr Is Nothing = False Then
            nPlace = CInt(dr("Rank"))
            nFlightID = GetFlightID()
            ' Ranks are shifted before the row is removed, and unranked rows are skipped so they
            ' stay at Int32.MaxValue.
            For Each drLoop In dt.Rows
                nRank = CInt(drLoop("Rank"))
                If nFlightID = -1 OrElse nFlightID = CInt(drLoop("FlightID")) Then
                    If nRank > nPlace AndAlso nRank <> Int32.MaxValue Then
                        nRank -= 1
                        drLoop("Rank") = nRank
                    End If
                End If
            Next

            dt.Rows.Remove(dr)

            ReRankResults(dt)
            RefreshPlaceGrid(bGross, dt, grd)
        End If

    End Sub

    ''' <summary>
    ''' Appends a row with the given ID and rank, setting FlightID only when flights exist. Prize
    ''' and PrizeDisplay stay null until AssignPrizes fills them in RefreshPlaceGrid. The ID is the
    ''' primary key, so each caller first checks with Rows.Find that the ID, or the empty-slot ID 0,
    ''' is not already present.
    ''' </summary>
    Private Sub AddToResults(ByRef dt As DataTable, ByVal nID As Integer, ByVal nRank As Integer)
        Dim dr As DataRow
        Dim nFlightID As Integer

        nFlightID = GetFlightID()

        dr = dt.NewRow()
        dr("ID") = nID
        If nFlightID <> -1 Then
            dr("FlightID") = nFlightID
        End If

        dr("Prize") = System.DBNull.Value
        dr("PrizeDisplay") = System.DBNull.Value
        dr("Rank") = nRank
        dr("RankDisplay") = nRank.ToString

        If m_bGC = True Then
            dr("GC") = True
        End If

        dt.Rows.Add(dr)

    End Sub

    ''' <summary>
    ''' Appends the selected available entry at rank Count+1, so a table of 6 rows gives rank 7,
    ''' which ReRankResults turns into the next free position in the flight, and then selects the
    ''' last grid row. Entries already in the table are refused with a warning.
    ''' </summary>
    Private Sub AddAvailableToResults(ByVal bGross As Boolean, ByRef dt As DataTable, ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim nID As Integer
        Dim nRank As Integer
        Dim sz As StringBuilder

        If grdAvailable.Row < grdAvailable.Rows.Fixed Then
            sz = New StringBuilder
            sz.Append("Please select an available ")
            If m_objTG Is Nothing Then
                sz.Append("player")
            Else
                sz.Append("team")
            End If
            sz.Append(" and try again.")

            MessageBox.Show(sz.ToString, m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            nID = AvailableGridID(grdAvailable.Row)
            ' The ID must not already be in the table, since a second row with the same primary
            ' key would be rejected.
            If dt.Rows.Find(nID) Is Nothing Then
                nRank = dt.Rows.Count + 1
                AddToResults(dt, nID, nRank)
                ReRankResults(dt)
                RefreshPlaceGrid(bGross, dt, grd)
                grd.Row = grd.Rows.Count - 1
            Else
                sz = New StringBuilder
                sz.Append(GetName(nID))
                sz.Append(" already exists in the results.")
                MessageBox.Show(sz.ToString, m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Typed readers of one place-grid cell by column; they expect a data row that
    ''' PopulatePlaceGrid has filled.
    ''' </summary>
    Private Function PlaceGridRank(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Integer) As Integer
        Return CInt(grd.Item(nRow, CInt(GARMEREXPlaceColumns.Place)))
    End Function

    Private Function PlaceGridRankDisplay(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Integer) As String
        Return CStr(grd.Item(nRow, CInt(GARMEREXPlaceColumns.PlaceDisplay)))
    End Function

    Private Function PlaceGridName(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Integer) As String
        Return CStr(grd.Item(nRow, CInt(GARMEREXPlaceColumns.Name)))
    End Function

    Private Function PlaceGridID(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Integer) As Integer
        Return CInt(grd.Item(nRow, CInt(GARMEREXPlaceColumns.ID)))
    End Function

    Private Function PlaceGridGC(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal nRow As Integer) As Boolean
        Return CBool(grd.Item(nRow, CInt(GARMEREXPlaceColumns.GC)))
    End Function

    ''' <summary>
    ''' Reads the hidden ID of a grdAvailable row.
    ''' </summary>
    Private Function AvailableGridID(ByVal nRow As Integer) As Integer
        Return CInt(grdAvailable.Item(nRow, CInt(GARMEREXAvailableColumns.ID)))
    End Function

    ''' <summary>
    ''' Returns True without asking when confirmations are off; otherwise True only when the user
    ''' answers Yes.
    ''' </summary>
    Private Function ConfirmAction(ByVal szMessage As String) As Boolean
        If m_bConfirm = True Then
            If MessageBox.Show(szMessage, m_objTPP.Host.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Builds the available grid's context menu. Each "place into position" item names the selected
    ''' entry and the selected position of that place grid, and shows only when that distribution
    ''' exists and its selected row is not unranked. When a place grid has no data row selected, its
    ''' rank variable keeps the grid's row index and its display text stays Nothing.
    ''' </summary>
    Private Sub SetupAvailablePopupMenu(ByVal objPoint As Point)
        Dim nRankGross As Integer
        Dim nRankNet As Integer
        Dim nID As Integer
        Dim szGrossRank As String
        Dim szNetRank As String
        Dim bGross As Boolean
        Dim bNet As Boolean
        Dim szName As String

        With grdAvailable
            If .Row >= .Rows.Fixed Then
                nID = AvailableGridID(.Row)
            End If
        End With

        With grdGross
            nRankGross = .Row
            If nRankGross >= .Rows.Fixed Then
                szGrossRank = PlaceGridRankDisplay(grdGross, nRankGross)
                nRankGross = PlaceGridRank(grdGross, nRankGross)
            End If
        End With
        With grdNet
            nRankNet = .Row
            If nRankNet >= .Rows.Fixed Then
                szNetRank = PlaceGridRankDisplay(grdNet, nRankNet)
                nRankNet = PlaceGridRank(grdNet, nRankNet)
            End If
        End With

        If grdAvailable.Row >= grdAvailable.Rows.Fixed Then
            szName = GetName(nID)

            ' Each placement item needs its distribution to exist and its selected place row not
            ' to be unranked.
            bGross = (nRankGross <> Int32.MaxValue AndAlso Not m_objDistGross Is Nothing)
            bNet = (nRankNet <> Int32.MaxValue AndAlso Not m_objDistNet Is Nothing)
            mnuRCAvailGross.Text = String.Format("Place {0} into &Gross Position {1}", szName, szGrossRank)
            mnuRCAvailGross.Visible = bGross
            mnuRCAvailNet.Text = String.Format("Place {0} into &Net Position {1}", szName, szNetRank)
            mnuRCAvailNet.Visible = bNet
            mnuRCAvailSep1.Visible = (bGross = True OrElse bNet = True)
            mnuRCAvailConfirmations.Visible = True
            mnuRCAvailConfirmations.Checked = m_bConfirm

            ' Adds the group box position to the grid-relative mouse point so the menu opens where
            ' the user clicked on the form.
            objPoint.Offset(grpAvailable.Left, grpAvailable.Top)
            mnuRCAvailable.Show(Me, objPoint)
        End If

    End Sub

    ''' <summary>
    ''' Replaces the entry in the selected place row with the selected available entry by changing
    ''' only the row's ID, so it keeps that rank. This is allowed when the available entry is
    ''' missing from the table or is there unranked, and then its unranked row is removed first so
    ''' the ID stays unique. An entry already ranked there is refused with a warning.
    ''' </summary>
    Private Sub MoveAvailableToPlace(ByVal bGross As Boolean, ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByRef dtPlace As DataTable)
        Dim nID As Integer
        Dim nPlaceID As Integer
        Dim drResult As DataRow
        Dim drAvailable As DataRow
        Dim szRank As String
        Dim sz As StringBuilder

        If grd.Row < grd.Rows.Fixed OrElse grdAvailable.Row < grdAvailable.Rows.Fixed Then
            Exit Sub
        End If

        nID = AvailableGridID(grdAvailable.Row)
        nPlaceID = PlaceGridID(grd, grd.Row)

        drAvailable = dtPlace.Rows.Find(nID)
        drResult = dtPlace.Rows.Find(nPlaceID)

        If drResult Is Nothing = False Then
            If drAvailable Is Nothing OrElse CInt(drAvailable("Rank")) = Int32.MaxValue Then
                szRank = drResult("RankDisplay").ToString
                If ConfirmAction(String.Format("This will replace {0} with {1} for {2}.  Would you like to continue?", GetName(nPlaceID), GetName(nID), GetPlaceLabel(bGross, szRank))) = True Then
                    If drAvailable Is Nothing = False Then
                        dtPlace.Rows.Remove(drAvailable)
                    End If
                    ' The prize assigned to this row is recalculated by RefreshPlaceGrid, as the
                    ' row now belongs to another entry.
                    drResult.Item("ID") = nID
                    RefreshPlaceGrid(bGross, dtPlace, grd)
                End If
            Else
                sz = New StringBuilder
                sz.Append(GetName(nID))
                sz.Append(" already exists in the ")
                If bGross Then
                    sz.Append("Gross")
                Else
                    sz.Append("Net")
                End If
                sz.Append(" Results.")

                MessageBox.Show(sz.ToString, m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If

    End Sub

    'Right Click menu operations for available grid
    Private Sub mnuRCAvailConfirmations_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCAvailConfirmations.Click
        ' Flipping the property also writes the global preference, so both menus' toggles share
        ' one setting.
        Confirmations() = Not m_bConfirm
    End Sub

    Private Sub mnuRCAvailGross_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCAvailGross.Click
        MoveAvailableToPlace(True, grdGross, m_dtGross)
    End Sub

    Private Sub mnuRCAvailNet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCAvailNet.Click
        MoveAvailableToPlace(False, grdNet, m_dtNet)
    End Sub

    Private Sub grdAvailable_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdAvailable.MouseDown

        ' Right-click first moves the selection to the clicked data row, so the menu describes
        ' that row.
        If grdAvailable.MouseRow >= grdAvailable.Rows.Fixed AndAlso e.Button = MouseButtons.Right Then
            grdAvailable.Row = grdAvailable.MouseRow
            SetupAvailablePopupMenu(New Point(e.X, e.Y))
        End If

    End Sub

    'Right Click menu operations for place grids
    Private Function RightClickPlaceGrid() As C1.Win.C1FlexGrid.C1FlexGrid

        ' These two read m_bGrossRightClick, so they are valid only after SetupPlacePopupMenu has
        ' recorded which grid was clicked.
        If m_bGrossRightClick = True Then
            Return grdGross
        Else
            Return grdNet
        End If

    End Function

    Private Function RightClickPlaceDataTable() As DataTable

        If m_bGrossRightClick = True Then
            Return m_dtGross
        Else
            Return m_dtNet
        End If

    End Function

    ''' <summary>
    ''' Builds "Gross" or "Net", or with a position "Gross Position 3" for szPos "3".
    ''' </summary>
    Private Function GetPlaceLabel(ByVal bGross As Boolean, ByVal szPos As String) As String

        If szPos Is Nothing OrElse szPos.Length = 0 Then
            If bGross = True Then
                Return ("Gross")
            Else
                Return ("Net")
            End If
        Else
            If bGross = True Then
                Return (String.Format("{0} Position {1}", "Gross", szPos))
            Else
                Return (String.Format("{0} Position {1}", "Net", szPos))
            End If
        End If

    End Function

    ''' <summary>
    ''' Builds the place grid's context menu from the selected row and its grid neighbours. Tie
    ''' items compare the numeric Place values: break-tie items need an equal neighbour, create-tie
    ''' items an unequal one. Ranking items are hidden for unranked rows, which get the add item
    ''' instead. Replace needs a selected available entry with a positive ID. The chosen grid is
    ''' recorded last for the click handlers.
    ''' </summary>
    Private Sub SetupPlacePopupMenu(ByVal bGross As Boolean, ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, ByVal objPoint As Point)
        Dim nID As Integer
        Dim nIDAvailable As Integer
        Dim nIDPrev As Integer
        Dim nIDNext As Integer
        Dim nRank As Integer
        Dim nRankPrev As Integer
        Dim nRankNext As Integer
        Dim nRow As Integer
        Dim szName As String
        Dim szNameNext As String
        Dim szNamePrev As String
        Dim szRank As String
        Dim szRankPrev As String
        Dim szRankNext As String
        Dim szPos As String
        Dim bShowSeparator3 As Boolean
        Dim bShowSeparator4 As Boolean

        With grd
            If grd.Row >= grd.Rows.Fixed Then
                nID = PlaceGridID(grd, grd.Row)
                nRank = PlaceGridRank(grd, grd.Row)
                szName = PlaceGridName(grd, grd.Row)
                szRank = PlaceGridRankDisplay(grd, grd.Row)
            End If
            ' A previous row exists only from the second data row on, and a next row only before
            ' the last; a missing neighbour keeps rank 0 and the name "<None>".
            If grd.Row >= (.Rows.Fixed + 1) Then
                nRow = grd.Row - 1
                nIDPrev = PlaceGridID(grd, nRow)
                nRankPrev = PlaceGridRank(grd, nRow)
                szNamePrev = PlaceGridName(grd, nRow)
                szRankPrev = PlaceGridRankDisplay(grd, nRow)
            End If
            If grd.Row < .Rows.Count - 1 Then
                nRow = grd.Row + 1
                nIDNext = PlaceGridID(grd, nRow)
                nRankNext = PlaceGridRank(grd, nRow)
                szNameNext = PlaceGridName(grd, nRow)
                szRankNext = PlaceGridRankDisplay(grd, nRow)
            End If

            If szName Is Nothing OrElse szName.Length = 0 Then
                szName = "<None>"
            End If
            If szNamePrev Is Nothing OrElse szNamePrev.Length = 0 Then
                szNamePrev = "<None>"
            End If
            If szNameNext Is Nothing OrElse szNameNext.Length = 0 Then
                szNameNext = "<None>"
            End If
        End With

        If grdAvailable.Row >= grdAvailable.Rows.Fixed Then
            nIDAvailable = AvailableGridID(grdAvailable.Row)
        End If

        ' Replace is offered only for a ranked row, and only when an available entry with an ID
        ' above 0 is selected.
        If nRank > 0 AndAlso nRank <> Int32.MaxValue AndAlso nIDAvailable > 0 Then
            mnuRCPlaceSep2.Visible = True
            mnuRCPlaceReplace.Visible = True
            mnuRCPlaceReplace.Text = String.Format("Place {0} into {1}", GetName(nIDAvailable), GetPlaceLabel(bGross, szRank))
        Else
            mnuRCPlaceSep2.Visible = False
            mnuRCPlaceReplace.Visible = False
        End If

        If nRank > 0 AndAlso nRank = nRankPrev AndAlso nRank <> Int32.MaxValue Then
            mnuRCPlaceBreakPrev.Text = String.Format("Break Tie between {0} and {1}", szName, szNamePrev)
            mnuRCPlaceBreakPrev.Visible = True
            bShowSeparator3 = True
        Else
            mnuRCPlaceBreakPrev.Visible = False
        End If
        If nRank > 0 AndAlso nRank = nRankNext AndAlso nRank <> Int32.MaxValue Then
            mnuRCPlaceBreakNext.Text = String.Format("Break Tie between {0} and {1}", szName, szNameNext)
            mnuRCPlaceBreakNext.Visible = True
            bShowSeparator3 = True
        Else
            mnuRCPlaceBreakNext.Visible = False
        End If
        ' Tying with the row above needs a rank above 1, so the first place never offers it.
        If nRank > 1 AndAlso nRank <> nRankPrev AndAlso nRank <> Int32.MaxValue Then
            mnuRCPlaceCreatePrev.Text = String.Format("Create Tie between {0} and {1}", szName, szNamePrev)
            mnuRCPlaceCreatePrev.Visible = True
            bShowSeparator3 = True
        Else
            mnuRCPlaceCreatePrev.Visible = False
        End If

        ' Tying with the row below needs that row to exist and be ranked, besides the clicked row
        ' being ranked.
        If nRank > 0 AndAlso nRank <> nRankNext AndAlso _
            nRankNext > 0 AndAlso nRank <> Int32.MaxValue AndAlso nRankNext <> Int32.MaxValue Then
            mnuRCPlaceCreateNext.Text = String.Format("Create Tie between {0} and {1}", szName, szNameNext)
            mnuRCPlaceCreateNext.Visible = True
            bShowSeparator3 = True
        Else
            mnuRCPlaceCreateNext.Visible = False
        End If

        If nRank > 0 AndAlso nRank <> Int32.MaxValue Then
            mnuRCPlaceInsertTie.Text = String.Format("Insert tie for {0}", GetPlaceLabel(bGross, nRank.ToString))
            mnuRCPlaceInsertTie.Visible = True
            bShowSeparator3 = True
        Else
            mnuRCPlaceInsertTie.Visible = False
        End If

        mnuRCPlaceSep3.Visible = bShowSeparator3

        bShowSeparator4 = False
        If nRank > 0 AndAlso nRank <> Int32.MaxValue Then
            szPos = GetPlaceLabel(bGross, szRank)
            mnuRCPlaceInsertPlace.Visible = True
            mnuRCPlaceInsertPlace.Text = String.Format("Insert {0}", GetPlaceLabel(bGross, nRank.ToString))
            mnuRCPlaceDeletePlace.Visible = True
            mnuRCPlaceDeletePlace.Text = String.Format("Delete {0} from Results", szName)
            bShowSeparator4 = True
        Else
            mnuRCPlaceInsertPlace.Visible = False
            mnuRCPlaceDeletePlace.Visible = False
        End If

        mnuRCPlaceSep4.Visible = bShowSeparator4

        ' Unranked rows offer only the add item, which ranks them at the end.
        If nRank = Int32.MaxValue Then
            mnuRCPlaceAdd.Text = String.Format("Add to {0} Results", GetPlaceLabel(bGross, Nothing))
            mnuRCPlaceAdd.Visible = True
            mnuRCPlaceSep5.Visible = True
        Else
            mnuRCPlaceAdd.Visible = False
            mnuRCPlaceSep5.Visible = False
        End If


        ' With flights the restore text warns that all flights are reset, because the default copy
        ' holds every flight's rows.
        If m_objFlightList Is Nothing Then
            mnuRCPlaceRestore.Text = String.Format("Restore {0} Defaults", GetPlaceLabel(bGross, Nothing))
        Else
            mnuRCPlaceRestore.Text = String.Format("Restore {0} Defaults for all flights", GetPlaceLabel(bGross, Nothing))
        End If


        mnuRCPlaceConfirmations.Visible = True
        mnuRCPlaceConfirmations.Checked = m_bConfirm
        ' Set before the menu is shown, so every handler reached from this menu acts on this grid.
        m_bGrossRightClick = bGross

        mnuRCPlace.Show(Me, objPoint)

    End Sub

    ''' <summary>
    ''' Gives an unranked row the rank Count+1, larger than the table's row count, then renumbers
    ''' and refreshes; a row that is already ranked is left unchanged.
    ''' </summary>
    Private Sub RightClickAddToRankings()
        Dim drRC As DataRow
        Dim dtRC As DataTable
        Dim grdRC As C1.Win.C1FlexGrid.C1FlexGrid
        Dim nIDRC As Integer
        Dim nRankExisting As Integer

        grdRC = RightClickPlaceGrid()
        dtRC = RightClickPlaceDataTable()
        nIDRC = PlaceGridID(grdRC, grdRC.Row)
        drRC = dtRC.Rows.Find(nIDRC)
        nRankExisting = CInt(drRC("Rank"))
        If nRankExisting = Int32.MaxValue Then
            drRC.Item("Rank") = dtRC.Rows.Count + 1
            ReRankResults(dtRC)
            RefreshPlaceGrid(m_bGrossRightClick, dtRC, grdRC)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the clicked row at the tied rank and drops every other row of that rank in the
    ''' selected flight by one before renumbering. Ranks 1, 2, 2, 2, 5 with the first 2 clicked
    ''' become 1, 2, 3, 3, 5. Both break-tie menu items call this, so the clicked row wins either
    ''' way; the neighbour named in the menu only decides whether the item shows.
    ''' </summary>
    Private Sub RightClickBreakTies()
        Dim drRC As DataRow
        Dim dtRC As DataTable
        Dim grdRC As C1.Win.C1FlexGrid.C1FlexGrid
        Dim nIDRC As Integer
        Dim nRankExisting As Integer
        Dim nFlightID As Integer
        Dim nRank As Integer
        Dim nID As Integer
        Dim nResult As Integer
        Dim szMsg As Text.StringBuilder
        Dim szRank As String
        grdRC = RightClickPlaceGrid()
        dtRC = RightClickPlaceDataTable()
        nIDRC = PlaceGridID(grdRC, grdRC.Row)

        drRC = dtRC.Rows.Find(nIDRC)
        nRankExisting = CInt(drRC("Rank"))
        szRank = CStr(drRC("RankDisplay"))
        If nRankExisting = Int32.MaxValue Then
            Exit Sub
        End If

        szMsg = New Text.StringBuilder
        With szMsg
            .Append("This will break the tie for ")
            .Append(GetPlaceLabel(m_bGrossRightClick, szRank))
            .Append(".  ")
            .Append(GetName(nIDRC))
            .Append(" will be placed into that position, and all others tied will be dropped one position.  Would you like to continue?")
        End With

        If ConfirmAction(szMsg.ToString) = False Then
            Exit Sub
        End If

        nFlightID = GetFlightID()
        ' drRC is reused as the loop variable; the clicked row is recognised by its ID, nIDRC.
        For Each drRC In dtRC.Rows
            If nFlightID = -1 OrElse nFlightID = CInt(drRC("FlightID")) Then
                nRank = CInt(drRC("Rank"))
                nID = CInt(drRC("ID"))
                If nRank = nRankExisting AndAlso nID <> nIDRC Then
                    drRC("Rank") = nRank + 1
                End If
            End If
        Next
        ReRankResults(dtRC)
        RefreshPlaceGrid(m_bGrossRightClick, dtRC, grdRC)
        nResult = grdRC.FindRow(nIDRC.ToString, grdRC.Rows.Fixed, CInt(GARMEREXPlaceColumns.ID), False, True, False)
        If nResult >= grdRC.Rows.Fixed Then
            grdRC.Row = nResult
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, replaces the clicked side's table in m_dsDistribution with a fresh copy
    ''' of its default, adding GC again when used, and refreshes. The default itself stays
    ''' untouched, so the same restore can be repeated. The field now points at the new table, so
    ''' later edits and ValidateResults work on it.
    ''' </summary>
    Private Sub RightClickPlaceRestore()
        Dim sz As StringBuilder

        sz = New StringBuilder
        With sz
            .Append("This will restore the default ")
            .Append(GetPlaceLabel(m_bGrossRightClick, Nothing))
            .Append(" results.  Would you like to continue?")
        End With

        If ConfirmAction(sz.ToString) = False Then
            Exit Sub
        End If

        If m_bGrossRightClick = True Then
            m_dsDistribution.Tables.Remove(m_dtGross)
            m_dtGross = m_dtGrossDefault.Copy
            If m_bGC = True Then
                AddGCColumn(m_dtGross)
            End If
            m_dsDistribution.Tables.Add(m_dtGross)
        Else
            m_dsDistribution.Tables.Remove(m_dtNet)
            m_dtNet = m_dtNetDefault.Copy
            If m_bGC = True Then
                AddGCColumn(m_dtNet)
            End If
            m_dsDistribution.Tables.Add(m_dtNet)
        End If
        ' The two helpers are read after the field was replaced, so they return the restored
        ' table.
        RefreshPlaceGrid(m_bGrossRightClick, RightClickPlaceDataTable, RightClickPlaceGrid)
    End Sub

    ''' <summary>
    ''' Puts two neighbouring rows into a tie. With bPrevious the clicked row takes the rank of the
    ''' row above it; otherwise the row below takes the clicked row's rank. Ranks 1, 2, 3 with the
    ''' middle row and "next" become 1, 2, 2, which renumbering keeps. Both rows must be ranked, and
    ''' the moved row is selected afterwards.
    ''' </summary>
    Private Sub RightClickCreateTies(ByVal bPrevious As Boolean)
        Dim grdRC As C1.Win.C1FlexGrid.C1FlexGrid
        Dim dtRC As DataTable
        Dim nRowFrom As Integer
        Dim nRowTo As Integer
        Dim nIDFrom As Integer
        Dim szNameFrom As String
        Dim szNameTo As String
        Dim szRankDisplay As String
        Dim nRankFrom As Integer
        Dim nRankTo As Integer
        Dim nResult As Integer
        Dim drFrom As DataRow
        Dim sz As StringBuilder


        grdRC = RightClickPlaceGrid()
        dtRC = RightClickPlaceDataTable()

        With grdRC
            If bPrevious = True Then
                nRowFrom = .Row
                nRowTo = .Row - 1
            Else
                nRowFrom = .Row + 1
                nRowTo = .Row
            End If
        End With

        nIDFrom = PlaceGridID(grdRC, nRowFrom)
        szNameFrom = PlaceGridName(grdRC, nRowFrom)
        szNameTo = PlaceGridName(grdRC, nRowTo)
        szRankDisplay = PlaceGridRankDisplay(grdRC, nRowTo)

        nRankTo = PlaceGridRank(grdRC, nRowTo)
        nRankFrom = PlaceGridRank(grdRC, nRowFrom)

        If nRankFrom <> Int32.MaxValue AndAlso nRankTo <> Int32.MaxValue Then

            sz = New StringBuilder
            With sz
                .Append("This will move ")
                .Append(szNameFrom)
                .Append(" into a tie with ")
                .Append(szNameTo)
                .Append(" for ")
                .Append(GetPlaceLabel(m_bGrossRightClick, szRankDisplay))
                .Append(".  Would you like to continue?")
            End With

            If ConfirmAction(sz.ToString) = True Then
                drFrom = dtRC.Rows.Find(nIDFrom)
                drFrom("Rank") = nRankTo
                ReRankResults(dtRC)
                RefreshPlaceGrid(m_bGrossRightClick, dtRC, grdRC)
                nResult = grdRC.FindRow(nIDFrom.ToString, grdRC.Rows.Fixed, CInt(GARMEREXPlaceColumns.ID), False, True, False)
                If nResult >= grdRC.Rows.Fixed Then
                    grdRC.Row = nResult
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Adds an empty slot with ID 0 at the clicked row's rank, tying it with that row, and selects
    ''' the slot. ID 0 is a primary key value, so only one empty slot can exist per table, and
    ''' ValidateResults blocks OK until the slot is filled or removed.
    ''' </summary>
    Private Sub RightClickPlaceInsertTie()
        Dim grdRC As C1.Win.C1FlexGrid.C1FlexGrid
        Dim dtRC As DataTable
        Dim drRC As DataRow
        Dim nRank As Integer
        Dim szMsg As String
        Dim nResult As Integer

        dtRC = RightClickPlaceDataTable()
        grdRC = RightClickPlaceGrid()
        ' An existing empty slot is refused first, because a second row with ID 0 would break the
        ' primary key.
        drRC = dtRC.Rows.Find(0)
        If drRC Is Nothing = False Then
            MessageBox.Show(String.Format("An empty slot already exists in {0}.  Please use or remove that slot and try again.", GetPlaceLabel(m_bGrossRightClick, Nothing)), m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            nRank = PlaceGridRank(grdRC, grdRC.Row)
            If nRank <> Int32.MaxValue Then
                szMsg = String.Format("This will add an additional tie for {0}.  Would you like to continue?", GetPlaceLabel(m_bGrossRightClick, nRank.ToString))
                If ConfirmAction(szMsg) Then
                    AddToResults(dtRC, 0, nRank)
                    ReRankResults(dtRC)
                    RefreshPlaceGrid(m_bGrossRightClick, dtRC, grdRC)
                    nResult = grdRC.FindRow("0", grdRC.Rows.Fixed, CInt(GARMEREXPlaceColumns.ID), False, True, False)
                    If nResult >= grdRC.Rows.Fixed Then
                        grdRC.Row = nResult
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves every ranked row at or below the clicked rank in the selected flight down one position
    ''' and puts an empty slot at that rank, so ranks 1, 2, 3 with rank 2 clicked become 1, 3, 4
    ''' plus a slot at 2. Only one empty slot may exist, as in the insert-tie command.
    ''' </summary>
    Private Sub RightClickPlaceInsertPlace()
        Dim dtRC As DataTable
        Dim grdRC As C1.Win.C1FlexGrid.C1FlexGrid
        Dim drRC As DataRow
        Dim nID As Integer
        Dim nRank As Integer
        Dim szPlace As String
        Dim sz As StringBuilder
        Dim nFlightID As Integer
        Dim nRankExisting As Integer
        Dim nResult As Integer

        dtRC = RightClickPlaceDataTable()
        grdRC = RightClickPlaceGrid()

        drRC = dtRC.Rows.Find(0)
        If drRC Is Nothing Then
            With grdRC
                If grdRC.Row >= .Rows.Fixed Then
                    nID = PlaceGridID(grdRC, grdRC.Row)
                    nRank = PlaceGridRank(grdRC, grdRC.Row)
                    szPlace = PlaceGridRankDisplay(grdRC, grdRC.Row)
                    If nRank <> Int32.MaxValue Then
                        sz = New StringBuilder
                        With sz
                            .Append("This will insert ")
                            .Append(GetPlaceLabel(m_bGrossRightClick, nRank.ToString))
                            .Append(".  All positions equal to or below ")
                            .Append(nRank.ToString)
                            .Append(" will be moved down one position.  Would you like to continue?")
                        End With

                        If ConfirmAction(sz.ToString) = True Then
                            nFlightID = GetFlightID()
                            For Each drRC In dtRC.Rows
                                nRankExisting = CInt(drRC("Rank"))
                                ' Only rows of the selected flight shift, and unranked rows stay
                                ' at Int32.MaxValue.
                                If nFlightID = -1 OrElse nFlightID = CInt(drRC("FlightID")) Then
                                    If nRankExisting >= nRank AndAlso nRankExisting <> Int32.MaxValue Then
                                        nRankExisting += 1
                                        drRC("Rank") = nRankExisting
                                    End If
                                End If
                            Next
                            AddToResults(dtRC, 0, nRank)
                            ReRankResults(dtRC)
                            RefreshPlaceGrid(m_bGrossRightClick, dtRC, grdRC)
                            nResult = grdRC.FindRow("0", grdRC.Rows.Fixed, CInt(GARMEREXPlaceColumns.ID), False, True, False)
                            If nResult >= grdRC.Rows.Fixed Then
                                grdRC.Row = nResult
                            End If
                        End If
                    End If
                End If
            End With
        Else
            MessageBox.Show(String.Format("An empty slot already exists in {0}.  Please use or remove that slot and try again.", GetPlaceLabel(m_bGrossRightClick, Nothing)), m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End If
    End Sub

    Private Sub grdGross_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdGross.MouseDown

        ' The row is selected before the menu is built so the menu reads the clicked row, and the
        ' point is offset by the group box position to form coordinates.
        If e.Button = MouseButtons.Right AndAlso grdGross.MouseRow >= grdGross.Rows.Fixed Then
            grdGross.Row = grdGross.MouseRow
            Dim objPoint As New Point(e.X, e.Y)
            objPoint.Offset(grpGross.Left, grpGross.Top)
            SetupPlacePopupMenu(True, grdGross, objPoint)
        End If

    End Sub

    Private Sub grdNet_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdNet.MouseDown

        ' Same as the gross handler, with the net grid, group and side.
        If e.Button = MouseButtons.Right AndAlso grdNet.MouseRow >= grdNet.Rows.Fixed Then
            grdNet.Row = grdNet.MouseRow
            Dim objPoint As New Point(e.X, e.Y)
            objPoint.Offset(grpNet.Left, grpNet.Top)
            SetupPlacePopupMenu(False, grdNet, objPoint)
        End If

    End Sub

    Private Sub mnuRCPlaceBreakPrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCPlaceBreakPrev.Click
        ' Both break-tie items lead to the same method, which always keeps the clicked row in the
        ' position.
        RightClickBreakTies()
    End Sub

    Private Sub mnuRCPlaceBreakNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCPlaceBreakNext.Click
        RightClickBreakTies()
    End Sub

    Private Sub mnuRCPlaceCreatePrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCPlaceCreatePrev.Click
        RightClickCreateTies(True)
    End Sub
    Private Sub mnuRCPlaceCreateNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCPlaceCreateNext.Click
        RightClickCreateTies(False)
    End Sub

    Private Sub mnuRCPlaceInsertTie_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCPlaceInsertTie.Click
        RightClickPlaceInsertTie()
    End Sub

    Private Sub mnuRCPlaceInsertPlace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCPlaceInsertPlace.Click
        RightClickPlaceInsertPlace()
    End Sub

    Private Sub mnuRCPlaceDeletePlace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCPlaceDeletePlace.Click
        ' Delete from the menu reuses the button path, with side, table and grid taken from the
        ' last right-click.
        RemoveFromResults(m_bGrossRightClick, RightClickPlaceDataTable, RightClickPlaceGrid)
    End Sub

    Private Sub mnuRCPlaceRestore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCPlaceRestore.Click
        RightClickPlaceRestore()
    End Sub

    Private Sub mnuRCPlaceReplace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCPlaceReplace.Click
        ' Replace from the place menu uses the same method as the available grid's menu, targeting
        ' the right-clicked grid's selected row.
        MoveAvailableToPlace(m_bGrossRightClick, RightClickPlaceGrid(), RightClickPlaceDataTable())
    End Sub

    Private Sub mnuRCPlaceConfirmations_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCPlaceConfirmations.Click
        Confirmations() = Not m_bConfirm
    End Sub

    Private Sub mnuRCPlaceAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCPlaceAdd.Click
        RightClickAddToRankings()
    End Sub

    Private Sub grdGross_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdGross.AfterEdit
        ' Only the GC column is editable, so only its edits are copied back to the table.
        If e.Col = CInt(GARMEREXPlaceColumns.GC) Then
            SaveGCFlag(e.Row, grdGross, m_dtGross)
        End If
    End Sub

    Private Sub grdNet_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdNet.AfterEdit
        If e.Col = CInt(GARMEREXPlaceColumns.GC) Then
            SaveGCFlag(e.Row, grdNet, m_dtNet)
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' The form closes with OK only when validation passed, which also trims the tables and
        ' commits their changes.
        If ValidateResults() = True Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Cancel closes without validating; edits already written to the tables are not undone
        ' here.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Replaces the grid's own sort. Clicking the same column again flips the direction, and since
    ''' m_bColSort starts False the first sort is descending. Gross and net columns sort by name,
    ''' then by hidden numeric rank, so the rank sort decides the final order; Name sorts alone, and
    ''' other columns only move the sort glyph. e.Cancel stops the built-in sort.
    ''' </summary>
    Private Sub grdAvailable_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdAvailable.BeforeSort

        Dim col As GARMEREXAvailableColumns
        Dim nSort As C1.Win.C1FlexGrid.SortFlags

        col = CType(e.Col, GARMEREXAvailableColumns)
        If col = m_nCol Then
            m_bColSort = Not m_bColSort
        End If

        If m_bColSort Then
            nSort = C1.Win.C1FlexGrid.SortFlags.Ascending
        Else
            nSort = C1.Win.C1FlexGrid.SortFlags.Descending
        End If
        m_nCol = col

        With grdAvailable
            Select Case col
                Case GARMEREXAvailableColumns.Gross, GARMEREXAvailableColumns.GrossRankDisplay   ' gross selected; sort...
                    .Sort(nSort, CInt(GARMEREXAvailableColumns.Name))
                    .Sort(nSort, CInt(GARMEREXAvailableColumns.GrossRank))

                Case GARMEREXAvailableColumns.Net, GARMEREXAvailableColumns.NetRankDisplay     ' net selected; sort...
                    .Sort(nSort, CInt(GARMEREXAvailableColumns.Name))
                    .Sort(nSort, CInt(GARMEREXAvailableColumns.NetRank))

                Case GARMEREXAvailableColumns.Name     ' name selected; sort...
                    .Sort(nSort, CInt(GARMEREXAvailableColumns.Name))

            End Select
            .ShowSortAt(nSort, CInt(col))
        End With

        e.Cancel = True

    End Sub

    Private Sub cmdGrossAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrossAdd.Click
        ' The add, remove, up and down buttons pass the side, its table and its grid to the shared
        ' methods.
        AddAvailableToResults(True, m_dtGross, grdGross)
    End Sub

    Private Sub cmdNetAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNetAdd.Click
        AddAvailableToResults(False, m_dtNet, grdNet)
    End Sub

    Private Sub cmdGrossRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrossRemove.Click
        RemoveFromResults(True, m_dtGross, grdGross)
    End Sub

    Private Sub cmdNetRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNetRemove.Click
        RemoveFromResults(False, m_dtNet, grdNet)
    End Sub

    Private Sub cmdGrossUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrossUp.Click
        MoveResults(True, m_dtGross, grdGross, True)
    End Sub

    Private Sub cmdGrossDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrossDown.Click
        MoveResults(True, m_dtGross, grdGross, False)
    End Sub

    Private Sub cmdNetUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNetUp.Click
        MoveResults(False, m_dtNet, grdNet, True)
    End Sub

    Private Sub cmdNetDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNetDown.Click
        MoveResults(False, m_dtNet, grdNet, False)
    End Sub

    Private Sub cboFlight_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFlight.SelectedIndexChanged
        ' Skipped during setup; afterwards a flight change refills every grid for the new flight.
        If m_bLoading = True Then
            Exit Sub
        End If
        PopulateGrids()
    End Sub

    ''' <summary>
    ''' Up, down and remove are enabled only while a ranked row is selected; moving onto a non-data
    ''' row leaves them as they were.
    ''' </summary>
    Private Sub grdGross_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdGross.RowColChange
        Dim nRank As Integer
        Dim bEnable As Boolean

        With grdGross
            If .Row >= .Rows.Fixed Then
                nRank = PlaceGridRank(grdGross, .Row)
                bEnable = (nRank <> Int32.MaxValue)
                cmdGrossDown.Enabled = bEnable
                cmdGrossUp.Enabled = bEnable
                cmdGrossRemove.Enabled = bEnable
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same enabling rule as the gross grid, applied to the net buttons.
    ''' </summary>
    Private Sub grdNet_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdNet.RowColChange
        Dim nRank As Integer
        Dim bEnable As Boolean

        With grdNet
            If .Row >= .Rows.Fixed Then
                nRank = PlaceGridRank(grdNet, .Row)
                bEnable = (nRank <> Int32.MaxValue)
                cmdNetDown.Enabled = bEnable
                cmdNetUp.Enabled = bEnable
                cmdNetRemove.Enabled = bEnable
            End If
        End With
    End Sub

    ''' <summary>
    ''' Selects in the available grid the entry of the selected gross row, when that ID is listed
    ''' there.
    ''' </summary>
    Private Sub cmdGrossFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrossFind.Click
        If grdGross.Row >= grdGross.Rows.Fixed Then
            FindAvailableItem(PlaceGridID(grdGross, grdGross.Row))
        End If
    End Sub

    ''' <summary>
    ''' Same as the gross find, for the selected net row.
    ''' </summary>
    Private Sub cmdNetFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNetFind.Click
        If grdNet.Row >= grdNet.Rows.Fixed Then
            FindAvailableItem(PlaceGridID(grdNet, grdNet.Row))
        End If
    End Sub

End Class
