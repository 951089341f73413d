' Lets the user pick flights, players or teams in a grid and move them onto one course tee and
' side, either for the round chosen in cboRound or for every round when no single round is chosen.
' SetupForm restores saved preferences, fills the combos and calls PopulateGrid. PopulateGrid
' builds one row per object, keeps the objects in m_objHashDisplay keyed by the hidden ID column,
' and then calls PopulateGridSort to fill the hidden sort columns and order the rows. Save first
' runs SaveAndCheckTeeChange as a dry run that only collects the affected players.
' IsOKToAdjustPairings may then show frmReassignTeesPrompt. After that the changes are written,
' match group rounds are moved to the new course, and the combo choices are stored as preferences.
' m_bLoading keeps combo events from rebuilding the grid while other code is changing the combos.
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.UI

''' <summary>
''' Each grid row stands for one flight, player or team, depending on the field combo. Tee
''' information is held per gender, so a row can show one tee for its men and another for its women.
''' </summary>
Friend Class frmReassignTees
    Inherits frmTemplateButtonsOnBottom

#Region "   Module Level Variables"

    ''' <summary>
    ''' cboField shows these Description texts and uses the member name as the item value, which
    ''' GetReassignField parses back. Save removes the last character of the description to build
    ''' its singular noun, so "Players" becomes "Player".
    ''' </summary>
    Private Enum ReassignField
        <System.ComponentModel.Description("Players")> Players
        <System.ComponentModel.Description("Teams")> Teams
        <System.ComponentModel.Description("Flights")> Flights
    End Enum

    ''' <summary>
    ''' PopulateSort decides which members are offered for the current field. SortSequence1 to
    ''' SortSequence4 must stay consecutive, and so must SortSequenceAlpha1 and SortSequenceAlpha2,
    ''' because PopulateGridSort turns them into 1-based indexes by subtraction.
    ''' </summary>
    Private Enum ReassignSort
        <System.ComponentModel.Description("Name")> Name
        <System.ComponentModel.Description("Handicap Index")> Handicap
        <System.ComponentModel.Description("Entry Number")> EntryNumber
        <System.ComponentModel.Description("Gender")> Gender
        <System.ComponentModel.Description("Sort Sequence 1")> SortSequence1
        <System.ComponentModel.Description("Sort Sequence 2")> SortSequence2
        <System.ComponentModel.Description("Sort Sequence 3")> SortSequence3
        <System.ComponentModel.Description("Sort Sequence 4")> SortSequence4
        <System.ComponentModel.Description("Alpha Sort Sequence 1")> SortSequenceAlpha1
        <System.ComponentModel.Description("Alpha Sort Sequence 2")> SortSequenceAlpha2
        <System.ComponentModel.Description("Club Name")> Club
        <System.ComponentModel.Description("State")> State
        <System.ComponentModel.Description("Age")> Age
        <System.ComponentModel.Description("Starting Time/Tee")> TimeTee
        <System.ComponentModel.Description("Tee")> Tee
        <System.ComponentModel.Description("Team Name")> TeamName
        <System.ComponentModel.Description("Randomly")> Random
    End Enum

    Private m_objTPP As TPPReassignTees
    Private m_objRounds As CTournamentRounds
    ''' <summary>
    ''' While True, the combo change handlers skip PopulateGrid, so code that fills or restores
    ''' several combos pays for only one grid rebuild.
    ''' </summary>
    Private m_bLoading As Boolean = False
    ''' <summary>
    ''' Maps the value in each row's ID column (FlightID, TournamentPlayerID or TeamID, depending on
    ''' the field) to the object shown in that row. PopulateGrid rebuilds it, and the sort and save
    ''' code use it to go from a row back to the business object.
    ''' </summary>
    Private m_objHashDisplay As Hashtable
    ''' <summary>
    ''' Holds pairing members for the selected round, keyed "P" plus player id or "T" plus team id.
    ''' It is built only when the Starting Time/Tee sort needs it, and it is dropped whenever the
    ''' round changes.
    ''' </summary>
    Private m_objHashPairings As Hashtable
    ''' <summary>
    ''' Holds the tournament player rounds of m_objPlayerRounds keyed "player:round", so tee lookups
    ''' and tee changes reach the same objects that Save later updates.
    ''' </summary>
    Private m_objHashPlayerRounds As Hashtable
    Private m_objTeamGroups As CTeamGroups
    Private m_objFlightGroups As CFlightGroups
    ''' <summary>
    ''' Sort direction of the last header click on a sort column. It is reset to ascending whenever
    ''' PopulateGridSort runs.
    ''' </summary>
    Private m_bSortAscending As Boolean
    ''' <summary>
    ''' The grid column the rows are currently sorted on. grdReassign_BeforeSort compares it with
    ''' the clicked column to decide whether to reverse the direction.
    ''' </summary>
    Private m_nSort As GARMEREXGridColumns
    ''' <summary>
    ''' Holds the player rounds of the selected round, or of the whole tournament when all rounds
    ''' are shown. Save calls UpdateTeeAndSide on this collection after the tee changes.
    ''' </summary>
    Private m_objPlayerRounds As CTournamentPlayerRounds

    ''' <summary>
    ''' Equals the number of GARMEREXGridColumns members (0 through 13). It must grow whenever a
    ''' column is added to that enum.
    ''' </summary>
    Private Const mc_nCols As Integer = 14
    Private Const mc_nInfoSep As Integer = 24
    Private Const mc_szMultipleTees As String = "Multiple Tees"
    ''' <summary>
    ''' Goes into the sort columns for rows with no pairing in the round, so those rows sort as
    ''' empty text.
    ''' </summary>
    Private Const mc_szUnassigned As String = Nothing
    Private Const mc_szProgressSave As String = "Saving..."
    ''' <summary>
    ''' Prefixes that keep player ids and team ids apart in m_objHashPairings. Player 5 is "P5" and
    ''' team 5 is "T5".
    ''' </summary>
    Private Const mc_szPairingKeyPlayer As String = "P"
    Private Const mc_szPairingKeyTeam As String = "T"
    ''' <summary>
    ''' The preference control name under which the course side is saved, because the side has no
    ''' control of its own to take its name from.
    ''' </summary>
    Private Const mc_szPrefSide As String = "Side"

    ''' <summary>
    ''' Column indexes. They can be used directly because SetupGrid sets no fixed columns. Sort
    ''' holds sort text that is shown to the user, SortNumeric holds numeric sort values, and
    ''' SortAlpha holds hidden fixed-width keys. Each Men/Women group holds the tee id, side and tee
    ''' name for that gender, and the visible Tee column is made from the two names.
    ''' </summary>
    Private Enum GARMEREXGridColumns As Integer
        ID = 0
        Name = 1
        Sort = 2
        SortNumeric = 3
        SortAlpha = 4
        Tee = 5
        TeeIDMen = 6
        SideMen = 7
        TeeNameMen = 8
        TeeIDWomen = 9
        SideWomen = 10
        TeeNameWomen = 11
        WomenExist = 12
        MenExist = 13
    End Enum

