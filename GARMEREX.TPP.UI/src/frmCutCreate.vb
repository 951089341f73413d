' Lets the user split the players or teams of a chosen round into an active list and a cut list,
' then writes that split back as round statuses. SetupForm restores the last saved team group,
' flight group, flight, round and cut settings, filling each combo in that dependent order.
' PopulateGrid then builds group statistics for all rounds up to the chosen one and fills the two
' lists of the selection grid. ApplyCutOptions moves rows between the lists by rank or score,
' optionally keeping rows near the leader, and Save sets statuses before SavePreferences stores
' the settings. The combo handlers share m_bLoading and the last-selection fields to skip reloads
' while lists are being filled and to undo a change when scoring is cancelled.
Imports GARMEREX.Infrastructure.Interfaces
Imports GARMEREX.TPP.Scoring
Imports GARMEREX.TPP.Infrastructure.CTPPPlugin
Public Class frmCutCreate

    ''' <summary>
    ''' SetupForm must run after InitializeComponent because it fills the combos and grid that the
    ''' designer creates.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Call SetupForm()

    End Sub

#Region " Enumerations "
    ''' <summary>
    ''' Member names, not their numbers, serve as the combo values and as the stored "Method"
    ''' preference. ApplyCutOptions turns the selected value back into a member with Enum.Parse, so
    ''' a renamed member leaves older saved methods unmatched and SetupForm keeps the default.
    ''' </summary>
    Public Enum CutOptions
        Score = 0
        Rank = 1
    End Enum
    ''' <summary>
    ''' Column indexes of gsCut and first-dimension indexes of the row arrays built by
    ''' PopulateGridArray. The hidden RankValue and ScoreValue columns carry the numbers that
    ''' sorting and cutting use, while Rank and Score hold display text.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        ID = 0
        Rank
        RankValue
        Score
        ScoreValue
        Name
    End Enum
#End Region
#Region " Constants "

    ''' <summary>
    ''' This must equal the number of GARMEREXGridColumns members and of the columns added in
    ''' SetupGrid.
    ''' </summary>
    Private Const mc_nCols As Integer = 6

    Private Const mc_szProgressSave As String = "Saving..."
    Private Const mc_szProgressLoad As String = "Loading..."

#End Region
#Region " Variables "

    ''' <summary>
    ''' All rounds of the tournament, loaded once in SetupForm. PopulateGrid, Save and the round
    ''' handler resolve the round combo against this collection.
    ''' </summary>
    Private m_objRounds As GARMEREX.TPP.BusinessLayer.CTournamentRounds
    ''' <summary>
    ''' True while combos are being filled in code. The selection handlers skip their reload work
    ''' while it is set, so one change does not cascade into several grid loads.
    ''' </summary>
    Private m_bLoading As Boolean
    Private m_objFlightGroups As GARMEREX.TPP.BusinessLayer.CFlightGroups
    ''' <summary>
    ''' Sorted flights of the current flight group, or Nothing when PopulateFlights found no flight
    ''' group. GetSelectedFlight and PopulateGrid read it.
    ''' </summary>
    Private m_objFlights As GARMEREX.TPP.BusinessLayer.CFlights
    ''' <summary>
    ''' Statistics built on the first successful scoring prompt and set up again on later prompts.
    ''' PopulateGrid with bPrompt False reloads from it instead of asking again.
    ''' </summary>
    Private m_objStats As CGroupStatistics
    Private m_objTeamGroups As GARMEREX.TPP.BusinessLayer.CTeamGroups

    ''' <summary>
    ''' Round records loaded by the last PopulateGrid, for players or for teams. Save looks rows up
    ''' in these, so it relies on an earlier grid load in the same team-group mode.
    ''' </summary>
    Private m_objPlayerRounds As GARMEREX.TPP.BusinessLayer.CTournamentPlayerRounds
    Private m_objTeamRounds As GARMEREX.TPP.BusinessLayer.CTeamRounds
    ''' <summary>
    ''' Current direction of the Rank or Score header sort. Both headers share it, so a click
    ''' toggles the direction whichever header was clicked.
    ''' </summary>
    Private m_bSortAscending As Boolean

    ''' <summary>
    ''' Last selection each handler accepted. It tells a real change from a repeat event and
    ''' supplies the value used to restore the combos when the scoring prompt is cancelled.
    ''' </summary>
    Private m_objRound As GARMEREX.TPP.BusinessLayer.CTournamentRound
    Private m_objFG As GARMEREX.TPP.BusinessLayer.CFlightGroup
    Private m_objFlight As GARMEREX.TPP.BusinessLayer.CFlight
    Private m_objTG As GARMEREX.TPP.BusinessLayer.CTeamGroup

