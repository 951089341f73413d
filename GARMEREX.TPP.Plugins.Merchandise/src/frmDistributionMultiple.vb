' Builds a season-long points table from several tournaments. The user picks tournaments into a
' grid, and each row can override the form-level score type, tie break, distribution, rounds,
' flight and manual ranking; a cell holding "<None>" follows the form-level choice. On validation
' each row is scored and run through its prize distribution, optionally adjusted by hand, and the
' per-tournament tables go with the bonus table to the prize engine for the season total, which
' Data returns. Form and grid choices can be saved as named setups and reloaded; m_bChanges tracks
' unsaved edits and m_bLoading suppresses the save prompt while values are set in code.
Imports System.Collections.Specialized
Imports System.ComponentModel
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.FlexGrid
Imports GARMEREX.Infrastructure.Reports
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Scoring
Imports GARMEREX.TPP.Scoring.OptionForms
Imports GARMEREX.TPP.Scoring.PostProcess
Public Class frmDistributionMultiple
    Inherits GARMEREX.Infrastructure.Reports.frmReportCriteria
    ''' <summary>
    ''' Each member's value is the grid column index it names, so the order here fixes the column
    ''' layout and must match mc_nCols (ten members, ten columns). RoundObject and FlightObject are
    ''' hidden columns holding the objects whose text RoundDisplay and Flight show.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        ID
        Name
        RoundObject
        RoundDisplay
        ScoreType
        TieBreakMethod
        DistributionType
        ManualRankDistribution
        Flight
        FlightObject
    End Enum

    ''' <summary>
    ''' How many season rows to report; GetLeaderboardValue turns the choice into the count passed
    ''' to the season total: All gives 0, Distribution the overall distribution's detail count, TopX
    ''' the number typed in txtTop.
    ''' </summary>
    Private Enum ReduceResults
        <Description("Display All")>
        All
        <Description("Display Only In Distribution")>
        Distribution
        <Description("Display Top X")>
        TopX
    End Enum
    Private m_objTPP As TPPMerchandise
    Private m_bReport As Boolean
    Private m_objDistList As CPrizeDistributions
    ''' <summary>
    ''' Format of score-type combo keys and grid cells, the TPPScoreType name then the gross/net
    ''' name, e.g. "Stableford:NetOnly"; GroupScoringEnums splits it at the colon.
    ''' </summary>
    Private Const mc_szGroupScoringFormat As String = "{0}:{1}"
    ''' <summary>
    ''' Text shown in the grid's combo columns for cells storing "&lt;None&gt;", i.e. rows that
    ''' follow the form-level setting.
    ''' </summary>
    Private Const mc_szDefault As String = "<Default>"
    ''' <summary>
    ''' Count put into txtTop when Top X is chosen and no positive count is present.
    ''' </summary>
    Private Const mc_nTopDefault As Integer = 10
    Private m_objTournaments As CTournaments
    ''' <summary>
    ''' Progress bookkeeping for CalculatePoints: the start percent of the current tournament, the
    ''' share each tournament gets of 95 percent, and the tournament name shown with the bar.
    ''' </summary>
    Private m_dblProgressStartPct As Double
    Private m_dblProgressPctSize As Double
    Private m_szProgressText As String
    Private m_objReport As CReport
    ''' <summary>
    ''' Result of the last successful ValidateForm, returned by Data.
    ''' </summary>
    Private m_dsPoints As DataSet
    Private m_objSetups As CSeasonPointsSetups
    ''' <summary>
    ''' Setup currently loaded or last saved; Nothing means the next save creates a new named setup.
    ''' </summary>
    Private m_objSetup As CSeasonPointsSetup
    ''' <summary>
    ''' Marks unsaved edits; drives Save and Undo enabling and the save prompt.
    ''' </summary>
    Private m_bChanges As Boolean
    ''' <summary>
    ''' True while values are set in code, so PromptChanges skips its question.
    ''' </summary>
    Private m_bLoading As Boolean
    ''' <summary>
    ''' Bonus table with its prize type and decimal places, edited through cmdBonus and stored with
    ''' a setup; the defaults are points with 3 decimals.
    ''' </summary>
    Private m_dtBonus As DataTable
    Private m_nBonusPrizeType As TPPPrizeTypes
    Private m_nBonusDecimalPlaces As Integer
    ''' <summary>
    ''' Must equal the number of GARMEREXGridColumns members.
    ''' </summary>
    Private Const mc_nCols As Integer = 10

    Public Sub New(ByVal objTPP As TPPMerchandise, ByVal bReport As Boolean)
        InitializeComponent()
        SetupForm(objTPP, bReport)
    End Sub
    ''' <summary>
    ''' The combos are filled before SetupGrid because BuildLIFromCombo copies their items into the
    ''' grid's column maps.
    ''' </summary>
    Private Overloads Sub SetupForm(ByVal objTPP As TPPMerchandise, ByVal bReport As Boolean)

        Dim objSetup As CSeasonPointsSetup
        SetWaitCursor(True)
        ' Handlers such as cboDist_SelectedIndexChanged may set the change flag while the combos
        ' are filled; m_bLoading keeps PromptChanges quiet and SetChangesFlag(False) at the end
        ' resets the flag.
        m_bLoading = True
        Me.grdTournament.Rows.Count = Me.grdTournament.Rows.Fixed
        m_objTPP = objTPP
        m_bReport = bReport
        m_objDistList = objTPP.TPPPrizeEngine.Distributions
        m_objTournaments = objTPP.TPPEngine.Tournaments
        m_objSetups = objTPP.TPPPrizeEngine.SeasonPointsSetups
        m_dtBonus = CSeasonPointsSetup.BonusDataTable
        m_nBonusDecimalPlaces = 3
        m_nBonusPrizeType = TPPPrizeTypes.Points

        Me.cboHCP.LoadFromEnum(GetType(TPPHandicapMethod), True)
        ' Match play is not offered as a handicap method here.
        Me.cboHCP.RemoveItem(TPPHandicapMethod.MatchPlay.ToString)
        PopulateTieBreakMethod(Me.cboTieBreak)
        PopulateComboScoreType()

        ' The overall combo starts with a none entry and lists every distribution; the per-row
        ' combo lists only distributions whose type is not Dollars, so cboDist can be empty, which
        ' blocks IsOK.
        Me.cboOverall.AddItem(gc_szNone, CStr(gc_nNone))

        For Each objDist As CPrizeDistribution In m_objDistList
            If objDist.Type <> TPPPrizeTypes.Dollars Then Me.cboDist.AddItem(objDist.Name, objDist.PrizeDistributionID.ToString)
            Me.cboOverall.AddItem(objDist.Name, objDist.PrizeDistributionID.ToString)

        Next objDist

        ' Both default to their first entry; for cboOverall that is the none entry.
        If Me.cboDist.Items.Count > 0 Then Me.cboDist.SelectedIndex = 0
        If Me.cboOverall.Items.Count > 0 Then Me.cboOverall.SelectedIndex = 0
        Me.cboReduce.LoadFromEnum(GetType(ReduceResults), True)

        SetupGrid()

        With Me.cboSetup
            .AddItem(gc_szNew, CStr(gc_nNew))
            For Each objSetup In m_objSetups
                .AddItem(objSetup.Name, objSetup.SeasonPointsID.ToString)
            Next objSetup
            ' Starts on the new-setup entry, so nothing is loaded until the user picks a stored
            ' setup.
            .Value = CStr(gc_nNew)
        End With
        SetChangesFlag(False)
        m_bLoading = False
        SetWaitCursor(False)

    End Sub
    ''' <summary>
    ''' Every change to the flag re-evaluates the OK, Save and Undo buttons.
    ''' </summary>
    Private Sub SetChangesFlag(ByVal bSet As Boolean)
        m_bChanges = bSet
        EnableOK()
    End Sub
    ''' <summary>
    ''' Precondition for running or saving: at least one tournament row below the header and at
    ''' least one per-row distribution to choose from.
    ''' </summary>
    Private Function IsOK() As Boolean
        Return Me.grdTournament.Rows.Count > Me.grdTournament.Rows.Fixed AndAlso _
            Me.cboDist.Items.Count > 0
    End Function
    Private Sub EnableOK()
        Dim bOK As Boolean = IsOK()
        ' Top X also needs a positive count; e.g. txtTop holding "0" or "abc" gives 0 and keeps OK
        ' disabled.
        Me.cmdOK.Enabled = bOK AndAlso (GetReduceResults() <> ReduceResults.TopX OrElse GetLeaderboardValue() > 0)
        Me.cmdSave.Enabled = bOK AndAlso m_bChanges
        Me.cmdUndo.Enabled = bOK AndAlso m_bChanges
    End Sub
    ''' <summary>
    ''' Each item's key is the ScoreType:GrossNet pair, so one combo chooses both values;
    ''' GetScoreType and GetGrossAndNet read the two halves back.
    ''' </summary>
    Private Sub PopulateComboScoreType()
        With Me.cboTypeOfScore
            .AddItem("Gross", String.Format(mc_szGroupScoringFormat, TPPScoreType.GrossNet.ToString, GroupScoringGrossNetInfo.GrossOnly.ToString))
            .AddItem("Net", String.Format(mc_szGroupScoringFormat, TPPScoreType.GrossNet.ToString, GroupScoringGrossNetInfo.NetOnly.ToString))
            .AddItem("Stableford - Gross", String.Format(mc_szGroupScoringFormat, TPPScoreType.Stableford.ToString, GroupScoringGrossNetInfo.GrossOnly.ToString))
            .AddItem("Stableford - Net", String.Format(mc_szGroupScoringFormat, TPPScoreType.Stableford.ToString, GroupScoringGrossNetInfo.NetOnly.ToString))
            .AddItem("Chicago - Gross", String.Format(mc_szGroupScoringFormat, TPPScoreType.Chicago.ToString, GroupScoringGrossNetInfo.GrossOnly.ToString))
            .AddItem("Chicago - Net", String.Format(mc_szGroupScoringFormat, TPPScoreType.Chicago.ToString, GroupScoringGrossNetInfo.NetOnly.ToString))
            .SelectedIndex = 0
        End With

    End Sub
    Private Function GroupScoringValue(ByVal nScoreType As TPPScoreType, ByVal nGrossNet As GroupScoringGrossNetInfo) As String
        Return String.Format(mc_szGroupScoringFormat, nScoreType.ToString, nGrossNet.ToString)
    End Function
    ''' <summary>
    ''' Maps a gross flag to the pair form: True gives GrossOnly, False NetOnly, e.g. (Chicago,
    ''' False) yields "Chicago:NetOnly".
    ''' </summary>
    Private Function GroupScoringValue(ByVal nScoreType As TPPScoreType, ByVal bGross As Boolean) As String
        Dim nGN As GroupScoringGrossNetInfo

        If bGross Then
            nGN = GroupScoringGrossNetInfo.GrossOnly
        Else
            nGN = GroupScoringGrossNetInfo.NetOnly
        End If

        Return GroupScoringValue(nScoreType, nGN)

    End Function
    ''' <summary>
    ''' Builds a grid DataMap from a combo, key being the stored cell value and value the text
    ''' shown. A "&lt;None&gt;" key mapped to "&lt;Default&gt;" comes first so an override cell can
    ''' be set back to following the form setting.
    ''' </summary>
    Private Function BuildLIFromCombo(ByVal cbo As GARMEREXComboBox) As ListDictionary
        Dim objItem As CItem
        Dim objList As New ListDictionary

        objList.Add("<None>", mc_szDefault)
        For Each objItem In cbo.Items
            objList.Add(objItem.Key, objItem.Text)
        Next
        Return objList
    End Function
    ''' <summary>
    ''' Lays out the ten grid columns by GARMEREXGridColumns index. There is one fixed header row
    ''' and no fixed column, so data rows start at Rows.Fixed (1) and column 0 is the hidden ID.
    ''' </summary>
    Private Sub SetupGrid()
        Dim col As C1.Win.C1FlexGrid.Column

        With Me.grdTournament
            .Redraw = False
            .ExtendLastCol = True
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
            .AllowEditing = True
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Columns
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
            .HighLight = C1.Win.C1FlexGrid.HighLightEnum.Always

            .AutoResize = True
            .Rows.Fixed = 1
            .Rows.Count = 1
            .Cols.Count = mc_nCols
            .Cols.Fixed = 0
            col = .Cols(GARMEREXGridColumns.ID)
            col.DataType = GetType(Integer)
            col.Visible = False

            col = .Cols(GARMEREXGridColumns.Name)
            col.Caption = "Tournament"
            col.DataType = GetType(String)
            col.AllowEditing = False
            col.Style.WordWrap = True

            col = .Cols(GARMEREXGridColumns.ScoreType)
            col.Caption = "Score Type"
            col.DataType = GetType(String)
            col.DataMap = BuildLIFromCombo(Me.cboTypeOfScore)
            col.Width = 100
            col.Style.WordWrap = True

            col = .Cols(GARMEREXGridColumns.TieBreakMethod)
            col.Caption = "Tie Break"
            col.DataType = GetType(String)
            col.DataMap = BuildLIFromCombo(Me.cboTieBreak)
            col.Width = 80
            col.Style.WordWrap = True

            col = .Cols(GARMEREXGridColumns.DistributionType)
            col.Caption = "Distribution"
            col.DataType = GetType(String)
            col.DataMap = BuildLIFromCombo(Me.cboDist)
            col.Width = 100
            col.Style.WordWrap = True

            col = .Cols(GARMEREXGridColumns.RoundObject)
            col.DataType = GetType(CRounds)
            col.Visible = False
            col.Style.WordWrap = True

            col = .Cols(GARMEREXGridColumns.RoundDisplay)
            col.DataType = GetType(String)
            col.Width = 80
            col.Caption = "Rounds"
            ' An ellipsis combo list gives the cell a button; CellButtonClick opens the rounds
            ' dialog for it.
            col.ComboList = "..."
            col.Style.WordWrap = True

            col = .Cols(GARMEREXGridColumns.ManualRankDistribution)
            col.DataType = GetType(Boolean)
            col.Width = 50
            col.Caption = "Manual?"

            col = .Cols(GARMEREXGridColumns.Flight)
            col.DataType = GetType(String)
            col.Width = 100
            col.Caption = "Flight"
            ' Same button mechanism; CellButtonClick opens the flight picker.
            col.ComboList = "..."
            col.Style.WordWrap = True

            col = .Cols(GARMEREXGridColumns.FlightObject)
            col.DataType = GetType(CFlight)
            col.Visible = False

            SizeOneColumn(Me.grdTournament, GARMEREXGridColumns.Name)
            .Redraw = True
        End With
    End Sub
    ''' <summary>
    ''' Like the other GetGrid helpers, returns the type's default (Nothing here) for a row that is
    ''' not a data row.
    ''' </summary>
    Private Function GetGridFlight(ByVal nRow As Integer) As CFlight
        With Me.grdTournament
            If nRow >= .Rows.Fixed AndAlso nRow < .Rows.Count Then
                Return CType(.Item(nRow, GARMEREXGridColumns.FlightObject), CFlight)
            End If
        End With
    End Function
    Private Function GetGridTournamentID(ByVal nRow As Integer) As Integer
        With Me.grdTournament

            If nRow >= .Rows.Fixed AndAlso nRow < .Rows.Count Then
                Return CInt(.Item(nRow, GARMEREXGridColumns.ID))
            End If

        End With
    End Function
    Private Function GetGridTournament(ByVal nRow As Integer) As CTournament
        With Me.grdTournament
            If nRow >= .Rows.Fixed AndAlso nRow < .Rows.Count Then
                ' The row keeps only the ID; the tournament object comes from the shared
                ' tournament collection.
                Return m_objTournaments.Find(GetGridTournamentID(nRow))
            End If
        End With
    End Function
    ''' <summary>
    ''' A cell that cannot be converted to Boolean reads as not manual.
    ''' </summary>
    Private Function GetGridManual(ByVal nRow As Integer) As Boolean
        Dim bManual As Boolean
        Dim objException As Exception


        With Me.grdTournament
            If nRow >= .Rows.Fixed AndAlso nRow < .Rows.Count Then
                Try
                    bManual = CBool(.Item(nRow, GARMEREXGridColumns.ManualRankDistribution))
                Catch objException
                    bManual = False
                End Try
            End If
        End With
        Return bManual
    End Function
    ''' <summary>
    ''' Returns the cell text, or szDefault when the cell holds "&lt;None&gt;" (compared ignoring
    ''' case). Rows fall back to the form-level value at read time, so a later change to a form
    ''' combo reaches every defaulted row.
    ''' </summary>
    Private Function GetGridEnum(ByVal nRow As Integer, ByVal nCol As GARMEREXGridColumns, ByVal szDefault As String) As String

        With Me.grdTournament
            If nRow >= .Rows.Fixed AndAlso nRow < .Rows.Count Then
                Dim szVal As String
                szVal = .Item(nRow, nCol).ToString
                If String.Compare(szVal, "<None>", True) = 0 Then
                    Return szDefault
                Else
                    Return szVal
                End If
            End If
        End With
    End Function
    Private Function GetGridScoreType(ByVal nRow As Integer) As TPPScoreType
        Dim objType As TPPScoreType
        Dim objGN As GroupScoringGrossNetInfo
        ' The default is built from the form combo in the same pair format, so both paths go
        ' through GroupScoringEnums.
        Dim szValue As String = GetGridEnum(nRow, GARMEREXGridColumns.ScoreType, GroupScoringValue(GetScoreType, GetGrossAndNet))
        GroupScoringEnums(szValue, objType, objGN)
        Return objType
    End Function
    Private Function GetGridTieBreakMethod(ByVal nRow As Integer) As GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod
        Dim szValue As String = GetGridEnum(nRow, GARMEREXGridColumns.TieBreakMethod, GetTieBreakMethod.ToString)
        ' When the row is out of range szValue is Nothing and the function returns the enum's zero
        ' value.
        If Not szValue Is Nothing Then Return CType(System.Enum.Parse(GetType(GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod), szValue), GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod)
    End Function
    Private Function GetGridGrossAndNet(ByVal nRow As Integer) As GroupScoringGrossNetInfo
        Dim nScoreType As TPPScoreType
        Dim nGrossNet As GroupScoringGrossNetInfo
        Dim szValue As String = GetGridEnum(nRow, GARMEREXGridColumns.ScoreType, GroupScoringValue(GetScoreType, GetGrossAndNet))

        GroupScoringEnums(szValue, nScoreType, nGrossNet)
        Return nGrossNet
    End Function
    Private Function GetGridRoundListDisplay(ByVal objRounds As CRounds) As String
        Return String.Format("{0} selected", objRounds.Count)
    End Function
    ''' <summary>
    ''' Default round selection: every round of the tournament except Final rounds.
    ''' </summary>
    Private Function GetDefaultGridRoundList(ByVal objTournament As CTournament) As CRounds
        Dim objRounds As CTournamentRounds
        Dim objRoundList As CRounds

        objRounds = objTournament.Rounds
        objRoundList = New CRounds
        For Each objRound As CTournamentRound In objRounds
            If objRound.RoundType <> BusinessLayer.TPPRoundTypes.Final Then objRoundList.Add(objRound.TournamentRoundID)
        Next
        Return objRoundList
    End Function
    Private Function GetGridRoundList(ByVal nRow As Integer) As CRounds
        Dim objRoundList As CRounds
        With Me.grdTournament
            If nRow >= .Rows.Fixed AndAlso nRow < .Rows.Count Then

                objRoundList = CType(.Item(nRow, GARMEREXGridColumns.RoundObject), CRounds)

                ' An unset or empty stored list is replaced by the default selection.
                If objRoundList Is Nothing OrElse objRoundList.Count = 0 Then
                    objRoundList = GetDefaultGridRoundList(GetGridTournament(nRow))
                End If
                Return objRoundList
            End If
        End With
    End Function
    ''' <summary>
    ''' The cell holds a distribution ID or "&lt;None&gt;". "&lt;None&gt;" fails the integer parse
    ''' and yields the form distribution; a cell of 7 returns the distribution with ID 7.
    ''' </summary>
    Private Function GetGridDistribution(ByVal nRow As Integer) As CPrizeDistribution
        Dim dbl As Double

        With Me.grdTournament
            If nRow >= .Rows.Fixed AndAlso nRow < .Rows.Count Then
                If Double.TryParse(.Item(nRow, GARMEREXGridColumns.DistributionType).ToString, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.CurrentCulture, dbl) Then
                    Return m_objDistList.Find(CInt(dbl))
                Else
                    Return GetDistribution()
                End If
            End If
        End With
    End Function
    ''' <summary>
    ''' Opens the flight picker for the current row with its present flight; on OK stores the flight
    ''' object and its text and marks changes. Returns False on cancel, and also when the row has no
    ''' tournament, so the cell button edit is cancelled.
    ''' </summary>
    Private Function EditFlight() As Boolean
        Dim objTournament As CTournament
        Dim objFlight As CFlight
        Dim objSelector As frmDistributionSelectFlight
        Dim bOK As Boolean

        objTournament = GetGridTournament(Me.grdTournament.Row)

        If Not objTournament Is Nothing Then
            objFlight = GetGridFlight(Me.grdTournament.Row)

            objSelector = New frmDistributionSelectFlight(objTournament, objFlight)
            bOK = SetupModalDialog(objSelector, False, Me) = System.Windows.Forms.DialogResult.OK

            If bOK Then
                objFlight = objSelector.Flight
                Me.grdTournament.Item(Me.grdTournament.Row, GARMEREXGridColumns.FlightObject) = objFlight
                Me.grdTournament.Item(Me.grdTournament.Row, GARMEREXGridColumns.Flight) = GetFlightDisplay(objFlight)
                SetChangesFlag(True)
            End If
            objSelector.Close()
            objSelector.Dispose()
            objSelector = Nothing
            Return bOK
        End If

    End Function
    ''' <summary>
    ''' Edits rounds, score type, tie break and gross/net for the current row in the scoring options
    ''' dialog, starting from the row's effective values; returns False on cancel or when the row
    ''' has no tournament.
    ''' </summary>
    Private Function EditRounds() As Boolean
        Dim objTournament As CTournament
        Dim objScreen As frmScoringOptions
        Dim nGrossAndNet As GroupScoringGrossNetInfo
        Dim objRounds As CRounds
        Dim bContinue As Boolean
        Dim nScoreType As TPPScoreType
        Dim nTieBreakMethod As GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod

        objTournament = GetGridTournament(Me.grdTournament.Row)

        If Not objTournament Is Nothing Then
            nScoreType = GetGridScoreType(Me.grdTournament.Row)
            nTieBreakMethod = GetGridTieBreakMethod(Me.grdTournament.Row)
            nGrossAndNet = GetGridGrossAndNet(Me.grdTournament.Row)
            objRounds = GetGridRoundList(Me.grdTournament.Row)

            objScreen = New frmScoringOptions(objTournament, m_objTPP.Host.ApplicationName, Nothing, Nothing, objRounds, nScoreType, nTieBreakMethod, Nothing, nGrossAndNet)
            bContinue = SetupModalDialog(objScreen, False, Me) = System.Windows.Forms.DialogResult.OK
            Application.DoEvents()
            If bContinue Then
                nScoreType = objScreen.ScoreType
                nTieBreakMethod = objScreen.TieBreakMethod
                nGrossAndNet = objScreen.GrossAndNet
                objRounds = objScreen.RoundList
                With Me.grdTournament
                    ' Values equal to the form-level choice are stored as "<None>" so the row
                    ' keeps following the form; e.g. choosing Net while the form says Net leaves
                    ' the cell at <None>.
                    If nScoreType = Me.GetScoreType AndAlso nGrossAndNet = Me.GetGrossAndNet Then
                        .Item(.Row, GARMEREXGridColumns.ScoreType) = "<None>"
                    Else
                        .Item(.Row, GARMEREXGridColumns.ScoreType) = GroupScoringValue(nScoreType, nGrossAndNet)
                    End If
                    If nTieBreakMethod = Me.GetTieBreakMethod Then
                        .Item(.Row, GARMEREXGridColumns.TieBreakMethod) = "<None>"
                    Else
                        .Item(.Row, GARMEREXGridColumns.TieBreakMethod) = nTieBreakMethod.ToString
                    End If
                    .Item(.Row, GARMEREXGridColumns.RoundObject) = objRounds
                    .Item(.Row, GARMEREXGridColumns.RoundDisplay) = GetGridRoundListDisplay(objRounds)
                End With
            End If
            objScreen.Close()
            objScreen.Dispose()
            objScreen = Nothing
            Return bContinue

        End If

    End Function
    ''' <summary>
    ''' Lets the user pick tournaments, then makes the grid match the selection: rows for deselected
    ''' IDs are deleted, new IDs get default rows through AddTournament, and rows are moved into
    ''' selection order. Rows that stay keep their overrides.
    ''' </summary>
    Private Sub SelectTournaments()

        Dim nTournamentIDs() As Integer
        Dim objSelector As frmDistributionSelectTournaments
        Dim bOK As Boolean

        nTournamentIDs = SelectedToArray(Me.grdTournament, GARMEREXGridColumns.ID, False)


        objSelector = New frmDistributionSelectTournaments(m_objTournaments, nTournamentIDs)
        bOK = False
        bOK = SetupModalDialog(objSelector, False, Me) = System.Windows.Forms.DialogResult.OK

        If bOK Then nTournamentIDs = objSelector.SelectedTournamentIDs

        objSelector.Close()
        objSelector.Dispose()
        Application.DoEvents()
        objSelector = Nothing

        If bOK Then
            Dim nNewIndex As Integer
            Dim nIndex As Integer
            With Me.grdTournament
                .Redraw = False
                nIndex = .Rows.Fixed
                ' A removal does not advance the index, since the next row slides into the same
                ' position.
                Do While nIndex < .Rows.Count
                    If Array.IndexOf(nTournamentIDs, CInt(.Item(nIndex, GARMEREXGridColumns.ID))) < 0 Then
                        .Rows.Remove(nIndex)
                    Else
                        nIndex += 1
                    End If
                Loop
                nNewIndex = .Rows.Fixed

                ' Worked example: rows A,B,C and selection C,D,A. B is removed, giving A,C; C
                ' moves to row 1, giving C,A; D is appended at row 3 and moved to row 2, giving
                ' C,D,A; A is already at row 3.
                For Each nID As Integer In nTournamentIDs
                    nIndex = .FindRow(nID.ToString, .Rows.Fixed, GARMEREXGridColumns.ID, False, True, False)
                    ' A result below the data rows means no row has this ID yet.
                    If nIndex < .Rows.Fixed Then
                        AddTournament(m_objTournaments.Find(nID))
                        nIndex = .Rows.Count - 1
                    End If

                    If nNewIndex <> nIndex Then .Rows(nIndex).Move(nNewIndex)
                    nNewIndex += 1
                Next nID
                .AutoSizeRows()
                .Redraw = True
            End With
            EnableOK()
            SetChangesFlag(True)
        End If

    End Sub
    ''' <summary>
    ''' Writes one tournament's settings into a row. Each override equal to the current form-level
    ''' value is stored as "&lt;None&gt;", and any other distribution as its integer ID, so a
    ''' reloaded setup marks only real differences.
    ''' </summary>
    Private Sub PopulateGridRow(ByVal nRow As Integer, ByVal objTournament As CTournament, ByVal objDistribution As CPrizeDistribution, ByVal bManual As Boolean, ByVal nScoreType As TPPScoreType, ByVal bGross As Boolean, ByVal nTieBreakMethod As GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod, ByVal objRounds As CRounds, ByVal objFlight As CFlight)
        Dim bGrid As Boolean
        Dim nGridScore As TPPScoreType
        Dim nGridTieBreakMethod As GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod
        Dim objDist As CPrizeDistribution
        With Me.grdTournament
            .Item(nRow, GARMEREXGridColumns.ID) = objTournament.TournamentID
            .Item(nRow, GARMEREXGridColumns.Name) = objTournament.Name

            ' No distribution, or the same one as the form combo, means the row follows the form.
            objDist = GetDistribution()
            If objDistribution Is Nothing Then
                .Item(nRow, GARMEREXGridColumns.DistributionType) = "<None>"
            ElseIf Not objDist Is Nothing AndAlso objDistribution.PrizeDistributionID = objDist.PrizeDistributionID Then
                .Item(nRow, GARMEREXGridColumns.DistributionType) = "<None>"
            Else
                .Item(nRow, GARMEREXGridColumns.DistributionType) = objDistribution.PrizeDistributionID
            End If
            .Item(nRow, GARMEREXGridColumns.ManualRankDistribution) = bManual

            nGridScore = GetScoreType()
            bGrid = (GetGrossAndNet() = GroupScoringGrossNetInfo.GrossOnly)

            If nGridScore = nScoreType AndAlso bGross = bGrid Then
                .Item(nRow, GARMEREXGridColumns.ScoreType) = "<None>"
            Else
                .Item(nRow, GARMEREXGridColumns.ScoreType) = GroupScoringValue(nScoreType, bGross)
            End If

            nGridTieBreakMethod = GetTieBreakMethod()
            If nGridTieBreakMethod = nTieBreakMethod Then
                .Item(nRow, GARMEREXGridColumns.TieBreakMethod) = "<None>"
            Else
                .Item(nRow, GARMEREXGridColumns.TieBreakMethod) = nTieBreakMethod.ToString
            End If

            ' A missing round list takes the default of all non-final rounds.
            If objRounds Is Nothing Then objRounds = GetDefaultGridRoundList(objTournament)
            .Item(nRow, GARMEREXGridColumns.RoundObject) = objRounds
            .Item(nRow, GARMEREXGridColumns.RoundDisplay) = GetGridRoundListDisplay(objRounds)
            .Item(nRow, GARMEREXGridColumns.Flight) = GetFlightDisplay(objFlight)
            .Item(nRow, GARMEREXGridColumns.FlightObject) = objFlight
        End With
    End Sub
    ''' <summary>
    ''' Appends a row from the form-level settings, so every override cell starts as "&lt;None&gt;".
    ''' The caller's Redraw state is saved and restored so this can run inside SelectTournaments'
    ''' batch update.
    ''' </summary>
    Private Sub AddTournament(ByVal objTournament As CTournament)
        Dim nRow As Integer
        Dim bRedraw As Boolean
        Dim objRows As C1.Win.C1FlexGrid.RowCollection

        With Me.grdTournament
            nRow = .Rows.Count
            bRedraw = .Redraw
            .Redraw = False
            objRows = .Rows
            objRows.Count += 1
            PopulateGridRow(nRow, objTournament, GetDistribution(), False, GetScoreType(), GetGrossAndNet() = GroupScoringGrossNetInfo.GrossOnly, GetTieBreakMethod(), Nothing, Nothing)
            .Row = nRow
            .Redraw = bRedraw
        End With
    End Sub
    Public Overrides Sub LoadPreferences()
        m_objTPP.Host.LoadPreferences(Me, 0, m_objReport)
    End Sub
    Public Overrides Sub SavePreferences()
        m_objTPP.Host.SavePreferences(Me, 0, m_objReport, Nothing)

    End Sub
    ''' <summary>
    ''' With no tournaments in the engine the form reports NoData and the base setup is skipped.
    ''' </summary>
    Public Overrides Sub SetupForm(ByVal objReport As CReport)
        SetWaitCursor(True)
        m_objReport = objReport
        If m_objTournaments Is Nothing OrElse m_objTournaments.Count = 0 Then
            Me.LoadStatus = GARMEREXReportLoadStatus.NoData
        Else

            MyBase.SetupForm(objReport)
        End If
        SetWaitCursor(False)
    End Sub
    ''' <summary>
    ''' Runs the calculation only after the grid is valid and unsaved setup edits are saved or
    ''' discarded; a cancelled save prompt, or a cancelled manual ranking dialog (Nothing from
    ''' CalculatePoints), stops the report.
    ''' </summary>
    Public Overrides Function ValidateForm() As Boolean
        Dim bOK As Boolean

        bOK = IsOK()

        If bOK Then
            bOK = PromptChanges()
            If bOK Then
                m_dsPoints = CalculatePoints()

                bOK = Not m_dsPoints Is Nothing
            End If
        End If
        Return bOK
    End Function
    Public Overrides Function Data() As DataSet
        Return m_dsPoints
    End Function


    ''' <summary>
    ''' Splits a pair value at its first colon, e.g. "GrossNet:GrossOnly" gives
    ''' TPPScoreType.GrossNet and GroupScoringGrossNetInfo.GrossOnly. The value must contain a colon
    ''' and both halves must be enum names, as Enum.Parse throws otherwise.
    ''' </summary>
    Private Sub GroupScoringEnums(ByVal szValue As String, ByRef nScoreType As TPPScoreType, Optional ByRef nGrossNet As GroupScoringGrossNetInfo = Nothing)
        Dim nPos As Integer
        Dim szEnum As String
        Dim szVal As String
        nPos = szValue.IndexOf(":"c)
        szEnum = szValue.Substring(0, nPos)
        szVal = szValue.Substring(nPos + 1)

        nGrossNet = CType(System.Enum.Parse(GetType(GroupScoringGrossNetInfo), szVal), GroupScoringGrossNetInfo)
        nScoreType = CType(System.Enum.Parse(GetType(TPPScoreType), szEnum), TPPScoreType)

    End Sub
    Private Function GetHandicapMethod() As TPPHandicapMethod
        Return CType(System.Enum.Parse(GetType(TPPHandicapMethod), Me.cboHCP.Value), TPPHandicapMethod)
    End Function
    Private Function GetScoreType() As TPPScoreType
        Dim nScoreType As TPPScoreType
        Dim nGrossNet As GroupScoringGrossNetInfo = Nothing
        GroupScoringEnums(Me.cboTypeOfScore.Value, nScoreType, nGrossNet)
        Return nScoreType
    End Function
    Private Function GetGrossAndNet() As GroupScoringGrossNetInfo
        Dim nScoreType As TPPScoreType
        Dim nGrossNet As GroupScoringGrossNetInfo
        GroupScoringEnums(Me.cboTypeOfScore.Value, nScoreType, nGrossNet)
        Return nGrossNet
    End Function
    Private Function GetTieBreakMethod() As GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod
        Return CType(System.Enum.Parse(GetType(GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod), Me.cboTieBreak.Value), GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod)
    End Function
    Private Function GetFlightDisplay(ByVal objFlight As CFlight) As String
        If objFlight Is Nothing Then
            Return "<None>"
        Else
            Return String.Format("{0} - {1}", objFlight.FlightGroup.Name, objFlight.Name)
        End If
    End Function
    ''' <summary>
    ''' Returns Nothing when no item is selected.
    ''' </summary>
    Private Function GetDistribution() As CPrizeDistribution
        Dim nID As Integer
        If Me.cboDist.SelectedIndex >= 0 Then
            nID = CInt(Me.cboDist.Value)
            Return m_objDistList.Find(nID)
        End If
    End Function
    Private Function GetOverallDistribution() As CPrizeDistribution
        Dim nID As Integer
        If Me.cboOverall.SelectedIndex >= 0 Then
            nID = CInt(Me.cboOverall.Value)
            Return m_objDistList.Find(nID)
        End If
    End Function

    Private Function GetReduceResults() As ReduceResults
        If Me.cboReduce.SelectedIndex >= 0 Then
            Return CType(System.Enum.Parse(GetType(ReduceResults), Me.cboReduce.Value), ReduceResults)
        End If
    End Function
    ''' <summary>
    ''' Count for the season leaderboard. Top X returns the integer in txtTop, or 0 when it does not
    ''' parse; Distribution returns the overall distribution's detail count, e.g. 5 detail rows give
    ''' 5, or 0 without one; All returns 0.
    ''' </summary>
    Private Function GetLeaderboardValue() As Integer
        Dim objDist As CPrizeDistribution
        Select Case GetReduceResults()
            Case ReduceResults.TopX
                Dim dbl As Double
                If Double.TryParse(Me.txtTop.Text, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.CurrentCulture, dbl) Then
                    Return CInt(dbl)
                End If
            Case ReduceResults.Distribution
                objDist = GetOverallDistribution()
                If Not objDist Is Nothing Then
                    Return objDist.Detail.Count
                Else
                    Return 0
                End If
            Case ReduceResults.All
                Return 0
        End Select
    End Function
    ''' <summary>
    ''' For each grid row in order: resolve its effective settings, run scoring, apply its
    ''' distribution with an optional manual adjustment, and collect the table in objReturn. The
    ''' prize engine then combines these with the bonus table into season totals. Returns Nothing if
    ''' a manual dialog is cancelled.
    ''' </summary>
    Private Function CalculatePoints() As DataSet
        Dim nMaxDecimalPlaces As Integer
        Dim nCnt As Integer

        ' Count of data rows, given the single fixed header row from SetupGrid.
        nCnt = Me.grdTournament.Rows.Count - 1
        Dim objReturn As New DataSet
        Dim nType As TPPPrizeTypes
        ' The result type stays Merchandise unless a row's distribution is of type Points.
        nType = TPPPrizeTypes.Merchandise
        nMaxDecimalPlaces = 0

        If nCnt > 0 Then
            SetWaitCursor(True)
            ' Each tournament gets an equal slice of 95 percent of the bar; 5 tournaments get 19
            ' percent each, and the last 5 percent covers the season total.
            m_dblProgressPctSize = 95.0 / nCnt
            m_dblProgressStartPct = 0
            m_objTPP.SetProgressBar("Calculating Points", 0)
            Dim objScore As CScoringPostProcess
            Dim nHCPMethod As TPPHandicapMethod
            objScore = New CScoringPostProcess
            nHCPMethod = GetHandicapMethod()
            ' Both handlers read the progress fields advanced at the end of each row; they are
            ' removed on both exit paths below.
            AddHandler objScore.ProgressChanged, AddressOf ScoringProgressChanged
            AddHandler m_objTPP.TPPPrizeEngine.Progress, AddressOf DistributionProgressChanged
            For nRow As Integer = Me.grdTournament.Rows.Fixed To Me.grdTournament.Rows.Count - 1
                Dim objTournament As CTournament
                Dim objScoreType As TPPScoreType
                Dim objTieBreakMethod As GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod
                Dim objGross As GroupScoringGrossNetInfo
                Dim objRounds As CRounds
                Dim objFlight As CFlight
                Dim objFlightList As CFlightList
                Dim bManual As Boolean
                Dim bContinue As Boolean
                Dim nFlightGroupID As Integer
                Dim objDist As CPrizeDistribution
                Dim objScoring As DataSet
                Dim objTournamentPoints As DataTable


                objTournament = GetGridTournament(nRow)
                objScoreType = GetGridScoreType(nRow)
                objTieBreakMethod = GetGridTieBreakMethod(nRow)
                objGross = GetGridGrossAndNet(nRow)
                objRounds = GetGridRoundList(nRow)
                objFlight = GetGridFlight(nRow)
                bManual = GetGridManual(nRow)
                nFlightGroupID = 0
                objDist = GetGridDistribution(nRow)

                ' A flight restricts scoring to its flight group; 0 means no flight group.
                If Not objFlight Is Nothing Then nFlightGroupID = objFlight.FlightGroup.FlightGroupID

                m_szProgressText = objTournament.Name

                objScoring = objScore.RunScoring(objTournament, False, nFlightGroupID > 0, True, nHCPMethod, objScoreType, objTieBreakMethod, TPPScoringLeaderboard.ShowAll, objRounds, 0, 0, nFlightGroupID, False, False, False, False)

                objFlightList = Nothing
                ' Without a flight the distribution runs over the whole field; with one, over a
                ' single-flight list built from its group.
                If objFlight Is Nothing Then
                    objTournamentPoints = objDist.GetDistribution(False, objGross = GroupScoringGrossNetInfo.GrossOnly, objScoring)
                Else
                    objFlightList = New CFlightList(objFlight.FlightGroup)
                    objFlightList.Add(objFlight)
                    objTournamentPoints = objDist.GetDistribution(objFlightList, objGross = GroupScoringGrossNetInfo.GrossOnly, objScoring)
                End If

                If objDist.Type = TPPPrizeTypes.Points Then
                    nType = TPPPrizeTypes.Points
                    ' Tracks the largest decimal places among Points distributions for the season
                    ' table.
                    If objDist.DecimalPlaces > nMaxDecimalPlaces Then nMaxDecimalPlaces = objDist.DecimalPlaces
                End If

                If bManual Then
                    Dim objDistGross As CPrizeDistribution
                    Dim objDistNet As CPrizeDistribution
                    Dim dsDistribution As DataSet
                    Dim objReport As frmDistributionRunManual

                    If objGross = GroupScoringGrossNetInfo.GrossOnly Then
                        objDistGross = objDist
                        objDistNet = Nothing
                    Else
                        objDistGross = Nothing
                        objDistNet = objDist
                    End If
                    ' The table is placed in a temporary DataSet for the manual dialog and removed
                    ' afterwards, because a DataTable can belong to only one DataSet and it is
                    ' added to objReturn below.
                    dsDistribution = New DataSet("PrizeDistribution")
                    dsDistribution.Tables.Add(objTournamentPoints)
                    objReport = New frmDistributionRunManual(m_objTPP, objTournament, Nothing, objFlightList, objDistGross, objDistNet, TPPMerchandiseSignificance.PointsToMerit, objScoreType, objScoring, dsDistribution, False)

                    bContinue = SetupModalDialog(objReport, True, Me) = System.Windows.Forms.DialogResult.OK
                    Application.DoEvents()
                    dsDistribution.Tables.RemoveAt(0)

                Else
                    bContinue = True
                End If
                ' Cancelling one manual dialog abandons the whole run: handlers are unhooked, the
                ' bar cleared, and Nothing returned.
                If Not bContinue Then
                    RemoveHandler objScore.ProgressChanged, AddressOf ScoringProgressChanged
                    RemoveHandler m_objTPP.TPPPrizeEngine.Progress, AddressOf DistributionProgressChanged
                    m_objTPP.SetProgressBar(Nothing, 0)
                    SetWaitCursor(False)
                    Return Nothing
                End If

                ' Each result table is named after its tournament. A DataSet rejects a
                ' second table whose name is already present, so a repeated name gets a
                ' numbered suffix.
                objTournamentPoints.TableName = objTournament.Name
                ' E.g. a second tournament named Spring becomes "Spring (2)", a third "Spring
                ' (3)".
                Dim nSuffix As Integer = 1
                Do While objReturn.Tables.Contains(objTournamentPoints.TableName)
                    nSuffix += 1
                    objTournamentPoints.TableName = String.Format("{0} ({1})", objTournament.Name, nSuffix)
                Loop
                objReturn.Tables.Add(objTournamentPoints)

                ' Moves on to the next tournament's progress slice.
                m_dblProgressStartPct += m_dblProgressPctSize
            Next nRow
            RemoveHandler objScore.ProgressChanged, AddressOf ScoringProgressChanged
            RemoveHandler m_objTPP.TPPPrizeEngine.Progress, AddressOf DistributionProgressChanged
            Dim nSelect() As Integer
            Dim ds As DataSet

            nSelect = SelectedToArray(Me.grdTournament, GARMEREXGridColumns.ID, False)

            ' Decimal places for the season table: at least the bonus places when the bonus is
            ' Points, else at least 2; e.g. a row maximum of 1 and a Points bonus with 3 gives 3,
            ' while a row maximum of 0 with a non-points bonus gives 2.
            If m_nBonusPrizeType = TPPPrizeTypes.Points Then
                If nMaxDecimalPlaces < m_nBonusDecimalPlaces Then nMaxDecimalPlaces = m_nBonusDecimalPlaces
            Else
                If nMaxDecimalPlaces < 2 Then nMaxDecimalPlaces = 2
            End If

            ds = m_objTPP.TPPPrizeEngine.GetSeasonLongPoints(objReturn, nSelect, m_dtBonus, nMaxDecimalPlaces, nType, m_nBonusDecimalPlaces, m_nBonusPrizeType, GetOverallDistribution, GetLeaderboardValue)

            m_objTPP.SetProgressBar("Calculating Points", 100)

            SetWaitCursor(False)
            Return ds
        Else
            ' With no data rows the engine gets empty inputs and zero counts.
            Return m_objTPP.TPPPrizeEngine.GetSeasonLongPoints(Nothing, Nothing, Nothing, 0, TPPPrizeTypes.Points, 0, TPPPrizeTypes.Points, Nothing, 0)
        End If
    End Function
    ''' <summary>
    ''' Enables the count box only for Top X. For Top X it fills in 10 when no positive count is
    ''' there; for All and Distribution it shows the computed count (0 or the overall distribution's
    ''' detail count) in the disabled box.
    ''' </summary>
    Private Sub SetupLeaderboard()
        Dim nRankType As ReduceResults
        Dim bEnable As Boolean
        Dim nValue As Integer
        nRankType = GetReduceResults()
        bEnable = nRankType = ReduceResults.TopX
        Me.txtTop.Enabled = bEnable
        Me.lblTop.Enabled = bEnable
        nValue = GetLeaderboardValue()

        Select Case nRankType
            Case ReduceResults.TopX
                If nValue = 0 Then Me.txtTop.Text = mc_nTopDefault.ToString
            Case ReduceResults.All, ReduceResults.Distribution
                Me.txtTop.Text = nValue.ToString
        End Select
        EnableOK()
    End Sub
    ''' <summary>
    ''' Scoring fills the first 90 percent of the tournament's slice; with slice 19 starting at 19
    ''' and scoring at 50, 19 + 0.9*19*0.5 = 27.55, shown as 28.
    ''' </summary>
    Private Sub ScoringProgressChanged(ByVal sender As Object, ByVal e As GARMEREX.TPP.Scoring.TPPScoringProgressEventArgs)
        m_objTPP.SetProgressBar(m_szProgressText, CInt(m_dblProgressStartPct + 0.9 * m_dblProgressPctSize * e.Value / 100))
    End Sub
    ''' <summary>
    ''' The distribution fills the last 10 percent of the slice, with e.Value scaled by 10000; with
    ''' slice 19 starting at 19 and e.Value 5000, 19 + 17.1 + 0.95 = 37.05, shown as 37.
    ''' </summary>
    Private Sub DistributionProgressChanged(ByVal sender As Object, ByVal e As GARMEREX.TPP.BusinessLayer.TPPPrizeEngineProgressEventArgs)
        m_objTPP.SetProgressBar(m_szProgressText, CInt(m_dblProgressStartPct + 0.9 * m_dblProgressPctSize + 0.1 * m_dblProgressPctSize * e.Value / 10000))
    End Sub
    ''' <summary>
    ''' Rows are resized after an edit because the text columns word-wrap.
    ''' </summary>
    Private Sub grdTournament_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdTournament.AfterEdit
        If Not e.Cancel Then
            SetChangesFlag(True)
            Me.grdTournament.AutoSizeRows()
        End If
    End Sub
    Private Sub cmdTournamentAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTournamentAdd.Click
        SelectTournaments()
    End Sub

    ''' <summary>
    ''' When the dialog is cancelled or cannot open, the cell edit is cancelled and the row keeps
    ''' its values.
    ''' </summary>
    Private Sub grdTournament_CellButtonClick(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdTournament.CellButtonClick
        Select Case e.Col
            Case GARMEREXGridColumns.RoundDisplay
                e.Cancel = Not EditRounds()
            Case GARMEREXGridColumns.Flight
                e.Cancel = Not EditFlight()
        End Select

    End Sub

    Private Sub grdTournament_AfterResizeColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdTournament.AfterResizeColumn
        Me.grdTournament.AutoSizeRows()
    End Sub

    ''' <summary>
    ''' Switching setups first offers to save pending edits, so the target setup is looked up before
    ''' the prompt. If the user cancels, the combo is put back to the loaded setup with m_bLoading
    ''' set, so the re-entered handler does not prompt again.
    ''' </summary>
    Private Sub cboSetup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSetup.SelectedIndexChanged
        Dim objSetup As CSeasonPointsSetup
        objSetup = GetSeasonPointsSetup()
        Dim szPicked As String = Me.cboSetup.Value

        If PromptChanges() Then
            ' Saving a new setup selects it in the combo, so the picked entry is restored.
            If Me.cboSetup.Value <> szPicked Then
                m_bLoading = True
                Me.cboSetup.Value = szPicked
                m_bLoading = False
            End If
            ' When no stored setup matches the chosen ID, the form detaches from any setup but
            ' keeps the grid, so the next save asks for a new name.
            If objSetup Is Nothing Then
                m_objSetup = objSetup
            ElseIf m_objSetup Is Nothing OrElse m_objSetup.SeasonPointsID <> objSetup.SeasonPointsID Then
                m_objSetup = objSetup
                Application.DoEvents()
                PopulateSettings(objSetup)
            End If
        Else
            m_bLoading = True
            If m_objSetup Is Nothing Then
                Me.cboSetup.Value = CStr(gc_nNew)
            Else
                Me.cboSetup.Value = m_objSetup.SeasonPointsID.ToString
            End If
            m_bLoading = False
        End If
        ' Delete is possible only while a stored setup is loaded.
        Me.cmdDelete.Enabled = Not m_objSetup Is Nothing
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        SaveSettings()
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        DeleteSettings()
    End Sub

    Private Sub cboDist_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDist.SelectedIndexChanged
        SetChangesFlag(True)
    End Sub

    Private Sub cboHCP_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboHCP.SelectedIndexChanged
        SetChangesFlag(True)
    End Sub

    Private Sub cboTieBreak_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTieBreak.SelectedIndexChanged
        SetChangesFlag(True)
    End Sub

    Private Sub cboTypeOfScore_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTypeOfScore.SelectedIndexChanged
        SetChangesFlag(True)
    End Sub

    ''' <summary>
    ''' Asks whether to save pending edits, unless none are pending or values are being set in code.
    ''' Yes returns the save result (False if naming is cancelled), No drops the flag and continues,
    ''' and Cancel stops the caller.
    ''' </summary>
    Private Function PromptChanges() As Boolean
        Dim nMBResult As DialogResult

        If m_bChanges AndAlso Not m_bLoading Then
            nMBResult = MessageBox.Show("Would you like to save your changes?", m_objTPP.Host.ApplicationName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

            Select Case nMBResult
                Case DialogResult.Yes
                    Return SaveSettings()
                Case DialogResult.No
                    SetChangesFlag(False)
                    Return True
                Case DialogResult.Cancel
                    Return False
            End Select
        Else
            Return True
        End If
    End Function

    Private Function GetSeasonPointsSetup() As CSeasonPointsSetup
        Dim nID As Integer
        If Me.cboSetup.SelectedIndex >= 0 Then
            nID = CInt(Me.cboSetup.Value)
            Return m_objSetups.Find(nID)
        End If
    End Function

    ''' <summary>
    ''' Loads a setup into the form: the combos get its defaults, the bonus fields its bonus, and
    ''' the grid one row per stored tournament through PopulateGridRow. Nothing clears the grid and
    ''' resets the bonus to points with 3 decimals. Combo handlers fire while values are set, so the
    ''' change flag is cleared at the end.
    ''' </summary>
    Private Sub PopulateSettings(ByVal objSetup As CSeasonPointsSetup)
        Dim objSetups As CSeasonPointsSetupTournaments
        SetWaitCursor(True)
        With Me.cboDist
            .BeginUpdate()
        End With
        Me.cboTypeOfScore.BeginUpdate()
        Me.cboHCP.BeginUpdate()
        Me.cboTieBreak.BeginUpdate()

        If objSetup Is Nothing Then
            Me.grdTournament.Rows.Count = Me.grdTournament.Rows.Fixed
            m_dtBonus = GARMEREX.TPP.BusinessLayer.CSeasonPointsSetup.BonusDataTable
            m_nBonusPrizeType = TPPPrizeTypes.Points
            m_nBonusDecimalPlaces = 3
        Else
            Dim szScore As String
            Dim nRow As Integer
            Dim objFlight As CFlight
            Dim objFlightGroups As CFlightGroups
            Dim objFlightGroup As CFlightGroup
            Dim objFlights As CFlights

            szScore = GroupScoringValue(objSetup.ScoreType, objSetup.Gross)
            Me.cboTypeOfScore.Value = szScore
            Me.cboTieBreak.Value = objSetup.TieBreakMethod.ToString
            Me.cboHCP.Value = objSetup.HandicapMethod.ToString
            m_nBonusPrizeType = objSetup.BonusPrizeType
            m_nBonusDecimalPlaces = objSetup.BonusDecimalPlaces
            m_dtBonus = objSetup.Bonus
            If Not objSetup.Distribution Is Nothing Then
                Me.cboDist.Value = objSetup.Distribution.PrizeDistributionID.ToString
            End If

            objSetups = objSetup.Tournaments
            With Me.grdTournament
                .Redraw = False
                .Rows.Count = .Rows.Fixed
                .Rows.Count += objSetups.Count
                nRow = .Rows.Fixed

                For Each objSetup2 As CSeasonPointsSetupTournament In objSetups
                    With objSetup2
                        objFlight = Nothing
                        ' Only the flight ID is stored, so each flight group of the tournament is
                        ' searched until one contains it; if none does, the row gets no flight.
                        If .FlightID > 0 Then 'Need to find flight.
                            objFlightGroups = .Tournament.FlightGroups
                            For Each objFlightGroup In objFlightGroups
                                objFlights = objFlightGroup.Flights
                                objFlight = objFlights.Find(.FlightID)
                                If Not objFlight Is Nothing Then
                                    Exit For
                                End If
                            Next objFlightGroup
                        End If

                        PopulateGridRow(nRow, .Tournament, .Distribution, .Manual, .ScoreType, .Gross, .TieBreakMethod, .Rounds, objFlight)
                        nRow += 1
                    End With
                Next objSetup2
                .AutoSizeRows()
                .Redraw = True
            End With
        End If
        With Me.cboDist
            .EndUpdate()
        End With
        Me.cboTypeOfScore.EndUpdate()
        Me.cboHCP.EndUpdate()
        Me.cboTieBreak.EndUpdate()
        SetChangesFlag(False)
        EnableOK()
        SetWaitCursor(False)
    End Sub
    ''' <summary>
    ''' Returns the name typed in the naming dialog, or Nothing if it is cancelled.
    ''' </summary>
    Private Function GetSettingName(ByVal objEditSetting As CSeasonPointsSetup) As String
        Dim objScreen As frmSettingsName
        Dim szName As String
        objScreen = New frmSettingsName(m_objSetups, Nothing)
        If SetupModalDialog(objScreen, False, Me) = System.Windows.Forms.DialogResult.OK Then
            szName = objScreen.SettingsName
        End If
        objScreen.Close()
        objScreen.Dispose()
        objScreen = Nothing
        Return szName

    End Function
    ''' <summary>
    ''' Stores the form state in the loaded setup, first asking for a name and creating one if none
    ''' is loaded. The tournament list is cleared and rebuilt from the grid's resolved per-row
    ''' values, so defaulted cells are saved as the form values they stand for. Returns False only
    ''' when naming is cancelled.
    ''' </summary>
    Private Function SaveSettings() As Boolean
        Dim szName As String

        If m_objSetup Is Nothing Then
            szName = GetSettingName(Nothing)
            Application.DoEvents()
            If szName Is Nothing Then
                Return False
            Else
                ' The new setup takes the form-level values and the current bonus settings.
                m_objSetup = m_objSetups.Add(szName, GetScoreType, (GetGrossAndNet = GroupScoringGrossNetInfo.GrossOnly), GetTieBreakMethod, GetHandicapMethod, GetDistribution, m_nBonusPrizeType, m_nBonusDecimalPlaces, True)
            End If
        Else
            With m_objSetup
                .Distribution = GetDistribution()
                .Gross = (GetGrossAndNet() = GroupScoringGrossNetInfo.GrossOnly)
                .HandicapMethod = GetHandicapMethod()
                .ScoreType = GetScoreType()
                .TieBreakMethod = GetTieBreakMethod()
                .BonusDecimalPlaces = m_nBonusDecimalPlaces
                .BonusPrizeType = m_nBonusPrizeType
                .Update(True)
            End With
        End If
        ' The bonus table is assigned on both paths, new or existing.
        m_objSetup.Bonus = m_dtBonus
        Dim objTournaments As CSeasonPointsSetupTournaments
        objTournaments = m_objSetup.Tournaments
        With Me.grdTournament
            objTournaments.Clear()
            For nRow As Integer = .Rows.Fixed To .Rows.Count - 1
                objTournaments.Add(GetGridTournament(nRow), GetGridScoreType(nRow), GetGridGrossAndNet(nRow) = GroupScoringGrossNetInfo.GrossOnly, GetGridTieBreakMethod(nRow), GetGridManual(nRow), GetGridDistribution(nRow), GetGridRoundList(nRow), GetGridFlight(nRow))
            Next nRow
            objTournaments.Update()
        End With
        SetChangesFlag(False)
        ' A newly created setup is added to the setup combo and selected; the flag is already
        ' cleared, so the re-entered selection handler does not prompt.
        If Me.cboSetup.FindItem(m_objSetup.SeasonPointsID.ToString) Is Nothing Then
            Me.cboSetup.AddItem(m_objSetup.Name, m_objSetup.SeasonPointsID.ToString)
            Me.cboSetup.Value = m_objSetup.SeasonPointsID.ToString
        End If
        Return True
    End Function
    ''' <summary>
    ''' After confirmation, removes the setup from the collection and the combo, returns to the
    ''' new-setup entry, and clears the grid and bonus.
    ''' </summary>
    Private Sub DeleteSettings()
        If Not m_objSetup Is Nothing Then
            If MessageBox.Show("Would you like to delete this setting?", m_objTPP.Host.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                m_objSetups.Remove(m_objSetup.SeasonPointsID)
                Me.cboSetup.RemoveItem(CStr(m_objSetup.SeasonPointsID))
                m_objSetup = Nothing
                Me.cboSetup.Value = CStr(gc_nNew)
                PopulateSettings(m_objSetup)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Edits the bonus table, its prize type and its decimal places in a dialog; the values apply
    ''' only on OK and mark the form changed.
    ''' </summary>
    Private Sub cmdBonus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBonus.Click
        Dim objManual As frmDistributionMultipleManual
        Dim bResult As Boolean

        objManual = New frmDistributionMultipleManual(m_objTPP, m_dtBonus, m_nBonusPrizeType, m_nBonusDecimalPlaces)
        bResult = SetupModalDialog(objManual, False, Me) = System.Windows.Forms.DialogResult.OK
        Application.DoEvents()
        If bResult Then
            m_nBonusDecimalPlaces = objManual.DecimalPlaces
            m_nBonusPrizeType = objManual.DisplayType
            m_dtBonus = objManual.Bonus
            SetChangesFlag(True)
        End If
        objManual.Close()
        objManual.Dispose()
        objManual = Nothing
    End Sub
    ''' <summary>
    ''' Undo reloads the loaded setup, or clears the form if none is loaded.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUndo.Click
        If MessageBox.Show("This will undo any changes you have made.  Do you wish to continue?", m_objTPP.Host.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            PopulateSettings(m_objSetup)
            SetChangesFlag(False)
        End If
    End Sub

    ''' <summary>
    ''' Typing in the count box can enable or disable OK when Top X is chosen.
    ''' </summary>
    Private Sub txtTop_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTop.TextChanged
        EnableOK()
    End Sub

    Private Sub cboReduce_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboReduce.SelectedIndexChanged
        SetupLeaderboard()
    End Sub

    ''' <summary>
    ''' The overall distribution sets the count shown for Display Only In Distribution.
    ''' </summary>
    Private Sub cboOverall_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOverall.SelectedIndexChanged
        SetupLeaderboard()
    End Sub
End Class