#End Region

    ''' <summary>
    ''' SetupForm needs the designer-created controls, so it must run after InitializeComponent.
    ''' </summary>
    Public Sub New(ByVal objTPP As TPPReassignTees)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objTPP)

    End Sub

    ''' <summary>
    ''' Shows the front/back side choice when the selected round has 9 holes. When all rounds are
    ''' shown, it is shown if any round in the tournament has 9 holes.
    ''' </summary>
    Private Sub Set9HoleVisible()
        Dim objRound As CTournamentRound

        objRound = GetRound()
        If Not objRound Is Nothing Then
            ctvCourse.VisibleSide = (objRound.RoundLength = TPPRoundLengths.Holes9)
        Else
            Dim bFront9 As Boolean = False
            For Each objRound In m_objRounds
                If objRound.RoundLength = TPPRoundLengths.Holes9 Then
                    bFront9 = True
                    Exit For
                End If
            Next
            ctvCourse.VisibleSide = bFront9
        End If
    End Sub

#Region "   Form and Field Setup"

    Private Sub frmReassignTees_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The tee control is loaded with the tournament's course clubs first. The saved tee id can
        ' only be selected once the control has tees to choose from.
        ctvCourse.SetupControl(m_objTPP.TPPEngine().CourseClubs, m_objTPP.Tournament.Gender, True, False)
        ' Reads only the preference that Save stores under ctvCourse.Name, which is the
        ' CourseTeeID chosen last time.
        Dim objPreferences As TPP.Infrastructure.TPPPreferences = New TPP.Infrastructure.TPPPreferences(m_objTPP.Tournament().TournamentID, 0, Me.Name, ctvCourse.Name, Nothing, False)
        If objPreferences.Count > 0 Then
            ctvCourse.CourseTeeID = objPreferences(0).ValueInteger
        End If
        Set9HoleVisible()

    End Sub

    ''' <summary>
    ''' Restores the last-used round, field, sort, group, gender option and side, then fills the
    ''' grid once. m_bLoading stays True the whole time, so the change events raised by these
    ''' assignments do not rebuild the grid part way through.
    ''' </summary>
    Private Sub SetupForm(ByVal objTPP As TPPReassignTees)

        m_bLoading = True

        m_objTPP = objTPP
        SetupGrid()
        m_objTeamGroups = m_objTPP.Tournament.TeamGroups()
        m_objFlightGroups = m_objTPP.Tournament.FlightGroups()

        m_objRounds = m_objTPP.Tournament.Rounds

        With cboRound
            .PopulateRounds(m_objTPP.Tournament(), m_objRounds, True, True, True, True, TPPScoringExists.Player, Nothing, True, True)
        End With
        ' Teams and Flights are offered only when the tournament has team groups or flight groups.
        ' With neither, Players is the only choice.
        cboField.LoadFromEnum(GetType(ReassignField), True)
        If m_objTeamGroups.Count = 0 Then
            cboField.RemoveItem(ReassignField.Teams.ToString)
        End If
        If m_objFlightGroups.Count = 0 Then
            cboField.RemoveItem(ReassignField.Flights.ToString)
        End If

        ' A control name of Nothing reads every preference saved for this form. The loop then
        ' sorts the values out by the control name each was saved under.
        Dim objPreferences As TPP.Infrastructure.TPPPreferences = New TPP.Infrastructure.TPPPreferences(m_objTPP.Tournament().TournamentID, 0, Me.Name, Nothing, Nothing, False)
        Dim nGroup As Integer
        Dim nRound As Integer
        Dim szSide As String
        Dim szField As String
        Dim objSide As TPP.Infrastructure.TPPSide
        Dim objPreference As TPP.Infrastructure.TPPPreference
        Dim szSort As String
        Dim szKey As String

        For Each objPreference In objPreferences
            szKey = objPreference.ControlName
            If szKey = cboSort.Name Then
                szSort = objPreference.ValueString
            ElseIf szKey = cboGroup.Name Then
                nGroup = objPreference.ValueInteger
            ElseIf szKey = cboField.Name Then
                szField = objPreference.ValueString
            ElseIf szKey = cboRound.Name Then
                nRound = objPreference.ValueInteger
            ElseIf szKey = chkIgnoreGender.Name Then
                chkIgnoreGender.Checked = objPreference.ValueInteger <> 0
            ElseIf szKey = mc_szPrefSide Then
                szSide = objPreference.ValueString
                ' The side was saved as an enum name by Save, so Enum.Parse turns the string back
                ' into the value. If no side was saved, objSide keeps the enum's default value.
                objSide = System.Enum.Parse(GetType(TPP.Infrastructure.TPPSide), szSide)
            End If
        Next

        ' A round id of 0 means no round was saved, so the combo keeps the selection that
        ' PopulateRounds gave it.
        If nRound > 0 Then
            cboRound.SetRound(m_objRounds.Find(nRound, TPPTournamentRoundFind.Round))
        End If
        ctvCourse.Side = objSide
        Set9HoleVisible()

        ' The field is restored before the sort and group, because changing the field raises
        ' cboField_SelectedIndexChanged, which refills both of those lists. Restoring them first
        ' would have them wiped.
        If Not szField Is Nothing AndAlso szField.Length > 0 Then
            ' A saved field is applied only if it is still in the list. For example, a saved Teams
            ' choice is dropped if the tournament no longer has team groups.
            If Not cboField.FindItem(szField) Is Nothing Then
                cboField.Value = szField
            End If
        End If

        If Not szSort Is Nothing AndAlso szSort.Length > 0 Then
            If Not cboSort.FindItem(szSort) Is Nothing Then
                cboSort.Value = szSort
            End If
        End If

        ' nGroup is 0 when nothing was saved, and "0" is never one of the group ids added by
        ' PopulateGroupDetail, so the first group added stays selected.
        If Not cboGroup.FindItem(nGroup.ToString) Is Nothing Then
            cboGroup.Value = nGroup.ToString
        End If

        ' This is the single grid build for the form's setup. It is done before m_bLoading is
        ' cleared.
        PopulateGrid()

        m_bLoading = False

    End Sub

    ''' <summary>
    ''' One fixed header row and no fixed columns, so GARMEREXGridColumns values index columns
    ''' directly. ListBox selection lets several rows be picked for one save, and editing is off so
    ''' tees change only through Apply or OK.
    ''' </summary>
    Private Sub SetupGrid()

        With grdReassign
            .Rows.Count = 1
            .Rows.Fixed = 1
            .Cols.Fixed = 0
            .Cols.Count = mc_nCols
            .ExtendLastCol = True
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
            .AllowEditing = False
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.SingleColumn

            With .Styles.Focus
                .BackColor = Color.FromKnownColor(KnownColor.Highlight)
                .ForeColor = Color.FromKnownColor(KnownColor.HighlightText)
            End With

            ' The hidden ID column is the key into m_objHashDisplay for every row.
            With .Cols(GARMEREXGridColumns.ID)
                .Visible = False
                .DataType = GetType(Integer)
            End With

            With .Cols(GARMEREXGridColumns.Name)
                .Caption = "Name"
                .DataType = GetType(String)
                .Width = 150
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.Sort)
                .Caption = "Sort"
                .DataType = GetType(String)
                .Width = 100
                .Style.WordWrap = True
                .Visible = False
            End With

            ' The Decimal data type makes the grid sort this column by value rather than as text.
            With .Cols(GARMEREXGridColumns.SortNumeric)
                .Caption = "Sort"
                .DataType = GetType(Decimal)
                .Width = 100
                .Visible = False
            End With

            ' Holds the fixed-width time and tee keys built in PopulateGridSort. These keys sort
            ' correctly as plain strings.
            With .Cols(GARMEREXGridColumns.SortAlpha)
                .Caption = "Sort"
                .DataType = GetType(String)
                .Width = 100
                .Visible = False
            End With

            ' Visible summary made by PopulateGridRowTeeName from the hidden men's and women's tee
            ' names. Word wrap lets a two-line value show both tees.
            With .Cols(GARMEREXGridColumns.Tee)
                .Caption = "Tee"
                .DataType = GetType(String)
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.TeeIDMen)
                .Visible = False
                .DataType = GetType(Integer)
            End With
            With .Cols(GARMEREXGridColumns.TeeNameMen)
                .Visible = False
                .DataType = GetType(String)
            End With
            With .Cols(GARMEREXGridColumns.SideMen)
                .Visible = False
                .DataType = GetType(Integer)
            End With

            With .Cols(GARMEREXGridColumns.TeeIDWomen)
                .Visible = False
                .DataType = GetType(Integer)
            End With
            With .Cols(GARMEREXGridColumns.SideWomen)
                .Visible = False
                .DataType = GetType(Integer)
            End With
            With .Cols(GARMEREXGridColumns.TeeNameWomen)
                .Visible = False
                .DataType = GetType(String)
            End With

            ' These flags record whether the row had a men's or women's tee id above zero when the
            ' row was filled.
            With .Cols(GARMEREXGridColumns.MenExist)
                .Visible = False
                .DataType = GetType(Boolean)
            End With
            With .Cols(GARMEREXGridColumns.WomenExist)
                .Visible = False
                .DataType = GetType(Boolean)
            End With

            GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdReassign, GARMEREXGridColumns.Tee)

        End With

    End Sub

#End Region

#Region "   Populate Pairings Hashtable"

    ''' <summary>
    ''' Maps each player or team that appears in the round's pairings to its CPairingGroupMember.
    ''' The first appearance wins, and other rounds' pairings are skipped. Progress is 100 split
    ''' evenly across pairings, then across a pairing's waves, then across a wave's groups. With 4
    ''' pairings, the second having 2 waves of 5 groups, each pairing is worth 25, each wave 12.5
    ''' and each group 2.5. After the third group of that pairing's second wave the bar reads 25 +
    ''' Convert.ToInt32(12.5) + 7.5. That is 25 + 12 + 7.5 = 44.5, because Convert rounds 12.5 to
    ''' the even number 12.
    ''' </summary>
    Private Function PopulatePairingsList(ByVal objRound As CTournamentRound) As Hashtable

        Dim objHash As Hashtable
        Dim nProgClicksInitial As Decimal
        Dim nProgClicks As Decimal
        Dim nProgClicksPairing As Decimal
        Dim nClick As Integer
        Dim objPairings As CPairings
        Dim szKey As String

        ' When all rounds are shown there is no single round to read pairings from, so Nothing is
        ' returned and the time/tee sort is not offered.
        If objRound Is Nothing Then
            Return objHash
        End If

        objHash = New Hashtable
        objPairings = m_objTPP.Tournament.Pairings()
        nProgClicksInitial = 100
        ' Guards the division. With no pairings, the loop does not run and the bar only resets.
        If objPairings.Count > 0 Then
            nProgClicksInitial = nProgClicksInitial / objPairings.Count
        End If
        nClick = 0
        m_objTPP.Host.SetProgressBar("Loading Pairings", 0)

        For Each objPairing As CPairing In objPairings

            ' The pairing type decides how members are keyed: Match uses both sides of the
            ' member's match, Players uses the tournament player id, and Teams uses the team id.
            Dim nPairingType As TPPPairingTypes = objPairing.Type

            If objPairing.TournamentRound.TournamentRoundID = objRound.TournamentRoundID Then

                Dim objWaves As CPairingWaves = objPairing.Waves
                nProgClicksPairing = nProgClicksInitial
                If objWaves.Count > 0 Then
                    nProgClicksPairing = nProgClicksPairing / objWaves.Count
                End If
                Dim nWave As Integer = 0
                ' Progress already earned by the pairings before this one. Each wave and group
                ' step is added on top of this.
                Dim nBaseProgClick As Integer = Convert.ToInt32(nClick * nProgClicksInitial)

                For Each objWave As CPairingWave In objWaves

                    Dim objGroups As CPairingGroups = objWave.Groups
                    nProgClicks = nProgClicksPairing
                    If objGroups.Count > 0 Then
                        nProgClicks = nProgClicks / objGroups.Count
                    End If
                    Dim nGroup As Integer = 0
                    Dim nBaseGroupsClick As Integer = Convert.ToInt32(nClick * nProgClicksInitial) + Convert.ToInt32(nWave * nProgClicksPairing)

                    For Each objGroup As CPairingGroup In objGroups

                        Dim objMembers As CPairingGroupMembers = objGroup.Members

                        For Each objMember As CPairingGroupMember In objMembers
                            Select Case nPairingType
                                Case TPP.BusinessLayer.TPPPairingTypes.Match
                                    If objMember.MatchID > 0 Then

                                        Dim objMatch As CMatch = objMember.Match
                                        ' The flight group's Players flag says whether the match
                                        ' sides are individual players or teams. That decides
                                        ' between the "P" and "T" key prefixes.
                                        Dim bPlayers As Boolean = objMatch.MatchGroupRound.MatchGroup.Flight.FlightGroup.Players

                                        If objMatch.AMemberID > 0 Then
                                            If bPlayers Then
                                                szKey = String.Format("{0}{1}", mc_szPairingKeyPlayer, objMatch.AMemberID)
                                            Else
                                                szKey = String.Format("{0}{1}", mc_szPairingKeyTeam, objMatch.AMemberID)
                                            End If
                                            ' Both sides of a match are stored against the same
                                            ' member object. A player found here first keeps this
                                            ' entry, and later entries for the same key are
                                            ' skipped.
                                            If Not objHash.ContainsKey(szKey) Then
                                                objHash.Add(szKey, objMember)
                                            End If
                                        End If

                                        If objMatch.BMemberID > 0 Then
                                            If bPlayers Then
                                                szKey = String.Format("{0}{1}", mc_szPairingKeyPlayer, objMatch.BMemberID)
                                            Else
                                                szKey = String.Format("{0}{1}", mc_szPairingKeyTeam, objMatch.BMemberID)
                                            End If
                                            If Not objHash.ContainsKey(szKey) Then
                                                objHash.Add(szKey, objMember)
                                            End If
                                        End If

                                    End If

                                Case TPP.BusinessLayer.TPPPairingTypes.Players
                                    If objMember.TournamentPlayerID > 0 Then
                                        szKey = String.Format("{0}{1}", mc_szPairingKeyPlayer, objMember.TournamentPlayerID)
                                        If Not objHash.ContainsKey(szKey) Then
                                            objHash.Add(szKey, objMember)
                                        End If
                                    End If

                                Case TPP.BusinessLayer.TPPPairingTypes.Teams
                                    If objMember.TeamID > 0 Then
                                        szKey = String.Format("{0}{1}", mc_szPairingKeyTeam, objMember.TeamID)
                                        If Not objHash.ContainsKey(szKey) Then
                                            objHash.Add(szKey, objMember)
                                        End If
                                    End If
                            End Select
                        Next

                        nGroup += 1
                        m_objTPP.Host.SetProgressBar("Loading Pairings...", nBaseGroupsClick + nGroup * nProgClicks)

                    Next
                    nWave += 1
                    m_objTPP.Host.SetProgressBar("Loading Pairings...", nBaseProgClick + nWave * nProgClicksPairing)

                Next

            End If

            ' The counter advances for every pairing, including those of other rounds, so the bar
            ' still reaches 100 when only some pairings belong to the round.
            nClick += 1
            m_objTPP.Host.SetProgressBar("Loading Pairings...", nClick * nProgClicksInitial)

        Next

        m_objTPP.Host.SetProgressBar(Nothing, 0)

        Return objHash

    End Function

#End Region

