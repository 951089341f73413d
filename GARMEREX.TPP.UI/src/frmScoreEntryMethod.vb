' A dialog for choosing how scores are entered for one round of the global tournament. The user
' picks the round, team group, flight group, entry method, team scoring method, ball count, sort
' order, handicap and score type, plus a few inclusion flags. The constructor builds every list
' and fills the controls from stored scoring settings. Change handlers then rebuild the dependent
' lists, and SetupCombos is the shared refresh that reloads the method and order lists and the
' ball count. OK copies every control back into the same CTPPScoringSettings object and saves it,
' and callers read it through Settings after checking LoadedOK.
Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure


Public Class frmScoreEntryMethod

    ''' <summary>
    ''' The one settings object used by loading, the OK handler and the Settings property. OK writes
    ''' into this instance and saves it, so the caller sees exactly what was saved.
    ''' </summary>
    Private m_objScoringSettings As CTPPScoringSettings
    Private m_objRounds As CTournamentRounds
    ''' <summary>
    ''' True while SetUpForm fills the round list, so cboRound's change handler does not reload
    ''' settings before the other combos are built.
    ''' </summary>
    Private m_bLoading As Boolean = False
    ''' <summary>
    ''' False when the round list ends up empty; callers should check it before showing the form.
    ''' </summary>
    Private m_bLoadedOK As Boolean
    Private m_objPairings As CPairings
    Private m_objTeamGroups As CTeamGroups

    'Player scoring method combo
    Private Const mc_szPlayerTS As String = "Individual Total Scores"
    Private Const mc_szPlayerFB As String = "Individual Front 9/ Back 9 Scores"
    Private Const mc_szPlayerHBH As String = "Individual Hole By Hole Scores"

    'Individual scoring method combo
    Private Const mc_szTeamTS As String = "Team Total Scores"
    Private Const mc_szTeamFB As String = "Team Front 9/ Back 9 Scores"
    Private Const mc_szTeamHBH As String = "Team Hole By Hole Scores"

    ''' <summary>
    ''' All lists and values are built here, before the form is shown, so a caller can test LoadedOK
    ''' right after construction.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        SetUpForm()
    End Sub


