''' <summary>
''' Dialog that gathers stroke-play pairing settings for one tournament round and course, then
''' creates or rebuilds that pairing and its groups. SetupForm fills the combos from the global
''' tournament and preloads either the last pairing used or the one stored for the selected round
''' and course. Combo change handlers cascade through Setup and Load helpers that repopulate
''' dependent combos, keeping the old selection when it is still listed. Most handlers end in
''' SetupChangeEffectGroups, which recomputes the expected group count through CPairing.GroupCount
''' and passes it to the wave control only when no load or nested change is running (m_bLoading and
''' m_nChanging). On OK, CreatePairings checks wave totals, confirms overwriting an existing
''' pairing, gathers scoring options when needed, removes conflicting pairings, adds or updates the
''' pairing, writes its waves and builds the groups.
''' </summary>
Public Class frmPairingCreateStroke

    ''' <summary>
    ''' Builds the designer controls first and only then runs SetupForm, because SetupForm fills and
    ''' selects items in those controls. Callers should check LoadedOK afterwards: when the round
    ''' combo comes back empty, SetupForm skips all further setup.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        SetupForm()
    End Sub

#Region " Form Variables "

    ''' <summary>
    ''' References to the tournament's collections, taken in SetupForm. The Get helpers turn combo
    ''' values, which are stored as ID strings, back into objects by looking them up in these
    ''' collections.
    ''' </summary>
    Private m_objPairings As GARMEREX.TPP.BusinessLayer.CPairings
    Private m_objTeamGroups As GARMEREX.TPP.BusinessLayer.CTeamGroups
    Private m_objFlightGroups As GARMEREX.TPP.BusinessLayer.CFlightGroups
    ''' <summary>
    ''' ID of the flight group last handled by cboFlightGroup_SelectedIndexChanged. Selecting the
    ''' same ID again leaves the chosen flight list alone, while a different ID clears it. Starts at
    ''' 0.
    ''' </summary>
    Private m_nFlightGroupID As Integer
    ''' <summary>
    ''' The dialog's own working list of flights chosen for flight-individually pairings.
    ''' LoadPairingSettings fills it from a stored pairing and cmdFlight_Click replaces it with the
    ''' flights dialog's result; only CreatePairings writes it into a pairing.
    ''' </summary>
    Private m_objFlightList As GARMEREX.TPP.BusinessLayer.CFlightList
    Private m_objRounds As GARMEREX.TPP.BusinessLayer.CTournamentRounds
    Private m_objCourses As GARMEREX.TPP.BusinessLayer.CTournamentCourses
    Private m_objWaves As GARMEREX.TPP.BusinessLayer.CPairingWaves
    ''' <summary>
    ''' Round and course that settings were last loaded for. SelectedPairingChanged compares the
    ''' combos against these to decide whether a stored pairing must be reloaded.
    ''' </summary>
    Private m_objRound As GARMEREX.TPP.BusinessLayer.CTournamentRound
    Private m_objCourse As GARMEREX.TPP.BusinessLayer.CTournamentCourse
    ''' <summary>
    ''' True for the whole of SetupForm. While set, SelectedPairingChanged, the wave-count handler
    ''' and SetupChangeEffectGroups do nothing, so the initial fills cannot overwrite settings
    ''' loaded later. It stays True if no rounds load.
    ''' </summary>
    Private m_bLoading As Boolean
    ''' <summary>
    ''' Group count the current settings would produce, as of the last SetGroupCount. It is shown in
    ''' lblGroup, passed to the wave control, compared against the wave totals and reported in the
    ''' success message.
    ''' </summary>
    Private m_nGroupCount As Integer
    Private m_nChanging As Integer       'Variable used to track times when change or click events are fired from code and then are interrupted 
    ' as we work thorugh the user interface controls.  If this value is possitive, it is assumed that we are 
    ' already working through code that is intended to setup the user interface or change one ui item which
    ' in turn calls code to change the user interface further


#End Region

#Region " Methods "

    ''' <summary>
    ''' Construction counts as successful only when the round combo holds at least one item; with no
    ''' rounds the rest of SetupForm is skipped.
    ''' </summary>
    Public Function LoadedOK() As Boolean
        Return (cboRound.Items.Count > 0)
    End Function

    'This method sets up the form to be used.
    Private Sub SetupForm()
        SetWaitCursor(True)

        ' Set before any combo is filled, so change handlers raised by the fills skip pairing
        ' reloads and group recounts until the final settings are in place.
        m_bLoading = True

        m_objPairings = g_objTournament.Pairings
        m_objFlightGroups = g_objTournament.FlightGroups
        m_objTeamGroups = g_objTournament.TeamGroups
        m_objRounds = g_objTournament.Rounds()
        cboRound.PopulateRounds(g_objTournament, m_objRounds, True, False, False, False, TPPScoringExists.AllRounds, Nothing, False, True)
        ' Everything below depends on at least one round being listed; otherwise the form is left
        ' unfilled and still in its loading state.
        If LoadedOK() Then

            With cboCourse
                ' For courses and round, since we are only concerned with there ID and name, 
                ' only load the combobox and collections without loading the underlying     
                ' course and round objects!                                                 

                m_objCourses = g_objTournament.Courses
                Dim objCourse As GARMEREX.TPP.BusinessLayer.CTournamentCourse
                For Each objCourse In m_objCourses
                    ' Item text is the course's full name and the value is its tournament course
                    ' ID as a string. GetCourse parses that value back to find the course.
                    .AddItem(objCourse.CourseObject.FullName, objCourse.TournamentCourseID.ToString)
                Next
                ' Defaults to the first course, so GetCourse has a selection to fall back on when
                ' no stored pairing is found.
                If .Items.Count > 0 Then
                    .SelectedIndex = 0
                End If
            End With

            With cboSort
                ' Values are the enum member names. GetSort can therefore turn them back with
                ' Enum.Parse, and LoadPairingSettings can select an entry from a pairing's
                ' Sort.ToString.
                .AddItem("Ascending", GARMEREX.TPP.BusinessLayer.TPPPairingSort.Ascending.ToString)
                .AddItem("Descending", GARMEREX.TPP.BusinessLayer.TPPPairingSort.Descending.ToString)
                .AddItem("Descending/Honors", GARMEREX.TPP.BusinessLayer.TPPPairingSort.DescendingHonors.ToString)
                .SelectedIndex = 0
            End With

            With cboTeamGroup
                Dim objTeamGroup As GARMEREX.TPP.BusinessLayer.CTeamGroup
                For Each objTeamGroup In m_objTeamGroups
                    ' Value is the team group ID as a string; GetTeamGroup parses it back to look
                    ' up the group.
                    .AddItem(objTeamGroup.Name, objTeamGroup.TeamGroupID.ToString)
                Next
                If .Items.Count > 0 Then
                    .SelectedIndex = 0
                End If
            End With

            With cboPairBy
                .AddItem("Players", GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Players.ToString)
                ' Teams is offered only when the tournament has team groups, and in that case it
                ' becomes the default selection at index 1.
                If m_objTeamGroups.Count > 0 Then
                    .AddItem("Teams", GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Teams.ToString)
                    .SelectedIndex = 1
                Else
                    'If no teams are defined within this tournament, then make sure the pair by defaults to 
                    'make teams of 4 if it is switched to teams.  Set the txtSize control to 4 and force the pair by 
                    'to players to avoid switching to the other type.  This will force the pairings to be made for players 
                    'without teams only.
                    txtSize.Text = "4"
                    .SelectedIndex = 0
                End If
            End With

            'Load the combobox with the valid randomization values
            With cboRandomization
                Dim nRandomization As Integer
                ' Offers the values 0 through 10. Item text and value are the same number, which
                ' GetABCDRandomization parses back.
                For nRandomization = 0 To 10
                    .AddItem(nRandomization.ToString, nRandomization.ToString)
                Next
            End With

            'Setup the default wave settings for pairing creation
            Call SetupWaves(1)

            'Determine if we are going to add the pairings based on the last pairing created by 
            'the user.  If there is a last one available, we will use those settings when bringing 
            'up this form.
            Dim nPairingID As Integer
            Dim objPairing As GARMEREX.TPP.BusinessLayer.CPairing
            nPairingID = PairingIDLastUsed        'Store this in a variable since accessing it resets it
            ' Passing False drops a practice pairing. A last-used practice pairing therefore falls
            ' back to the pairing stored for the selected round and course, which also excludes
            ' practice pairings.
            objPairing = Me.GetSelectedPairing(nPairingID, False)
            If objPairing Is Nothing Then
                objPairing = Me.GetSelectedPairing(Me.GetRound(), Me.GetCourse(), False)
            End If
            ' With no pairing found, this only resets round, course and date played; with one, it
            ' copies every stored setting into the controls.
            Me.LoadPairingSettings(objPairing)

            ' Computed after the settings are loaded so the count reflects them. m_bLoading is
            ' still True here, but SetGroupCount is called directly and is not gated by it.
            Call SetGroupCount()

            'Setup the pairing generator portion and the wave portion
            Dim objPreferences As CPreferencesPairings
            ' For a new pairing, wave 1 gets the saved stroke-round preferences and all
            ' m_nGroupCount groups. For an existing pairing, LoadPairingSettings has already
            ' loaded its waves, so only the group total is updated.
            If objPairing Is Nothing Then
                objPreferences = New CPreferencesPairings(CPreferencesPairings.RoundType.Stroke)
                With objPreferences
                    wvInfo.LoadWave(1, m_nGroupCount, .Interval1, .Interval2, .StartingTee, _
                        .StartingTeeMethod, .StartersTime, .StartingTime, .Reverse, Nothing, Nothing)
                End With
            Else
                wvInfo.Groups = m_nGroupCount
            End If

            EnableOK()

            'Set up the menu structure appropriate for the main frame
            g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)
            ' Cleared last so that later user edits run the gated handlers. The main-menu items
            ' turned off just above are turned back on in the Closing handler.
            m_bLoading = False
        End If

        SetWaitCursor(False)

    End Sub

    ''' <summary>
    ''' Looks up a pairing by ID. Returns Nothing when none matches, or when the match is a practice
    ''' pairing and bIncludeAll is False.
    ''' </summary>
    Private Function GetSelectedPairing(ByVal nPairingID As Integer, _
            Optional ByVal bIncludeAll As Boolean = False) As GARMEREX.TPP.BusinessLayer.CPairing

        GetSelectedPairing = m_objPairings.Find(nPairingID)
        If Not GetSelectedPairing Is Nothing Then
            If Not bIncludeAll AndAlso GetSelectedPairing.Type() = GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Practice Then
                GetSelectedPairing = Nothing
            End If
        Else
        End If

    End Function

    ''' <summary>
    ''' Same practice filtering as the ID overload, but finds the pairing for a round and course,
    ''' passing Nothing as the third argument of Find. CreatePairings uses the same lookup for a
    ''' pairing not tied to one flight.
    ''' </summary>
    Private Function GetSelectedPairing( _
            ByVal objRound As GARMEREX.TPP.BusinessLayer.CTournamentRound, ByVal objCourse As GARMEREX.TPP.BusinessLayer.CTournamentCourse, _
            Optional ByVal bIncludeAll As Boolean = False) As GARMEREX.TPP.BusinessLayer.CPairing

        GetSelectedPairing = m_objPairings.Find(objRound, objCourse, Nothing)
        If Not GetSelectedPairing Is Nothing Then
            If Not bIncludeAll AndAlso GetSelectedPairing.Type() = GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Practice Then
                GetSelectedPairing = Nothing
            End If
        Else
        End If

    End Function

    ''' <summary>
    ''' Reloads stored settings only when the selection moved to a different round, or to a
    ''' different course within the same round. Selecting the same round and course again jumps to
    ''' SetSelection and keeps the user's edits. In every case the current round and course are
    ''' remembered, including during loading, when no reload happens.
    ''' </summary>
    Private Sub SelectedPairingChanged()

        Dim objCourse As GARMEREX.TPP.BusinessLayer.CTournamentCourse
        Dim objRound As GARMEREX.TPP.BusinessLayer.CTournamentRound

        objCourse = GetCourse()
        objRound = GetRound()

        If Not m_bLoading Then
            ' The empty Then branch means a changed round, or no previous round, falls through to
            ' the reload below.
            If m_objRound Is Nothing OrElse m_objRound.TournamentRoundID <> objRound.TournamentRoundID Then
            Else
                If Not m_objCourse Is Nothing AndAlso m_objCourse.TournamentCourseID = objCourse.TournamentCourseID Then
                    GoTo SetSelection
                End If
            End If

            ' Uses the default bIncludeAll of False, so a practice pairing counts as none and
            ' LoadPairingSettings only resets round, course and date.
            LoadPairingSettings(GetSelectedPairing(objRound, objCourse))
        End If

SetSelection:
        m_objRound = objRound
        m_objCourse = objCourse

    End Sub

    ''' <summary>
    ''' Enables the sort, sub-method and flight controls unless the selected method value is 999; in
    ''' that case the flight option is also forced to Ignore. The randomization combo is usable only
    ''' for ABCD.
    ''' </summary>
    Private Sub SetupManual()
        'Change the layout based on the manual selection

        Dim bEnabled As Boolean
        Dim nSelectedMethod As GARMEREX.TPP.BusinessLayer.TPPPairingMethod

        nSelectedMethod = GetMethod(cboMethod.Value)
        ' GetMethod returns the enumeration's default when the method combo is empty, so an empty
        ' combo counts as enabled here.
        bEnabled = (nSelectedMethod <> 999)

        'See if the the manual sort is invoked
        cboSort.Enabled = bEnabled
        cboSubMethod.Enabled = bEnabled

        cboRandomization.Enabled = (nSelectedMethod = GARMEREX.TPP.BusinessLayer.TPPPairingMethod.ABCD)

        'Make the manual flight options active and off as default
        cboFlightGroup.Enabled = bEnabled
        cboFlightOption.Enabled = bEnabled

        If nSelectedMethod = 999 Then
            cboFlightOption.Value = GARMEREX.TPP.BusinessLayer.TPPPairingFlight.Ignore.ToString
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the method and sub-method lists for the current pairing type, round, flight group
    ''' and, for teams, team group. For team pairings it also resets the group size from the team
    ''' size.
    ''' </summary>
    Private Sub SetupPairingMethods()
        'Change the content of the pairing methods combo box so that the user 
        'selects from the correct values.

        Dim objFlightGroup As GARMEREX.TPP.BusinessLayer.CFlightGroup
        Dim objTeamGroup As GARMEREX.TPP.BusinessLayer.CTeamGroup
        Dim nPairingType As GARMEREX.TPP.BusinessLayer.TPPPairingTypes
        Dim objRound As GARMEREX.TPP.BusinessLayer.CTournamentRound

        objFlightGroup = GetFlightGroup()
        objTeamGroup = GetTeamGroup()
        nPairingType = GetPairingType()
        objRound = GetRound()

        With cboMethod
            .BeginUpdate()
            cboSubMethod.BeginUpdate()

            If nPairingType = GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Players Then
                ' Player pairings use the overload that takes a flag saying whether any team
                ' groups exist. The two calls differ only in the pair of booleans after the round,
                ' which separates the main-method list from the sub-method list.
                Call PopulatePairingMethodCombo(cboMethod, objRound, True, False, False, (m_objTeamGroups.Count > 0), objFlightGroup)
                Call PopulatePairingMethodCombo(cboSubMethod, objRound, False, True, False, (m_objTeamGroups.Count > 0), objFlightGroup)
            Else
                Call PopulatePairingMethodCombo(cboMethod, objRound, objTeamGroup, True, False, False, objFlightGroup)
                Call PopulatePairingMethodCombo(cboSubMethod, objRound, objTeamGroup, False, True, False, objFlightGroup)
                ' A team group of 4 or more players gives 1 team per group; a team of 2 or 3 gives
                ' 2 teams per group. This overwrites whatever size was in txtSize.
                If objTeamGroup.Size > 3 Then
                    'If the teams have more than 3 players, show default of 1 to be selected
                    txtSize.Text = "1"
                Else
                    txtSize.Text = "2"
                End If
            End If

            ' BeginUpdate and EndUpdate bracket both rebuilds, so the two lists repaint once after
            ' being filled.
            .EndUpdate()
            cboSubMethod.EndUpdate()
        End With

    End Sub

    ''' <summary>
    ''' Copies a stored pairing's settings into every control, or, given Nothing, only aligns round,
    ''' course and date with the current combos. Each keyed combo is set through its ID or enum-name
    ''' value string.
    ''' </summary>
    Private Sub LoadPairingSettings(ByVal objPairing As GARMEREX.TPP.BusinessLayer.CPairing)
        'Load the pairing settings based on the passed record

        Dim objFlightList As GARMEREX.TPP.BusinessLayer.CFlightList
        Dim objWaves As GARMEREX.TPP.BusinessLayer.CPairingWaves
        Dim objWave As GARMEREX.TPP.BusinessLayer.CPairingWave

        If Not objPairing Is Nothing Then
            'Load the existing record information into the form
            m_objRound = objPairing.TournamentRound
            cboRound.SetRound(m_objRound)
            m_objCourse = objPairing.TournamentCourse

            cboPairBy.Value = objPairing.Type.ToString
            cboCourse.Value = CType(m_objCourse.TournamentCourseID, String)
            chkSmallOnTop.Checked = objPairing.SmallOnTop
            cdePlayed.Value = objPairing.DatePlayed
            cboSort.Value = objPairing.Sort.ToString
            cboRandomization.Value = objPairing.ABCDRandomization.ToString
            cboMethod.Value = objPairing.Method.ToString
            cboSubMethod.Value = objPairing.SubMethod.ToString
            ' A stored flight group that is not in the current combo list falls back to <None>
            ' (-1). LoadFlightGroups lists only the groups matching the pairing type and team
            ' group, so a stored group can be absent.
            If objPairing.FlightGroup Is Nothing Then
                cboFlightGroup.Value = (-1).ToString
            Else
                If cboFlightGroup.FindItem(objPairing.FlightGroup.FlightGroupID.ToString) Is Nothing Then
                    cboFlightGroup.Value = (-1).ToString
                Else
                    cboFlightGroup.Value = CType(objPairing.FlightGroup.FlightGroupID, String)
                End If
            End If
            cboFlightOption.Value = objPairing.FlightMethod.ToString
            objFlightList = objPairing.Flights

            ' The form keeps its own list rather than the pairing's. Flights picked in the dialog
            ' therefore change the pairing only when CreatePairings copies them back.
            If objFlightList Is Nothing Then
                m_objFlightList = Nothing
            Else
                If m_objFlightList Is Nothing Then
                    ' Created on first use with the pairing's flight group. An existing working
                    ' list is reused and overwritten by Copy.
                    m_objFlightList = New GARMEREX.TPP.BusinessLayer.CFlightList(objPairing.FlightGroup)
                End If

                m_objFlightList.Copy(objFlightList)
            End If

            ' College size, distribution and seed are loaded only for Zone pairings; for other
            ' methods those combos keep their current values.
            If objPairing.Method() = GARMEREX.TPP.BusinessLayer.TPPPairingMethod.Zone Then
                cboCollegeSize.Value = CType(objPairing.CollegeSize, String)
                cboCollegeDistribution.Value = objPairing.CollegeDistribution
                cboSeed.Value = objPairing.CollegeSeed.ToString
            End If

            If objPairing.TeamGroup Is Nothing Then
                cboTeamGroup.Value = (-1).ToString
            Else
                ' As with flight groups, a stored team group missing from the combo falls back to
                ' the -1 value.
                If cboTeamGroup.FindItem(objPairing.TeamGroup.TeamGroupID.ToString) Is Nothing Then
                    cboTeamGroup.Value = (-1).ToString
                Else
                    cboTeamGroup.Value = CType(objPairing.TeamGroup.TeamGroupID, String)
                End If
            End If
            txtSize.Text = CType(objPairing.Size, String)
            objWaves = objPairing.Waves

            ' The wave count is selected first, then the wave control is resized to that count,
            ' and only then is each stored wave loaded into it.
            cboWave.Value = CType(objWaves.Count, String)
            Call SetupWaves(objWaves.Count)
            For Each objWave In objWaves
                wvInfo.LoadWave(objWave)
            Next

            EnableOK()
        Else
            'The records are empty so make sure that the tournament round/course assigned is 
            'the last one setup by the user.
            If cboRound.SelectedIndex > -1 AndAlso cboCourse.SelectedIndex > -1 Then
                m_objRound = Me.cboRound.GetRound(CType(Me.m_objRounds, GARMEREX.TPP.BusinessLayer.CTournamentRounds))
                m_objCourse = m_objCourses.Find(Integer.Parse(Me.cboCourse.Value), GARMEREX.TPP.BusinessLayer.TPPTournamentCourseFind.ID)
                cdePlayed.Value = m_objRound.DatePlayedBegin
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the seed list. Player Seed is always first; the gross and net score sums are
    ''' offered only when RoundsDoesScoringExist reports scores for the selected round, checked
    ''' against the team group for team pairings and with no team group otherwise.
    ''' </summary>
    Private Sub SetupCollegeSeeds()
        'Load the college seed options that are available for the selected round
        'and team group.

        Dim bScoredExists As Boolean
        Dim nPairingType As GARMEREX.TPP.BusinessLayer.TPPPairingTypes
        Dim strValue As String
        Dim objTeamGroup As GARMEREX.TPP.BusinessLayer.CTeamGroup
        Dim objRound As GARMEREX.TPP.BusinessLayer.CTournamentRound
        Dim objCombo As GARMEREX.Infrastructure.Controls.GARMEREXComboBox

        objRound = GetRound()
        objTeamGroup = GetTeamGroup()
        nPairingType = GetPairingType()

        objCombo = Me.cboSeed
        ' Captured before Items.Clear so the user's choice can be restored if it is still offered;
        ' otherwise the first item, Player Seed, is chosen.
        strValue = objCombo.Value
        With objCombo
            .BeginUpdate()
            .Items.Clear()
            .AddItem("Player Seed", GARMEREX.TPP.BusinessLayer.TPPPairingCollegeSeed.PlayerSeed.ToString)

            'Is there a team group and is this team pairings
            If nPairingType = GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Teams Then
                bScoredExists = RoundsDoesScoringExist(objTeamGroup, objRound, m_objRounds)
            Else
                bScoredExists = RoundsDoesScoringExist(Nothing, objRound, m_objRounds)
            End If

            If bScoredExists Then
                .AddItem("Sum of Gross Score", GARMEREX.TPP.BusinessLayer.TPPPairingCollegeSeed.Gross.ToString)
                .AddItem("Sum of Net Score", GARMEREX.TPP.BusinessLayer.TPPPairingCollegeSeed.Net.ToString)
            End If

            If .FindItem(strValue) Is Nothing Then
                .SelectedIndex = 0
            Else
                .Value = strValue
            End If

            .EndUpdate()
        End With

    End Sub

    ''' <summary>
    ''' College options apply only to player pairings that use Zone with a team group selected; in
    ''' that case the college-size list is rebuilt. The sub-method list is then rebuilt with the
    ''' team-group overload for Zone or team pairings, and with the player overload otherwise.
    ''' </summary>
    Private Sub SetupCollege()
        'Change the methods, size, and distribution options when the method is set to college

        Dim bEnabled As Boolean
        Dim nSize As Integer
        Dim nPairingType As GARMEREX.TPP.BusinessLayer.TPPPairingTypes
        Dim objFlightGroup As GARMEREX.TPP.BusinessLayer.CFlightGroup
        Dim objRound As GARMEREX.TPP.BusinessLayer.CTournamentRound
        Dim objTeamGroup As GARMEREX.TPP.BusinessLayer.CTeamGroup

        objTeamGroup = GetTeamGroup()
        ' GetTeamGroup already returns Nothing unless pairing by teams or using Zone, so the
        ' team-group check also needs the Players and Zone conditions to hold together.
        bEnabled = Not objTeamGroup Is Nothing AndAlso GetPairingType() = GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Players AndAlso GetMethod(cboMethod.Value) = GARMEREX.TPP.BusinessLayer.TPPPairingMethod.Zone
        nSize = GetPairingSize()
        objFlightGroup = GetFlightGroup()
        objRound = GetRound()
        nPairingType = GetPairingType()

        cboCollegeSize.Enabled = bEnabled
        lblCollegeSize.Enabled = bEnabled
        lblCollegeDistribution.Enabled = bEnabled
        cboCollegeDistribution.Enabled = bEnabled
        lblSeed.Enabled = bEnabled
        cboSeed.Enabled = bEnabled

        If bEnabled Then
            Dim strValue As String
            Dim nItem As Integer
            Dim nPart As Integer
            Dim objCombo As GARMEREX.Infrastructure.Controls.GARMEREXComboBox

            'Setup the size field
            objCombo = Me.cboCollegeSize
            strValue = objCombo.Value
            With objCombo
                .BeginUpdate()
                .Items.Clear()
                ' Offers each proper divisor of the team size that is no larger than the group
                ' size. Example: team size 6 with 2 players per group yields 1 and 2; 3 is
                ' excluded by the size limit and 6 by the loop bound.
                For nPart = 1 To (objTeamGroup.Size - 1)
                    If ((objTeamGroup.Size Mod nPart = 0) AndAlso (nPart <= nSize)) Then
                        objCombo.AddItem(nPart.ToString, nPart.ToString)
                    End If
                Next
                If Not .FindItem(strValue) Is Nothing Then
                    objCombo.Value = strValue
                Else
                    .SelectedIndex = 0
                End If
                .EndUpdate()
            End With

        End If

        'Set the pairing method combo for the team group used
        If bEnabled OrElse nPairingType = GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Teams Then
            Call PopulatePairingMethodCombo(cboSubMethod, objRound, objTeamGroup, False, True, False, objFlightGroup)
        Else
            Call PopulatePairingMethodCombo(cboSubMethod, objRound, False, True, False, (m_objTeamGroups.Count > 0), objFlightGroup)
        End If

    End Sub

    ''' <summary>
    ''' Recursive. Each call moves one character of szY onto the end of the prefix szX and recurses
    ''' on the rest; once fewer than two characters remain, it adds prefix plus remainder. For szY
    ''' "ABC" it adds ABC, ACB, BAC, BCA, CAB, CBA in that order. A null szY counts as length 0.
    ''' </summary>
    Private Sub GetPermutation(ByRef objValue As ArrayList, ByVal szX As String, ByVal szY As String)
        'Build the list of permutations of the characters in szY, each prefixed 
        'with szX, and add them to the passed list.

        Dim nLength As Integer

        If szY Is Nothing Then
            nLength = 0
        Else
            nLength = szY.Length
        End If

        If nLength < 2 Then
            objValue.Add(szX + szY)
        Else
            Dim i As Integer
            For i = 0 To nLength - 1
                ' The remainder is szY without its i-th character. When i is the last index, the
                ' second Substring has length 0.
                Call GetPermutation(objValue, szX + szY.Substring(i, 1), _
                    szY.Substring(0, i) + CStr(szY.Substring(i + 1, nLength - i - 1)))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Builds letters from A upward, one per team member (nUniverse 4 gives ABCD), and returns
    ''' every ordering of them. The list has nUniverse! entries: 24 for 4 and 40320 for 8. The wait
    ''' cursor is shown while it is built.
    ''' </summary>
    Private Function BuildPermutations(ByVal nUniverse As Integer) As ArrayList
        'Build up the string of characters that need to be randomized
        Dim strAlpha As String
        Dim chrAlpha() As Char
        Dim nIndex As Integer

        SetWaitCursor(True)

        ' ReDim with an upper bound of nUniverse - 1 gives exactly nUniverse slots, indexes 0
        ' through nUniverse - 1.
        ReDim chrAlpha(nUniverse - 1)

        For nIndex = 1 To nUniverse
            ' Chr(64 + n) maps 1 to A, 2 to B and so on.
            chrAlpha(nIndex - 1) = Chr(64 + nIndex)           '64 = 'A'-1
        Next nIndex

        strAlpha = New String(chrAlpha)

        'Do permutations on remaining items
        BuildPermutations = New ArrayList
        Call GetPermutation(BuildPermutations, Nothing, strAlpha)

        SetWaitCursor(False)
    End Function

    ''' <summary>
    ''' For Zone only, lists every ordering of the team members split into blocks of the college
    ''' size. Item text is slash-separated and the value is the raw ordering: with team size 4 and
    ''' college size 2, ordering BADC shows as BA/DC with value BADC. The previous value is selected
    ''' again when it is still present.
    ''' </summary>
    Private Sub SetupCollegeDistribution()
        Dim nTeamSize As Integer
        Dim nCollegeSize As Integer
        Dim objTeamGroup As GARMEREX.TPP.BusinessLayer.CTeamGroup
        Dim objArray As ArrayList
        Dim strValue As String
        Dim strScan As String
        Dim strAdd As String
        Dim nIndex As Integer
        Dim nPart As Integer
        Dim objCombo As GARMEREX.Infrastructure.Controls.GARMEREXComboBox

        objTeamGroup = GetTeamGroup()

        If GetMethod(cboMethod.Value) = GARMEREX.TPP.BusinessLayer.TPPPairingMethod.Zone Then
            nTeamSize = objTeamGroup.Size
            nCollegeSize = GetCollegeSize()

            objCombo = Me.cboCollegeDistribution
            strValue = objCombo.Value
            With objCombo
                .BeginUpdate()
                .Items.Clear()
                objArray = BuildPermutations(nTeamSize)
                For Each strScan In objArray
                    strAdd = strScan.Substring(0, nCollegeSize)
                    ' Walks the remaining blocks of nCollegeSize. With team size 6 and college
                    ' size 3 it runs once at index 3, giving ABC/DEF. The college-size combo
                    ' offers only divisors of the team size, so the blocks always fit exactly.
                    For nIndex = nCollegeSize To nTeamSize - 1 Step nCollegeSize
                        strAdd = strAdd & "/"
                        strAdd = strAdd & strScan.Substring(nIndex, nCollegeSize)
                    Next
                    objCombo.AddItem(strAdd, strScan)
                Next
                If Not .FindItem(strValue) Is Nothing Then
                    objCombo.Value = strValue
                Else
                    .SelectedIndex = 0
                End If
                .EndUpdate()
            End With
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the flight-group list with &lt;None&gt; (-1) first. Player pairings list flight
    ''' groups marked for players; team pairings list non-player flight groups belonging to the
    ''' selected team group. The old choice is kept when still present, otherwise &lt;None&gt; is
    ''' selected.
    ''' </summary>
    Private Sub LoadFlightGroups()
        'Setup the flight group to be displayed from the tournament based on the selected team group

        Dim strValue As String
        Dim objFlightGroup As GARMEREX.TPP.BusinessLayer.CFlightGroup
        Dim objTeamGroup As GARMEREX.TPP.BusinessLayer.CTeamGroup
        Dim nPairingType As GARMEREX.TPP.BusinessLayer.TPPPairingTypes
        Dim objCombo As GARMEREX.Infrastructure.Controls.GARMEREXComboBox

        objTeamGroup = GetTeamGroup()
        nPairingType = GetPairingType()

        objCombo = cboFlightGroup
        With objCombo
            .BeginUpdate()
            strValue = .Value
            .Items.Clear()
            .AddItem("<None>", (-1).ToString)
            If nPairingType = GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Players Then
                For Each objFlightGroup In m_objFlightGroups
                    If objFlightGroup.Players Then
                        .AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString)
                    End If
                Next
            Else
                For Each objFlightGroup In m_objFlightGroups
                    If Not objFlightGroup.Players AndAlso _
                            objFlightGroup.TeamGroup.TeamGroupID = objTeamGroup.TeamGroupID Then
                        .AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString)
                    End If
                Next
            End If
            If Not .FindItem(strValue) Is Nothing Then
                .Value = strValue
            Else
                ' Falling back to -1 avoids leaving the combo empty, since
                ' cboFlightGroup_SelectedIndexChanged parses the value as an integer.
                .Value = (-1).ToString
            End If
            .EndUpdate()
        End With
    End Sub

    ''' <summary>
    ''' Without a flight group only Ignore Flights is offered, so GetFlightMethod then yields
    ''' Ignore. With a group, the overlap, no-overlap and individual options are added, and the old
    ''' choice is kept when still present.
    ''' </summary>
    Private Sub LoadFlightOptions()
        'Setup the flight options to be displayed from the tournament based on the selected team group
        Dim objFlightGroup As GARMEREX.TPP.BusinessLayer.CFlightGroup
        Dim strValue As String
        Dim objCombo As GARMEREX.Infrastructure.Controls.GARMEREXComboBox

        objFlightGroup = GetFlightGroup()
        objCombo = cboFlightOption
        With objCombo
            .BeginUpdate()
            strValue = .Value
            .Items.Clear()
            .AddItem("Ignore Flights", GARMEREX.TPP.BusinessLayer.TPPPairingFlight.Ignore.ToString)
            If Not objFlightGroup Is Nothing Then
                .AddItem("Flights with Overlap", GARMEREX.TPP.BusinessLayer.TPPPairingFlight.Overlap.ToString)
                .AddItem("Flights without Overlap", GARMEREX.TPP.BusinessLayer.TPPPairingFlight.NoOverlap.ToString)
                .AddItem("Flight Individually", GARMEREX.TPP.BusinessLayer.TPPPairingFlight.Individually.ToString)
            End If
            If Not .FindItem(strValue) Is Nothing Then
                .Value = strValue
            Else
                .SelectedIndex = 0
            End If
            .EndUpdate()
        End With

    End Sub

    ''' <summary>
    ''' The team-group picker is shown for team pairings and for Zone, the two cases in which
    ''' GetTeamGroup returns a group.
    ''' </summary>
    Private Sub SetupTeamGroupDisplay()
        Dim bEnabled As Boolean

        bEnabled = (GetPairingType = GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Teams _
            OrElse GetMethod(cboMethod.Value) = GARMEREX.TPP.BusinessLayer.TPPPairingMethod.Zone)

        lblTeamGroup.Visible = bEnabled
        cboTeamGroup.Visible = bEnabled

    End Sub

    ''' <summary>
    ''' Returns the enumeration's default value when Pair By has no selection.
    ''' </summary>
    Private Function GetPairingType() As GARMEREX.TPP.BusinessLayer.TPPPairingTypes
        'Get the pairing type selected by the user.

        If cboPairBy.SelectedIndex > -1 Then
            GetPairingType = CType([Enum].Parse(GetType(GARMEREX.TPP.BusinessLayer.TPPPairingTypes), cboPairBy.Value), GARMEREX.TPP.BusinessLayer.TPPPairingTypes)
        Else
        End If


    End Function

    ''' <summary>
    ''' Returns Nothing unless pairing by teams or using Zone, even when a team group is selected.
    ''' Player pairings with other methods therefore pass no team group to GroupCount or to the
    ''' pairing.
    ''' </summary>
    Private Function GetTeamGroup() As GARMEREX.TPP.BusinessLayer.CTeamGroup

        If GetPairingType() = GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Teams OrElse _
                GetMethod(cboMethod.Value) = GARMEREX.TPP.BusinessLayer.TPPPairingMethod.Zone Then
            If cboTeamGroup.SelectedIndex > -1 Then
                GetTeamGroup = m_objTeamGroups.Find(Integer.Parse(cboTeamGroup.Value))
            End If
        Else
        End If

    End Function

    ''' <summary>
    ''' Parses the selected ID and looks it up; returns Nothing when nothing is selected.
    ''' </summary>
    Private Function GetFlightGroup() As GARMEREX.TPP.BusinessLayer.CFlightGroup

        If cboFlightGroup.SelectedIndex > -1 Then
            GetFlightGroup = m_objFlightGroups.Find(Integer.Parse(cboFlightGroup.Value))
        Else
        End If

    End Function

    ''' <summary>
    ''' Takes a combo value rather than reading a combo, so it serves both the method and the
    ''' sub-method. A null or empty value returns the enumeration's default.
    ''' </summary>
    Private Function GetMethod(ByVal szValue As String) As GARMEREX.TPP.BusinessLayer.TPPPairingMethod
        'Get the method selected by the user.

        If Not szValue Is Nothing AndAlso szValue.Length > 0 Then
            GetMethod = CType([Enum].Parse(GetType(GARMEREX.TPP.BusinessLayer.TPPPairingMethod), szValue), GARMEREX.TPP.BusinessLayer.TPPPairingMethod)
        Else
        End If

    End Function

    Private Function GetRound() As GARMEREX.TPP.BusinessLayer.CTournamentRound

        If cboRound.SelectedIndex > -1 Then
            GetRound = m_objRounds.Find( _
                Integer.Parse(cboRound.Value), GARMEREX.TPP.BusinessLayer.TPPTournamentRoundFind.ID)
        Else
        End If

    End Function

    Private Function GetSort() As GARMEREX.TPP.BusinessLayer.TPPPairingSort

        If cboSort.SelectedIndex > -1 Then
            GetSort = CType([Enum].Parse(GetType(GARMEREX.TPP.BusinessLayer.TPPPairingSort), cboSort.Value), GARMEREX.TPP.BusinessLayer.TPPPairingSort)
        Else
        End If

    End Function

    Private Function GetCourse() As GARMEREX.TPP.BusinessLayer.CTournamentCourse

        If cboCourse.SelectedIndex > -1 Then
            GetCourse = m_objCourses.Find(Integer.Parse(cboCourse.Value), _
                        GARMEREX.TPP.BusinessLayer.TPPTournamentCourseFind.ID)
        Else
        End If

    End Function

    ''' <summary>
    ''' An empty box gives 0, which GroupCount treats as nothing to build.
    ''' </summary>
    Private Function GetPairingSize() As Integer

        If txtSize.Text Is Nothing OrElse txtSize.Text.Length = 0 Then
            GetPairingSize = 0
        Else
            GetPairingSize = Integer.Parse(txtSize.Text)
        End If

    End Function

    Private Function GetFlightMethod() As GARMEREX.TPP.BusinessLayer.TPPPairingFlight

        If cboFlightOption.SelectedIndex > -1 Then
            GetFlightMethod = CType([Enum].Parse(GetType(GARMEREX.TPP.BusinessLayer.TPPPairingFlight), cboFlightOption.Value), GARMEREX.TPP.BusinessLayer.TPPPairingFlight)
        Else
        End If

    End Function

    ''' <summary>
    ''' Returns Nothing when no flights have been chosen or loaded; otherwise the ID list of the
    ''' working flight list.
    ''' </summary>
    Private Function GetFlightsSelected() As GARMEREX.TPP.Infrastructure.CGHINIDArrayList

        If m_objFlightList Is Nothing Then
            Return Nothing
        Else
            Return m_objFlightList.GetIDList()
        End If

    End Function

    Private Function GetABCDRandomization() As Integer

        ' No selection counts as 0.
        If cboRandomization.SelectedIndex = -1 Then
            Return 0
        Else
            Return Integer.Parse(cboRandomization.Value)
        End If

    End Function

    ''' <summary>
    ''' Returns the raw ordering string from the distribution combo, such as ABCD, not the
    ''' slash-separated text.
    ''' </summary>
    Private Function GetCollegeDistribution() As String
        Return cboCollegeDistribution.Value
    End Function

    Private Function GetCollegeSeed() As GARMEREX.TPP.BusinessLayer.TPPPairingCollegeSeed

        ' Returns PlayerSeed for any method other than Zone, whatever the seed combo shows, so a
        ' hidden seed choice cannot make ScoringRequired demand scores. With no selection, the
        ' enumeration's default is returned.
        If cboSeed.SelectedIndex > -1 Then
            If GetMethod(cboMethod.Value) = GARMEREX.TPP.BusinessLayer.TPPPairingMethod.Zone Then
                GetCollegeSeed = CType([Enum].Parse(GetType(GARMEREX.TPP.BusinessLayer.TPPPairingCollegeSeed), cboSeed.Value), GARMEREX.TPP.BusinessLayer.TPPPairingCollegeSeed)
            Else
                GetCollegeSeed = GARMEREX.TPP.BusinessLayer.TPPPairingCollegeSeed.PlayerSeed
            End If
        Else
        End If

    End Function

    Private Function GetCollegeSize() As Integer

        ' No selection gives 0.
        If cboCollegeSize.SelectedIndex > -1 Then
            Return Integer.Parse(cboCollegeSize.Value)
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' A 9-hole round allows only 1 wave; other rounds allow 1 to 8. The previous count is kept
    ''' when still offered, otherwise 1 is selected.
    ''' </summary>
    Private Sub SetupWaveCounts()
        'Load the combo box with the range of wave options that could be used for the
        'pairings being setup.
        Dim szWaveCount As String
        Dim objRound As GARMEREX.TPP.BusinessLayer.CTournamentRound
        Dim nWave As Integer
        Dim objCombo As GARMEREX.Infrastructure.Controls.GARMEREXComboBox

        objCombo = Me.cboWave
        With objCombo
            .BeginUpdate()
            szWaveCount = .Value
            .Items.Clear()
            objRound = GetRound()

            If objRound.RoundLength = GARMEREX.TPP.Infrastructure.TPPRoundLengths.Holes9 Then
                .AddItem("1", "1")
            Else
                For nWave = 1 To 8
                    .AddItem(nWave.ToString, nWave.ToString)
                Next nWave
            End If

            If Not .FindItem(szWaveCount) Is Nothing Then
                .Value = szWaveCount
            Else
                .SelectedIndex = 0
            End If
            .EndUpdate()
        End With

    End Sub

    'Set the number of waves to be used based on the passed count.  
    Private Sub SetupWaves(ByVal nCount As Integer)

        ' Resizes the wave control to nCount waves, sharing the current m_nGroupCount groups among
        ' them.
        wvInfo.SetupWaves(nCount, m_nGroupCount)

    End Sub

    ''' <summary>
    ''' Returns 0 without calling CPairing.GroupCount when round or course is missing, when the size
    ''' is 0 or less, or when flights are to be paired individually but none are chosen. nSide
    ''' defaults to 18 holes; CreatePairings also asks for Front and Back on 9-hole rounds.
    ''' </summary>
    Private Function GroupCount(Optional ByVal nSide As GARMEREX.TPP.Infrastructure.TPPSide = GARMEREX.TPP.Infrastructure.TPPSide.Side18) As Integer
        'This function returns the number of groups that would be created based on the current
        'setting in the dialog box.

        'Setup some initial values
        Dim nGroups As Integer
        Dim nFlightMethod As GARMEREX.TPP.BusinessLayer.TPPPairingFlight
        Dim nMethod As GARMEREX.TPP.BusinessLayer.TPPPairingMethod
        Dim nSize As Integer
        Dim nPairingType As GARMEREX.TPP.BusinessLayer.TPPPairingTypes
        Dim objCourse As GARMEREX.TPP.BusinessLayer.CTournamentCourse
        Dim objFlightGroup As GARMEREX.TPP.BusinessLayer.CFlightGroup
        Dim objFlights As GARMEREX.TPP.Infrastructure.CGHINIDArrayList
        Dim objRound As GARMEREX.TPP.BusinessLayer.CTournamentRound
        Dim objTeamGroup As GARMEREX.TPP.BusinessLayer.CTeamGroup
        Dim nCollegeSize As Integer
        Dim strCollegeDistribution As String

        'Get information on the pairings to be created.
        objFlightGroup = GetFlightGroup()
        objTeamGroup = GetTeamGroup()
        nPairingType = Me.GetPairingType()
        objRound = GetRound()
        objCourse = GetCourse()
        nMethod = Me.GetMethod(cboMethod.Value)
        nSize = Me.GetPairingSize()
        nFlightMethod = Me.GetFlightMethod()
        nCollegeSize = GetCollegeSize()
        strCollegeDistribution = GetCollegeDistribution()

        objFlights = GetFlightsSelected()

        'Do some basic validations before setup of groups
        If objRound Is Nothing OrElse objCourse Is Nothing _
                OrElse nSize <= 0 Then
            Return 0
        End If

        If nFlightMethod = GARMEREX.TPP.BusinessLayer.TPPPairingFlight.Individually AndAlso _
                (objFlights Is Nothing OrElse objFlights.Count = 0) Then
            Return 0
        End If

        ' Method 999 is counted as Sort for the group calculation only; CreatePairings still
        ' stores and builds with 999.
        If nMethod = 999 Then
            nMethod = GARMEREX.TPP.BusinessLayer.TPPPairingMethod.Sort
        End If

        'Calculate on group count
        nGroups = GARMEREX.TPP.BusinessLayer.CPairing.GroupCount( _
            nPairingType, nSize, nSide, objRound, objCourse, nMethod, objTeamGroup, _
            nFlightMethod, objFlightGroup, Nothing, objFlights, strCollegeDistribution, nCollegeSize)

        'Return the value
        Return nGroups

    End Function

    ''' <summary>
    ''' Always refreshes m_nGroupCount and lblGroup, but returns True only when the count changed.
    ''' Example: 12 recomputed as 12 returns False, so the wave control's group split is left
    ''' untouched.
    ''' </summary>
    Private Function SetGroupCount(Optional ByVal nSide As GARMEREX.TPP.Infrastructure.TPPSide = GARMEREX.TPP.Infrastructure.TPPSide.Side18) As Boolean
        Dim nCount As Integer

        nCount = GroupCount(nSide)

        SetGroupCount = (nCount <> m_nGroupCount)
        m_nGroupCount = nCount
        lblGroup.Text = m_nGroupCount.ToString
    End Function

    ''' <summary>
    ''' Handlers raise m_nChanging around their cascades, so events fired by the combos they
    ''' repopulate arrive here with a positive count and do nothing. The outer handler calls this
    ''' after decrementing, which gives one recount per user action. Groups are pushed to the wave
    ''' control only when the count actually changed.
    ''' </summary>
    Private Sub SetupChangeEffectGroups()

        If Not m_bLoading AndAlso m_nChanging = 0 Then
            If SetGroupCount() Then
                wvInfo.Groups = m_nGroupCount
            End If
        Else
            'Whenever "changing", the group number may be changing so do not set the
            '   wave control until the dialog is fully loaded with data.
        End If

    End Sub

    ''' <summary>
    ''' True when the method or sub-method is Net or Gross, or when the college seed sums gross or
    ''' net scores. Otherwise the function ends without a Return and yields the Boolean default,
    ''' False.
    ''' </summary>
    Private Function ScoringRequired(ByVal nMethod As GARMEREX.TPP.BusinessLayer.TPPPairingMethod, _
            ByVal nSubMethod As GARMEREX.TPP.BusinessLayer.TPPPairingMethod, _
            ByVal nCollegeSeed As GARMEREX.TPP.BusinessLayer.TPPPairingCollegeSeed) As Boolean
        'Check the method and sub method to see if groups scoring is required
        'for creating the pairings.
        If nMethod = GARMEREX.TPP.BusinessLayer.TPPPairingMethod.Net OrElse _
                nMethod = GARMEREX.TPP.BusinessLayer.TPPPairingMethod.Gross OrElse _
                nSubMethod = GARMEREX.TPP.BusinessLayer.TPPPairingMethod.Gross OrElse _
                nSubMethod = GARMEREX.TPP.BusinessLayer.TPPPairingMethod.Net OrElse _
                nCollegeSeed = GARMEREX.TPP.BusinessLayer.TPPPairingCollegeSeed.Gross OrElse _
                nCollegeSeed = GARMEREX.TPP.BusinessLayer.TPPPairingCollegeSeed.Net Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns True only when the pairing was built, so cmdOK_Click keeps the dialog open after a
    ''' wave warning, a No answer, a failed shotgun setup or a cancelled scoring dialog. All inputs
    ''' are read from the controls at the start, before any dialog is shown.
    ''' </summary>
    Private Function CreatePairings() As Boolean
        Dim bValid As Boolean
        Dim nSize As Integer
        Dim nCollegeSeed As GARMEREX.TPP.BusinessLayer.TPPPairingCollegeSeed
        Dim nCollegeSize As Integer
        Dim nFlightMethod As GARMEREX.TPP.BusinessLayer.TPPPairingFlight
        Dim nMethod As GARMEREX.TPP.BusinessLayer.TPPPairingMethod
        Dim nSubMethod As GARMEREX.TPP.BusinessLayer.TPPPairingMethod
        Dim nSort As GARMEREX.TPP.BusinessLayer.TPPPairingSort
        Dim nType As GARMEREX.TPP.BusinessLayer.TPPPairingTypes
        Dim nABCDRandomization As Integer
        Dim objTeamGroup As GARMEREX.TPP.BusinessLayer.CTeamGroup
        Dim objCourse As GARMEREX.TPP.BusinessLayer.CTournamentCourse
        Dim objFlightGroup As GARMEREX.TPP.BusinessLayer.CFlightGroup
        Dim objPairing As GARMEREX.TPP.BusinessLayer.CPairing
        Dim objPairingDelete As GARMEREX.TPP.BusinessLayer.CPairing
        Dim objTieBreaks As GARMEREX.TPP.BusinessLayer.CPairingTieBreakRanges
        Dim objNewTieBreaks As GARMEREX.TPP.Scoring.CTieBreakRanges
        Dim objRound As GARMEREX.TPP.BusinessLayer.CTournamentRound
        Dim objRoundList As GARMEREX.TPP.BusinessLayer.CRoundList
        Dim objNewRoundList As GARMEREX.TPP.Infrastructure.CRounds
        Dim nScoreType As GARMEREX.TPP.Infrastructure.TPPScoreType
        Dim nTieBreakMethod As GARMEREX.TPP.Infrastructure.TPPTieBreakMethod
        Dim szCollegeDistribution As String
        Dim objWaveInfo As CPairingWavesInfo
        Dim nGroupsSetup As Integer
        Dim objWaves As GARMEREX.TPP.BusinessLayer.CPairingWaves
        Dim nWave As Integer
        Dim objProgress As CTPPEngineProgress

        'Get data for pairings creation
        nFlightMethod = GetFlightMethod()
        nSize = GetPairingSize()
        objTeamGroup = GetTeamGroup()
        objFlightGroup = GetFlightGroup()
        objRound = GetRound()
        objCourse = GetCourse()
        nType = GetPairingType()
        nMethod = GetMethod(cboMethod.Value)
        nSubMethod = GetMethod(cboSubMethod.Value)
        nSort = GetSort()
        nABCDRandomization = GetABCDRandomization()
        nCollegeSize = GetCollegeSize()
        szCollegeDistribution = GetCollegeDistribution()
        nCollegeSeed = GetCollegeSeed()

        ' Example: two waves set to 10 and 8 groups total 18; with m_nGroupCount at 20 the user is
        ' warned and nothing is changed. With a single wave, an unset group total is filled from
        ' m_nGroupCount instead.
        If wvInfo.Waves > 1 Then
            'Check to verify that waves were set for the number of groups to be
            'created.  This check is done by adding the number of wave groups and 
            'comparing it to the number of groups to be created.
            Dim nWaves As Integer
            Dim nGroups As Integer
            Dim strMessage As System.Text.StringBuilder

            For nWaves = 1 To wvInfo.Waves
                nGroups += wvInfo.GroupCount(nWaves)
            Next

            'Alert the user of the error and quit processing if the number of groups 
            'do not match up with the wave setup information.
            If nGroups <> m_nGroupCount Then
                strMessage = New System.Text.StringBuilder
                With strMessage
                    .Append("You have setup the waves to handle ")
                    .Append(nGroups)
                    .Append(" group(s) but this pairings settings will produce ")
                    .Append(m_nGroupCount)
                    .Append(" group(s).  Please reset the wave information and try again.")
                End With 'strMessage
                MessageBox.Show(strMessage.ToString, "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        Else
            'We are doing a few waves so set the hole groups together waves
            If wvInfo.Groups = 0 Then wvInfo.Groups = m_nGroupCount
        End If

        'Validate that a scored pairing doesnt exist
        If nFlightMethod = GARMEREX.TPP.BusinessLayer.TPPPairingFlight.Individually Then
            'Validate that at least one pairing does not exist with the same flights
            For Each objFlight As GARMEREX.TPP.BusinessLayer.CFlightListItem In m_objFlightList
                ' For individual-flight pairings, the first existing pairing for any chosen flight
                ' on this round and course is treated as the one to overwrite.
                objPairing = m_objPairings.Find(objRound, objCourse, objFlight.Flight)
                If Not objPairing Is Nothing Then Exit For
            Next
            'Check for existing pair by individually that included all (no flight selection)
            'which is a duplicate
            If objPairing Is Nothing Then
                ' If no per-flight pairing matched, a pairing without a flight counts as existing
                ' only when it is not itself flight-individually.
                objPairing = m_objPairings.Find(objRound, objCourse, Nothing)
                If Not objPairing Is Nothing AndAlso objPairing.FlightMethod = GARMEREX.TPP.BusinessLayer.TPPPairingFlight.Individually Then _
                    objPairing = Nothing
            End If
        Else
            'We do not need to check the team group or the flight group, the check that does not include
            'this should have already been handled by the pairing found above as it it always setup
            'for all 
            objPairing = m_objPairings.Find(objRound, objCourse, Nothing)
        End If
        ' bValid stays True only when no conflicting pairing was found; otherwise the user is
        ' asked whether to recreate it.
        bValid = (objPairing Is Nothing)

        'If a scored pairing exists, ask if the pairing should be overwritten before proceeding
        If Not bValid Then
            Dim strMessage As System.Text.StringBuilder
            strMessage = New System.Text.StringBuilder
            With strMessage
                .Append("Pairings already exist for ")
                .Append(cboRound.Text)
                .Append(" on ")
                .Append(cboCourse.Text)
                .Append(".  Would you like to recreate these pairings?")
                bValid = (MessageBox.Show(strMessage.ToString, "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)
            End With
        End If

        'Get the wave setup information validated if the pairing is not scored
        If bValid Then
            ' objWaves stays Nothing for a new pairing, so the wave info is built from the control
            ' alone.
            If Not objPairing Is Nothing Then
                objWaves = objPairing.Waves
            End If
            objWaveInfo = wvInfo.CreatePairingWavesInfo(objWaves)

            ' For 9-hole rounds, the first wave gets separate front and back group counts,
            ' obtained by calling GroupCount with each side.
            If Not objWaveInfo Is Nothing AndAlso objWaveInfo.Count > 0 AndAlso objRound.RoundLength = GARMEREX.TPP.Infrastructure.TPPRoundLengths.Holes9 Then
                With objWaveInfo(0)
                    .NineHoles = True
                    .GroupCountFront = Me.GroupCount(GARMEREX.TPP.Infrastructure.TPPSide.Front)
                    .GroupCountBack = Me.GroupCount(GARMEREX.TPP.Infrastructure.TPPSide.Back)
                End With
            End If
            ' A False result from the shotgun setup stops creation before any pairing is changed.
            bValid = modPairingFunctions.PairingWaveShotgunSetup(objRound, objCourse, objWaveInfo)
        End If

        'If pairing methods require scoring, build and validate the groups scoring
        'information.
        If bValid Then
            If ScoringRequired(nMethod, nSubMethod, nCollegeSeed) Then
                'Init the values from the existing pairing if it exists
                If Not objPairing Is Nothing Then
                    nScoreType = objPairing.ScoreType
                    nTieBreakMethod = objPairing.TieBreakMethod
                    objRoundList = objPairing.RoundList
                    If Not objRoundList Is Nothing AndAlso objRoundList.Count > 0 Then
                        objNewRoundList = objRoundList.GetRoundsList()
                    End If
                    objTieBreaks = objPairing.TieBreakRanges
                    If Not objTieBreaks Is Nothing AndAlso objTieBreaks.Count > 0 Then
                        objNewTieBreaks = objTieBreaks.CreateScoringCollection
                    End If
                End If

                'Get the scoring options from the user.
                Dim objTeamGroupGet As GARMEREX.TPP.BusinessLayer.CTeamGroup
                ' The scoring dialog gets the team group only for team pairings or Zone, matching
                ' when GetTeamGroup returns one.
                If nType <> GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Players OrElse _
                        nMethod = GARMEREX.TPP.BusinessLayer.TPPPairingMethod.Zone Then
                    objTeamGroupGet = objTeamGroup
                Else
                    objTeamGroupGet = Nothing
                End If
                Dim objFlightGet As GARMEREX.TPP.BusinessLayer.CFlightGroup = Nothing
                Dim nScoreByReturn As GARMEREX.TPP.Scoring.OptionForms.GroupScoringGrossNetInfo = Nothing
                ' Returning False from the scoring dialog cancels creation with nothing changed.
                If Not GroupGetScoringItems(nScoreType, nTieBreakMethod, objNewRoundList, objTeamGroupGet, objFlightGet, objNewTieBreaks, objRound, nScoreByReturn, Nothing) Then
                    bValid = False
                End If
            End If
        End If

        'The pairing can be created if there are something to add and 
        If bValid Then
            Try
                SetWaitCursor(True)
                pnlButtons.Enabled = False

                'Delete the old pairing and recreate it if a pairing exists based
                'on the flight option chosen
                If bValid AndAlso nFlightMethod = GARMEREX.TPP.BusinessLayer.TPPPairingFlight.Individually Then
                    For Each objFlight As GARMEREX.TPP.BusinessLayer.CFlightListItem In m_objFlightList
                        objPairingDelete = m_objPairings.Find(objRound, objCourse, objFlight.Flight)
                        If Not objPairingDelete Is Nothing Then
                            If objPairing Is Nothing OrElse objPairing.PairingID <> objPairingDelete.PairingID Then
                                m_objPairings.Remove(objPairingDelete.PairingID)
                                objPairingDelete = Nothing
                            End If
                        End If
                    Next
                Else
                    ' Walks by index and advances only when nothing is removed, because RemoveAt
                    ' shifts the next pairing into the same index. Only flight-individually
                    ' pairings for this round and course are removed; the pairing without a flight
                    ' is then looked up again so it can be updated.
                    Dim nIndex As Integer = 0
                    While nIndex < m_objPairings.Count
                        objPairingDelete = m_objPairings.Item(nIndex)
                        If objPairingDelete.TournamentRound.TournamentRoundID = objRound.TournamentRoundID AndAlso _
                                objPairingDelete.TournamentCourse.TournamentCourseID = objCourse.TournamentCourseID Then
                            If objPairingDelete.FlightMethod = GARMEREX.TPP.BusinessLayer.TPPPairingFlight.Individually Then
                                m_objPairings.RemoveAt(nIndex)
                            Else
                                nIndex += 1
                            End If
                        Else
                            nIndex += 1
                        End If
                        objPairingDelete = Nothing
                    End While
                    objPairing = m_objPairings.Find(objRound, objCourse, Nothing)
                End If

                'Create the pairing progress dialog that will be shown to the end user
                'which describes the pairing program going for the selected round
                objProgress = New CTPPEngineProgress(0, 100)

                'Add the new pairing to the system
                If objPairing Is Nothing Then
                    ' A new pairing is added through one of two overloads: the individual-flights
                    ' overload takes the working flight list, the other takes the flight group and
                    ' flight method. Both pass 0 in the same argument position, and both store the
                    ' date played and the college settings.
                    If nFlightMethod = GARMEREX.TPP.BusinessLayer.TPPPairingFlight.Individually Then
                        ' Added the datePlayed parameter for Dynamics Pairings
                        objPairing = m_objPairings.Add( _
                            nSize, CDate(cdePlayed.Value), chkSmallOnTop.Checked, _
                            objRound, objCourse, m_objFlightList, _
                            nType, nMethod, nSubMethod, 0, _
                            nSort, objTeamGroup, nScoreType, _
                            nTieBreakMethod, nABCDRandomization, nCollegeSize, nCollegeSeed, szCollegeDistribution)
                    Else
                        ' Added the datePlayed parameter for Dynamics Pairings
                        objPairing = m_objPairings.Add( _
                            nSize, CDate(cdePlayed.Value), chkSmallOnTop.Checked, _
                            objRound, objCourse, nType, nMethod, _
                            nSubMethod, 0, nSort, _
                            objTeamGroup, objFlightGroup, nFlightMethod, nScoreType, _
                            nTieBreakMethod, nABCDRandomization, nCollegeSize, nCollegeSeed, szCollegeDistribution)
                    End If
                    ' Tie-break ranges and the rounds list from the scoring dialog are copied
                    ' after Add, and are saved with Update only when at least one of them was
                    ' returned.
                    If Not objNewTieBreaks Is Nothing Then
                        objPairing.TieBreakRanges.Copy(objNewTieBreaks)
                    End If
                    If Not objNewRoundList Is Nothing Then
                        objPairing.RoundList().Copy(objNewRoundList, g_objTournament.Rounds)
                    End If
                    If (Not objNewTieBreaks Is Nothing) OrElse (Not objNewRoundList Is Nothing) Then
                        objPairing.Update()
                    End If
                Else
                    ' Added the datePlayed parameter for Dynamics Pairings
                    With objPairing
                        ' An existing pairing has every setting replaced, including its flights
                        ' from the working list, and is then saved once by Update.
                        .ABCDRandomization = nABCDRandomization
                        .CollegeDistribution = szCollegeDistribution
                        .CollegeSeed = nCollegeSeed
                        .CollegeSize = nCollegeSize
                        .DatePlayed = CDate(cdePlayed.Value)
                        .FlightGroup = objFlightGroup
                        .Method = nMethod
                        .ScoreType = nScoreType
                        .Size = nSize
                        .SmallOnTop = chkSmallOnTop.Checked
                        .Sort = nSort
                        .SubMethod = nSubMethod
                        .TeamGroup = objTeamGroup
                        .TieBreakMethod = nTieBreakMethod
                        .RoundList.Copy(objNewRoundList, g_objTournament.Rounds)
                        .TieBreakRanges.Copy(objNewTieBreaks)
                        .FlightMethod = nFlightMethod
                        .Flights.Copy(m_objFlightList)
                        .Type = nType
                        .Update()
                    End With
                End If

                'Adjust the wave number to reflect the pairing wave information
                Dim objPairingWave As GARMEREX.TPP.BusinessLayer.CPairingWave
                objWaves = objPairing.Waves
                ' Drops waves beyond the configured count from the end, then builds or rebuilds
                ' waves 1 through Waves from the control, passing the stored wave when one exists.
                While objWaves.Count > wvInfo.Waves
                    objWaves.RemoveAt(objWaves.Count - 1)
                End While
                For nWave = 1 To wvInfo.Waves
                    objPairingWave = objWaves.Find(nWave, GARMEREX.TPP.BusinessLayer.TPPPairingWaveFind.Wave)
                    wvInfo.BuildWave(nWave, objWaves, objPairingWave)
                Next

                'Copy the waves information based on the selected values in the
                'wave information.
                objWaveInfo.CopyToWaves(objWaves)

                'Create the pairing and groups for the user
                objPairing.BuildPairings(nMethod = 999)

                ' The reported count is m_nGroupCount, the figure computed from the dialog
                ' settings.
                Dim objMessage As System.Text.StringBuilder
                objMessage = New System.Text.StringBuilder
                With objMessage
                    .Append(m_nGroupCount)
                    .Append(" Pairing Group(s) have been created for ")
                    .Append(cboRound.Text)
                    .Append(" on ")
                    .Append(cboCourse.Text)
                    .Append(".")
                    MessageBox.Show(objMessage.ToString, "Tournament Pairing Program", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
                End With

                'Save this as the latest pairing so that if pairing create is selected soon, we 
                'add to that pairing as the users last modification
                PairingIDLastUsed = objPairing.PairingID

                ' For method 999 the pairing-management window is opened as an MDI child; if it
                ' fails to load, it is closed and disposed instead.
                If nMethod = 999 Then
                    Dim frmPairingMan As frmPairingManagement
                    frmPairingMan = New frmPairingManagement(True)
                    If frmPairingMan.LoadedOK Then
                        SetupMDIChildForm(frmPairingMan)
                    Else
                        frmPairingMan.Close()
                        frmPairingMan.Dispose()
                    End If
                End If

                'Release the progress dialog box
                objProgress.Dispose()
                objProgress = Nothing

            Catch ex As Exception

                Throw ex

            Finally
                ' Disposes the progress object if an exception skipped the normal disposal, and
                ' always re-enables the buttons and restores the cursor.
                If Not objProgress Is Nothing Then
                    objProgress.Dispose()
                    objProgress = Nothing
                End If
                pnlButtons.Enabled = True
                SetWaitCursor(False)
            End Try
        End If

        Return bValid

    End Function

    ''' <summary>
    ''' OK needs a non-empty size. For flight-individually pairings it also needs at least one
    ''' flight in the working list, matching the early-zero case in GroupCount.
    ''' </summary>
    Private Sub EnableOK()

        Dim bValue As Boolean

        bValue = (Not txtSize.Text Is Nothing AndAlso txtSize.Text.Length > 0)
        If bValue AndAlso GetFlightMethod() = GARMEREX.TPP.BusinessLayer.TPPPairingFlight.Individually Then
            Dim objFlightList As GARMEREX.TPP.Infrastructure.CGHINIDArrayList
            objFlightList = GetFlightsSelected()
            bValue = (Not objFlightList Is Nothing AndAlso objFlightList.Count > 0)
        End If
        cmdOK.Enabled = bValue

    End Sub


#End Region

#Region " Control Events "

    'Handles when the number of of the waves or course changed within this dialog box.
    Private Sub cboWave_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles cboWave.SelectedIndexChanged
        ' Ignored during loading, when SetupForm and LoadPairingSettings size the waves
        ' themselves.
        If Not m_bLoading AndAlso cboWave.SelectedIndex > -1 Then
            Call SetupWaves(Integer.Parse(cboWave.Value))
        End If
    End Sub

    Private Sub cboCourse_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cboCourse.SelectedIndexChanged
        ' Wrapping SelectedPairingChanged keeps the reloads it triggers from recounting groups
        ' until the single recount below.
        m_nChanging += 1
        SelectedPairingChanged()
        m_nChanging -= 1
        Call SetupChangeEffectGroups()
    End Sub

    Private Sub cboRound_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles cboRound.SelectedIndexChanged
        ' Methods are rebuilt for the new round before the stored pairing is reloaded; the seed
        ' list and wave counts, which depend on the round, follow.
        m_nChanging += 1
        Call SetupPairingMethods()
        SelectedPairingChanged()
        Call SetupCollegeSeeds()
        Call SetupWaveCounts()
        m_nChanging -= 1
        SetupChangeEffectGroups()
    End Sub

    Private Sub cboFlightGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles cboFlightGroup.SelectedIndexChanged
        Dim nFlightGroupID As Integer

        ' Every flight-group value is a numeric ID string, with -1 for <None>.
        nFlightGroupID = Integer.Parse(cboFlightGroup.Value)

        If m_nFlightGroupID <> nFlightGroupID Then
            m_nFlightGroupID = nFlightGroupID
            ' The chosen flights belong to the previous group, so they are discarded and the
            ' options and methods are rebuilt for the new group.
            m_objFlightList = Nothing
            m_nChanging += 1
            LoadFlightOptions()
            Call SetupPairingMethods()
            m_nChanging -= 1
        End If
        SetupChangeEffectGroups()
    End Sub


    Private Sub cboTeamGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles cboTeamGroup.SelectedIndexChanged
        ' Flight groups, methods and college options all depend on the team group, so all three
        ' are rebuilt before one recount.
        m_nChanging += 1
        LoadFlightGroups()
        Call SetupPairingMethods()
        Call SetupCollege()
        m_nChanging -= 1
        SetupChangeEffectGroups()
    End Sub

    Private Sub cboFlightOption_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles cboFlightOption.SelectedIndexChanged
        Dim bEnable As Boolean

        ' Case-insensitive comparison against the enum name. The flight picker button is usable
        ' only for individual flights.
        bEnable = (String.Compare(cboFlightOption.Value, _
            GARMEREX.TPP.BusinessLayer.TPPPairingFlight.Individually.ToString, True) = 0)

        cmdFlight.Enabled = bEnable

        SetupChangeEffectGroups()
        EnableOK()
    End Sub

    Private Sub txtSize_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSize.Validating
        ' Blocks leaving the size box while it is empty.
        e.Cancel = (txtSize.Text Is Nothing OrElse txtSize.Text.Length = 0)
    End Sub

    Private Sub txtSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSize.TextChanged
        ' An empty size skips the college and group refresh, but the OK button is still updated so
        ' it turns off.
        If Not txtSize.Text Is Nothing AndAlso txtSize.Text.Length > 0 Then
            m_nChanging += 1
            Call SetupCollege()
            m_nChanging -= 1
            SetupChangeEffectGroups()
        End If
        Me.EnableOK()
    End Sub

    Private Sub cboMethod_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles cboMethod.SelectedIndexChanged
        Dim nMethod As GARMEREX.TPP.BusinessLayer.TPPPairingMethod
        m_nChanging += 1
        Call SetupTeamGroupDisplay()
        Call SetupCollege()
        Call SetupManual()
        If cboMethod.SelectedIndex >= 0 Then
            nMethod = Me.GetMethod(cboMethod.Value)
            ' ABCD forces the sub-method to Random after the college and manual layouts are
            ' refreshed.
            If nMethod = GARMEREX.TPP.BusinessLayer.TPPPairingMethod.ABCD Then
                cboSubMethod.Value = GARMEREX.TPP.BusinessLayer.TPPPairingMethod.Random.ToString
            End If
        End If
        m_nChanging -= 1
        SetupChangeEffectGroups()
    End Sub

    ''' <summary>
    ''' The distribution list depends on the college size, so it is rebuilt before the recount.
    ''' </summary>
    Private Sub cboCollegeSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCollegeSize.SelectedIndexChanged
        m_nChanging += 1
        SetupCollegeDistribution()
        m_nChanging -= 1
        SetupChangeEffectGroups()
    End Sub

    ''' <summary>
    ''' A distribution change can alter the group count, so only the recount runs.
    ''' </summary>
    Private Sub cboCollegeDistribution_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCollegeDistribution.SelectedIndexChanged
        SetupChangeEffectGroups()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        'Create the pairings if the required information is available
        If CreatePairings() Then
            ' The dialog closes only when CreatePairings reports success.
            Me.Close()
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Changing the type reshapes the team-group display, flight groups and methods, then relabels
    ''' the size box.
    ''' </summary>
    Private Sub cboPairBy_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPairBy.SelectedIndexChanged
        m_nChanging += 1
        Call SetupTeamGroupDisplay()
        Call LoadFlightGroups()
        Call SetupPairingMethods()
        Select Case GetPairingType
            Case GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Players
                lblSize.Text = "Players per Group:"
            Case GARMEREX.TPP.BusinessLayer.TPPPairingTypes.Teams
                lblSize.Text = "Teams per Group:"
        End Select
        ' Relabelling changes text widths, so the right-aligned labels are realigned afterwards.
        GARMEREX.Infrastructure.Utilities.Controls.RightAlignFixLabels(Me)
        m_nChanging -= 1
        SetupChangeEffectGroups()

    End Sub

    ''' <summary>
    ''' Recounts groups whenever the seed combo raises RightToLeftChanged.
    ''' </summary>
    Private Sub cboSeed_RightToLeftChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSeed.RightToLeftChanged
        SetupChangeEffectGroups()
    End Sub

    ''' <summary>
    ''' Opens the flight picker with the current flight group and working list. On OK its list
    ''' replaces the working one and the group count and OK button are refreshed; the dialog is
    ''' disposed either way.
    ''' </summary>
    Private Sub cmdFlight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFlight.Click
        Dim objFlightGroup As GARMEREX.TPP.BusinessLayer.CFlightGroup
        Dim objFlights As frmPairingFlights

        objFlightGroup = GetFlightGroup()
        objFlights = New frmPairingFlights(objFlightGroup, m_objFlightList)
        If SetupModalDialog(objFlights, False) = DialogResult.OK Then
            m_objFlightList = objFlights.FlightList
            SetupChangeEffectGroups()
            EnableOK()
        End If

        objFlights.Dispose()
        objFlights.Close()
        objFlights = Nothing

    End Sub

#End Region

    ''' <summary>
    ''' Turns the main-menu items back on after SetupForm turned them off.
    ''' </summary>
    Private Sub frmPairingCreateStroke_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        'Setup the main menus
        g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)

    End Sub

End Class