#Region "   Populate Right Hand Grid and Combo Boxes"

    ''' <summary>
    ''' Refills the sort list for the chosen field and keeps the previous choice if it is still
    ''' offered. Player attributes are offered only for Players. Starting Time/Tee needs a single
    ''' round, because pairings belong to one round. Team Name is offered only for Teams. For
    ''' example, going from Players sorted by Club to Teams drops Club, so the first item, Name,
    ''' becomes selected.
    ''' </summary>
    Private Sub PopulateSort(ByVal nField As ReassignField)

        Dim szSortSave As String
        Dim nSort As ReassignSort

        With cboSort
            szSortSave = .Value
            .BeginUpdate()
            .Items.Clear()
            For Each nSort In System.Enum.GetValues(GetType(ReassignSort))
                Select Case nSort
                    Case ReassignSort.Gender, _
                         ReassignSort.SortSequence1, _
                         ReassignSort.SortSequence2, _
                         ReassignSort.SortSequence3, _
                         ReassignSort.SortSequence4, _
                         ReassignSort.SortSequenceAlpha1, _
                         ReassignSort.SortSequenceAlpha2, _
                         ReassignSort.Club, _
                         ReassignSort.State, _
                         ReassignSort.Age
                        If nField = ReassignField.Players Then
                            .AddItem(GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(nSort), nSort.ToString)
                        End If
                    Case ReassignSort.TimeTee
                        Select Case nField
                            Case ReassignField.Players, ReassignField.Teams
                                If Not GetRound() Is Nothing Then
                                    .AddItem(GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(nSort), nSort.ToString)
                                End If
                        End Select
                    Case ReassignSort.EntryNumber
                        Select Case nField
                            Case ReassignField.Flights, ReassignField.Teams
                                ' Flights and teams have numbers rather than entry numbers, so the
                                ' same sort is labelled "Number" for them.
                                .AddItem("Number", nSort.ToString)
                            Case Else
                                .AddItem(GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(nSort), nSort.ToString)
                        End Select
                    Case ReassignSort.Name, _
                         ReassignSort.Handicap, _
                         ReassignSort.Tee, _
                         ReassignSort.Random
                        .AddItem(GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(nSort), nSort.ToString)

                    Case ReassignSort.TeamName
                        If nField = ReassignField.Teams Then
                            .AddItem(GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(nSort), nSort.ToString)
                        End If
                End Select
            Next

            ' The saved value is the enum name, so the restore works whenever the same sort is
            ' still offered under any label.
            If Not .FindItem(szSortSave) Is Nothing Then
                .Value = szSortSave
            End If

            If .SelectedIndex < 0 Then .SelectedIndex = 0
            .EndUpdate()

        End With

    End Sub

    ''' <summary>
    ''' Loads the group combo with flight groups or team groups, using their ids as values, and
    ''' selects the first one. For Players the combo is emptied and disabled, because players are
    ''' listed without a group.
    ''' </summary>
    Private Sub PopulateGroupDetail()

        Dim nField As ReassignField = GetReassignField()

        SetWaitCursor(True)

        Select Case nField

            Case ReassignField.Flights, ReassignField.Teams

                lblGroup.Enabled = True
                cboGroup.Enabled = True

                With cboGroup
                    .BeginUpdate()
                    .Items.Clear()

                    Select Case nField

                        Case ReassignField.Flights

                            For Each objFlightGroup As CFlightGroup In m_objFlightGroups
                                .AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString)
                            Next

                        Case ReassignField.Teams

                            For Each objTeamGroup As CTeamGroup In m_objTeamGroups
                                .AddItem(objTeamGroup.Name, objTeamGroup.TeamGroupID.ToString)
                            Next

                    End Select

                    ' Selecting an item raises cboGroup_SelectedIndexChanged. The callers keep
                    ' m_bLoading True around this call, so the grid is not rebuilt here.
                    If .Items.Count > 0 Then .SelectedIndex = 0

                    .EndUpdate()

                End With

            Case ReassignField.Players

                cboGroup.Items.Clear()
                cboGroup.Enabled = False
                lblGroup.Enabled = False

        End Select

        SetWaitCursor(False)

        ' Processes pending window messages so the combo changes are painted before the slower
        ' grid work that usually follows.
        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Puts a newly saved tee into a row's hidden gender columns and then refreshes the visible Tee
    ''' text. With Ignore Gender checked, both genders get the tee. Otherwise only the column
    ''' matching the tee's gender changes.
    ''' </summary>
    Private Sub SetTeeInformation( _
        ByVal objTee As CCourseTee, _
        ByVal nSide As TPP.Infrastructure.TPPSide, _
        ByVal bUnassigned As Boolean, _
        ByVal nRow As Integer, _
        ByVal b9 As Boolean, _
        ByVal b18 As Boolean)

        Dim szTeeName As String

        With grdReassign
            If chkIgnoreGender.Checked Then
                .Item(nRow, GARMEREXGridColumns.TeeIDMen) = objTee.CourseTeeID
                .Item(nRow, GARMEREXGridColumns.TeeIDWomen) = objTee.CourseTeeID
            ElseIf objTee.Gender = TPP.Infrastructure.TPPGender.Male Then
                .Item(nRow, GARMEREXGridColumns.TeeIDMen) = objTee.CourseTeeID
            Else
                .Item(nRow, GARMEREXGridColumns.TeeIDWomen) = objTee.CourseTeeID
            End If

            ' b9 and b18 are both True only when all rounds are shown and the tournament mixes
            ' 9-hole and 18-hole rounds. The rounds then carry different sides, so the row shows
            ' "Multiple Tees".
            If b9 AndAlso b18 Then
                szTeeName = GetTeeName(Nothing, nSide, False)
            ElseIf b18 Then
                szTeeName = GetTeeName(objTee, TPP.Infrastructure.TPPSide.Side18, False)
            Else
                ' A 9-hole round cannot use the 18-hole side. Side18 is shown as Front, which
                ' matches the way SetPlayerTee stores it for 9-hole rounds.
                If nSide = TPP.Infrastructure.TPPSide.Side18 Then nSide = TPP.Infrastructure.TPPSide.Front
                szTeeName = GetTeeName(objTee, nSide, False)
            End If

            If chkIgnoreGender.Checked Then
                .Item(nRow, GARMEREXGridColumns.TeeNameWomen) = szTeeName
                .Item(nRow, GARMEREXGridColumns.TeeNameMen) = szTeeName
            Else
                If objTee.Gender = TPP.Infrastructure.TPPGender.Male Then
                    .Item(nRow, GARMEREXGridColumns.TeeNameMen) = szTeeName
                Else
                    .Item(nRow, GARMEREXGridColumns.TeeNameWomen) = szTeeName
                End If
            End If

            PopulateGridRowTeeName(nRow)

        End With

    End Sub

    ''' <summary>
    ''' Formats the display name for a tee and side. A Nothing tee means either that no members of
    ''' that gender exist (bUnassigned True), which gives an empty name, or that the members
    ''' disagree, which gives "Multiple Tees". For example, a tee whose FullName is X on the Back
    ''' side gives "X - Back 9". Side18 adds no suffix.
    ''' </summary>
    Private Function GetTeeName( _
        ByVal objTee As CCourseTee, _
        ByVal nSide As TPP.Infrastructure.TPPSide, _
        ByVal bUnassigned As Boolean) _
        As String

        Dim szTee As String

        If objTee Is Nothing Then
            If bUnassigned Then
                Return Nothing
            End If
            Return mc_szMultipleTees
        End If

        szTee = objTee.FullName(True)

        Select Case nSide
            Case TPP.Infrastructure.TPPSide.Back
                szTee = String.Format("{0} - Back 9", szTee)
            Case TPP.Infrastructure.TPPSide.Front
                szTee = String.Format("{0} - Front 9", szTee)

        End Select

        Return szTee

    End Function

#End Region

#Region "   Checks for Updating Tournament"

    ''' <summary>
    ''' Checks whether the planned tee changes leave any pairing half-moved. objRepair holds the
    ''' players that are changing, grouped by round. Stroke-type rounds collect the changing players
    ''' who are already paired into objRepairPairing. That list is shown in one prompt at the end,
    ''' and the save goes ahead only on OK. In match and scramble rounds, every match group round is
    ''' checked on its own. objRepairMGRs and objRepairPairing are always replaced here, so callers
    ''' get fresh lists.
    ''' </summary>
    Private Function IsOKToAdjustPairings( _
        ByVal objRound As CTournamentRound, _
        ByVal objTee As CCourseTee, _
        ByVal nSide As TPP.Infrastructure.TPPSide, _
        ByVal objRepair As RepairPairings, _
        ByRef objRepairMGRs As ArrayList, _
        ByRef objRepairPairing As RepairPairings) _
        As Boolean

        Dim objMatchGroups As CMatchGroups
        Dim objListRounds As ArrayList
        Dim objCourses As CTournamentCourses
        Dim nPairingsBefore As Integer
        Dim nPlayer As Integer
        Dim objListPlayerIDs As ArrayList
        Dim objHash As Hashtable
        Dim objMatches As CMatches
        Dim objMatch As CMatch
        Dim objMatchGroupRounds As CMatchGroupRounds

        objListRounds = New ArrayList
        objCourses = m_objTPP.Tournament.Courses

        ' A Nothing round means the change covers every tournament round, so each one is checked.
        If objRound Is Nothing Then
            For Each objRound In m_objRounds
                objListRounds.Add(objRound)
            Next
        Else
            objListRounds.Add(objRound)
        End If
        objRepairMGRs = New ArrayList

        objRepairPairing = New RepairPairings

        For Each objRound In objListRounds
            '   Get all affected players in this round
            If objRepair.RoundExists(objRound.TournamentRoundID) Then
                objHash = objRepair.RoundList(objRound.TournamentRoundID)

                Select Case objRound.RoundType
                    '   Stroke Play Round
                    Case TPPRoundTypes.Stroke, TPPRoundTypes.Stableford, TPPRoundTypes.Stableford, TPPRoundTypes.Criteria
                        For Each objCourse As CTournamentCourse In objCourses
                            ' Get list of players that are going to be affected, if any, by a change in course
                            objListPlayerIDs = m_objTPP.Tournament.GetPairedTournamentPlayerIDs(objRound, objCourse, False)
                            For Each nPlayer In objListPlayerIDs
                                If objHash.ContainsKey(nPlayer) Then
                                    objRepairPairing.Add(nPlayer, objRound.TournamentRoundID)
                                End If
                            Next
                        Next

                    '   Match Play or Scramble play round
                    Case TPPRoundTypes.Match, TPPRoundTypes.Match, TPPRoundTypes.Scramble
                        ' Match groups are loaded once and reused for later rounds in this loop.
                        If objMatchGroups Is Nothing Then objMatchGroups = m_objTPP.Tournament.MatchGroups
                        For Each objMatchGroup As CMatchGroup In objMatchGroups
                            Dim bPlayer As Boolean
                            bPlayer = objMatchGroup.Flight.FlightGroup.Players
                            objMatchGroupRounds = objMatchGroup.Rounds
                            Dim objMatchGroupRound As CMatchGroupRound
                            objMatchGroupRound = objMatchGroupRounds.Find(objRound.TournamentRoundID, TPPMatchGroupRoundFind.TournamentRoundID)
                            If Not objMatchGroupRound Is Nothing Then
                                objMatches = objMatchGroupRound.Matches

                                '   Go thru all players in this match group.
                                ' If any of the players in this match group have not been repaired
                                '  then prompt the user to reassign these players.
                                Dim objListIDs As ArrayList
                                Dim objTeam1 As CTeam
                                Dim objMembers1 As CTeamMembers
                                Dim objMember1 As CTeamMember

                                ' Collects every player in this match group round. Team sides are
                                ' expanded into their member players, so the count can be compared
                                ' with the set of players that are changing.
                                objListIDs = New ArrayList
                                For Each objMatch In objMatches
                                    If bPlayer Then
                                        '   Match Play Individual
                                        If objMatch.AMemberID > 0 Then
                                            objListIDs.Add(objMatch.AMemberID)
                                        End If

                                        If objMatch.BMemberID > 0 Then
                                            objListIDs.Add(objMatch.BMemberID)
                                        End If
                                    Else
                                        '   Match Play Team
                                        ' Find the team that each id is connected to.
                                        If objMatch.AMemberID > 0 Then
                                            objTeam1 = objMatch.ATeam
                                            objMembers1 = objTeam1.Members
                                            For Each objMember1 In objMembers1
                                                If Not objMember1.Member Is Nothing Then
                                                    objListIDs.Add(objMember1.Member.TournamentPlayerID)
                                                End If
                                            Next
                                        End If
                                        If objMatch.BMemberID > 0 Then
                                            objTeam1 = objMatch.BTeam
                                            objMembers1 = objTeam1.Members
                                            For Each objMember1 In objMembers1
                                                If Not objMember1.Member Is Nothing Then
                                                    objListIDs.Add(objMember1.Member.TournamentPlayerID)
                                                End If
                                            Next
                                        End If
                                    End If

                                Next

                                '   Count the records
                                nPairingsBefore = objListIDs.Count

                                '   Remove the player id's that have already been repaired
                                Dim nIndex As Integer
                                nIndex = 0
                                ' The index advances only when nothing is removed, because
                                ' RemoveAt shifts the next id down into the current slot.
                                Do Until nIndex >= objListIDs.Count
                                    ' Convert.ToInt32 makes the lookup key an Integer, the same
                                    ' type RepairPairings.Add stores, so boxed keys compare equal.
                                    If objHash.ContainsKey(Convert.ToInt32(objListIDs(nIndex))) Then
                                        objListIDs.RemoveAt(nIndex)
                                    Else
                                        nIndex += 1
                                    End If
                                Loop

                                ' When every player in the match group round is changing, the
                                ' round is listed so Save can move it to the new course. When only
                                ' some are changing, the prompt names the rest and the save stops.
                                ' When none are changing (count still equals nPairingsBefore),
                                ' nothing happens. For example, with 4 players and 4 changing the
                                ' round is flagged, and with 2 changing the prompt lists the other
                                ' 2.
                                Select Case objListIDs.Count
                                    Case 0  '   Just flag this as affected
                                        objRepairMGRs.Add(objMatchGroupRound)
                                    Case Is <> nPairingsBefore
                                        Dim frm As New frmReassignTeesPrompt(m_objTPP)
                                        frm.SetupForm(objMatchGroupRound, objListIDs)
                                        GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frm, True, Me)
                                        Return False
                                End Select
                            End If
                        Next

                End Select

            End If

        Next

        ' OK on the prompt allows the save. Any other result cancels it.
        If objRepairPairing.Count > 0 Then
            Dim objFrm As New frmReassignTeesPrompt(m_objTPP)
            objFrm.SetupForm(objRepairPairing)
            Const mc_bBringToFront As Boolean = True
            Dim objResult As DialogResult
            objResult = GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(objFrm, mc_bBringToFront, Me)
            System.Windows.Forms.Application.DoEvents()
            Return objResult = DialogResult.OK
        Else
            Return True
        End If

    End Function

    '   Save the current data into the database if the checks say that it's OK to go ahead and do it.
    Private Function Save() As Boolean

        ' The selection and tee checks come first and return False before anything is written.
        ' After that, the changes are checked against pairings, written, followed by the match
        ' group course changes, and then the combo choices are saved. Progress runs 0 to 20 for
        ' the check, 20 to 80 for the write, 80 to 90 while the player rounds are updated, and 90
        ' to 100 for the match group rounds.
        Dim nField As ReassignField = GetReassignField()
        Dim bOKToMoveOnWithoutPairings As Boolean
        Dim objListRepair As RepairPairings
        Dim objListRound As RepairPairings
        Dim objRound As CTournamentRound
        Dim objRows As C1.Win.C1FlexGrid.RowCollection
        Dim bAdjustedRows As Boolean
        Dim objTee As CCourseTee
        Dim objMatchGroupRounds As ArrayList

        Dim szField As String = GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(nField)
        Dim szAppName As String = m_objTPP.Host.ApplicationName
        objTee = ctvCourse.CourseTee
        objRound = GetRound()
        objListRepair = New RepairPairings
        Dim nSide As TPP.Infrastructure.TPPSide = ctvCourse.Side

        If objTee Is Nothing Then
            MessageBox.Show("Please select a tee and try again.", szAppName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        ' Removes the plural "s" from the field description for the message. "Flights" becomes
        ' "Flight".
        szField = szField.Substring(0, szField.Length - 1)
        objRows = grdReassign.Rows.Selected
        If objRows Is Nothing OrElse objRows.Count = 0 Then
            MessageBox.Show( _
                String.Format( _
                    "Please select at least one {0} and try again.", szField), _
                szAppName, _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Warning)
            Return False
        End If

        '   Set progress bar method

        m_objTPP.Host.SetProgressBar(mc_szProgressSave, 0)

        With grdReassign

            '   Check the data against the database

            bAdjustedRows = SaveAndCheckTeeChange(objRows, objRound, objTee, nField, True, 0, 20, objListRepair)

            '   Ensure that it's OK to perform the saved pairings logic.

            If bAdjustedRows Then
                ' IsOKToAdjustPairings also fills objMatchGroupRounds, which the write step below
                ' loops over. The list stays Nothing when bAdjustedRows is False, so that loop is
                ' guarded by the same flag.
                bOKToMoveOnWithoutPairings = IsOKToAdjustPairings(objRound, objTee, nSide, objListRepair, objMatchGroupRounds, objListRound)
            Else
                bOKToMoveOnWithoutPairings = True
            End If

            If bOKToMoveOnWithoutPairings Then

                Dim nProg As Integer
                .Redraw = False

                '   Do the bulk of the save of Tee Ids
                SaveAndCheckTeeChange(objRows, objRound, objTee, nField, False, 20, 80)

                '   Update matchplay scores
                m_objPlayerRounds.UpdateTeeAndSide()
                m_objTPP.Host.SetProgressBar(mc_szProgressSave, 90)
                ' Match group rounds whose players all changed are moved to the new tee's course
                ' and side. Progress spreads across 90 to 100. With 4 rounds, the bar reads 92.5,
                ' 95, 97.5 and 100.
                If bAdjustedRows Then
                    For Each objMGR As CMatchGroupRound In objMatchGroupRounds
                        objMGR.ChangeCourse(objTee.Course(), nSide)
                        nProg += 1
                        m_objTPP.Host.SetProgressBar(mc_szProgressSave, 90 + (10 * nProg) / objMatchGroupRounds.Count)
                    Next
                End If

                .AutoSizeRows()
                .Redraw = True

            End If

        End With

        m_objTPP.Host.SetProgressBar(Nothing, 0)

        ' All seven preferences are cleared and written again, including when the pairing prompt
        ' stopped the write. The next SetupForm restores exactly what was on screen here.
        Dim objPreferences As New TPP.Infrastructure.TPPPreferences(m_objTPP.Tournament().TournamentID, 0, Me.Name, Nothing, Nothing, False)

        With objPreferences
            .Clear()
            .Add(m_objTPP.Tournament().TournamentID, 0, Me.Name, cboRound.Name, Nothing, Nothing, Nothing, Convert.ToInt32(cboRound.Value), 0)
            .Add(m_objTPP.Tournament().TournamentID, 0, Me.Name, cboField.Name, Nothing, Nothing, cboField.Value, 0, 0)
            .Add(m_objTPP.Tournament().TournamentID, 0, Me.Name, cboSort.Name, Nothing, Nothing, cboSort.Value, 0, 0)
            .Add(m_objTPP.Tournament().TournamentID, 0, Me.Name, cboGroup.Name, Nothing, Nothing, Nothing, Convert.ToInt32(cboGroup.Value), 0)
            .Add(m_objTPP.Tournament().TournamentID, 0, Me.Name, ctvCourse.Name, Nothing, Nothing, Nothing, ctvCourse.CourseTeeID, 0)
            ' The side is stored as its enum name so that SetupForm can read it back with
            ' Enum.Parse.
            .Add(m_objTPP.Tournament().TournamentID, 0, Me.Name, mc_szPrefSide, Nothing, Nothing, ctvCourse.Side.ToString, 0, 0)
            Dim nGender As Integer = 0
            If chkIgnoreGender.Checked Then nGender = 1
            .Add(m_objTPP.Tournament().TournamentID, 0, Me.Name, chkIgnoreGender.Name, Nothing, Nothing, Nothing, nGender, 0)
            .Update()
        End With

        ' False is returned only by the tee and selection checks above. A declined pairing prompt
        ' still returns True, so OK still closes the form after this point.
        Return True

    End Function

    ''' <summary>
    ''' Applies, or with bCheckOnly only tests, the chosen tee for each selected row, moving the
    ''' progress bar from nPctStart to nPctEnd. It returns True if any row would change course or
    ''' side. For example, from 20 to 80 with three rows, the bar reads 40, 60 and 80.
    ''' </summary>
    Private Function SaveAndCheckTeeChange( _
        ByVal objRows As C1.Win.C1FlexGrid.RowCollection, _
        ByVal objRound As CTournamentRound, _
        ByVal objTee As CCourseTee, _
        ByVal nField As ReassignField, _
        ByVal bCheckOnly As Boolean, _
        ByVal nPctStart As Integer, _
        ByVal nPctEnd As Integer, _
        Optional ByRef objRepairPairings As RepairPairings = Nothing) _
        As Boolean

        Dim bAnyChanges As Boolean
        Dim b18 As Boolean
        Dim b9 As Boolean
        Dim bChanged As Boolean
        Dim nRow As Integer
        Dim nCount As Integer
        Dim nProg As Integer
        Dim nSide As TPP.Infrastructure.TPPSide
        Dim objGrid As C1.Win.C1FlexGrid.C1FlexGrid
        Dim objFlight As CFlight
        Dim objPlayer As CTournamentPlayer
        Dim objTeam As CTeam
        Dim objRoundOne As CTournamentRound
        Dim bSet As Boolean

        ' An 18-hole or longer round always takes Side18, and a 9-hole round takes the side picked
        ' in the tee control. b9 and b18 record which lengths are involved, and SetTeeInformation
        ' uses them to word the Tee text.
        If Not objRound Is Nothing Then
            If objRound.RoundLength = TPPRoundLengths.Holes9 Then
                nSide = ctvCourse.Side
            Else
                nSide = TPP.Infrastructure.TPPSide.Side18
            End If
            b9 = nSide <> TPP.Infrastructure.TPPSide.Side18
            b18 = nSide = TPP.Infrastructure.TPPSide.Side18
        Else
            nSide = ctvCourse.Side
            ' With all rounds shown, the side is adjusted per round inside SetPlayerTee. Here the
            ' code only notes whether 9-hole rounds, 18-hole rounds or both exist.
            For Each objRoundOne In m_objRounds
                '   Check which kinds of rounds are in the tournament
                If objRoundOne.RoundLength = TPPRoundLengths.Holes9 Then
                    b9 = True
                Else
                    b18 = True
                End If
            Next
        End If

        objGrid = grdReassign
        For Each objRow As C1.Win.C1FlexGrid.Row In objRows
            nRow = objRow.Index
            ' The ID column value is the key into m_objHashDisplay. The field decides whether it
            ' is read back as a flight, a player or a team.
            nCount = Convert.ToInt32(objGrid.Item(nRow, GARMEREXGridColumns.ID))
            bSet = True
            Select Case nField
                Case ReassignField.Flights
                    objFlight = m_objHashDisplay.Item(nCount)
                    bChanged = SetFlightTee(objFlight, objRound, objTee, nSide, bCheckOnly, objRepairPairings, bSet)
                Case ReassignField.Players
                    objPlayer = m_objHashDisplay.Item(nCount)
                    bChanged = SetPlayerTee(objPlayer, objRound, objTee, nSide, bCheckOnly, objRepairPairings, bSet)
                Case ReassignField.Teams
                    objTeam = m_objHashDisplay.Item(nCount)
                    bChanged = SetTeamTee(objTeam, objRound, objTee, nSide, bCheckOnly, objRepairPairings, bSet)
            End Select
            If Not bCheckOnly Then
                ' bSet is False when no member's gender matched the tee, and Ignore Gender was
                ' off. Nothing was changed for that row, so its display is left alone.
                If bSet Then
                    '   Display the results
                    SetTeeInformation(objTee, nSide, False, objRow.Index, b9, b18)
                End If
            End If
            ' The Or collects the results across rows, so one changed row is enough for the whole
            ' save to count as changing.
            bAnyChanges = bAnyChanges Or bChanged
            nProg += 1
            m_objTPP.Host.SetProgressBar(mc_szProgressSave, nPctStart + CInt(((nPctEnd - nPctStart) * nProg) / objRows.Count))

        Next
        Return bAnyChanges

    End Function

