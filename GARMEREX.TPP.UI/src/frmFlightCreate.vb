' This form creates, rebuilds, renames or removes a flight group of the global tournament, for
' players or for teams depending on the constructor flag, using one of four creation styles:
' flight size, number of flights, a method and size per flight, or manual. SetupForm loads and
' sorts the groups, fills the combos and grid, and picks the last-used group. Selecting a group
' copies its settings onto the screen while m_bLoading holds back grid rebuilding. EnableOK
' re-checks the inputs after each edit. On OK, CreateFlights collects scoring options when needed,
' adds or updates the group, and then either builds the flights or opens the manual management
' dialog.
#Region "Imports statements"

Imports C1.Win.C1FlexGrid

Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.FlexGrid
Imports GARMEREX.Infrastructure.Utilities

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

#End Region

Public Class frmFlightCreate

#Region "Constants"

    ''' <summary>
    ''' Grid column indexes; Number is also the single fixed column, so flight rows carry their
    ''' number in a header cell.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        Number = 0
        Size = 1
        Method = 2
    End Enum

    ''' <summary>
    ''' Must equal the number of GARMEREXGridColumns members.
    ''' </summary>
    Private Const mc_nCols As Integer = 3
    ''' <summary>
    ''' Used as the starting text of txtSize and as the size of new grid rows when there is no last
    ''' row to copy from.
    ''' </summary>
    Private Const mc_nDefaultSize As Integer = 16

#End Region