#Region " Other Form Code "


    Public ReadOnly Property Settings() As CTPPScoringSettings
        Get
            Return m_objScoringSettings
        End Get
    End Property
    Public Function LoadedOK() As Boolean
        Return m_bLoadedOK
    End Function

    ''' <summary>
    ''' Builds the fixed lists first, then the team group list, and only then the dependent flight,
    ''' method and order lists, because each of those reads the team group selection. The loading
    ''' flag is cleared before LoadScoringSettings(False), so that call uses the freshly created
    ''' settings object instead of reading the round from the combo.
    ''' </summary>
    Private Sub SetUpForm()
        SetWaitCursor(True)
        m_bLoading = True
        m_objScoringSettings = New CTPPScoringSettings
        m_objPairings = g_objTournament.Pairings
        m_objRounds = g_objTournament.Rounds

        'Populate the cboRound

        cboRound.PopulateRounds(g_objTournament, m_objRounds, True, False, True, True, TPPScoringExists.AllRounds, Nothing, False, True)

        If cboRound.Items.Count > 0 Then
            cboHandicap.LoadFromEnum(GetType(TPPHandicapMethod), True)
            ' The Flt handicap method is never offered in this dialog.
            cboHandicap.RemoveItem(TPPHandicapMethod.Flt.ToString)

            cboScoreType.LoadFromEnum(GetType(TPPScoreType), True)

            'Teams
            m_objTeamGroups = g_objTournament.TeamGroups()
            With cboTeamGroup
                ' -1 marks "no team group"; the later checks treat any ID of 0 or less as no
                ' teams.
                .AddItem("<None>", (-1).ToString)
                Dim objTG As CTeamGroup
                For Each objTG In m_objTeamGroups
                    .AddItem(objTG.Name, objTG.TeamGroupID.ToString)
                Next
                cboTeamGroup.SelectedIndex = 0
            End With

            SetUpFlightGroup()

            SetupCombos()
            m_bLoading = False
            LoadScoringSettings(False)
            m_bLoadedOK = True
        Else
            MessageBox.Show("There are no stroke play rounds in this tournament.",
                                  "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            m_bLoadedOK = False
        End If
        SetWaitCursor(False)

    End Sub

    ''' <summary>
    ''' Fills the controls from m_objScoringSettings. With the default True, the settings are first
    ''' populated for the round selected in cboRound; with False, the object is used as it stands.
    ''' When nothing stored was loaded, defaults are derived from the first pairing for the same
    ''' round.
    ''' </summary>
    Private Sub LoadScoringSettings(Optional ByVal bUseTournamentRoundID As Boolean = True)

        Dim nTRID As Integer

        If bUseTournamentRoundID Then
            nTRID = Convert.ToInt32(cboRound.Value)
            m_objScoringSettings.Populate(nTRID, False)
        End If

        'Go through to get the OOM if it is not populated
        Dim objPairing As CPairing
        Dim objTeamGroup As CTeamGroup
        With m_objScoringSettings
            ' Only for settings not yet loaded: take the team group of the first pairing whose
            ' round matches, scanning the pairings in collection order.
            If Not m_objPairings Is Nothing AndAlso Not .Loaded Then
                Dim objTempPairing As CPairing
                For Each objTempPairing In m_objPairings
                    If objTempPairing.TournamentRound.TournamentRoundID = .TournamentRoundID Then
                        objPairing = objTempPairing
                        Exit For
                    End If
                Next
                If Not objPairing Is Nothing Then
                    objTeamGroup = objPairing.TeamGroup
                End If
            End If
            If objTeamGroup Is Nothing Then
                ' Falls back to the tournament's first team group when no pairing supplied one.
                objTeamGroup = m_objTeamGroups(0)
            End If

            cboRound.Value = .TournamentRoundID.ToString
            If .Loaded Then
                cboTeamGroup.Value = .TeamGroupID.ToString
            Else
                If Not objTeamGroup Is Nothing Then
                    cboTeamGroup.Value = objTeamGroup.TeamGroupID.ToString
                End If
            End If
            cboFlightGroup.Value = .FlightGroupID.ToString
            ' Runs after the team and flight groups are set and before the method, order and balls
            ' values. It rebuilds those lists from the group selections, so the values below are
            ' set into lists that match the chosen groups.
            SetupCombos()
            cboHandicap.Value = .HandicapMethod.ToString
            cboMethod.Value = .ScoreEntryMethod.ToString
            cboScoreType.Value = .ScoreType.ToString
            cboTeamMethod.Value = .ScoringMethod.ToString
            cboBalls.Value = .Balls.ToString
            If .Loaded Then
                ' Stored enum names may contain underscores that the combo values lack, so they
                ' are stripped before matching.
                cboOrder.Value = .ScoringOrder.ToString.Replace("_", "")
            Else
                ' Default order for new settings. With a matching pairing it is a starting-time
                ' order, by team when a team group was found (including the fallback). Without a
                ' pairing it is Team when the tournament has any team groups, otherwise
                ' Alphabetical.
                If Not objPairing Is Nothing Then
                    If objTeamGroup Is Nothing Then
                        cboOrder.Value = ScoreGroupSortOptions.StartingTime.ToString
                    Else
                        cboOrder.Value = ScoreGroupSortOptions.TeamStartingTime.ToString
                    End If
                Else
                    If m_objTeamGroups.Count = 0 Then
                        cboOrder.Value = ScoreGroupSortOptions.Alphabetical.ToString
                    Else
                        cboOrder.Value = ScoreGroupSortOptions.Team.ToString
                    End If
                End If
            End If

            chkUsePro.Checked = .UsePro
            chkTeamNet.Checked = .EnterTeamNet
            chkIncludeUnteamedPlayers.Checked = .IncludeUnteamedPlayers
            chkInactive.Checked = .IncludeInactivePlayers

        End With

    End Sub


    ''' <summary>
    ''' Copies every control into the shared settings object and saves it. Enum.Parse throws if a
    ''' combo value is not an enum name. Empty team group and flight group selections are stored as
    ''' -1, and an empty ball list as 1. An empty team method list leaves the previous ScoringMethod
    ''' in place.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Dim objSettings As CTPPScoringSettings
        objSettings = m_objScoringSettings

        With objSettings
            .TournamentRoundID = Convert.ToInt32(cboRound.Value)
            .HandicapMethod = CType([Enum].Parse(GetType(TPPHandicapMethod), cboHandicap.Value), TPPHandicapMethod)
            .ScoreEntryMethod = CType([Enum].Parse(GetType(ScoreEntryMethod), cboMethod.Value), ScoreEntryMethod)
            .ScoringOrder = CType([Enum].Parse(GetType(ScoreGroupSortOptions), cboOrder.Value), ScoreGroupSortOptions)
            .ScoreType = CType([Enum].Parse(GetType(TPPScoreType), cboScoreType.Value), TPPScoreType)
            If cboTeamGroup.SelectedIndex > -1 Then
                .TeamGroupID = Convert.ToInt32(cboTeamGroup.Value)
            Else
                .TeamGroupID = -1
            End If
            If cboTeamMethod.SelectedIndex > -1 Then
                .ScoringMethod = CType([Enum].Parse(GetType(TPPScoringMethod), cboTeamMethod.Value), TPPScoringMethod)
            End If

            If cboBalls.SelectedIndex > -1 Then
                .Balls = Convert.ToInt32(cboBalls.Value)
            Else
                ' SetUpBalls leaves the list empty when team scoring is chosen or no team group is
                ' chosen, so this is the value stored in those cases.
                .Balls = 1
            End If

            If cboFlightGroup.SelectedIndex > -1 Then
                .FlightGroupID = Convert.ToInt32(cboFlightGroup.Value)
            Else
                .FlightGroupID = -1
            End If

            .UsePro = chkUsePro.Checked
            .EnterTeamNet = chkTeamNet.Checked
            .IncludeUnteamedPlayers = chkIncludeUnteamedPlayers.Checked
            .IncludeInactivePlayers = chkInactive.Checked
            .Save()
        End With
        ' Setting DialogResult on a modal form closes it and returns OK to the caller of
        ' ShowDialog.
        Me.DialogResult = DialogResult.OK

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub


    Private Sub cboTeamGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTeamGroup.SelectedIndexChanged
        ' Static locals keep their value between calls. This flag stops the handler from running
        ' again if the list rebuilds it triggers raise this same event while it is still working.
        Static m_bTeamGroupChange As Boolean
        If m_bTeamGroupChange Then Exit Sub

        m_bTeamGroupChange = True
        ' The flight group list comes first because SetupCombos reads the flight group selection.
        ' Team method comes before balls because SetUpBalls parses the team method.
        SetUpFlightGroup()
        SetUpTeamMethod()
        SetUpBalls()
        SetupCombos()
        m_bTeamGroupChange = False

    End Sub

    ''' <summary>
    ''' The flight group affects only which sort orders are offered, so just the shared refresh is
    ''' needed.
    ''' </summary>
    Private Sub cboFlightGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFlightGroup.SelectedIndexChanged
        Static m_bFlightGroupChange As Boolean
        If m_bFlightGroupChange Then Exit Sub
        SetupCombos()
        m_bFlightGroupChange = False
    End Sub

    ''' <summary>
    ''' A new entry method changes which team methods are allowed, and through SetUpTeamMethod it
    ''' also changes the balls list.
    ''' </summary>
    Private Sub cboMethod_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMethod.SelectedIndexChanged
        Static m_bMethodChange As Boolean
        If m_bMethodChange Then Exit Sub

        m_bMethodChange = True
        SetUpTeamMethod()
        SetupCombos()
        m_bMethodChange = False

    End Sub

    ''' <summary>
    ''' Only the balls list depends on the team method, both for its label and for whether it is
    ''' enabled.
    ''' </summary>
    Private Sub cboTeamMethod_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTeamMethod.SelectedIndexChanged
        Static m_bTeamMethodChange As Boolean
        If m_bTeamMethodChange Then Exit Sub

        m_bTeamMethodChange = True
        SetUpBalls()
        m_bTeamMethodChange = False

    End Sub

    ''' <summary>
    ''' Ignored during SetUpForm. Afterwards, each round change loads that round's saved settings
    ''' and redraws every control.
    ''' </summary>
    Private Sub cboRound_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRound.SelectedIndexChanged
        If m_bLoading Then Exit Sub
        LoadScoringSettings()
    End Sub

    'This handles limiting the methods of scoring depending on the players selected
    Private Sub SetUpTeamMethod()
        Static m_bTeamScoring As Boolean
        Dim objComboTeamMethod As GARMEREXComboBox
        Dim i As Integer
        Dim szOldValue As String
        Dim nTeamID As Integer
        Dim bIndividualHBH As Boolean
        Dim bTeamScoring As Boolean
        Dim objTeamGroup As CTeamGroup
        Dim nTeamSize As Integer
        Dim eMethod As ScoreEntryMethod
        m_bTeamScoring = True
        ' The team method list is cleared, and stays disabled unless a team group with an ID above
        ' 0 is chosen. Team entry methods offer only Manual. Individual hole-by-hole entry offers
        ' Best Ball, Best Score, both Gross + Net variants and Variable Best Ball. Individual
        ' total or front/back entry offers only Best Score.
        If cboTeamGroup.SelectedIndex > -1 Then
            nTeamID = Convert.ToInt32(cboTeamGroup.Value)
        End If

        objComboTeamMethod = cboTeamMethod
        szOldValue = objComboTeamMethod.Value
        With objComboTeamMethod
            .BeginUpdate()
            .Items.Clear()
            .Enabled = (nTeamID > 0)
            If nTeamID > 0 Then
                objTeamGroup = g_objTournament.TeamGroups.Find(nTeamID)
                nTeamSize = objTeamGroup.Size
                eMethod = CType([Enum].Parse(GetType(ScoreEntryMethod), cboMethod.Value), ScoreEntryMethod)
                bIndividualHBH = (eMethod = ScoreEntryMethod.PlayerHBH)
                bTeamScoring = ((eMethod = ScoreEntryMethod.TeamFB) Or _
                    (eMethod = ScoreEntryMethod.TeamTS) Or (eMethod = ScoreEntryMethod.TeamHBH))
                If bIndividualHBH And Not bTeamScoring Then
                    .AddItem("Best Ball", TPPScoringMethod.BestBall.ToString)
                End If
                If Not bTeamScoring Then
                    .AddItem("Best Score", TPPScoringMethod.BestScore.ToString)
                End If
                If bIndividualHBH And Not bTeamScoring Then
                    .AddItem("Gross + Net (Exclusive)", TPPScoringMethod.GrossPlusNetE.ToString)
                End If
                If bIndividualHBH And Not bTeamScoring Then
                    .AddItem("Gross + Net (Inclusive)", TPPScoringMethod.GrossPlusNetI.ToString)
                End If
                If bTeamScoring Then
                    .AddItem("Manual", TPPScoringMethod.Manual.ToString)
                End If
                If bIndividualHBH And Not bTeamScoring Then
                    .AddItem("Variable Best Ball", TPPScoringMethod.BestBallVariable.ToString)
                End If
                ' Keeps the user's pick when it is still offered. Otherwise it falls back to
                ' Manual or Best Score, one of which is in every non-empty list built above.
                If .FindItem(szOldValue) Is Nothing Then
                    'previous one is no longer in the list--change it to stroke play (best 2 under)
                    If (bTeamScoring) Then
                        cboTeamMethod.Value = TPPScoringMethod.Manual.ToString
                    Else
                        cboTeamMethod.Value = TPPScoringMethod.BestScore.ToString
                    End If
                Else
                    cboTeamMethod.Value = szOldValue
                End If
            End If
            .EndUpdate()
        End With
        ' Refreshes the dependent lists so the balls list matches the team method just chosen.
        SetupCombos()
        m_bTeamScoring = False
    End Sub

    ''' <summary>
    ''' Lists the flight groups that belong with the chosen team group. When the team group lookup
    ''' returns Nothing, only flight groups marked Players are listed. Otherwise, only non-player
    ''' flight groups whose team group matches are listed. &lt;None&gt; (-1) is always first and is
    ''' selected when the previous choice is gone.
    ''' </summary>
    Private Sub SetUpFlightGroup()
        Dim nteamid As Integer
        Dim objTeamGroup As CTeamGroup
        Dim objFG As CFlightGroup
        Dim szOldValue As String
        Dim objComboFlightGroup As GARMEREXComboBox
        nteamid = Convert.ToInt32(cboTeamGroup.Value)

        Dim objFlightGroups As CFlightGroups = g_objTournament.FlightGroups
        objTeamGroup = g_objTournament.TeamGroups.Find(nteamid)
        objComboFlightGroup = cboFlightGroup
        szOldValue = objComboFlightGroup.Value

        With objComboFlightGroup
            .BeginUpdate()
            .Items.Clear()
            .AddItem("<None>", (-1).ToString)
            For Each objFG In objFlightGroups
                If objTeamGroup Is Nothing Then
                    If objFG.Players Then
                        .AddItem(objFG.Name, objFG.FlightGroupID.ToString)
                    End If
                Else
                    'Add if it is for the currentteam group
                    If Not objFG.Players Then
                        If objFG.TeamGroup.TeamGroupID = objTeamGroup.TeamGroupID Then
                            .AddItem(objFG.Name, objFG.FlightGroupID.ToString)
                        End If
                    End If
                End If
            Next
            If .FindItem(szOldValue) Is Nothing Then
                cboFlightGroup.SelectedIndex = 0
            Else
                .Value = szOldValue
            End If
            .EndUpdate()
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the count list from 1 to the team size. It is disabled when no team group is
    ''' chosen, and also, with the label reset, for team entry methods. For Best Score the label
    ''' reads "Players to use". Example: a team group of size 4 with Best Ball gives items 1, 2, 3
    ''' and 4, with 1 selected.
    ''' </summary>
    Private Sub SetUpBalls()
        Dim nTeamID As Integer
        Dim bIndividualHBH As Boolean
        Dim bTeamScoring As Boolean
        Dim objTeamGroup As CTeamGroup
        Dim nTeamSize As Integer
        Dim i As Integer
        Dim eMethod As ScoreEntryMethod
        Dim eTeamMethod As TPPScoringMethod
        cboBalls.Items.Clear()
        If cboTeamGroup.SelectedIndex > -1 Then
            nTeamID = Convert.ToInt32(cboTeamGroup.Value)
        End If
        With cboBalls
            If nTeamID <= 0 Then
                .Enabled = False
            Else
                objTeamGroup = g_objTournament.TeamGroups.Find(nTeamID)
                nTeamSize = objTeamGroup.Size
                eMethod = CType([Enum].Parse(GetType(ScoreEntryMethod), cboMethod.Value), ScoreEntryMethod)
                bIndividualHBH = (eMethod = ScoreEntryMethod.PlayerHBH)
                bTeamScoring = ((eMethod = ScoreEntryMethod.TeamFB) Or _
                    (eMethod = ScoreEntryMethod.TeamTS) Or (eMethod = ScoreEntryMethod.TeamHBH))

                eTeamMethod = CType([Enum].Parse(GetType(TPPScoringMethod), cboTeamMethod.Value), TPPScoringMethod)

                If bTeamScoring Or eTeamMethod = 999 Then
                    lblBalls.Text = "Balls to use:"
                    cboBalls.Enabled = False
                Else
                    If eTeamMethod = TPPScoringMethod.BestScore Then
                        lblBalls.Text = "Players to use:"
                    Else
                        lblBalls.Text = "Balls to use:"
                    End If
                    .Enabled = True
                    For i = 1 To nTeamSize
                        .AddItem(i.ToString, i.ToString)
                        ' The selection is reset to the first item on each pass, so the default is
                        ' always 1 and a previous ball count is not kept.
                        cboBalls.SelectedIndex = 0
                    Next
                End If
            End If
        End With
    End Sub


    ''' <summary>
    ''' Starts from every sort option and removes those that do not apply. Example: with a team
    ''' group chosen, no flight group and individual entry, Team and TeamStartingTime stay, while
    ''' Flight, FlightStartingTime and FlightTeamStartingTime are removed. The previous pick is
    ''' restored only if it survived.
    ''' </summary>
    Private Sub LoadOrderCombo(ByVal bTeams As Boolean, ByVal bFlights As Boolean,
                               ByVal bTeamScoring As Boolean)
        Dim szOldValue As String
        With cboOrder
            szOldValue = .Value
            .Items.Clear()
            .LoadFromEnum(GetType(ScoreGroupSortOptions), True)
            If Not bTeams OrElse bTeamScoring Then
                .RemoveItem(ScoreGroupSortOptions.Team.ToString)
                .RemoveItem(ScoreGroupSortOptions.TeamStartingTime.ToString)
            End If
            If Not bFlights Then
                .RemoveItem(ScoreGroupSortOptions.Flight.ToString)
                .RemoveItem(ScoreGroupSortOptions.FlightStartingTime.ToString)
            End If
            If Not (bTeams And bFlights) OrElse bTeamScoring Then
                .RemoveItem(ScoreGroupSortOptions.FlightTeamStartingTime.ToString)
            End If
            If Not .FindItem(szOldValue) Is Nothing Then
                .Value = szOldValue
            End If
        End With
    End Sub

    ''' <summary>
    ''' PlayerHBH is never removed, so it is always a valid fallback. Front/back entry is dropped
    ''' for 9-hole rounds, and the three team entry methods are dropped when no team group is
    ''' chosen.
    ''' </summary>
    Private Sub LoadMethodCombo(ByVal bTeams As Boolean)
        Dim szOldValue As String
        Dim objRound As CTournamentRound
        With cboMethod
            szOldValue = .Value
            .Items.Clear()
            .LoadFromEnum(GetType(ScoreEntryMethod), False)
            'This should be after the pick is loaded
            objRound = cboRound.GetRound(m_objRounds)
            If bTeams Then
                If objRound.RoundLength = TPPRoundLengths.Holes9 Then
                    .RemoveItem(ScoreEntryMethod.TeamFB.ToString)
                    .RemoveItem(ScoreEntryMethod.PlayerFB.ToString)
                End If
            Else
                .RemoveItem(ScoreEntryMethod.TeamTS.ToString)
                .RemoveItem(ScoreEntryMethod.TeamFB.ToString)
                .RemoveItem(ScoreEntryMethod.TeamHBH.ToString)
                If objRound.RoundLength = TPPRoundLengths.Holes9 Then
                    .RemoveItem(ScoreEntryMethod.PlayerFB.ToString)
                End If
            End If
            If .FindItem(szOldValue) Is Nothing Then
                .Value = ScoreEntryMethod.PlayerHBH.ToString
            Else
                .Value = szOldValue
            End If
        End With
    End Sub

    ''' <summary>
    ''' The shared refresh run after selection changes. Missing team group or flight group
    ''' selections count as -1, meaning none.
    ''' </summary>
    Private Sub SetupCombos()
        'Check if we should use team scoring

        Dim bTeamScoring As Boolean
        Dim nTeamGroupID As Integer = -1
        Dim nFlightGroupID As Integer = -1

        If cboTeamGroup.SelectedIndex > -1 Then
            nTeamGroupID = Convert.ToInt32(cboTeamGroup.Value)
        End If
        If cboFlightGroup.SelectedIndex > -1 Then
            nFlightGroupID = Convert.ToInt32(cboFlightGroup.Value)
        End If
        ' Parsing fails while cboMethod has no value yet, for example on the first call from
        ' SetUpForm. The exception is swallowed and individual scoring is assumed.
        Try
            Select Case CType([Enum].Parse(GetType(ScoreEntryMethod), cboMethod.Value), ScoreEntryMethod)

                ' This range relies on TeamTS through TeamHBH being declared consecutively in
                ' ScoreEntryMethod, with no individual method between them.
                Case ScoreEntryMethod.TeamTS To ScoreEntryMethod.TeamHBH
                    bTeamScoring = True
                Case Else
                    bTeamScoring = False
            End Select
        Catch ex As Exception
        End Try
        ' bTeamScoring comes from the method value before LoadMethodCombo may replace it, for
        ' example with PlayerHBH when the team methods are removed.
        LoadMethodCombo(nTeamGroupID > 0)
        LoadOrderCombo(nTeamGroupID > 0, nFlightGroupID > 0, bTeamScoring)
        SetUpBalls()
    End Sub

#End Region

End Class