#End Region

#Region "   Selection Handling"

    ''' <summary>
    ''' Updates the label, for example "3 of 40 Players selected.". The total leaves out the header
    ''' row.
    ''' </summary>
    Private Sub AdjustSelection()

        With grdReassign.Rows
            lblSelected.Text = _
                String.Format( _
                    "{0} of {1} {2} selected.", _
                    .Selected.Count, _
                    .Count - .Fixed, _
                    cboField.Text)
        End With

    End Sub

#End Region

#Region "   Pullers"

    ' Construct a key for the pls_tournament_player_round ID
    Private Function GetPlayerRoundKey(ByVal nTPID As Integer, ByVal nTRID As Integer) As String
        ' For player 12 in round 3 the key is "12:3". The colon keeps pairs such as 1 and 23 apart
        ' from 12 and 3.
        Return String.Format("{0}:{1}", nTPID, nTRID)
    End Function

    ' Use the key to return a player round that links to a given player and round
    Private Function GetPlayerRound( _
        ByVal nTPID As Integer, _
        ByVal nTRID As Integer) _
        As CTournamentPlayerRound

        ' A missing key makes the lookup return Nothing. The table only holds player rounds loaded
        ' by the last PopulateGrid, for the selected round or for all rounds.
        Return CType(m_objHashPlayerRounds(GetPlayerRoundKey(nTPID, nTRID)), CTournamentPlayerRound)

    End Function

    '   Build a hashtable of the tournament player rounds keyed by player and round
    Private Sub BuildKeyedTournamentPlayerRounds(ByVal objTPRList As CTournamentPlayerRounds)

        Dim objTPR As CTournamentPlayerRound

        ' Rebuilt on each PopulateGrid. Each player and round pair may appear only once, because
        ' Hashtable.Add throws on a repeated key.
        m_objHashPlayerRounds = Nothing
        m_objHashPlayerRounds = New Hashtable
        For Each objTPR In objTPRList
            m_objHashPlayerRounds.Add(GetPlayerRoundKey(objTPR.TournamentPlayerID, objTPR.TournamentRoundID), objTPR)
        Next

    End Sub


    Private Function GetFlightGroup() As CFlightGroup
        ' The group combo's value is the group id text added by PopulateGroupDetail.
        Return m_objFlightGroups.Find(Convert.ToInt32(cboGroup.Value))
    End Function

    Private Function GetTeamGroup() As CTeamGroup
        Return m_objTeamGroups.Find(Convert.ToInt32(cboGroup.Value))
    End Function

    Private Function GetRound() As CTournamentRound
        ' Nothing means the all-rounds choice. The form's code then loops over m_objRounds in
        ' place of a single round.
        Return cboRound.GetRound(m_objRounds)
    End Function

    Private Function GetReassignField() As ReassignField
        ' With no field selected, Players is assumed, which is the field that needs no group.
        If cboField.SelectedIndex < 0 Then Return ReassignField.Players
        Return CType(System.Enum.Parse(GetType(ReassignField), cboField.Value), ReassignField)
    End Function

    Private Function GetReassignSort() As ReassignSort
        Return CType(System.Enum.Parse(GetType(ReassignSort), cboSort.Value), ReassignSort)
    End Function