#Region "Class level variable declarations"

    ''' <summary>
    ''' True when the form works with teams; a flight group's Players flag holds the opposite value.
    ''' </summary>
    Private m_bTeams As Boolean
    ''' <summary>
    ''' Set while the screen is filled from code, so that the creation style handler does not
    ''' rebuild the grid from txtSize and StartEditing does not open a cell editor.
    ''' </summary>
    Private m_bLoading As Boolean
    ''' <summary>
    ''' When true the advanced panel and the rename button are shown; it comes from the global
    ''' preference or is forced on by SetAdvancedFlag.
    ''' </summary>
    Private m_bAdvanced As Boolean
    Private m_objTeamGroups As CTeamGroups
    Private m_objFlightGroups As CFlightGroups
    ''' <summary>
    ''' Group currently selected in cboFlightGroup; Nothing while "&lt;New&gt;" is selected, which
    ''' makes CreateFlights add a group instead of updating one.
    ''' </summary>
    Private m_objFlightGroup As CFlightGroup

#End Region

#Region "Methods"

    ''' <summary>
    ''' SetupForm fills controls, so it must run after InitializeComponent has created them.
    ''' </summary>
    Public Sub New(ByVal bTeams As Boolean)

        InitializeComponent()
        SetupForm(bTeams)

    End Sub

    Public Function LoadedOK() As Boolean

        ' False only in team mode when there are no team groups; player mode always reports
        ' success.
        LoadedOK = Not (m_bTeams AndAlso (cboTeamGroup.Items.Count <= 0))

    End Function

    ''' <summary>
    ''' Rebuilds the group list and keeps the previous selection when its ID is still listed; item 0
    ''' is always "&lt;New&gt;" with key -1.
    ''' </summary>
    Private Sub PopulateFlightGroups()

        With cboFlightGroup
            .BeginUpdate()

            Dim szValue As String = .Value
            Dim objFlightGroup As CFlightGroup

            .Items.Clear()
            .AddItem("<New>", (-1).ToString)

            For Each objFlightGroup In m_objFlightGroups
                ' Keeps only groups of the current mode: in team mode (m_bTeams True) only groups
                ' whose Players is False are listed, and the reverse in player mode.
                If objFlightGroup.Players <> m_bTeams Then
                    .AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString)
                End If
            Next

            ' If the old value is no longer listed, for example on the first fill or after a
            ' removal, "<New>" is selected.
            If .FindItem(szValue) Is Nothing Then
                .SelectedIndex = 0
            Else
                .Value = szValue
            End If

            .EndUpdate()

        End With

    End Sub

    ''' <summary>
    ''' Order matters: groups are listed before SetAdvancedFlag counts them, and cboMethod is filled
    ''' before SetupGrid copies its items into the Method column map. In team mode that fill happens
    ''' through cboTeamGroup_SelectedIndexChanged when the first team group is selected.
    ''' </summary>
    Private Sub SetupForm(ByVal bTeams As Boolean)

        m_bTeams = bTeams

        If m_bTeams Then
            m_objTeamGroups = g_objTournament.TeamGroups
            m_objTeamGroups.Sort(New CTeamGroupSort)
        End If

        m_objFlightGroups = g_objTournament.FlightGroups()
        m_objFlightGroups.Sort(New CFlightGroupSort)

        PopulateFlightGroups()
        ' m_objFlightGroup is still Nothing here, so this suggests a unique name for a new group.
        SetupScreenBasedOnFlightGroup()

        SetAdvancedFlag()

        If m_bTeams Then

            'Team Groups
            With cboTeamGroup
                Dim objTeamGroup As CTeamGroup

                For Each objTeamGroup In m_objTeamGroups
                    .AddItem(objTeamGroup.Name, objTeamGroup.TeamGroupID.ToString)
                Next

                If .Items.Count > 0 Then .SelectedIndex = 0
            End With

        Else

            'Methods
            PopulateFlightMethodCombo(cboMethod, Nothing, True)

        End If

        'Creation Styles
        With cboCreationStyle
            ' Item keys are the enum names, so GetSizeEnum can parse them back; selecting item 0
            ' fires the creation style handler.
            .AddItem("Size of Flights", TPPFlightSizeMethod.Size.ToString())
            .AddItem("Number of Flights", TPPFlightSizeMethod.Groups.ToString())
            .AddItem("Set Method/Size Per Flight", TPPFlightSizeMethod.PerFlight.ToString())
            .AddItem("Manual Creation of Flights", TPPFlightSizeMethod.Manual.ToString())
            .SelectedIndex = 0
        End With

        txtSize.Text = mc_nDefaultSize.ToString
        SetupGrid()


        'Setup Flight Group
        Dim nFlightGroupID As Integer = FlightGroupIDLastUsed(m_bTeams)

        ' When the last-used group is gone, advanced mode or a list holding only "<New>" selects
        ' "<New>"; otherwise the first real group (index 1) is chosen. Setting the value fires
        ' cboFlightGroup_SelectedIndexChanged, which loads that group's settings onto the screen.
        If cboFlightGroup.FindItem(nFlightGroupID.ToString) Is Nothing Then
            If (m_bAdvanced OrElse cboFlightGroup.Items.Count <= 1) Then
                cboFlightGroup.Value = (-1).ToString
            Else
                cboFlightGroup.SelectedIndex = 1
            End If
        Else
            cboFlightGroup.Value = nFlightGroupID.ToString()
        End If


        ' The main menu's player, team and flight items are turned off while the form is open;
        ' frmFlightCreate_Closed turns them back on.
        If LoadedOK() Then
            g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)
        End If

        SetupAdvanced()

    End Sub

    ''' <summary>
    ''' Advanced mode is forced when more than one group exists. The count includes "&lt;New&gt;",
    ''' so three items mean two real groups, and the flag is turned on even when the preference is
    ''' off.
    ''' </summary>
    Private Sub SetAdvancedFlag()

        m_bAdvanced = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.AdvancedFeatures, False)

        If Not m_bAdvanced Then
            m_bAdvanced = cboFlightGroup.Items.Count > 2
        End If

    End Sub

    Private Sub SetupAdvanced()

        ' The toggle is enabled only while at most one real group exists; with more,
        ' SetAdvancedFlag keeps advanced mode on anyway.
        cmdAdvanced.Enabled = (cboFlightGroup.Items.Count <= 2)
        pnlAdvanced.Visible = m_bAdvanced
        cmdRename.Visible = m_bAdvanced

        If m_bAdvanced Then
            cmdAdvanced.Text = "Hide Advanced"
        Else
            ' In simple mode the first real group, when there is one, is selected automatically,
            ' so OK edits it rather than creating another.
            If cboFlightGroup.Items.Count > 1 Then
                cboFlightGroup.SelectedIndex = 1
            End If
            cmdAdvanced.Text = "Show Advanced"
        End If

        SetupScreenDisplay()
        FormSizeChanged(Me, Nothing)

    End Sub

    ''' <summary>
    ''' Does nothing while "&lt;New&gt;" is selected. After removal the combo goes back to
    ''' "&lt;New&gt;" and advanced mode is recomputed, because the group count has dropped.
    ''' </summary>
    Private Sub RemoveFlights()

        Dim nFlightGroupID As Integer = Convert.ToInt32(cboFlightGroup.Value)

        If nFlightGroupID <> -1 Then

            Dim szMessage As String

            Dim szFlightGroup As String = cboFlightGroup.Text

            If m_bAdvanced Then
                szMessage = String.Format("Would you like to remove the {0} Flight group?", szFlightGroup)
            Else
                szMessage = "Would you like to remove the Flights?"
            End If

            If MessageBox.Show(szMessage, "Tournament Pairing Program", _
             MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                SetWaitCursor(True)
                m_objFlightGroups.Remove(nFlightGroupID)
                cboFlightGroup.RemoveItem(nFlightGroupID.ToString)
                ' Selecting "<New>" fires the selection handler, which clears m_objFlightGroup and
                ' refills the screen for a new group.
                cboFlightGroup.SelectedIndex = 0
                SetAdvancedFlag()
                SetupAdvanced()
                SetWaitCursor(False)
                MessageBox.Show("The Flights have been removed.", "Tournament Pairing Program", _
                 MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        End If

    End Sub

    Private Sub SetupScreenDisplay()

        Dim bFlightsPerFlight As Boolean = (GetSizeEnum(cboCreationStyle.Value) = TPPFlightSizeMethod.PerFlight)

        ' Height is the window frame (Height minus ClientSize.Height) plus the always-shown
        ' panels, plus the optional ones and 4 pixels. Example: frame 30, buttons 40 and detail
        ' 100, with more than one team group (team panel 30) and no other optional panel, gives
        ' 30+40+100+30+4 = 204.
        Dim nHeight As Integer = (Me.Height - Me.ClientSize.Height) + pnlButtons.Height + pnlDetail.Height

        ' The team picker is shown only when there is a choice, meaning more than one team group.
        If m_bTeams AndAlso m_objTeamGroups.Count > 1 Then
            nHeight += pnlTeam.Height
            pnlTeam.Visible = True
        Else
            pnlTeam.Visible = False
        End If

        If bFlightsPerFlight Then nHeight += pnlFlight.Height
        If m_bAdvanced Then nHeight += pnlAdvanced.Height

        nHeight += 4

        Me.Height = nHeight
        pnlFlight.Visible = bFlightsPerFlight

    End Sub

    ''' <summary>
    ''' The grid starts with the header row only; SetupPerFlight adds the flight rows later.
    ''' </summary>
    Private Sub SetupGrid()

        With grdFlight
            .Redraw = False

            .ExtendLastCol = True
            .SelectionMode = SelectionModeEnum.Cell
            .AutoSearch = AutoSearchEnum.FromTop
            .AllowEditing = True
            .AllowDragging = AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = AllowFreezingEnum.None
            .AllowMerging = AllowMergingEnum.None
            .AllowResizing = AllowResizingEnum.Both
            .AllowSorting = AllowSortingEnum.None
            .ShowButtons = ShowButtonsEnum.Always
            .HighLight = HighLightEnum.WithFocus

            .Rows.Fixed = 1
            .Rows.Count = 1

            .Cols.Count = mc_nCols
            .Cols.Fixed = 1
            With .Cols(GARMEREXGridColumns.Number)
                .Caption = "Number"
                .DataType = GetType(System.Int32)
                .Width = 60
            End With
            ' The Method column stores the method key (the enum name) and shows the combo text
            ' through this map; GetMethodEnum later parses the stored key.
            Dim objMethods As New System.Collections.Specialized.ListDictionary

            Dim objMethod As CItem
            For Each objMethod In cboMethod.Items
                objMethods.Add(objMethod.Key, objMethod.Text)
            Next

            With .Cols(GARMEREXGridColumns.Method)
                .DataType = GetType(System.String)
                .Caption = "Method"
                .DataMap = objMethods
            End With

            With .Cols(GARMEREXGridColumns.Size)
                .DataType = GetType(System.Int32)
                .Caption = "Size"
                .Width = 60
            End With

            ' Makes the Method column take the remaining width; grdFlight_Resize repeats this.
            GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdFlight, GARMEREXGridColumns.Method)

            .Redraw = True
        End With

    End Sub

    ''' <summary>
    ''' OK needs a valid count: at least one grid row in per-flight mode, otherwise a positive
    ''' number in txtSize. It also needs a selected group, and for "&lt;New&gt;" a non-empty name
    ''' that m_objFlightGroups.Find does not already match.
    ''' </summary>
    Private Sub EnableOK()

        Dim bEnable As Boolean

        If GetSizeEnum(cboCreationStyle.Value) = TPPFlightSizeMethod.PerFlight Then
            bEnable = grdFlight.Rows.Count > grdFlight.Rows.Fixed
        Else
            If (txtSize.Text Is Nothing) OrElse (txtSize.Text.Length = 0) Then
                bEnable = False
            Else
                Dim nSize As Integer = Integer.Parse(txtSize.Text)
                bEnable = (nSize > 0)
            End If
        End If

        If bEnable Then
            bEnable = cboFlightGroup.SelectedIndex >= 0
            If bEnable Then
                Dim nFlightGroupID As Integer = Integer.Parse(cboFlightGroup.Value)
                If nFlightGroupID = -1 Then
                    bEnable = ((txtFlightGroupNew.Text IsNot Nothing) AndAlso (txtFlightGroupNew.Text.Length > 0))
                    If bEnable Then
                        Dim objFlightGroup As CFlightGroup = m_objFlightGroups.Find(txtFlightGroupNew.Text)
                        bEnable = (objFlightGroup Is Nothing)
                    End If
                End If
            End If
        End If

        cmdOK.Enabled = bEnable

    End Sub

    ''' <summary>
    ''' Turns a stored key back into the enum by name; a Nothing argument skips the Return, so the
    ''' enum's zero value comes back.
    ''' </summary>
    Private Function GetMethodEnum(ByVal szValue As String) As TPPFlightMethod

        If szValue IsNot Nothing Then
            Return CType([Enum].Parse(GetType(TPPFlightMethod), szValue), TPPFlightMethod)
        End If

    End Function

    Private Function GetSizeEnum(ByVal szValue As String) As TPPFlightSizeMethod

        If szValue IsNot Nothing Then
            Return CType([Enum].Parse(GetType(TPPFlightSizeMethod), szValue), TPPFlightSizeMethod)
        End If

    End Function

    ''' <summary>
    ''' Only these two methods need the scoring options dialog before the group is saved.
    ''' </summary>
    Private Function ScoringRequired(ByVal nMethod As TPPFlightMethod) As Boolean

        Return (nMethod = TPPFlightMethod.Rotating Or nMethod = TPPFlightMethod.Subjective)

    End Function

    ''' <summary>
    ''' Returns True when the form may close. It returns False when the user declines a prompt,
    ''' cancels the scoring options, or cancels the manual dialog; the button panel is locked while
    ''' it runs.
    ''' </summary>
    Private Function CreateFlights() As Boolean

        Dim nMethod As TPPFlightMethod = GetMethodEnum(cboMethod.Value)

        Dim nCreationStyle As TPPFlightSizeMethod = GetSizeEnum(cboCreationStyle.Value)

        Try
            pnlButtons.Enabled = False
            Dim bDoFlights As Boolean = True

            ' Re-flighting a group that already has flights needs confirmation, and answering No
            ' keeps the form open. Manual creation skips that prompt and always uses the Manual
            ' method, whatever the combo shows.
            If nCreationStyle <> TPPFlightSizeMethod.Manual Then
                If Not m_objFlightGroup Is Nothing Then
                    If m_objFlightGroup.Flights.Count > 0 Then
                        bDoFlights = (MessageBox.Show("Flights already exist in this group.  Would you like to remove the existing flights, and re-flight this group?", _
                         "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes)
                    End If
                End If
            Else
                nMethod = TPPFlightMethod.Manual
            End If

            Dim objTeamGroup As CTeamGroup

            If m_bTeams Then
                objTeamGroup = m_objTeamGroups.Find(Integer.Parse(cboTeamGroup.Value))
            End If

            Dim nPlayers As Integer
            Dim nCurrentRowTotal As Integer
            Dim nFlightCount As Integer
            Dim nLength As Integer

            ' Adds up the row sizes until they cover the field; rows after the one that reaches
            ' the total are counted as not needed. Example: 40 players and four rows of 16 reach
            ' 48 on row 3 of 4, so nFlightCount = 4 - 3 = 1. If the total is first reached on the
            ' last row, nFlightCount stays 0.
            If nCreationStyle = TPPFlightSizeMethod.PerFlight Then

                If m_bTeams Then
                    nPlayers = objTeamGroup.Teams.Count
                Else
                    nPlayers = g_objTournament.Players.Count
                End If

                nCurrentRowTotal = 0

                Dim nIndex As Integer = grdFlight.Rows.Fixed
                Dim nLast As Integer = grdFlight.Rows.Count - 1

                While (nIndex <= nLast)

                    nLength = Integer.Parse(grdFlight(nIndex, GARMEREXGridColumns.Size).ToString)

                    nCurrentRowTotal += nLength

                    If nCurrentRowTotal >= nPlayers And nIndex < nLast Then
                        nFlightCount = nLast - nIndex
                        Exit While
                    End If

                    nIndex += 1
                End While

                ' Warns either that some players or teams stay unflighted or that surplus rows
                ' will be dropped; its answer replaces bDoFlights.
                If nCurrentRowTotal < nPlayers OrElse nFlightCount > 0 Then
                    Dim sbMessage As New System.Text.StringBuilder
                    With sbMessage

                        .Append("There are currently ")
                        .Append(nPlayers)
                        If m_bTeams Then
                            .Append(" Teams in the team group.")
                        Else
                            .Append(" Players in the tournament.")
                        End If

                        If (nCurrentRowTotal < nPlayers) Then
                            .Append("  You have only made ")
                            .Append(nCurrentRowTotal)
                            .Append(" spots available in the flight configuration.  If you continue, ")
                            .Append(nPlayers - nCurrentRowTotal)
                            If m_bTeams Then
                                .Append(" team(s)")
                            Else
                                .Append(" player(s)")
                            End If
                            .Append(" will remain unflighted.  Would you like to continue?")

                        Else
                            .Append("  Using the current configuration, ")
                            .Append(nFlightCount)
                            .Append(" flight(s) will not be needed to flight the entire field.  " _
                              & "These flights will be removed.  Would you like to continue?")
                        End If

                    End With
                    bDoFlights = (MessageBox.Show(sbMessage.ToString(), "Tournament Pairing Program", _
                      MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes)
                End If

            End If

            If bDoFlights Then

                ' Depending on the style this is the flight size or the number of flights; in
                ' per-flight mode it is the row count written by SetupPerFlight.
                Dim nSize As Integer = Integer.Parse(txtSize.Text)

                Dim objNewFlightGroup As CFlightGroup

                Dim bNewFlightGroup As Boolean = False

                Dim tsMethod As TPPScoreType
                Dim tsTieBreakMethod As TPPTieBreakMethod
                Dim objRoundList As CRoundList
                Dim objRounds As CRounds
                Dim objScoringTieBreaks As GARMEREX.TPP.Scoring.CTieBreakRanges
                Dim objRound As CTournamentRound
                Dim objFlightGroupNetGrossInformation As Scoring.OptionForms.GroupScoringGrossNetInfo

                ' An existing group's score type, tie-break method, rounds and tie-break ranges
                ' are passed as starting values. If GroupGetScoringItems returns False the whole
                ' creation stops and nothing is saved.
                If ScoringRequired(nMethod) Then

                    If Not (m_objFlightGroup Is Nothing) Then
                        tsMethod = m_objFlightGroup.ScoreType
                        tsTieBreakMethod = m_objFlightGroup.TieBreakMethod
                        objRoundList = m_objFlightGroup.RoundList()
                        If (Not (objRoundList Is Nothing)) AndAlso (objRoundList.Count > 0) Then
                            objRounds = objRoundList.GetRoundsList()
                        End If
                        Dim objOriginalTieBreakRanges As CTieBreakRanges = m_objFlightGroup.TieBreakRanges()
                        If (Not (objOriginalTieBreakRanges Is Nothing)) AndAlso (objOriginalTieBreakRanges.Count > 0) Then
                            objScoringTieBreaks = objOriginalTieBreakRanges.CreateScoringCollection()
                        End If
                    End If

                    objNewFlightGroup = Nothing
                    objRound = Nothing
                    objFlightGroupNetGrossInformation = Nothing

                    If Not GroupGetScoringItems(tsMethod, tsTieBreakMethod, objRounds, objTeamGroup, objNewFlightGroup, objScoringTieBreaks, objRound, objFlightGroupNetGrossInformation, Nothing) Then
                        Return False
                    End If

                End If

                ' For a new manual group nothing is added here; its name, size and team group go
                ' to frmFlightManagement instead. Update(False) is called only when tie-breaks or
                ' rounds were copied after Add.
                If m_objFlightGroup Is Nothing Then
                    'Only add the flight group if not a manual flight
                    bNewFlightGroup = True
                    If nCreationStyle <> TPPFlightSizeMethod.Manual Then
                        m_objFlightGroup = m_objFlightGroups.Add(txtFlightGroupNew.Text, nSize, nMethod, nCreationStyle, Not m_bTeams, _
                              tsMethod, tsTieBreakMethod, chkGroupByGender.Checked, chkExempt.Checked, objTeamGroup, objRoundList, False)

                        If Not objScoringTieBreaks Is Nothing Then
                            m_objFlightGroup.TieBreakRanges.Copy(objScoringTieBreaks)
                        End If

                        If Not objRounds Is Nothing Then
                            m_objFlightGroup.RoundList.Copy(objRounds, g_objTournament.Rounds)
                        End If

                        If Not (objScoringTieBreaks Is Nothing) OrElse Not (objRounds Is Nothing) Then
                            m_objFlightGroup.Update(False)
                        End If
                    End If
                Else
                    ' An existing group takes all current screen settings, including the rounds
                    ' and tie-breaks returned from the scoring step.
                    With m_objFlightGroup
                        .Size = nSize
                        .Method = nMethod
                        .FlightSizeMethod = nCreationStyle
                        .Players = Not m_bTeams
                        .ScoreType = tsMethod
                        .TieBreakMethod = tsTieBreakMethod
                        .GroupByGender = chkGroupByGender.Checked
                        .Exempt = chkExempt.Checked
                        .TeamGroup = objTeamGroup
                        .RoundList.Copy(objRounds, g_objTournament.Rounds)
                        .TieBreakRanges.Copy(objScoringTieBreaks)
                    End With
                End If

                If nCreationStyle <> TPPFlightSizeMethod.Manual Then

                    ' Old per-flight setups are always cleared. In per-flight mode the rows are
                    ' saved again; in the other modes the empty list is saved and BuildFlights
                    ' receives Nothing.
                    Dim objFlightSetupList As CFlightGroupFlightSetups = m_objFlightGroup.FlightSetups

                    objFlightSetupList.Clear()

                    If nCreationStyle = TPPFlightSizeMethod.PerFlight Then
                        Dim nIndex As Integer = grdFlight.Rows.Fixed
                        ' Surplus rows at the bottom are left out. Example: header plus four rows
                        ' gives Rows.Count 5, and with nFlightCount 1 the value is 5 - 1 - 1 = 3,
                        ' so rows 1 to 3 become setups.
                        Dim nLast As Integer = grdFlight.Rows.Count - 1 - nFlightCount
                        While (nIndex <= nLast)
                            nLength = Integer.Parse(grdFlight(nIndex, GARMEREXGridColumns.Size).ToString)
                            nMethod = GetMethodEnum(grdFlight(nIndex, GARMEREXGridColumns.Method).ToString)
                            objFlightSetupList.Add(nMethod, nLength)
                            nIndex += 1
                        End While
                        objFlightSetupList.Update()
                    Else
                        objFlightSetupList.Update()
                        objFlightSetupList = Nothing
                    End If

                    Dim objProgress As New CTPPEngineProgress(0, 100)
                    m_objFlightGroup.BuildFlights(objFlightSetupList)
                    SetWaitCursor(False)
                    MessageBox.Show(m_objFlightGroup.Flights.Count & " flights(s) have been built.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    objProgress.Dispose()
                    objProgress = Nothing
                Else
                    ' An existing group is saved before the manual dialog opens; the dialog's OK
                    ' result becomes the return value.
                    If Not bNewFlightGroup Then
                        m_objFlightGroup.Update(False)
                    End If

                    Dim frmManagement As frmFlightManagement

                    If bNewFlightGroup Then
                        frmManagement = New frmFlightManagement(txtFlightGroupNew.Text, nSize, objTeamGroup)
                    Else
                        frmManagement = New frmFlightManagement(m_objFlightGroup)
                    End If

                    bDoFlights = (modTPPFunctions.SetupModalDialog(frmManagement, True) = System.Windows.Forms.DialogResult.OK)
                    frmManagement = Nothing

                End If

                ' Lets pending window messages run before the form closes.
                Application.DoEvents()

            End If

            Return bDoFlights

        Catch ex As Exception

            Throw ex

        Finally
            ' The buttons are re-enabled on every exit path, including early returns and
            ' exceptions.
            pnlButtons.Enabled = True
        End Try

    End Function

    ''' <summary>
    ''' Copies the selected group onto the controls under m_bLoading. Setting cboCreationStyle fires
    ''' the style handler, which skips rebuilding the grid during loading, so the rows filled below
    ''' are not overwritten.
    ''' </summary>
    Private Sub SetupScreenBasedOnFlightGroup()

        m_bLoading = True

        If Not m_objFlightGroup Is Nothing Then

            With m_objFlightGroup
                cboMethod.Value = .Method.ToString
                txtSize.Text = .Size.ToString
                cboCreationStyle.Value = .FlightSizeMethod.ToString
                chkGroupByGender.Checked = .GroupByGender
                chkExempt.Checked = .Exempt

                If m_bTeams Then
                    ' The group's team group may not be listed; the first team group is used
                    ' instead.
                    cboTeamGroup.Value = .TeamGroup.TeamGroupID.ToString
                    If cboTeamGroup.SelectedIndex = -1 Then
                        cboTeamGroup.SelectedIndex = 0
                    End If
                End If

                Dim objFlightSetups As CFlightGroupFlightSetups

                If .FlightSizeMethod = TPPFlightSizeMethod.PerFlight Then
                    objFlightSetups = .FlightSetups
                    ' Sizes the grid to the group's Size rows and writes that count into txtSize;
                    ' the stored setups then overwrite the rows in order from the first data row.
                    SetupPerFlight(.Size, True)
                    With grdFlight
                        Dim objFlight As CFlightGroupFlightSetup
                        .Redraw = False
                        Dim nIndex As Integer = grdFlight.Rows.Fixed
                        For Each objFlight In objFlightSetups
                            .Item(nIndex, GARMEREXGridColumns.Method) = objFlight.Method.ToString
                            .Item(nIndex, GARMEREXGridColumns.Size) = objFlight.Size
                            nIndex += 1
                        Next
                        .Redraw = True
                    End With

                Else
                    ' For other styles the grid is emptied, and txtSize keeps the group's size
                    ' because bResetCount is False.
                    SetupPerFlight(0, False)
                End If


            End With

            txtFlightGroupNew.Text = Nothing

        Else

            ' A name the user has already typed for a new group survives switching between groups;
            ' only a blank box gets a generated unique name.
            If (txtFlightGroupNew.Text Is Nothing) OrElse (txtFlightGroupNew.Text.Length = 0) Then
                txtFlightGroupNew.Text = FlightGroupUniqueName(m_objFlightGroups, m_bTeams)
            End If

        End If

        ' A name can be typed only for a new group, and only existing groups can be deleted or
        ' renamed.
        lblFlightGroupNew.Enabled = (m_objFlightGroup Is Nothing)
        txtFlightGroupNew.Enabled = (m_objFlightGroup Is Nothing)

        cmdDelete.Enabled = (Not m_objFlightGroup Is Nothing)
        cmdRename.Enabled = (Not m_objFlightGroup Is Nothing)

        ' In manual mode the count box applies only when creating a new group.
        If GetSizeEnum(cboCreationStyle.Value) = TPPFlightSizeMethod.Manual Then
            Dim bVisible As Boolean = (Integer.Parse(cboFlightGroup.Value) = -1)
            lblSize.Enabled = bVisible
            txtSize.Enabled = bVisible
        End If

        m_bLoading = False

    End Sub

    ''' <summary>
    ''' Resizes the grid to nFlights rows, or to the number in txtSize when nFlights is -1;
    ''' shrinking drops rows from the bottom. New rows copy the method and size of the current last
    ''' row. Example: two rows ending in Rotating/12 and txtSize 4 add rows 3 and 4 as Rotating/12.
    ''' </summary>
    Private Sub SetupPerFlight(Optional ByVal nFlights As Integer = -1, Optional ByVal bResetCount As Boolean = True)

        With grdFlight

            ' The caller's loading flag is restored at the end, so a call made during
            ' SetupScreenBasedOnFlightGroup leaves m_bLoading set.
            Dim bLoading As Boolean = m_bLoading
            m_bLoading = True

            .Redraw = False

            Dim nExisting As Integer = .Rows.Count - .Rows.Fixed
            Dim nNewFlights As Integer
            Dim nMethod As TPPFlightMethod
            Dim nSize As Integer
            Dim objTemp As Object

            If nFlights = -1 Then
                If (txtSize.Text Is Nothing) OrElse (txtSize.Text.Length = 0) Then
                    ' A blank txtSize gives a count of Rows.Fixed, which is one row.
                    nNewFlights = .Rows.Fixed
                Else
                    nNewFlights = Integer.Parse(txtSize.Text)
                End If
            Else
                nNewFlights = nFlights
                If bResetCount Then txtSize.Text = nFlights.ToString
            End If

            If nNewFlights > nExisting Then
                If nExisting > 0 Then
                    ' The 2 here and the 1 below are the Method and Size column indexes from
                    ' GARMEREXGridColumns.
                    objTemp = (.Item(.Rows.Count - 1, 2))
                    If (objTemp Is Nothing) OrElse (objTemp.ToString.Length = 0) Then
                        nMethod = TPPFlightMethod.None
                    Else
                        nMethod = GetMethodEnum(objTemp.ToString)
                    End If
                    objTemp = (.Item(.Rows.Count - 1, 1))
                    If (objTemp Is Nothing) OrElse (objTemp.ToString.Length = 0) Then
                        nSize = mc_nDefaultSize
                    Else
                        nSize = Integer.Parse(objTemp.ToString)
                    End If
                Else
                    ' With an empty grid, new rows start with no method and the default size.
                    nSize = mc_nDefaultSize
                    nMethod = TPPFlightMethod.None
                End If
            End If

            .Rows.Count = .Rows.Fixed + nNewFlights
            Dim nRow As Integer
            Dim nIndex As Integer

            ' Runs only for added rows; when the grid shrinks, nExisting + 1 is greater than
            ' nNewFlights and the loop is skipped.
            For nRow = nExisting + 1 To nNewFlights
                nIndex = nRow + .Rows.Fixed - 1
                ' Because there is one fixed row, the row index equals the flight number.
                .Item(nIndex, GARMEREXGridColumns.Number) = nIndex
                .Item(nIndex, GARMEREXGridColumns.Method) = nMethod.ToString
                .Item(nIndex, GARMEREXGridColumns.Size) = nSize
            Next

            .Redraw = True

            m_bLoading = bLoading
        End With

        ' The row count changed, so the per-flight OK rule must be checked again.
        EnableOK()

    End Sub

    ''' <summary>
    ''' Changes the size label and enables controls for the chosen style. Manual and per-flight
    ''' disable the single method combo and both check boxes, since manual forces its method and
    ''' per-flight takes methods from the grid. Only per-flight shows the grid and the Apply button.
    ''' </summary>
    Private Sub SetupScreenBasedOnCreationStyle()

        Dim nCreationStyle As TPPFlightSizeMethod = GetSizeEnum(cboCreationStyle.Value)

        Dim bEnabled As Boolean = True
        Dim bVisible As Boolean = False

        If nCreationStyle = TPPFlightSizeMethod.PerFlight Then
            bVisible = True
        End If

        Select Case nCreationStyle
            Case TPPFlightSizeMethod.Manual, TPPFlightSizeMethod.Groups
                lblSize.Text = "Number of Flights:"
                If nCreationStyle = TPPFlightSizeMethod.Manual Then
                    bEnabled = False
                    Dim bFlightGroupVisible As Boolean = (Integer.Parse(cboFlightGroup.Value) = -1)
                    lblSize.Enabled = bFlightGroupVisible
                    txtSize.Enabled = bFlightGroupVisible
                End If
            Case TPPFlightSizeMethod.Size
                lblSize.Text = "Size of Flights:"
            Case TPPFlightSizeMethod.PerFlight
                lblSize.Text = "Number of Flights:"
                bEnabled = False
                ' Switching to per-flight builds the grid from txtSize, but not while a group is
                ' being loaded, because the loader fills the grid itself.
                If Not m_bLoading Then
                    SetupPerFlight()
                End If
        End Select

        SetupScreenDisplay()
        pnlFlight.Visible = bVisible
        lblFlightConfiguration.Enabled = bVisible
        grdFlight.Enabled = bVisible
        cmdApply.Visible = bVisible

        cboMethod.Enabled = bEnabled
        lblMethod.Enabled = bEnabled
        chkExempt.Enabled = bEnabled
        chkGroupByGender.Enabled = bEnabled

    End Sub

    ''' <summary>
    ''' When the current cell moves into the Size column of a data row, its editor opens at once so
    ''' a number can be typed directly.
    ''' </summary>
    Private Sub StartEditing()

        If Not m_bLoading Then
            With grdFlight
                If .Col = GARMEREXGridColumns.Size Then
                    If .Row >= .Rows.Fixed And .Row < .Rows.Count Then
                        .StartEditing(.Row, GARMEREXGridColumns.Size)
                    End If
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Finds the group for the new selection (key -1 means none) and reloads the screen only when
    ''' the selected group itself changed. Both being Nothing, or both having the same ID, counts as
    ''' no change.
    ''' </summary>
    Private Sub cboFlightGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFlightGroup.SelectedIndexChanged

        Dim objFlightGroup As CFlightGroup
        Dim bChange As Boolean

        If cboFlightGroup.SelectedIndex >= 0 Then
            Dim nFlightGroupID As Integer = Convert.ToInt32(cboFlightGroup.Value)
            If nFlightGroupID > -1 Then
                objFlightGroup = m_objFlightGroups.Find(nFlightGroupID)
            Else
                objFlightGroup = Nothing
            End If
        End If

        If m_objFlightGroup Is Nothing AndAlso Not objFlightGroup Is Nothing Then
            bChange = True
        ElseIf Not m_objFlightGroup Is Nothing AndAlso objFlightGroup Is Nothing Then
            bChange = True
        ElseIf Not m_objFlightGroup Is Nothing AndAlso Not objFlightGroup Is Nothing Then
            bChange = (m_objFlightGroup.FlightGroupID <> objFlightGroup.FlightGroupID)
        Else
            bChange = False
        End If

        m_objFlightGroup = objFlightGroup

        If bChange Then SetupScreenBasedOnFlightGroup()

        EnableOK()

    End Sub

    Private Sub txtFlightGroupNew_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtFlightGroupNew.TextChanged
        EnableOK()
    End Sub

#End Region

#Region "Event Procedures"

    Private Sub txtSize_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtSize.TextChanged
        EnableOK()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' On success the group's ID is stored as last used, both for the current mode and through the
    ''' parameterless FlightGroupIDLastUsed, so SetupForm selects it next time.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        If CreateFlights() Then
            If Not m_objFlightGroup Is Nothing Then
                FlightGroupIDLastUsed(m_bTeams) = m_objFlightGroup.FlightGroupID
                FlightGroupIDLastUsed = m_objFlightGroup.FlightGroupID
            End If
            Me.Close()
        End If
    End Sub

    Private Sub cboCreationStyle_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboCreationStyle.SelectedIndexChanged
        SetupScreenBasedOnCreationStyle()
    End Sub

    Private Sub grdFlight_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles grdFlight.Resize
        GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdFlight, GARMEREXGridColumns.Method)
    End Sub

    Private Sub cmdApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdApply.Click
        If Not txtSize.Text Is Nothing AndAlso txtSize.Text.Length > 0 Then
            SetupPerFlight()
        End If
    End Sub

    ''' <summary>
    ''' Enter in the count box does the same as Apply, but only in per-flight mode.
    ''' </summary>
    Private Sub txtSize_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSize.KeyUp
        If e.KeyCode = Keys.Enter Then
            If GetSizeEnum(cboCreationStyle.Value) = TPPFlightSizeMethod.PerFlight Then
                If Not txtSize.Text Is Nothing AndAlso txtSize.Text.Length > 0 Then
                    SetupPerFlight()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Size cells accept only positive integers; a rejected edit is cancelled. Method cells are not
    ''' checked here.
    ''' </summary>
    Private Sub grdFlight_ValidateEdit(ByVal sender As Object, ByVal e As ValidateEditEventArgs) Handles grdFlight.ValidateEdit

        Select Case e.Col
            Case GARMEREXGridColumns.Method
            Case GARMEREXGridColumns.Size
                Dim nValue As Integer
                e.Cancel = Not (Integer.TryParse(grdFlight.Editor.Text, nValue) AndAlso (nValue > 0))
        End Select

    End Sub

    ''' <summary>
    ''' Editing the first flight's method also sets cboMethod to the same value.
    ''' </summary>
    Private Sub grdFlight_AfterEdit(ByVal sender As Object, ByVal e As RowColEventArgs) Handles grdFlight.AfterEdit

        Select Case e.Col
            Case GARMEREXGridColumns.Method
                If e.Row = grdFlight.Rows.Fixed Then
                    cboMethod.Value = grdFlight(e.Row, GARMEREXGridColumns.Method).ToString
                End If
            Case GARMEREXGridColumns.Size
        End Select

    End Sub

    Private Sub grdFlight_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdFlight.Enter
    End Sub

    Private Sub grdFlight_RowColChange(ByVal sender As Object, ByVal e As EventArgs) Handles grdFlight.RowColChange
        StartEditing()
    End Sub

    ''' <summary>
    ''' Re-enables the menu items that SetupForm turned off.
    ''' </summary>
    Private Sub frmFlightCreate_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)
    End Sub

    ''' <summary>
    ''' The list of available flight methods depends on the chosen team group.
    ''' </summary>
    Private Sub cboTeamGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboTeamGroup.SelectedIndexChanged

        Dim nTeamGroupID As Integer = Integer.Parse(cboTeamGroup.Value)

        If nTeamGroupID > -1 Then
            Dim objTeamGroup As CTeamGroup = m_objTeamGroups.Find(nTeamGroupID)
            PopulateFlightMethodCombo(cboMethod, objTeamGroup, True)
        End If

    End Sub

    ''' <summary>
    ''' The toggle is saved as the global preference, so SetAdvancedFlag starts from it the next
    ''' time the form opens.
    ''' </summary>
    Private Sub cmdAdvanced_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAdvanced.Click
        m_bAdvanced = Not m_bAdvanced
        TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.AdvancedFeatures, False) = m_bAdvanced
        SetupAdvanced()
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDelete.Click
        RemoveFlights()
    End Sub

    ''' <summary>
    ''' After a rename the list is rebuilt, and PopulateFlightGroups keeps the renamed group
    ''' selected by its ID.
    ''' </summary>
    Private Sub cmdRename_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdRename.Click
        Dim frmRename As New frmTeamFlightRename(m_objFlightGroups, m_objFlightGroup)
        If GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frmRename, True, Me) = System.Windows.Forms.DialogResult.OK Then
            FlightGroupIDLastUsed = m_objFlightGroup.FlightGroupID
            PopulateFlightGroups()
        End If
    End Sub

#End Region

End Class