#End Region
#Region " Functions "
    ''' <summary>
    ''' True when at least one round was offered, so a caller can decide whether the form is worth
    ''' showing.
    ''' </summary>
    Public Function LoadedOK() As Boolean
        Return (cboRound.Items.Count > 0)
    End Function
    ''' <summary>
    ''' Adds the member IDs of one flight. The flight group's Players flag decides whether player
    ''' IDs or team IDs are added, so they match the IDs in the statistics that GetValidIDs filters.
    ''' </summary>
    Private Sub AddFlightMembersToArray(ByVal objArray As ArrayList, ByVal objFlight As GARMEREX.TPP.BusinessLayer.CFlight)

        Dim objFlightMember As GARMEREX.TPP.BusinessLayer.CFlightMember
        Dim bPlayers As Boolean

        Dim objFlightMembers As GARMEREX.TPP.BusinessLayer.CFlightMembers = objFlight.Members()

        bPlayers = objFlight.FlightGroup().Players

        For Each objFlightMember In objFlightMembers
            If bPlayers Then
                objArray.Add(objFlightMember.TournamentPlayer.TournamentPlayerID)
            Else
                objArray.Add(objFlightMember.Team.TeamID)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Restores saved settings and fills the combos. m_bLoading stays set until just before the
    ''' final grid load, so the combo handlers do not react to values set here.
    ''' </summary>
    Private Sub SetupForm()

        Call SetWaitCursor(True)

        m_bLoading = True

        'set up combo box
        With cboCutOption
            ' Each item has display text and the enum name as its value, so cboCutOption.Value
            ' yields "Score" or "Rank" for the label, the enum parse and the saved preference.
            .AddItem("Cut at Score", [Enum].GetName(GetType(CutOptions), CutOptions.Score))
            .AddItem("Cut at Rank (including Ties)", [Enum].GetName(GetType(CutOptions), CutOptions.Rank))
            .SelectedIndex = 0
        End With

        'set up grid
        Call SetupGrid()

        'get objects
        m_objRounds = g_objTournament.Rounds()
        m_objFlightGroups = g_objTournament.FlightGroups()
        m_objTeamGroups = g_objTournament.TeamGroups()

        Dim nFG As Integer
        Dim nFlight As Integer
        Dim nRound As Integer
        Dim nTG As Integer
        Dim objPref As GARMEREX.TPP.Infrastructure.TPPPreference
        Dim szControl As String

        ' Preferences are stored per tournament, round and form name. CutLastRound holds the round
        ' last saved by SavePreferences; zero or less means nothing is restored and every
        ' selection keeps its default.
        nRound = CutLastRound
        If nRound > 0 Then
            Dim objPrefs As New GARMEREX.TPP.Infrastructure.TPPPreferences(g_objTournament.TournamentID, nRound, Me.Name, Nothing, Nothing, False)
            For Each objPref In objPrefs
                szControl = objPref.ControlName
                ' Each key here must match a name written in SavePreferences; keys not listed are
                ' ignored.
                Select Case szControl
                    Case "TeamGroup"
                        nTG = objPref.ValueInteger
                    Case "FlightGroup"
                        nFG = objPref.ValueInteger
                    Case "Flight"
                        nFlight = objPref.ValueInteger
                    Case "IncludeLead"
                        chkIncludeLead.Checked = Convert.ToBoolean(objPref.ValueInteger)
                    Case "IncludeLeadValue"
                        txtIncludeLeadValue.Text = objPref.ValueString
                    Case "Method"
                        ' A stored method that is no longer a combo value is ignored, so the
                        ' default stays selected.
                        If Not cboCutOption.FindItem(objPref.ValueString) Is Nothing Then
                            cboCutOption.Value = objPref.ValueString
                        End If
                    Case "Value"
                        txtValue.Text = objPref.ValueString
                End Select
            Next
        End If

        'now get round
        Call PopulateTeamGroups()
        ' The combos are filled in dependency order: flight groups follow the team group, flights
        ' follow the flight group, and rounds follow the team group. Each saved value is applied
        ' before the next list is built, and a saved ID missing from its list is skipped so that
        ' list keeps its own default.
        If Not cboTG.FindItem(nTG.ToString) Is Nothing Then
            cboTG.Value = nTG.ToString
        End If
        Call PopulateFlightGroups()
        If Not cboFG.FindItem(nFG.ToString) Is Nothing Then
            cboFG.Value = nFG.ToString
        End If
        Call PopulateFlights()
        If Not cboFlight.FindItem(nFlight.ToString) Is Nothing Then
            cboFlight.Value = nFlight.ToString
        End If
        Call PopulateRounds()

        ' Falls back to the last round in the list when the saved round is not offered.
        If Not cboRound.FindItem(nRound.ToString) Is Nothing Then
            cboRound.Value = nRound.ToString
        ElseIf cboRound.Items.Count > 0 Then
            cboRound.SelectedIndex = cboRound.Items.Count - 1
        End If

        'ensure we have the proper rounds
        Dim objScores As New GARMEREX.TPP.Scoring.CTournamentScores
        ' Scored rounds of the tournament, narrowed by the exclusive filter below. Whether this
        ' list is empty decides the startup flag passed to PopulateGrid.
        Dim objScoredRounds As GARMEREX.TPP.Scoring.CScoredRounds = objScores.GetScoredRounds(g_objTournament.TournamentID, 0)
        objScoredRounds = objScoredRounds.GetScoredRoundsExclusive(YesNo.None, YesNo.None, YesNo.No, YesNo.No, YesNo.No, YesNo.No)

        ' bError becomes the bStartup argument of PopulateGrid. When it is True the grid is left
        ' empty and no scoring prompt appears at startup.
        Dim bError As Boolean
        bError = (cboTG.Items.Count > 1)
        Select Case cboTG.Value
            ' With "<None>" chosen and team groups available, an empty filtered list switches to
            ' the first team group and rebuilds the dependent lists. The flag is then cleared when
            ' that group offers rounds.
            Case (-1).ToString
                bError = (cboTG.Items.Count > 1)
                If bError Then
                    If objScoredRounds Is Nothing OrElse objScoredRounds.Count = 0 Then
                        cboTG.SelectedIndex = 1
                        Call PopulateFlightGroups()
                        Call PopulateFlights()
                        Call PopulateRounds()
                        If cboRound.Items.Count > 0 Then
                            bError = False
                        End If
                    End If
                End If
            ' With a team group chosen, the grid stays empty at startup when the filtered
            ' scored-round list is non-empty.
            Case Else
                bError = Not (objScoredRounds Is Nothing OrElse objScoredRounds.Count = 0)
        End Select

        m_bLoading = False
        ' PopulateGrid runs after m_bLoading is cleared; it does not check that flag itself.
        Call PopulateGrid(True, bError)

        Call SetWaitCursor(False)

    End Sub

    ''' <summary>
    ''' Columns are added in GARMEREXGridColumns order, and the row array indexes depend on it.
    ''' </summary>
    Private Sub SetupGrid()
        ' Each Add appends the next column, so the order here fixes the indexes named in
        ' GARMEREXGridColumns.
        With gsCut
            With .Columns.Add(GetType(Integer))
                .Visible = False
            End With
            With .Columns.Add(GetType(String), "Rank")
                .TextAlign = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionTextAlign.RightCenter
                .Width = 40
            End With
            ' Hidden Decimal column holding the numeric rank. Sorting and the rank cut use it
            ' because the visible Rank text can read "T3".
            With .Columns.Add
                .DataType = GetType(Decimal)
                .Visible = False
            End With
            With .Columns.Add(GetType(String), "Score")
                .TextAlign = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionTextAlign.RightCenter
                .Width = 50
            End With
            ' Hidden Integer column holding the numeric score, used for sorting and for the score
            ' cut.
            With .Columns.Add
                .DataType = GetType(Integer)
                .Visible = False
            End With
            With .Columns.Add(GetType(String), "Name")
                .Width = 190
            End With
        End With
    End Sub

    ''' <summary>
    ''' Converts the combo value to an ID and looks it up; "&lt;None&gt;" carries -1.
    ''' </summary>
    Private Function GetSelectedTeamGroup() As GARMEREX.TPP.BusinessLayer.CTeamGroup

        Dim nID As Integer = Convert.ToInt32(cboTG.Value)
        Return m_objTeamGroups.Find(nID)

    End Function

    ''' <summary>
    ''' Returns Nothing until PopulateFlights has loaded flights for a flight group.
    ''' </summary>
    Private Function GetSelectedFlight() As GARMEREX.TPP.BusinessLayer.CFlight

        Dim nID As Integer = Convert.ToInt32(cboFlight.Value)

        If m_objFlights Is Nothing Then
            Return Nothing
        Else
            Return m_objFlights.Find(nID)
        End If

    End Function

    Private Function GetSelectedFlightGroup() As GARMEREX.TPP.BusinessLayer.CFlightGroup

        Dim nID As Integer = Convert.ToInt32(cboFG.Value)
        Return m_objFlightGroups.Find(nID)

    End Function

    ''' <summary>
    ''' Rebuilds the team-group list with "&lt;None&gt;" (-1) first. It reselects the previous value
    ''' if that value is still listed, otherwise "&lt;None&gt;".
    ''' </summary>
    Private Sub PopulateTeamGroups()

        Dim szValue As String
        Dim objTeamGroup As GARMEREX.TPP.BusinessLayer.CTeamGroup
        With cboTG

            'save the current value
            szValue = .Value

            'populate the combo box
            .BeginUpdate()

            'clear items from the combo box
            .Items.Clear()

            'add <all> items
            .AddItem("<None>", (-1).ToString)

            'add items
            For Each objTeamGroup In m_objTeamGroups
                .AddItem(objTeamGroup.Name, objTeamGroup.TeamGroupID.ToString)
            Next

            'reselect previous item...if any
            If .FindItem(szValue) Is Nothing Then
                .SelectedIndex = 0
            Else
                .Value = szValue
            End If
            .EndUpdate()

        End With

    End Sub

    ''' <summary>
    ''' Lists only the flight groups that belong to the chosen team group or, when no team group
    ''' resolves, only those that have none.
    ''' </summary>
    Private Sub PopulateFlightGroups()

        Dim szValue As String
        Dim objTeamGroup As GARMEREX.TPP.BusinessLayer.CTeamGroup = GetSelectedTeamGroup()
        Dim objFlightGroup As GARMEREX.TPP.BusinessLayer.CFlightGroup

        With cboFG
            'save the current value
            szValue = .Value

            'populate the combo box
            .BeginUpdate()

            'clear items from the combo box
            .Items.Clear()

            'add <all> items
            .AddItem("<None>", (-1).ToString)

            'add items
            For Each objFlightGroup In m_objFlightGroups
                If objTeamGroup Is Nothing Then
                    If objFlightGroup.TeamGroup() Is Nothing Then
                        .AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString)
                    End If
                Else
                    If Not objFlightGroup.TeamGroup() Is Nothing Then
                        If objFlightGroup.TeamGroup.TeamGroupID = objTeamGroup.TeamGroupID Then
                            .AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString)
                        End If
                    End If
                End If
            Next

            'reselect previous item...if any
            If .FindItem(szValue) Is Nothing Then
                .SelectedIndex = 0
            Else
                .Value = szValue
            End If
            .EndUpdate()

        End With

    End Sub

    ''' <summary>
    ''' Rebuilds the flight list for the chosen flight group and resets m_objFlights. Nothing
    ''' changes while the flight-group combo has no selection.
    ''' </summary>
    Private Sub PopulateFlights()

        Dim objFlightGroup As GARMEREX.TPP.BusinessLayer.CFlightGroup = GetSelectedFlightGroup()
        Dim objFlight As GARMEREX.TPP.BusinessLayer.CFlight
        Dim szValue As String

        If cboFG.SelectedIndex > -1 Then

            ' Cleared first so that a flight group that does not resolve leaves no flights from a
            ' previous group behind.
            m_objFlights = Nothing

            With cboFlight
                'save the current value
                szValue = .Value

                'populate the combo box
                .BeginUpdate()

                'clear items from the combo box
                .Items.Clear()

                'add <all> items
                .AddItem("<All>", (-1).ToString)

                'add items
                If Not objFlightGroup Is Nothing Then
                    ' The collection held here is sorted in place by numeric name, and both the
                    ' combo and PopulateGrid walk it in that order.
                    m_objFlights = objFlightGroup.Flights

                    'sort flights
                    m_objFlights.Sort(New GARMEREX.TPP.BusinessLayer.CFlightSort(GARMEREX.TPP.BusinessLayer.CFlightSort.SortOptions.NumericName))

                    For Each objFlight In m_objFlights
                        .AddItem(objFlight.Name, objFlight.FlightID.ToString)
                    Next
                End If

                'reselect previous item...if any
                If .FindItem(szValue) Is Nothing Then
                    ' The previous flight is kept only if it is listed for the new group;
                    ' otherwise "<All>" is selected.
                    .SelectedIndex = 0
                Else
                    .Value = szValue
                End If
                .EndUpdate()

            End With
        End If

    End Sub

    ''' <summary>
    ''' The round list depends on the team group. Without one, rounds are offered by scoring across
    ''' all rounds; with one, by player scoring within that group.
    ''' </summary>
    Private Sub PopulateRounds()

        Dim objTG As GARMEREX.TPP.BusinessLayer.CTeamGroup = GetSelectedTeamGroup()
        If objTG Is Nothing Then
            cboRound.PopulateRounds(g_objTournament, m_objRounds, True, False, False, False, TPPScoringExists.AllRounds, Nothing, False, True)
        Else
            cboRound.PopulateRounds(g_objTournament, m_objRounds, True, False, False, False, TPPScoringExists.Player, objTG, False, True)
        End If

    End Sub

    ''' <summary>
    ''' The label reads "Score:" or "Rank:". ApplyCutOptions strips the last character to reuse the
    ''' word in its message.
    ''' </summary>
    Private Sub SetupCutOption()

        lblValue.Text = String.Format("{0}:", cboCutOption.Value)

    End Sub

    ''' <summary>
    ''' The text box is editable only while the option is checked. A blank value defaults to 10 when
    ''' the option is turned on.
    ''' </summary>
    Private Sub SetupIncludeLeadOptions()

        txtIncludeLeadValue.Enabled = chkIncludeLead.Checked
        If chkIncludeLead.Checked Then
            If txtIncludeLeadValue.Text Is Nothing OrElse txtIncludeLeadValue.Text.Length = 0 Then
                txtIncludeLeadValue.Text = "10"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes one row at (column, nPosition). ReDim Preserve may only grow the last dimension,
    ''' which is why rows sit in the second dimension. Each call resizes the array to nPosition + 1
    ''' rows, so callers must pass positions 0, 1, 2 in order.
    ''' </summary>
    Private Sub PopulateGridArray(ByRef objArray(,) As Object, ByVal nPosition As Integer, ByVal nID As Integer, ByVal szName As String, _
                        ByVal szRank As String, ByVal decRank As Decimal, ByVal szScore As String, ByVal nScore As Integer)

        ReDim Preserve objArray(mc_nCols - 1, nPosition)

        objArray(GARMEREXGridColumns.ID, nPosition) = nID
        objArray(GARMEREXGridColumns.Name, nPosition) = szName
        objArray(GARMEREXGridColumns.Rank, nPosition) = szRank
        objArray(GARMEREXGridColumns.RankValue, nPosition) = decRank
        objArray(GARMEREXGridColumns.Score, nPosition) = szScore
        objArray(GARMEREXGridColumns.ScoreValue, nPosition) = nScore

    End Sub

    ''' <summary>
    ''' Selects the statistics rows to show and, for a flight group, ranks them among its members
    ''' only. Without a flight group the rows come straight from the hashtable, in its order and
    ''' with the rank fields the statistics object set.
    ''' </summary>
    Private Function GetValidIDs(ByVal objHashStat As Hashtable, ByVal objFG As GARMEREX.TPP.BusinessLayer.CFlightGroup, ByVal objArrayMembers As ArrayList) As CGroupStatistics.StatisticsDisplayItem()

        Dim objStat As CGroupStatistics.StatisticsDisplayItem
        Dim objStatArray() As CGroupStatistics.StatisticsDisplayItem
        Dim nCount As Integer
        Dim decRank As Decimal
        Dim decScore As Decimal
        Dim nRank As Integer

        'first get the items
        If objFG Is Nothing Then
            ReDim objStatArray(objHashStat.Count - 1)
            objHashStat.Values.CopyTo(objStatArray, 0)
        Else
            ReDim objStatArray(-1)
            For Each objStat In objHashStat.Values
                ' Keeps only items whose ID is among the flight members collected by
                ' AddFlightMembersToArray.
                If (objFG Is Nothing) OrElse objArrayMembers.Contains(objStat.ID) Then
                    ReDim Preserve objStatArray(nCount)
                    objStatArray(nCount) = objStat
                    nCount += 1
                End If
            Next

            If objStatArray.Length > 0 Then

                ' Array.Sort uses the items' own comparison, so rank order follows whatever order
                ' StatisticsDisplayItem defines.
                Array.Sort(objStatArray)

                nRank = 0
                Dim nCtr As Integer
                ' Assigns ranks with ties, overwriting DecimalValue with the rank. With sorted
                ' values 70, 70, 72, the first row gets rank 1 and "1". The second matches 70, so
                ' it gets rank 1 and "T1" and the first is relabelled "T1". The third gets 3.
                ' decScore keeps the first value of a tie group because tied items never reach the
                ' Else branch.
                For nCtr = 0 To objStatArray.Length - 1
                    nRank = nCtr + 1
                    If nCtr > 0 AndAlso decScore = objStatArray(nCtr).DecimalValue Then

                        'set the rank
                        objStatArray(nCtr).DecimalValue = decRank
                        objStatArray(nCtr).RankDisplay = String.Format("T{0}", decRank)

                        'change the rank of previous person
                        objStatArray(nCtr - 1).RankDisplay = objStatArray(nCtr).RankDisplay
                    Else
                        decScore = objStatArray(nCtr).DecimalValue
                        decRank = nRank
                        objStatArray(nCtr).DecimalValue = nRank
                        objStatArray(nCtr).RankDisplay = nRank.ToString
                    End If
                Next

            End If
        End If

        Return objStatArray

    End Function

    ''' <summary>
    ''' Loads both grid lists for the chosen round, team group, flight group and flight, and returns
    ''' False when nothing is loaded. bPrompt True asks for scoring options, while False reuses
    ''' m_objStats if it exists. bStartup True loads nothing and returns False.
    ''' </summary>
    Private Function PopulateGrid(Optional ByVal bPrompt As Boolean = True, Optional ByVal bStartup As Boolean = False) As Boolean

        Dim objSelectedRound As GARMEREX.TPP.BusinessLayer.CTournamentRound = cboRound.GetRound(m_objRounds)
        Dim objCutRounds As GARMEREX.TPP.Infrastructure.CRounds
        Dim objFromRound As GARMEREX.TPP.BusinessLayer.CTournamentRound
        Dim objTieBreakRanges As GARMEREX.TPP.Scoring.CTieBreakRanges
        Dim objTG As GARMEREX.TPP.BusinessLayer.CTeamGroup = GetSelectedTeamGroup()
        Dim objFG As GARMEREX.TPP.BusinessLayer.CFlightGroup = GetSelectedFlightGroup()
        Dim objFlight As GARMEREX.TPP.BusinessLayer.CFlight = GetSelectedFlight()

        Dim byScoreType As GARMEREX.TPP.Infrastructure.TPPScoreType = 0
        Dim bySortType As GARMEREX.TPP.Infrastructure.TPPTieBreakMethod = 0

        Dim objGroupInfo As GARMEREX.TPP.Scoring.OptionForms.GroupScoringGrossNetInfo = GARMEREX.TPP.Scoring.OptionForms.GroupScoringGrossNetInfo.NetOnly
        Dim objRound As GARMEREX.TPP.BusinessLayer.CTournamentRound
        Dim bSuccess As Boolean = True

        ' With no round chosen nothing is loaded and True is returned.
        If Not objSelectedRound Is Nothing Then
            objCutRounds = New GARMEREX.TPP.Infrastructure.CRounds
            ' Scores cover every round up to the chosen one, and objFromRound becomes the
            ' lowest-numbered later round. With rounds 1 to 4 and round 2 chosen, rounds 1 and 2
            ' are scored and round 3 is the from-round; choosing the last round leaves it Nothing.
            For Each objRound In m_objRounds
                If objRound.Round <= objSelectedRound.Round Then
                    objCutRounds.Add(objRound.TournamentRoundID)
                Else
                    If objFromRound Is Nothing Then
                        objFromRound = objRound
                    ElseIf objFromRound.Round > objRound.Round Then
                        objFromRound = objRound
                    End If
                End If
            Next

            ' At startup nothing is loaded and False is returned. A call with bPrompt False once
            ' statistics exist reloads the grid from them without prompting.
            If Not bStartup AndAlso (bPrompt OrElse m_objStats Is Nothing) Then
                'if an object doesn't exist, then ALWAYS prompt for scoring information
                If Not GroupGetScoringItems(byScoreType, _
                                            bySortType, _
                                            objCutRounds, _
                                            objTG, _
                                            objFG, _
                                            objTieBreakRanges, _
                                            objFromRound, _
                                            objGroupInfo, _
                                            Nothing) Then
                    bSuccess = False
                Else
                    ' The gross/net choice from the prompt picks the grouping type: net only gives
                    ' Net, and any other choice gives Gross.
                    Dim byType As GARMEREX.TPP.BusinessLayer.TPPGroupingTypes

                    If objGroupInfo = GARMEREX.TPP.Scoring.OptionForms.GroupScoringGrossNetInfo.NetOnly Then
                        byType = GARMEREX.TPP.BusinessLayer.TPPGroupingTypes.Net
                    Else
                        byType = GARMEREX.TPP.BusinessLayer.TPPGroupingTypes.Gross
                    End If
                    ' The statistics object is created once and set up again on each prompt, so
                    ' its hashtable reflects the latest options.
                    If m_objStats Is Nothing Then
                        m_objStats = New CGroupStatistics
                    End If
                    ' Without a team group the tournament's players are scored; with one, the
                    ' group's teams are scored. The flight group is passed either way.
                    If objTG Is Nothing Then
                        m_objStats.SetupObject(byType, byScoreType, bySortType, objCutRounds, objTieBreakRanges, g_objTournament.Players(), objFG)
                    Else
                        m_objStats.SetupObject(byType, byScoreType, bySortType, objCutRounds, objTieBreakRanges, objTG.Teams(), objTG, objFG)
                    End If
                End If
            ElseIf bStartup Then
                bSuccess = False
            End If

            If bSuccess Then

                Call SetWaitCursor(True)
                Call SetProgressBar(mc_szProgressLoad, 0)
                Dim objFlights As ArrayList
                Dim objEnumerator As IEnumerator
                ' The member IDs of the chosen flight, or of every flight in the group when no
                ' single flight resolves, limit the rows. Without a flight group the list stays
                ' Nothing and GetValidIDs ignores it.
                If Not objFG Is Nothing Then
                    objFlights = New ArrayList
                    If objFlight Is Nothing Then
                        objEnumerator = m_objFlights.GetEnumerator
                        Do While objEnumerator.MoveNext
                            objFlight = objEnumerator.Current
                            AddFlightMembersToArray(objFlights, objFlight)
                        Loop
                    Else
                        AddFlightMembersToArray(objFlights, objFlight)
                    End If
                End If

                ' Row arrays start with six columns and one row. The lists receive an array only
                ' when a position was filled, so the empty first row is never shown.
                Dim objArray(5, 0) As Object
                Dim objCutArray(5, 0) As Object
                Dim nActivePosition As Integer
                Dim nCutPosition As Integer

                Dim objStatDisplay As CGroupStatistics.StatisticsDisplayItem
                Dim nCount As Integer

                'get list
                Dim objHashStat As Hashtable = m_objStats.StatisticsHashTable
                Dim objStats As CGroupStatistics.StatisticsDisplayItem() = GetValidIDs(objHashStat, objFG, objFlights)

                If objTG Is Nothing Then

                    m_objPlayerRounds = objSelectedRound.PlayerRounds()
                    Dim nTotal As Integer = m_objPlayerRounds.Count
                    Dim objPlayerRound As GARMEREX.TPP.BusinessLayer.CTournamentPlayerRound
                    For Each objStatDisplay In objStats
                        ' Each statistic is matched to its player round for the chosen round, and
                        ' only Active or IncompleteActive rows are shown. The record's Cut flag
                        ' puts the row in the cut list (Selected) rather than the active list
                        ' (Available).
                        objPlayerRound = m_objPlayerRounds.Find(objStatDisplay.ID, GARMEREX.TPP.BusinessLayer.TPPTournamentPlayerRoundFind.TournamentPlayerID)

                        'only display if active
                        Select Case objPlayerRound.Status
                            Case GARMEREX.TPP.Infrastructure.TPPStatus.Active, GARMEREX.TPP.Infrastructure.TPPStatus.IncompleteActive
                                If objPlayerRound.Cut Then
                                    PopulateGridArray(objCutArray, nCutPosition, objPlayerRound.TournamentPlayerID, objPlayerRound.TournamentPlayer.NameFull(), _
                                                    objStatDisplay.RankDisplay, _
                                                    objStatDisplay.DecimalValue, objStatDisplay.StringValue, objStatDisplay.IntegerValue)
                                    nCutPosition += 1
                                Else
                                    PopulateGridArray(objArray, nActivePosition, objPlayerRound.TournamentPlayerID, objPlayerRound.TournamentPlayer.NameFull(), _
                                                    objStatDisplay.RankDisplay, _
                                                    objStatDisplay.DecimalValue, objStatDisplay.StringValue, objStatDisplay.IntegerValue)
                                    nActivePosition += 1
                                End If
                        End Select
                        nCount += 1
                        ' Progress is scaled to 90 percent of all round records, not of the
                        ' statistics. With 50 records and 25 statistics it stops at 45 before the
                        ' final 100.
                        Call SetProgressBar(mc_szProgressLoad, Convert.ToInt32((nCount * 90) / nTotal))
                    Next
                Else

                    ' Team rounds for the chosen round are matched by team ID, and each team shows
                    ' as last names joined by " / ".
                    m_objTeamRounds = objTG.MemberRounds(objSelectedRound)
                    Dim nTotal As Integer = m_objTeamRounds.Count
                    Dim objTeamRound As GARMEREX.TPP.BusinessLayer.CTeamRound
                    For Each objStatDisplay In objStats
                        objTeamRound = m_objTeamRounds.Find(objStatDisplay.ID, GARMEREX.TPP.BusinessLayer.TPPTeamRoundFind.TeamID)

                        Select Case objTeamRound.Status
                            Case GARMEREX.TPP.Infrastructure.TPPStatus.Active, GARMEREX.TPP.Infrastructure.TPPStatus.IncompleteActive
                                'only display if active
                                If objTeamRound.Cut Then
                                    PopulateGridArray(objCutArray, nCutPosition, objTeamRound.TeamID, objTeamRound.Team.TeamDisplay(GARMEREX.TPP.BusinessLayer.CTeam.DisplayOptions.LastNameOnly, " / "), _
                                                    objStatDisplay.RankDisplay, _
                                                    objStatDisplay.DecimalValue, objStatDisplay.StringValue, objStatDisplay.IntegerValue)
                                    nCutPosition += 1
                                Else
                                    PopulateGridArray(objArray, nActivePosition, objTeamRound.TeamID, objTeamRound.Team.TeamDisplay(GARMEREX.TPP.BusinessLayer.CTeam.DisplayOptions.LastNameOnly, " / "), _
                                                    objStatDisplay.RankDisplay, _
                                                    objStatDisplay.DecimalValue, objStatDisplay.StringValue, objStatDisplay.IntegerValue)
                                    nActivePosition += 1
                                End If
                        End Select
                        nCount += 1
                        Call SetProgressBar(mc_szProgressLoad, Convert.ToInt32((nCount * 90) / nTotal))
                    Next
                End If

                With gsCut
                    ' Redraw stays off while both lists are replaced, so the grid does not repaint
                    ' for each row.
                    .Redraw = False
                    .Available.Clear()
                    .Selected.Clear()
                    If nActivePosition > 0 Then
                        .Available.Add(objArray, False)
                    End If
                    If nCutPosition > 0 Then
                        .Selected.Add(objCutArray, False)
                    End If
                    ' Sorts by the hidden RankValue column (index 2) but shows the ascending
                    ' marker on the visible Rank column (index 1), and resets m_bSortAscending to
                    ' match.
                    .Columns.Sort(GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionSortFlags.Ascending, 2)
                    m_bSortAscending = True
                    .Columns.ShowSort(True, 1)

                    ' Counts of active and cut rows; gsCut_Change keeps them current after manual
                    ' moves.
                    lblActive.Text = .Available.Count.ToString
                    lblCut.Text = .Selected.Count.ToString

                    .Redraw = True
                End With
                Call SetProgressBar(mc_szProgressLoad, 100)
                Call SetWaitCursor(False)
                Call SetProgressBar(Nothing, 0)
            End If
        End If
        Return bSuccess

    End Function

    ''' <summary>
    ''' Re-runs the cut from scratch: every row returns to the active list, then rows beyond the
    ''' limit are marked and moved to the cut list.
    ''' </summary>
    Private Sub ApplyCutOptions()

        Dim nCutOption As CutOptions = System.Enum.Parse(GetType(CutOptions), cboCutOption.Value)
        Dim nInt As Integer
        Dim bMoveTo, bIncludeLead As Boolean
        Dim nPosition, nScore As Integer
        Dim nIncludeLead As Integer
        Dim nValue As Integer

        ' A value is required. The message reuses the label text without its trailing colon, for
        ' example "Score".
        If txtValue.Text Is Nothing OrElse txtValue.Text.Length = 0 Then
            MessageBox.Show(String.Format("Please enter a value for {0} and try again.", lblValue.Text.Substring(0, lblValue.Text.Length - 1)), Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        Else
            nValue = Integer.Parse(txtValue.Text)
        End If

        bIncludeLead = chkIncludeLead.Checked
        If bIncludeLead Then
            If txtIncludeLeadValue.Text Is Nothing OrElse txtIncludeLeadValue.Text.Length = 0 Then
                MessageBox.Show("Please enter a value for ""strokes within the lead"" value and try again.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            Else
                nIncludeLead = Integer.Parse(txtIncludeLeadValue.Text)
            End If
        End If

        With gsCut
            .Redraw = False

            ' Ascending rank order puts the leader first, and MoveToAvailable(True) pulls all cut
            ' rows back before the new cut is applied.
            .Columns.Sort(GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionSortFlags.Ascending, 2)
            .MoveToAvailable(True)

            If .Available.Count > 0 Then
                ' nPosition holds the first row's numeric score, which is the base for the
                ' include-lead margin.
                nPosition = Convert.ToInt32(.Available(0, GARMEREXGridColumns.ScoreValue))
            End If

            Dim objItem As GARMEREX.Infrastructure.Controls.Grid.SelectionItem
            For Each objItem In .Available
                nInt = Convert.ToInt32(objItem(GARMEREXGridColumns.RankValue))
                nScore = Convert.ToInt32(objItem(GARMEREXGridColumns.ScoreValue))
                bMoveTo = False
                ' A row is cut when its numeric rank (rank cut) or its numeric score (score cut)
                ' is greater than the entered value.
                If nCutOption = CutOptions.Rank Then
                    bMoveTo = nInt > nValue
                Else
                    bMoveTo = nScore > nValue
                End If
                ' Include-lead keeps a would-be cut row whose score is within the margin of the
                ' leader. With leader 68, margin 10 and a rank cut at 60, a row ranked 65 with
                ' score 77 stays because 77 is not above 78, while one with 79 is cut.
                If bIncludeLead Then
                    If bMoveTo Then
                        bMoveTo = nScore > nPosition + nIncludeLead
                    End If
                End If
                objItem.Selected = bMoveTo
            Next

            ' Marked rows move to the Selected (cut) list.
            .MoveToSelected(False)
            .Redraw = True
        End With

    End Sub

    ''' <summary>
    ''' Replaces the saved settings for the chosen round with the current ones, under the keys
    ''' SetupForm reads back. Nothing is saved when no round is chosen.
    ''' </summary>
    Private Sub SavePreferences()

        If cboRound.SelectedIndex > -1 Then
            Dim nTeamGroup As Integer
            Dim nFlightGroup As Integer
            Dim nFlight As Integer
            Dim nRound As Integer = Convert.ToInt32(cboRound.Value)
            Dim objPrefs As New GARMEREX.TPP.Infrastructure.TPPPreferences(g_objTournament.TournamentID, nRound, Me.Name, Nothing, Nothing, False)

            ' Entries are cleared before the seven below are added, so no earlier entry stays in
            ' the collection.
            objPrefs.Clear()

            nTeamGroup = Convert.ToInt32(cboTG.Value)
            nFlightGroup = Convert.ToInt32(cboFG.Value)
            nFlight = Convert.ToInt32(cboFlight.Value)

            objPrefs.Add(g_objTournament.TournamentID, nRound, Me.Name, "TeamGroup", Nothing, Nothing, Nothing, nTeamGroup, Nothing)
            objPrefs.Add(g_objTournament.TournamentID, nRound, Me.Name, "FlightGroup", Nothing, Nothing, Nothing, nFlightGroup, Nothing)
            objPrefs.Add(g_objTournament.TournamentID, nRound, Me.Name, "Flight", Nothing, Nothing, Nothing, nFlight, Nothing)
            objPrefs.Add(g_objTournament.TournamentID, nRound, Me.Name, "Value", Nothing, Nothing, txtValue.Text, Nothing, Nothing)
            objPrefs.Add(g_objTournament.TournamentID, nRound, Me.Name, "Method", Nothing, Nothing, cboCutOption.Value, Nothing, Nothing)
            objPrefs.Add(g_objTournament.TournamentID, nRound, Me.Name, "IncludeLeadValue", Nothing, Nothing, txtIncludeLeadValue.Text, Nothing, Nothing)
            objPrefs.Add(g_objTournament.TournamentID, nRound, Me.Name, "IncludeLead", Nothing, Nothing, Nothing, Convert.ToInt32(chkIncludeLead.Checked), Nothing)
            objPrefs.Update()

            ' The next time the form opens, SetupForm loads preferences for this round.
            CutLastRound = nRound
        End If

    End Sub

    ''' <summary>
    ''' Writes the grid split back as round statuses, then saves preferences. Exceptions propagate
    ''' after the Finally block re-enables the buttons and clears the progress bar; otherwise True
    ''' is returned, even when the grid was empty.
    ''' </summary>
    Private Function Save() As Boolean

        Dim nCounter As Integer
        Dim nTotal As Integer
        Dim nID As Integer
        Dim objPlayerRound As GARMEREX.TPP.BusinessLayer.CTournamentPlayerRound
        Dim objSelectedRound As GARMEREX.TPP.BusinessLayer.CTournamentRound = cboRound.GetRound(m_objRounds)
        Dim objTG As GARMEREX.TPP.BusinessLayer.CTeamGroup = GetSelectedTeamGroup()
        Try
            ' Status writes need the round collections loaded by PopulateGrid, so they run only
            ' when the grid has rows; preferences are saved either way.
            If gsCut.Available.Count > 0 OrElse gsCut.Selected.Count > 0 Then

                'disable
                pnlButtons.Enabled = False

                'wait
                SetWaitCursor(True)
                SetProgressBar(mc_szProgressSave, 0)

                nTotal = gsCut.Available.Count + gsCut.Selected.Count

                Dim objTeamRound As GARMEREX.TPP.BusinessLayer.CTeamRound
                With gsCut
                    ' Active-list rows are set to Active whatever their previous status.
                    For Each objItem As GARMEREX.Infrastructure.Controls.Grid.SelectionItem In .Available
                        nID = Convert.ToInt32(objItem(GARMEREXGridColumns.ID))

                        If objTG Is Nothing Then
                            objPlayerRound = m_objPlayerRounds.Find(nID, GARMEREX.TPP.BusinessLayer.TPPTournamentPlayerRoundFind.TournamentPlayerID)
                            If objPlayerRound.Status <> GARMEREX.TPP.Infrastructure.TPPStatus.Active Then
                                objPlayerRound.Status = GARMEREX.TPP.Infrastructure.TPPStatus.Active
                            End If
                        Else
                            objTeamRound = m_objTeamRounds.Find(nID, GARMEREX.TPP.BusinessLayer.TPPTeamRoundFind.TeamID)
                            If objTeamRound.Status <> GARMEREX.TPP.Infrastructure.TPPStatus.Active Then
                                objTeamRound.Status = GARMEREX.TPP.Infrastructure.TPPStatus.Active
                            End If
                        End If
                        nCounter += 1
                        SetProgressBar(mc_szProgressSave, Convert.ToInt32((nCounter * 100) / nTotal))
                    Next

                    ' Cut-list rows that are Active become IncompleteActive, and any other status
                    ' is left as is. PopulateGrid shows only these two statuses and sorts rows
                    ' into the lists by the round record's Cut flag.
                    For Each objItem As GARMEREX.Infrastructure.Controls.Grid.SelectionItem In .Selected
                        nID = Convert.ToInt32(objItem(GARMEREXGridColumns.ID))

                        If objTG Is Nothing Then
                            objPlayerRound = m_objPlayerRounds.Find(nID, GARMEREX.TPP.BusinessLayer.TPPTournamentPlayerRoundFind.TournamentPlayerID)
                            If objPlayerRound.Status = GARMEREX.TPP.Infrastructure.TPPStatus.Active Then
                                objPlayerRound.Status = GARMEREX.TPP.Infrastructure.TPPStatus.IncompleteActive
                            End If
                        Else
                            objTeamRound = m_objTeamRounds.Find(nID, GARMEREX.TPP.BusinessLayer.TPPTeamRoundFind.TeamID)
                            If objTeamRound.Status = GARMEREX.TPP.Infrastructure.TPPStatus.Active Then
                                objTeamRound.Status = GARMEREX.TPP.Infrastructure.TPPStatus.IncompleteActive
                            End If
                        End If
                        nCounter += 1
                        SetProgressBar(mc_szProgressSave, Convert.ToInt32((nCounter * 100) / nTotal))
                    Next
                End With

                ' One Update persists the status changes of whichever mode is in use.
                If objTG Is Nothing Then
                    m_objPlayerRounds.Update()
                Else
                    m_objTeamRounds.Update()
                End If
            End If

            SavePreferences()
        Catch ex As Exception
            Throw ex
        Finally
            pnlButtons.Enabled = True
            SetWaitCursor(False)
            SetProgressBar(Nothing, 0)
        End Try

        Return True

    End Function

#End Region
#Region " Handlers "

    ''' <summary>
    ''' Keeps the value label in step with the chosen cut method.
    ''' </summary>
    Private Sub cboCutOption_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCutOption.SelectedIndexChanged
        Call SetupCutOption()
    End Sub

    ''' <summary>
    ''' Reloads the flights and the grid only for a real change of flight group outside loading; a
    ''' change between two unresolved selections is ignored. bPrompt False reuses existing
    ''' statistics and prompts only if none exist yet.
    ''' </summary>
    Private Sub cboFG_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFG.SelectedIndexChanged

        Dim objFG As GARMEREX.TPP.BusinessLayer.CFlightGroup = GetSelectedFlightGroup()
        Dim bSuccess As Boolean
        Dim bChanged As Boolean = True

        If Not m_bLoading AndAlso ((Not objFG Is Nothing) OrElse (Not m_objFG Is Nothing)) Then
            If Not objFG Is Nothing AndAlso Not m_objFG Is Nothing AndAlso objFG.FlightGroupID = m_objFG.FlightGroupID Then
                bChanged = False
            End If
            If bChanged Then
                m_objFG = objFG
                Call PopulateFlights()

                bSuccess = PopulateGrid(False)
            End If
        End If
        ' Recorded in every case, even while loading, so the next comparison starts from the
        ' current selection.
        m_objFG = objFG

    End Sub

    ''' <summary>
    ''' Uses the same change test as the flight-group handler and reloads the grid for the new
    ''' flight, without a scoring prompt when statistics exist.
    ''' </summary>
    Private Sub cboFlight_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFlight.SelectedIndexChanged

        Dim objFlight As GARMEREX.TPP.BusinessLayer.CFlight = GetSelectedFlight()
        Dim bSuccess As Boolean
        Dim bChanged As Boolean = True
        If Not m_bLoading AndAlso ((Not objFlight Is Nothing) OrElse (Not m_objFlight Is Nothing)) Then
            If Not objFlight Is Nothing AndAlso Not m_objFlight Is Nothing AndAlso objFlight.FlightID = m_objFlight.FlightID Then
                bChanged = False
            End If

            If bChanged Then
                m_objFlight = objFlight
                bSuccess = PopulateGrid(False)
            End If
        End If
        m_objFlight = objFlight
    End Sub

    ''' <summary>
    ''' A new round always prompts for scoring because the scored rounds change. If the prompt
    ''' fails, the combo is set back to the previous round, or to -1 when there was none, and
    ''' m_objRound keeps the old round.
    ''' </summary>
    Private Sub cboRound_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRound.SelectedIndexChanged

        Dim objRound As GARMEREX.TPP.BusinessLayer.CTournamentRound = cboRound.GetRound(m_objRounds)
        Dim bSuccess As Boolean
        If Not m_bLoading Then

            If m_objRound Is Nothing OrElse m_objRound.TournamentRoundID <> objRound.TournamentRoundID Then
                bSuccess = PopulateGrid(True)
                If Not bSuccess Then
                    'return to original round
                    If Not m_objRound Is Nothing Then
                        cboRound.Value = m_objRound.TournamentRoundID.ToString()
                    Else
                        cboRound.Value = (-1).ToString
                    End If
                    Exit Sub
                End If
            End If
        End If
        m_objRound = objRound

    End Sub

    ''' <summary>
    ''' Forwards the progress text and value of a scoring run to the progress bar.
    ''' </summary>
    Private Sub ScoringProgress(ByVal sender As Object, ByVal e As GARMEREX.TPP.Scoring.TPPScoringProgressEventArgs)
        Call SetProgressBar(e.Text, e.Value)
    End Sub

    ''' <summary>
    ''' On a real team-group change, rebuilds the dependent lists and prompts for scoring.
    ''' m_bLoading is set meanwhile, so the flight-group and flight handlers do not reload the grid
    ''' themselves.
    ''' </summary>
    Private Sub cboTG_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTG.SelectedIndexChanged

        Dim objTG As GARMEREX.TPP.BusinessLayer.CTeamGroup = GetSelectedTeamGroup()
        Dim bSuccess As Boolean = True

        If Not m_bLoading AndAlso ((Not objTG Is Nothing) OrElse (Not m_objTG Is Nothing)) Then

            If objTG Is Nothing OrElse m_objTG Is Nothing OrElse objTG.TeamGroupID <> m_objTG.TeamGroupID Then

                m_bLoading = True

                Dim objFG As GARMEREX.TPP.BusinessLayer.CFlightGroup
                ' The previous flight group and flight are captured before the lists are rebuilt,
                ' so they can be restored.
                Dim objF As GARMEREX.TPP.BusinessLayer.CFlight = GetSelectedFlight()

                objFG = GetSelectedFlightGroup()
                Call PopulateFlightGroups()
                Call PopulateFlights()

                Call PopulateRounds()
                bSuccess = PopulateGrid(True)

                ' The prompt failed: the previous team group, flight group and flight are
                ' reselected and the lists rebuilt in the same dependency order, and m_objTG keeps
                ' the old group.
                If Not bSuccess Then
                    m_bLoading = True
                    If m_objTG Is Nothing Then
                        cboTG.Value = (-1).ToString
                    Else
                        cboTG.Value = m_objTG.TeamGroupID.ToString
                    End If
                    Call PopulateFlightGroups()
                    If objFG Is Nothing Then
                        cboFG.Value = (-1).ToString
                    Else
                        cboFG.Value = objFG.FlightGroupID.ToString
                    End If
                    Call PopulateFlights()
                    If objF Is Nothing Then
                        cboFlight.Value = (-1).ToString
                    Else
                        cboFlight.Value = objF.FlightID.ToString
                    End If
                    Call PopulateRounds()
                    bSuccess = False
                End If
                m_bLoading = False
            End If
        End If

        If bSuccess Then
            m_objTG = objTG
        End If

    End Sub

    ''' <summary>
    ''' Rank and Score headers are sorted through their hidden numeric columns, and the grid's own
    ''' sort is cancelled for them. Any other column sorts normally and only its direction is
    ''' recorded.
    ''' </summary>
    Private Sub gsCut_BeforeSort(ByVal sender As System.Object, ByVal e As GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionSortArgs) Handles gsCut.BeforeSort
        Select Case e.Col
            Case GARMEREXGridColumns.Rank
                e.Cancel = True
                m_bSortAscending = Not m_bSortAscending
                If m_bSortAscending Then
                    ' 2 and 4 are RankValue and ScoreValue. They must stay in step with
                    ' GARMEREXGridColumns.
                    gsCut.Columns.Sort(GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionSortFlags.Ascending, 2)
                Else
                    gsCut.Columns.Sort(GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionSortFlags.Descending, 2)
                End If
                gsCut.Columns.ShowSort(m_bSortAscending, GARMEREXGridColumns.Rank)
            Case GARMEREXGridColumns.Score
                e.Cancel = True
                m_bSortAscending = Not m_bSortAscending
                If m_bSortAscending Then
                    gsCut.Columns.Sort(GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionSortFlags.Ascending, 4)
                Else
                    gsCut.Columns.Sort(GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionSortFlags.Descending, 4)
                End If
                gsCut.Columns.ShowSort(m_bSortAscending, GARMEREXGridColumns.Score)
            Case Else
                m_bSortAscending = (e.Order = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionSortFlags.Ascending)
        End Select
    End Sub

    Private Sub cmdApplyCutOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApplyCutOptions.Click
        Call ApplyCutOptions()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        'cancel
        Me.Close()
    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        'save
        Call Save()
    End Sub

    ''' <summary>
    ''' Save returns True or throws, so the form closes after each completed save.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        'save

        If Save() Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Always prompts, so the user can change the scoring options for the current selection.
    ''' </summary>
    Private Sub cmdScoring_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdScoring.Click

        Call PopulateGrid(True)

    End Sub

    ''' <summary>
    ''' Keeps the count labels in step after rows are moved in the grid.
    ''' </summary>
    Private Sub gsCut_Change(ByVal sender As Object, ByVal e As EventArgs) Handles gsCut.Change
        lblActive.Text = gsCut.Available.Count.ToString
        lblCut.Text = gsCut.Selected.Count.ToString
    End Sub

    Private Sub chkIncludeLead_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIncludeLead.CheckedChanged
        Call SetupIncludeLeadOptions()
    End Sub

#End Region
End Class