#End Region

#Region "   Populate Main Grid"

    ''' <summary>
    ''' Writes one row's id, name and per-gender tee data. A tee id of 0 marks that gender as having
    ''' no tee in the Exist flags. The visible Tee text is then built from the two names.
    ''' </summary>
    Private Sub PopulateGridRow( _
        ByVal nRow As Integer, _
        ByVal szName As String, _
        ByVal nID As Integer, _
        ByVal nTeeIDMen As Integer, _
        ByVal nSideMen As TPP.Infrastructure.TPPSide, _
        ByVal nTeeIDWomen As Integer, _
        ByVal nSideWomen As TPP.Infrastructure.TPPSide, _
        ByVal szTeeMen As String, _
        ByVal szTeeWomen As String)

        With grdReassign
            .Item(nRow, GARMEREXGridColumns.ID) = nID
            .Item(nRow, GARMEREXGridColumns.Name) = szName
            .Item(nRow, GARMEREXGridColumns.TeeIDMen) = nTeeIDMen
            .Item(nRow, GARMEREXGridColumns.SideMen) = nSideMen
            .Item(nRow, GARMEREXGridColumns.TeeIDWomen) = nTeeIDWomen
            .Item(nRow, GARMEREXGridColumns.SideWomen) = nSideWomen
            .Item(nRow, GARMEREXGridColumns.TeeNameMen) = szTeeMen
            .Item(nRow, GARMEREXGridColumns.TeeNameWomen) = szTeeWomen
            .Item(nRow, GARMEREXGridColumns.MenExist) = nTeeIDMen > 0
            .Item(nRow, GARMEREXGridColumns.WomenExist) = nTeeIDWomen > 0
            PopulateGridRowTeeName(nRow)

        End With

    End Sub

    ''' <summary>
    ''' Combines the men's and women's tee names into the visible Tee cell. Names that match
    ''' regardless of case show once, and an empty side shows only the other. Two different names go
    ''' on two lines. For example, "Blue" and "Red" give "Blue", a line break, then "Red". "" and
    ''' "Red" give "Red".
    ''' </summary>
    Private Sub PopulateGridRowTeeName(ByVal nRow As Integer)

        Dim szNameMen As String
        Dim szNameWomen As String

        With grdReassign
            szNameMen = Convert.ToString(.Item(nRow, GARMEREXGridColumns.TeeNameMen))
            szNameWomen = Convert.ToString(.Item(nRow, GARMEREXGridColumns.TeeNameWomen))
            If String.Compare(szNameMen, szNameWomen, True) = 0 Then
                .Item(nRow, GARMEREXGridColumns.Tee) = szNameMen
            ElseIf GARMEREX.Infrastructure.Utilities.General.StringEmpty(szNameMen) OrElse String.Compare(szNameMen, Nothing, True) = 0 Then
                .Item(nRow, GARMEREXGridColumns.Tee) = szNameWomen
            ElseIf GARMEREX.Infrastructure.Utilities.General.StringEmpty(szNameWomen) OrElse String.Compare(szNameWomen, Nothing, True) = 0 Then
                .Item(nRow, GARMEREXGridColumns.Tee) = szNameMen
            Else
                .Item(nRow, GARMEREXGridColumns.Tee) = String.Format("{0}{1}{2}", szNameMen, vbCrLf, szNameWomen)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Puts the chosen sort's values into the hidden sort columns and sorts in ascending order. It
    ''' shows the Sort column for text sorts and the SortNumeric column for numeric sorts. Sorts
    ''' that only need values the grid already holds (Name and Tee) use those columns and hide both
    ''' sort columns. bPopulateGrid is True when PopulateGrid is the caller, which resizes the rows
    ''' itself.
    ''' </summary>
    Private Sub PopulateGridSort(ByVal bPopulateGrid As Boolean)

        Dim nRow As Integer
        Dim nID As Integer
        Dim nSort As ReassignSort = GetReassignSort()
        Dim nField As ReassignField = GetReassignField()
        Dim bSortNamePrev As Boolean
        Dim bSortAgePrev As Boolean
        Dim objFlight As CFlight
        Dim objPlayer As CTournamentPlayer
        Dim objTeam As CTeam
        Dim szKey As String
        Dim objPLNext As CPairingGroupMember
        Dim objTWNext As CPairingGroup
        Dim objRound As CTournamentRound
        Dim objRandom As Random
        Dim nSortNext As GARMEREXGridColumns
        Dim objAddress As CAddress
        Dim nI As Integer
        Dim objSortVis As C1.Win.C1FlexGrid.Column
        Dim objSortNumberVis As C1.Win.C1FlexGrid.Column
        Dim objSortAlphaVis As C1.Win.C1FlexGrid.Column
        Dim nDecimal As Decimal
        Dim nCol As GARMEREXGridColumns

        m_bSortAscending = True

        With grdReassign

            Dim bRedrawPrev As Boolean
            ' The caller's Redraw setting is restored at the end. Inside PopulateGrid redraw stays
            ' off, and when called alone the sort is painted once.
            bRedrawPrev = .Redraw
            .Redraw = False
            objSortVis = .Cols(GARMEREXGridColumns.Sort)
            objSortVis.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            objSortVis.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            objSortVis = Nothing

            Select Case nSort
                Case ReassignSort.Name, ReassignSort.Tee

                    If nSort = ReassignSort.Name Then
                        nCol = GARMEREXGridColumns.Name
                    Else
                        nCol = GARMEREXGridColumns.Tee
                    End If

                    bSortNamePrev = False
                    bSortAgePrev = False
                    .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, nCol)
                    .ShowSortAt(C1.Win.C1FlexGrid.SortFlags.Ascending, nCol)
                    m_nSort = nCol

                ' SortNumeric holds the raw handicap value and Sort holds its formatted text.
                ' HandicapIndexSort is given both columns, so rows can be ordered by value while
                ' the text is what the user sees.
                Case ReassignSort.Handicap

                    objSortAlphaVis = .Cols(GARMEREXGridColumns.Sort)
                    objSortAlphaVis.TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    objSortAlphaVis.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    objSortAlphaVis = Nothing

                    For nRow = .Rows.Fixed To .Rows.Count - 1
                        nID = Convert.ToInt32(.Item(nRow, GARMEREXGridColumns.ID))
                        Select Case nField
                            Case ReassignField.Players
                                objPlayer = m_objHashDisplay.Item(nID)
                                nDecimal = objPlayer.HandicapIndex
                            Case ReassignField.Teams
                                objTeam = m_objHashDisplay.Item(nID)
                                nDecimal = objTeam.HandicapDisplay(CTeam.HandicapDisplayOptions.Sum)
                        End Select
                        .Item(nRow, GARMEREXGridColumns.SortNumeric) = nDecimal
                        .Item(nRow, GARMEREXGridColumns.Sort) = GARMEREX.Infrastructure.Utilities.General.HandicapIndexFormat(nDecimal, Nothing)
                    Next

                    bSortNamePrev = True
                    bSortAgePrev = False
                    m_nSort = GARMEREXGridColumns.Sort
                    '   Force the handicap index Sort routine with this field that already holds the final value
                    '  to be used in the sort.

                    .Sort(New GARMEREX.Infrastructure.FlexGrid.HandicapIndexSort(grdReassign, True, GARMEREXGridColumns.Sort, GARMEREXGridColumns.SortNumeric))
                    '   Update the arrow on the column
                    .ShowSortAt(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.Sort)

                ' The pairing table is built the first time this sort is used for a round and
                ' reused after that, until the round changes.
                Case ReassignSort.TimeTee
                    objRound = GetRound()
                    If m_objHashPairings Is Nothing AndAlso Not objRound Is Nothing Then
                        m_objHashPairings = PopulatePairingsList(objRound)
                    End If

                    For nRow = .Rows.Fixed To .Rows.Count - 1
                        nID = Convert.ToInt32(.Item(nRow, GARMEREXGridColumns.ID))
                        Select Case nField
                            Case ReassignField.Players
                                szKey = String.Format("{0}{1}", mc_szPairingKeyPlayer, nID)
                            Case ReassignField.Teams
                                szKey = String.Format("{0}{1}", mc_szPairingKeyTeam, nID)
                        End Select
                        objPLNext = CType(m_objHashPairings.Item(szKey), CPairingGroupMember)
                        If objPLNext Is Nothing Then
                            .Item(nRow, GARMEREXGridColumns.Sort) = mc_szUnassigned
                            .Item(nRow, GARMEREXGridColumns.SortAlpha) = mc_szUnassigned
                        Else
                            objTWNext = objPLNext.Group
                            .Item(nRow, GARMEREXGridColumns.Sort) = String.Format("{0} Tee: {1}", FormatTimeString(objTWNext.Time), objTWNext.TeeDisplay)
                            ' Builds a fixed-width key of hour, minute, tee, subtee and position,
                            ' so that sorting the text also sorts by time. For 8:05, tee 1, subtee
                            ' 0 and position 2 the key is "0805" followed by 1, 0 and 2, each
                            ' right-aligned in four characters.
                            .Item(nRow, GARMEREXGridColumns.SortAlpha) = String.Format("{0,2:00}{1,2:00}{2,4}{3,4}{4,4}", objTWNext.Time.Hour, objTWNext.Time.Minute, objTWNext.Tee, objTWNext.SubTee, objPLNext.Position)
                        End If
                    Next

                    bSortNamePrev = True
                    bSortAgePrev = False
                    ' The rows are sorted on the hidden key, but the arrow is drawn on the visible
                    ' Sort column, because that is the column the user clicks.
                    .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.SortAlpha)
                    '   Update the arrow on the column
                    .ShowSortAt(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.Sort)
                    m_nSort = GARMEREXGridColumns.Sort

                Case Else

                    Select Case nSort
                        Case ReassignSort.EntryNumber, _
                             ReassignSort.SortSequence1, _
                             ReassignSort.SortSequence2, _
                             ReassignSort.SortSequence3, _
                             ReassignSort.SortSequence4, _
                             ReassignSort.Age

                            ' Numeric sorts fill SortNumeric and show it. Random also fills
                            ' SortNumeric but keeps it hidden. Text sorts fill the Sort column and
                            ' show it.
                            bSortNamePrev = False
                            bSortAgePrev = True
                            nSortNext = GARMEREXGridColumns.SortNumeric

                        Case ReassignSort.Random

                            bSortNamePrev = False
                            bSortAgePrev = False
                            nSortNext = GARMEREXGridColumns.SortNumeric
                            ' A new generator is made for each sort, so choosing Randomly again
                            ' gives a new order.
                            objRandom = New Random

                        Case ReassignSort.Gender, _
                             ReassignSort.SortSequenceAlpha1, _
                             ReassignSort.SortSequenceAlpha2, _
                             ReassignSort.Club, _
                             ReassignSort.State, _
                             ReassignSort.TeamName

                            bSortNamePrev = True
                            bSortAgePrev = False
                            nSortNext = GARMEREXGridColumns.Sort

                    End Select

                    For nRow = .Rows.Fixed To .Rows.Count - 1
                        nID = Convert.ToInt32(.Item(nRow, GARMEREXGridColumns.ID))
                        Select Case nField
                            Case ReassignField.Flights
                                objFlight = m_objHashDisplay.Item(nID)
                            Case ReassignField.Players
                                objPlayer = m_objHashDisplay.Item(nID)
                            Case ReassignField.Teams
                                objTeam = m_objHashDisplay.Item(nID)
                        End Select

                        Select Case nSort

                            Case ReassignSort.Age
                                ' Player properties are used only for sorts that PopulateSort
                                ' offers for Players, so objPlayer is set whenever these branches
                                ' run. Team Name is offered only for Teams, in the same way.
                                .Item(nRow, GARMEREXGridColumns.SortNumeric) = objPlayer.Age
                            Case ReassignSort.SortSequence1, _
                                 ReassignSort.SortSequence2, _
                                 ReassignSort.SortSequence3, _
                                 ReassignSort.SortSequence4
                                ' Turns the sort into a 1-based sequence number. SortSequence2
                                ' minus SortSequence1 plus 1 gives 2.
                                .Item(nRow, GARMEREXGridColumns.SortNumeric) = objPlayer.SortSequence(nSort - ReassignSort.SortSequence1 + 1)
                            Case ReassignSort.Club
                                .Item(nRow, GARMEREXGridColumns.Sort) = objPlayer.ClubName
                            Case ReassignSort.Gender
                                .Item(nRow, GARMEREXGridColumns.Sort) = objPlayer.Player.Gender.ToString
                            Case ReassignSort.State
                                objAddress = objPlayer.Player.Address
                                If objAddress Is Nothing Then
                                    .Item(nRow, GARMEREXGridColumns.Sort) = Nothing
                                Else
                                    .Item(nRow, GARMEREXGridColumns.Sort) = objAddress.State
                                End If
                            Case ReassignSort.SortSequenceAlpha1, _
                                 ReassignSort.SortSequenceAlpha2
                                .Item(nRow, GARMEREXGridColumns.Sort) = objPlayer.SortSequenceAlpha(nSort - ReassignSort.SortSequenceAlpha1 + 1)
                            Case ReassignSort.Random
                                .Item(nRow, GARMEREXGridColumns.SortNumeric) = objRandom.NextDouble() * 1000

                            Case ReassignSort.EntryNumber
                                Select Case nField
                                    Case ReassignField.Flights
                                        nI = objFlight.Number
                                    Case ReassignField.Players
                                        nI = objPlayer.EntryNumber
                                    Case ReassignField.Teams
                                        nI = objTeam.Number
                                End Select
                                .Item(nRow, GARMEREXGridColumns.SortNumeric) = nI

                            Case ReassignSort.TeamName
                                .Item(nRow, GARMEREXGridColumns.Sort) = objTeam.Name
                        End Select
                    Next

                    .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, nSortNext)
                    '   Update the arrow on the column
                    .ShowSortAt(C1.Win.C1FlexGrid.SortFlags.Ascending, nSortNext)
                    m_nSort = nSortNext

            End Select

            ' Both sort column headers take the combo's text, or "H.I." for handicap. Only the
            ' column the flags chose is left visible.
            objSortNumberVis = .Cols(GARMEREXGridColumns.SortNumeric)
            If nSort = ReassignSort.Handicap Then
                objSortNumberVis.Caption = "H.I."
            Else
                objSortNumberVis.Caption = cboSort.Text
            End If
            objSortNumberVis.Visible = bSortAgePrev
            objSortNumberVis = Nothing

            objSortVis = .Cols(GARMEREXGridColumns.Sort)
            If nSort = ReassignSort.Handicap Then
                objSortVis.Caption = "H.I."
            Else
                objSortVis.Caption = cboSort.Text
            End If
            objSortVis.Visible = bSortNamePrev
            objSortVis = Nothing

            If Not bPopulateGrid Then
                .AutoSizeRows()
            End If

            GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdReassign, GARMEREXGridColumns.Tee)

            .Redraw = bRedrawPrev

        End With

    End Sub

    ''' <summary>
    ''' Maps each TournamentTeeID in every tournament course to its CTournamentTee. Player rounds
    ''' store tournament tee ids, and this table turns them into course tees through TeeObject.
    ''' </summary>
    Private Function GetTournamentTeeList() As Hashtable

        Dim objHashTees As Hashtable
        Dim objTeeCourses As CTournamentCourses
        Dim objTeeTee As CTournamentTee
        Dim objTeeTees As CTournamentTees

        ' Populate list all tees in the tournament stored by fields selected

        objTeeCourses = m_objTPP.Tournament.Courses
        objHashTees = New Hashtable

        For Each objTeeCourse As CTournamentCourse In objTeeCourses
            objTeeTees = objTeeCourse.Tees
            For Each objTeeTee In objTeeTees
                objHashTees.Add(objTeeTee.TournamentTeeID, objTeeTee)
            Next
        Next

        Return objHashTees

    End Function

    ''' <summary>
    ''' Rebuilds the grid for the chosen field, group and round. Player rounds are reloaded and
    ''' keyed first, the rows are reduced to the header, one row is added per flight, player or team
    ''' with its tees worked out per gender, and then the chosen sort is applied. A Flights or Teams
    ''' field with no group selected leaves the grid empty.
    ''' </summary>
    Private Sub PopulateGrid()

        Dim objFlightGroup As CFlightGroup
        Dim objFlights As CFlights
        Dim objFlight As CFlight
        Dim objPlayer As CTournamentPlayer
        Dim objPlayers As CTournamentPlayers
        Dim objTeam As CTeam
        Dim objTeamGroup As CTeamGroup
        Dim objTeams As CTeams
        Dim objRound As CTournamentRound
        Dim nField As ReassignField = GetReassignField()
        Dim nRow As Integer
        Dim nTeeMale As Integer
        Dim nTeeFemale As Integer
        Dim objTeeMale As CCourseTee
        Dim objTeeFemale As CCourseTee
        Dim nSide As TPP.Infrastructure.TPPSide
        Dim nSideMale As TPP.Infrastructure.TPPSide
        Dim nSideFemale As TPP.Infrastructure.TPPSide
        Dim bMale As Boolean
        Dim bFemale As Boolean
        Dim szMale As String
        Dim szFemale As String
        Dim szNameTeam As String
        Dim objHashTees As Hashtable

        objRound = GetRound()

        SetWaitCursor(True)

        m_objPlayerRounds = Nothing
        ' With all rounds shown, every player round of the tournament is loaded, so that tees can
        ' be compared across rounds.
        If objRound Is Nothing Then
            m_objPlayerRounds = m_objTPP.Tournament.PlayerRounds
        Else
            m_objPlayerRounds = objRound.PlayerRounds
        End If
        BuildKeyedTournamentPlayerRounds(m_objPlayerRounds)

        ' Populate a hashtable that matches the rows to the objects.
        ' First blank the old one.
        m_objHashDisplay = Nothing
        m_objHashDisplay = New Hashtable
        objHashTees = GetTournamentTeeList()

        With grdReassign

            .Redraw = False
            .Rows.Count = .Rows.Fixed
            nRow = .Rows.Count

            Select Case nField

                Case ReassignField.Flights

                    objFlightGroup = GetFlightGroup()

                    If Not objFlightGroup Is Nothing Then

                        objFlights = objFlightGroup.Flights
                        ' The row count is set once up front, and each loop pass fills the next
                        ' row.
                        .Rows.Count = .Rows.Count + objFlights.Count
                        For Each objFlight In objFlights
                            m_objHashDisplay.Add(objFlight.FlightID, objFlight)

                            ' A flight can hold both genders, so the men's and women's tees are
                            ' found separately. bMale and bFemale tell GetTeeName whether a
                            ' Nothing tee means no members of that gender (empty name) or a
                            ' disagreement between members ("Multiple Tees").
                            objTeeMale = GetFlightTee(objFlight, objRound, TPP.Infrastructure.TPPGender.Male, objHashTees, nSideMale, bMale)
                            objTeeFemale = GetFlightTee(objFlight, objRound, TPP.Infrastructure.TPPGender.Female, objHashTees, nSideFemale, bFemale)
                            If objTeeMale Is Nothing Then
                                nTeeMale = 0
                            Else
                                nTeeMale = objTeeMale.CourseTeeID
                            End If
                            If objTeeFemale Is Nothing Then
                                nTeeFemale = 0
                            Else
                                nTeeFemale = objTeeFemale.CourseTeeID
                            End If
                            szMale = GetTeeName(objTeeMale, nSideMale, bMale)
                            szFemale = GetTeeName(objTeeFemale, nSideFemale, bFemale)
                            PopulateGridRow(nRow, objFlight.Name, objFlight.FlightID, nTeeMale, nSideMale, nTeeFemale, nSideFemale, szMale, szFemale)
                            nRow += 1
                        Next

                    End If

                Case ReassignField.Players

                    objPlayers = m_objTPP.Tournament.Players()
                    .Rows.Count = .Rows.Count + objPlayers.Count
                    For Each objPlayer In objPlayers
                        nSide = TPP.Infrastructure.TPPSide.Side18
                        ' Every player gets one tee. The player's gender decides whether it goes
                        ' in the men's or the women's columns, and the other gender's columns are
                        ' left empty.
                        objTeeMale = GetPlayerTee(objPlayer, objRound, objHashTees, nSide)
                        nTeeMale = 0
                        If objTeeMale Is Nothing Then
                            nTeeMale = 0
                        Else
                            nTeeMale = objTeeMale.CourseTeeID
                        End If
                        If objPlayer.Player.Gender = TPP.Infrastructure.TPPGender.Male Then
                            objTeeFemale = Nothing
                            nTeeFemale = 0
                            nSideFemale = TPP.Infrastructure.TPPSide.Side18
                            nSideMale = nSide
                            ' bMale and bFemale are never set in this branch and stay False, so a
                            ' player without one shared tee across rounds shows "Multiple Tees"
                            ' rather than an empty name.
                            szMale = GetTeeName(objTeeMale, nSideMale, bMale)
                            szFemale = Nothing
                        Else
                            objTeeFemale = objTeeMale
                            nTeeFemale = nTeeMale
                            nSideFemale = nSide
                            szFemale = GetTeeName(objTeeFemale, nSideFemale, bFemale)
                            objTeeMale = Nothing
                            nTeeMale = 0
                            nSideMale = TPP.Infrastructure.TPPSide.Side18
                            szMale = Nothing
                        End If
                        PopulateGridRow(nRow, objPlayer.NameFull, objPlayer.TournamentPlayerID, nTeeMale, nSideMale, nTeeFemale, nSideFemale, szMale, szFemale)
                        m_objHashDisplay.Add(objPlayer.TournamentPlayerID, objPlayer)
                        nRow += 1
                    Next

                Case ReassignField.Teams

                    objTeamGroup = GetTeamGroup()
                    If Not objTeamGroup Is Nothing Then
                        objTeams = objTeamGroup.Teams
                        .Rows.Count = .Rows.Count + objTeams.Count
                        For Each objTeam In objTeams
                            m_objHashDisplay.Add(objTeam.TeamID, objTeam)
                            objTeeMale = GetTeamTee(objTeam, objRound, TPP.Infrastructure.TPPGender.Male, nSideMale, objHashTees, bMale)
                            If objTeeMale Is Nothing Then
                                nTeeMale = 0
                            Else
                                nTeeMale = objTeeMale.CourseTeeID
                            End If
                            objTeeFemale = GetTeamTee(objTeam, objRound, TPP.Infrastructure.TPPGender.Female, nSideFemale, objHashTees, bFemale)
                            If objTeeFemale Is Nothing Then
                                nTeeFemale = 0
                            Else
                                nTeeFemale = objTeeFemale.CourseTeeID
                            End If
                            szMale = GetTeeName(objTeeMale, nSideMale, bMale)
                            szFemale = GetTeeName(objTeeFemale, nSideFemale, bFemale)
                            ' Teams are named by their members' last names joined with " / ". The
                            ' team's own name is used when that gives nothing.
                            szNameTeam = objTeam.TeamDisplay(CTeam.DisplayOptions.LastNameOnly, " / ")
                            If GARMEREX.Infrastructure.Utilities.General.StringEmpty(szNameTeam) Then
                                szNameTeam = objTeam.Name
                            End If
                            PopulateGridRow(nRow, szNameTeam, objTeam.TeamID, nTeeMale, nSideMale, nTeeFemale, nSideFemale, szMale, szFemale)
                            nRow += 1
                        Next
                    End If

            End Select

            PopulateGridSort(True)
            .AutoSizeRows()
            .Redraw = True

        End With

        SetWaitCursor(False)

    End Sub

    ''' <summary>
    ''' Reduces a flight to one tee and side for one gender, returning Nothing once members
    ''' disagree. For a player flight, each member of the gender (every member when Mixed) is
    ''' compared. For a team flight, each team's GetTeamTee result is compared. bUnassigned stays
    ''' True only when no member had the gender. For example, three men on tee 7 Side18, tee 7
    ''' Side18 and tee 9 give Nothing with bUnassigned False.
    ''' </summary>
    Private Function GetFlightTee( _
            ByVal objFlight As CFlight, _
            ByVal objRound As CTournamentRound, _
            ByVal nGender As TPP.Infrastructure.TPPGender, _
            ByVal objHashTees As Hashtable, _
            ByRef nSide As TPP.Infrastructure.TPPSide, _
            Optional ByRef bUnassigned As Boolean = False) As CCourseTee

        Dim objMember As CFlightMember
        Dim objPlayer As CTournamentPlayer
        Dim objTee As CCourseTee
        Dim objTeeCur As CCourseTee
        Dim objGender As TPP.Infrastructure.TPPGender
        Dim nSideLcl As TPP.Infrastructure.TPPSide
        Dim bPlayers As Boolean
        Dim bUnassignedNested As Boolean

        bPlayers = objFlight.FlightGroup.Players
        bUnassigned = True
        For Each objMember In objFlight.Members
            If bPlayers Then
                objPlayer = objMember.TournamentPlayer
                objGender = objPlayer.Player.Gender
                If nGender = TPP.Infrastructure.TPPGender.Mixed OrElse _
                   nGender = objGender Then
                    bUnassigned = False
                    objTeeCur = GetPlayerTee(objMember.TournamentPlayer, objRound, objHashTees, nSideLcl)
                    ' The first member found sets the tee and side that later members must match.
                    ' A first member with no single tee leaves objTee Nothing, which ends the loop
                    ' at once.
                    If objTee Is Nothing Then
                        '   Set objTee to be first tee found
                        objTee = objTeeCur
                        nSide = nSideLcl
                    ElseIf objTeeCur Is Nothing Then
                        objTee = Nothing
                    Else
                        If objTeeCur.CourseTeeID <> objTee.CourseTeeID OrElse _
                           nSide <> nSideLcl Then

                            '   Null out the tee because it's multiple tees
                            objTee = Nothing
                        End If
                    End If
                    If objTee Is Nothing Then
                        '   Ignore the rest of the flight
                        Exit For
                    End If
                End If
            Else
                '   Check team's tee for this gender
                objTeeCur = Me.GetTeamTee(objMember.Team, objRound, nGender, nSideLcl, objHashTees, bUnassignedNested)
                ' Teams with no members of the requested gender are skipped rather than counted as
                ' a difference.
                If Not bUnassignedNested Then
                    If objTee Is Nothing Then
                        '   Set objTee to be first tee found
                        objTee = objTeeCur
                        nSide = nSideLcl
                        bUnassigned = bUnassignedNested
                    ElseIf objTeeCur Is Nothing Then
                        objTee = Nothing
                        bUnassigned = bUnassignedNested
                    Else
                        If objTeeCur.CourseTeeID <> objTee.CourseTeeID OrElse _
                           nSide <> nSideLcl Then
                            objTee = Nothing
                            bUnassigned = False
                        End If
                    End If
                End If
                If Not bUnassignedNested AndAlso objTee Is Nothing Then
                    '   Ignore the rest of the flight
                    Exit For
                End If
            End If
        Next

        Return objTee

    End Function

    ''' <summary>
    ''' Returns the single tee and side shared by every team member of the requested gender, across
    ''' all rounds when objRound is Nothing. TPPGender.Mixed matches every member. Any difference in
    ''' tee id or side returns Nothing with bUnassigned False.
    ''' </summary>
    Private Function GetTeamTee( _
            ByVal objTeam As CTeam, _
            ByVal objRound As CTournamentRound, _
            ByVal nGender As TPP.Infrastructure.TPPGender, _
            ByRef nSide As TPP.Infrastructure.TPPSide, _
            ByVal objHashTees As Hashtable, _
            Optional ByRef bUnassigned As Boolean = False) As CCourseTee

        Dim objMember As CTeamMember
        Dim objMembers As CTeamMembers
        Dim objPlayer As CTournamentPlayer
        Dim objTee As CCourseTee
        Dim objGender As TPP.Infrastructure.TPPGender
        Dim objPlayerRound1 As CTournamentPlayerRound
        Dim nIDPlayer As Integer
        Dim nTeeID As Integer

        objMembers = objTeam.Members
        bUnassigned = True
        nTeeID = 0

        For Each objMember In objMembers
            objPlayer = objMember.Member
            If Not objPlayer Is Nothing Then
                objGender = objPlayer.Player.Gender
                If nGender = TPP.Infrastructure.TPPGender.Mixed OrElse _
                   nGender = objGender Then
                    '   At least one person on the team has the gender that we want

                    bUnassigned = False
                    nIDPlayer = objPlayer.TournamentPlayerID
                    ' With all rounds shown, each player must have the same tee id and side in
                    ' every round. nTeeID carries over from member to member, so those values must
                    ' also match across the whole team.
                    If objRound Is Nothing Then
                        For Each objRound1 As CTournamentRound In m_objRounds
                            objPlayerRound1 = GetPlayerRound(nIDPlayer, objRound1.TournamentRoundID)
                            If nTeeID = 0 Then
                                '   Set to the first tee found
                                nTeeID = objPlayerRound1.TournamentTeeID
                                nSide = objPlayerRound1.Side
                            Else
                                '   Check to see if it's different from the first tee.
                                '  If so, reset and null the tee to say that it wasn't
                                '  unique
                                If nTeeID <> objPlayerRound1.TournamentTeeID OrElse _
                                   nSide <> objPlayerRound1.Side Then
                                    nTeeID = 0
                                    ' This leaves only the round loop. The Nothing tee that
                                    ' results makes the member loop below stop as well.
                                    Exit For
                                End If
                            End If
                        Next
                    Else
                        objPlayerRound1 = GetPlayerRound(nIDPlayer, objRound.TournamentRoundID)
                        If nTeeID = 0 Then
                            '   Set to the first tee found
                            nTeeID = objPlayerRound1.TournamentTeeID
                            nSide = objPlayerRound1.Side
                        Else
                            '   Check to see if it's different from the first tee.
                            '  If so, reset and null the tee to say that it wasn't
                            '  unique
                            If nTeeID <> objPlayerRound1.TournamentTeeID OrElse _
                               nSide <> objPlayerRound1.Side Then
                                nTeeID = 0
                            End If
                        End If
                    End If

                    If nTeeID = 0 Then
                        objTee = Nothing
                    Else
                        objTee = CType(objHashTees.Item(nTeeID), CTournamentTee).TeeObject
                    End If
                    If objTee Is Nothing Then
                        '   Ignore the rest of the team
                        Exit For
                    End If

                End If

            End If

        Next

        Return objTee

    End Function

    ''' <summary>
    ''' Returns the player's course tee and, through nSide, the side. For a single round it reads
    ''' that round's player round. For all rounds it returns a tee only when every round has the
    ''' same tournament tee id and side. For example, tee 5 Side18 in both rounds returns that tee.
    ''' If round 2 is on the Back side, it returns Nothing.
    ''' </summary>
    Private Function GetPlayerTee( _
            ByVal objPlayer As CTournamentPlayer, _
            ByVal objRound As CTournamentRound, _
            ByVal objHashTees As Hashtable, _
            ByRef nSide As TPP.Infrastructure.TPPSide) As CCourseTee

        Dim objTee As CCourseTee
        Dim objTeeTournament As CTournamentTee
        Dim objPlayerRound As CTournamentPlayerRound
        Dim objRoundCurrent As CTournamentRound
        Dim nTeeID As Integer

        If objRound Is Nothing Then
            nTeeID = 0
            For Each objRoundCurrent In m_objRounds
                objPlayerRound = GetPlayerRound(objPlayer.TournamentPlayerID, objRoundCurrent.TournamentRoundID)
                ' A tee id of 0 is taken as not yet found, so the first round's tee becomes the
                ' one the other rounds must match.
                If nTeeID = 0 Then
                    '   Set to the first tee found
                    nTeeID = objPlayerRound.TournamentTeeID
                    nSide = objPlayerRound.Side
                Else
                    '   Check to see if it's different from the first tee.
                    '  If so, reset and null the tee to say that it wasn't
                    '  unique
                    If nTeeID <> objPlayerRound.TournamentTeeID OrElse _
                       objPlayerRound.Side <> nSide Then
                        nTeeID = 0
                        Exit For
                    End If
                End If
            Next
            '   Found all tees now.
            If nTeeID > 0 Then
                objTeeTournament = objHashTees.Item(nTeeID)
                If Not objTeeTournament Is Nothing Then
                    objTee = objTeeTournament.TeeObject
                End If
            End If
        Else
            objPlayerRound = GetPlayerRound(objPlayer.TournamentPlayerID, objRound.TournamentRoundID)
            objTee = CType(objHashTees.Item(objPlayerRound.TournamentTeeID), CTournamentTee).TeeObject
            nSide = objPlayerRound.Side
        End If

        Return objTee

    End Function

    '   Set an entire flight's worth of players or teams to the new tee.
    '   Return True if any of the teams or players' tees changed
    Private Function SetFlightTee( _
        ByVal objFlight As CFlight, _
        ByVal objRound As CTournamentRound, _
        ByVal objNewTee As CCourseTee, _
        ByVal nSide As TPP.Infrastructure.TPPSide, _
        ByVal bCheckOnly As Boolean, _
        ByRef objRepairPairings As RepairPairings, _
        ByRef bSet As Boolean) _
        As Boolean

        Dim objMember As CFlightMember
        Dim bPlayers As Boolean
        Dim bAnyChangesNested As Boolean

        ' The flight group's Players flag decides whether the members are players or teams. Team
        ' members are passed on to SetTeamTee.
        bPlayers = objFlight.FlightGroup.Players
        bSet = False
        For Each objMember In objFlight.Members()
            If bPlayers Then
                ' Or, unlike OrElse, always evaluates its right side, so every member is updated
                ' even after one reports a change. Changing it to OrElse would skip the rest of
                ' the flight.
                SetFlightTee = SetFlightTee Or SetPlayerTee(objMember.TournamentPlayer, objRound, objNewTee, nSide, bCheckOnly, objRepairPairings, bAnyChangesNested)
            Else
                SetFlightTee = SetFlightTee Or SetTeamTee(objMember.Team, objRound, objNewTee, nSide, bCheckOnly, objRepairPairings, bAnyChangesNested)
            End If
            ' bSet ends up True when at least one member's gender allowed the tee, which tells the
            ' caller to update the row's display.
            bSet = bSet Or bAnyChangesNested
        Next

    End Function

    '   Set an entire team's members to the new tee where the player's gender allows it.
    '   Return True if any of the players' tees changed
    '   Passed in team with its list of players already populated
    Private Function SetTeamTee( _
        ByVal objTeam As CTeam, _
        ByVal objRound As CTournamentRound, _
        ByVal objNewTee As CCourseTee, _
        ByVal nSide As TPP.Infrastructure.TPPSide, _
        ByVal bCheckOnly As Boolean, _
        ByRef objRepairPairings As RepairPairings, _
        ByRef bSet As Boolean) _
        As Boolean

        Dim objMember As CTeamMember
        Dim bAnyChangesNested As Boolean
        Dim bChanged As Boolean
        Dim bAnyChangesTeam As Boolean

        bSet = False
        For Each objMember In objTeam.Members()
            ' Team slots without a player are skipped.
            If Not objMember.Member Is Nothing Then
                bChanged = SetPlayerTee(objMember.Member, objRound, objNewTee, nSide, bCheckOnly, objRepairPairings, bAnyChangesNested)
                bSet = bSet Or bAnyChangesNested
                bAnyChangesTeam = bAnyChangesTeam Or bChanged
            End If
        Next
        Return bAnyChangesTeam

    End Function

    ''' <summary>
    ''' Compares one player round with the new tee and side. Outside check-only mode it writes the
    ''' tee (including the 36-hole tee for 36-hole rounds) and the side. A tee or side change adds
    ''' the player to the repair list, if one was given. The return value is True only for a course
    ''' or side change. For example, another tee on the same course and side is written and listed,
    ''' but returns False.
    ''' </summary>
    Private Function SetPlayerTeeRound( _
        ByVal objPlayer As CTournamentPlayer, _
        ByVal objRound As CTournamentRound, _
        ByVal objNewTee As CCourseTee, _
        ByVal nSide As TPP.Infrastructure.TPPSide, _
        ByVal bCheckOnly As Boolean, _
        ByRef objRepairPairings As RepairPairings) As Boolean

        Dim bCourse As Boolean
        Dim bSide As Boolean
        Dim bTee As Boolean
        Dim objPlayerRound As CTournamentPlayerRound

        objPlayerRound = GetPlayerRound(objPlayer.TournamentPlayerID, objRound.TournamentRoundID)
        bCourse = objPlayerRound.TournamentTee.TeeObject.CourseID <> objNewTee.CourseID
        bSide = objPlayerRound.Side <> nSide
        bTee = objPlayerRound.TournamentTee.TeeObject.CourseTeeID <> objNewTee.CourseTeeID

        If bTee OrElse bSide Then
            If Not bCheckOnly Then

                If bTee Then
                    '   Set to new tee
                    objPlayerRound.SetCourseTee(objNewTee)
                    ' A 36-hole round keeps a second tee setting, which gets the same tee.
                    If objRound.RoundLength = TPPRoundLengths.Holes36 Then
                        objPlayerRound.SetCourseTee36(objNewTee)
                    End If
                End If

                If bSide Then
                    '   Set to new side
                    objPlayerRound.Side = nSide
                End If

            End If

            '   Add the player to the list of repaired players
            If Not objRepairPairings Is Nothing Then
                objRepairPairings.Add(objPlayer.TournamentPlayerID, objRound.TournamentRoundID)
            End If

        End If

        If Not bCourse AndAlso Not bSide Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Applies the new tee to one player when the tee's gender matches the player's or Ignore
    ''' Gender is checked. bSet reports whether it applied. With all rounds, each round gets the
    ''' side that suits its length, and the results are combined with Or, so every round is
    ''' processed.
    ''' </summary>
    Private Function SetPlayerTee( _
        ByVal objPlayer As CTournamentPlayer, _
        ByVal objRound As CTournamentRound, _
        ByVal objNewTee As CCourseTee, _
        ByVal nSide As TPP.Infrastructure.TPPSide, _
        ByVal bCheckOnly As Boolean, _
        ByRef objRepairPairings As RepairPairings, _
        ByRef bSet As Boolean) As Boolean

        ' Ignore the player who doesn't match unless you're allowed to change the tee to fit
        ' any player on the team.
        bSet = chkIgnoreGender.Checked OrElse objPlayer.Player.Gender = objNewTee.Gender

        If bSet Then

            If objRound Is Nothing Then
                For Each objRound In m_objRounds
                    ' For example, with Back chosen and a tournament of a 9-hole round and an
                    ' 18-hole round, the 9-hole round keeps Back and the 18-hole round gets
                    ' Side18. Choosing Side18 gives the 9-hole round Front.
                    Dim nRoundSide As TPP.Infrastructure.TPPSide = nSide
                    ' Set the side to suit a 9 hole or an 18 hole round
                    If objRound.RoundLength = TPPRoundLengths.Holes9 Then
                        If nRoundSide = TPP.Infrastructure.TPPSide.Side18 Then
                            nRoundSide = TPP.Infrastructure.TPPSide.Front
                        End If
                    Else
                        If nRoundSide <> TPP.Infrastructure.TPPSide.Side18 Then
                            nRoundSide = TPP.Infrastructure.TPPSide.Side18
                        End If
                    End If
                    SetPlayerTee = SetPlayerTee Or SetPlayerTeeRound(objPlayer, objRound, objNewTee, nRoundSide, bCheckOnly, objRepairPairings)
                Next
            Else
                SetPlayerTee = SetPlayerTeeRound(objPlayer, objRound, objNewTee, nSide, bCheckOnly, objRepairPairings)
            End If

        End If

    End Function

#End Region

#Region "   Events"

    ''' <summary>
    ''' A new field changes the group list and the sort choices. m_bLoading is forced on while both
    ''' are refilled, so their change events do not each rebuild the grid. The grid is then rebuilt
    ''' once, unless an outer caller such as SetupForm is still loading.
    ''' </summary>
    Private Sub cboField_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboField.SelectedIndexChanged

        Dim bLoadingSav As Boolean
        Dim nField As ReassignField

        bLoadingSav = m_bLoading

        m_bLoading = True

        PopulateGroupDetail()
        nField = GetReassignField()
        PopulateSort(nField)
        ' Format for flights should be Entry #
        If nField = ReassignField.Flights Then
            ' Flights default to their number order, because player-only sorts are not offered for
            ' them.
            cboSort.Value = ReassignSort.EntryNumber.ToString
        End If

        m_bLoading = bLoadingSav

        If Not m_bLoading Then
            PopulateGrid()
        End If

        ' The label includes the field name, so it is refreshed even when the grid was not
        ' rebuilt.
        AdjustSelection()

    End Sub

    Private Sub cboRound_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRound.SelectedIndexChanged

        Dim bLoadingSav As Boolean

        bLoadingSav = m_bLoading

        Dim objRound As CTournamentRound
        objRound = GetRound()

        m_bLoading = True

        '   If we are changing rounds, then the list of pairings must also change.
        If Not m_objHashPairings Is Nothing Then
            ' Pairings are stored per round, so the cached table is dropped. The next time/tee
            ' sort rebuilds it for the new round.
            m_objHashPairings.Clear()
        End If
        m_objHashPairings = Nothing

        ' Starting Time/Tee is offered only for a single round, so the sort list depends on the
        ' round.
        PopulateSort(GetReassignField())

        m_bLoading = bLoadingSav

        If Not m_bLoading Then
            PopulateGrid()
        End If

        Set9HoleVisible()

    End Sub

    Private Sub cboGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.SelectedIndexChanged
        ' SelectedIndex is -1 while the list is being cleared, so a rebuild is skipped then.
        If Not m_bLoading AndAlso cboGroup.SelectedIndex >= 0 Then PopulateGrid()
    End Sub

    ''' <summary>
    ''' Keeps the Tee column fitted after the user resizes a column.
    ''' </summary>
    Private Sub grdReassign_AfterResizeColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdReassign.AfterResizeColumn
        GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdReassign, GARMEREXGridColumns.Tee)
    End Sub

    Private Sub ctvCourse_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctvCourse.SelectionChanged
        Dim objTee As CCourseTee = ctvCourse.CourseTee
        ' Apply and OK stay disabled until a tee is chosen. Save still checks for a tee as well.
        cmdApply.Enabled = Not (objTee Is Nothing)
        cmdOK.Enabled = Not (objTee Is Nothing)
    End Sub


    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cboSort_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSort.SelectedIndexChanged
        ' Only the sort columns and row order change, so there is no full rebuild. False lets
        ' PopulateGridSort resize the rows itself.
        If Not m_bLoading Then PopulateGridSort(False)
    End Sub

    ''' <summary>
    ''' Lets header clicks on the sort columns reverse the order. A click on the column in m_nSort
    ''' toggles the direction, and a click on any other column starts ascending. Handicap and
    ''' time/tee sorts cancel the grid's own sort and apply the same special sorts as
    ''' PopulateGridSort in the chosen direction. All other clicks are sorted by the grid as usual.
    ''' </summary>
    Private Sub grdReassign_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdReassign.BeforeSort

        Dim objSort As GARMEREXGridColumns
        Dim nSort As ReassignSort

        objSort = CType(e.Col, GARMEREXGridColumns)

        Select Case objSort
            Case GARMEREXGridColumns.Sort, GARMEREXGridColumns.SortAlpha, GARMEREXGridColumns.SortNumeric

                nSort = GetReassignSort()
                If objSort <> m_nSort Then
                    m_bSortAscending = True
                Else
                    m_bSortAscending = Not m_bSortAscending
                End If

                Select Case nSort
                    Case ReassignSort.Handicap
                        e.Cancel = True
                        grdReassign.Sort(New GARMEREX.Infrastructure.FlexGrid.HandicapIndexSort(grdReassign, m_bSortAscending, GARMEREXGridColumns.Sort, GARMEREXGridColumns.SortNumeric))
                        If m_bSortAscending Then
                            grdReassign.ShowSortAt(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.Sort)
                        Else
                            grdReassign.ShowSortAt(C1.Win.C1FlexGrid.SortFlags.Descending, GARMEREXGridColumns.Sort)
                        End If

                    Case ReassignSort.TimeTee
                        e.Cancel = True
                        If m_bSortAscending Then
                            grdReassign.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.SortAlpha)
                            grdReassign.ShowSortAt(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.Sort)
                        Else
                            grdReassign.Sort(C1.Win.C1FlexGrid.SortFlags.Descending, GARMEREXGridColumns.SortAlpha)
                            grdReassign.ShowSortAt(C1.Win.C1FlexGrid.SortFlags.Descending, GARMEREXGridColumns.Sort)
                        End If
                End Select
        End Select

    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        Save()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' The form closes only when Save passes its tee and selection checks.
        If Save() Then Close()
    End Sub


    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        GARMEREX.Infrastructure.FlexGrid.Functions.SelectAll(grdReassign, False)
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        GARMEREX.Infrastructure.FlexGrid.Functions.SelectAll(grdReassign, True)
    End Sub

    Private Sub grdReassign_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdReassign.SelChange
        AdjustSelection()

    End Sub

#End Region

    ' A collection of tournament player ids grouped by the round
    ' they belong to
    Friend Class RepairPairings

        ''' <summary>
        ''' Maps each round id to a Hashtable used as a set of tournament player ids, where each key
        ''' and value is the id.
        ''' </summary>
        Private m_objHashRound As Hashtable

        Public Sub New()
            MyBase.New()
            m_objHashRound = New Hashtable
        End Sub

        Public Sub Add(ByVal nID As Integer, ByVal nRoundID As Integer)
            Dim objHashID As Hashtable

            If m_objHashRound.ContainsKey(nRoundID) Then
                objHashID = CType(m_objHashRound(nRoundID), Hashtable)
            Else
                objHashID = New Hashtable
                m_objHashRound.Add(nRoundID, objHashID)
            End If

            ' Adding the same player to the same round again has no effect, so repeated changes
            ' across rows or flights are counted once per round.
            If Not objHashID.Contains(nID) Then objHashID.Add(nID, nID)
        End Sub

        Public Function RoundExists(ByVal nRoundID As Integer) As Boolean
            Return m_objHashRound.ContainsKey(nRoundID)
        End Function

        ''' <summary>
        ''' Returns Nothing for a round that has no entries. Callers check RoundExists first.
        ''' </summary>
        Public Function RoundList(ByVal nRoundID As Integer) As Hashtable
            If m_objHashRound.ContainsKey(nRoundID) Then
                Return CType(m_objHashRound(nRoundID), Hashtable)
            End If
        End Function

        ''' <summary>
        ''' Totals the entries of every round, so one player changing in two rounds counts twice.
        ''' For example, player 7 in rounds 1 and 2 plus player 8 in round 1 gives 3.
        ''' </summary>
        Public Function Count() As Integer
            Dim objHash As Hashtable
            For Each objHash In m_objHashRound.Values
                Count += objHash.Count
            Next
        End Function

    End Class

End Class
