Imports GARMEREX.Infrastructure.Internet
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.UI

''' <summary>
''' A Windows dialog that downloads a tournament's player and team lists as a DataSet and merges
''' them into the current tournament. SetupForm fills the method, round and team-group combos from
''' preferences and saved per-tournament settings. The control handlers keep m_objTeamGroup in step
''' with the team-group combo and re-run EnableOK after each change. On OK, Import connects, builds
''' the request URL and calls LoadPlayers, which matches each downloaded player to an existing
''' tournament or global player and records a status. It then calls LoadTeams, which relies on the
''' PlayerID-to-tournament-player map that LoadPlayers built, so the two must run in that order.
''' Only after a successful import are the chosen method, the team group and the form settings
''' saved.
''' </summary>
Public Class frmImport

    Public Sub New(ByVal objTPP As TPPeClubhouse)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        SetupForm(objTPP)
    End Sub

    ''' <summary>
    ''' Format placeholders are {0} the encoded username, {1} the encoded password and {2} the
    ''' remote tournament ID picked in Import; the constant is passed with the key "PlayersURL" to
    ''' ServiceURL, and the result is what gets formatted.
    ''' </summary>
    Private Const mc_szURL As String = "http://www.eventservice.example/null?call=usermgr.auth&username={0}&password={1}&rtcontenttype=text/xml&layout=plain&main.ctrl=ghinmgr.tppplayers&main.tournament_id={2}"

    ''' <summary>
    ''' Names of the DataSet tables and columns read from the download; LoadTeams joins Team rows to
    ''' TeamPlayerID rows through the Team_ID column.
    ''' </summary>
    Private Const mc_szTablePlayer As String = "Player"
    Private Const mc_szTableTeams As String = "Team"
    Private Const mc_szTableTeamPlayer As String = "TeamPlayerID"
    Private Const mc_szFieldTeamLink As String = "Team_ID"
    Private Const mc_szFieldTeamName As String = "Name"
    ''' <summary>
    ''' This column holds the player key that LoadTeams looks up in ImportStatusInfo.HashPlayers,
    ''' which LoadPlayers filled using each row's PlayerPlayerID value.
    ''' </summary>
    Private Const mc_szFieldTeamPlayerID As String = "TeamPlayerID_Column"


    ''' <summary>
    ''' Preference group under which the host loads and saves this form's settings for each
    ''' tournament.
    ''' </summary>
    Private Const mc_szGroupName As String = "eClubhouse Import Settings"

    Private m_objRounds As CTournamentRounds
    Private m_objTPP As TPPeClubhouse

    ''' <summary>
    ''' True when the advanced team-group panel is shown; SetAdvancedFlag forces it on whenever more
    ''' than one team group exists.
    ''' </summary>
    Private m_bAdvanced As Boolean
    Private m_objTeamGroups As GARMEREX.TPP.BusinessLayer.CTeamGroups
    ''' <summary>
    ''' Existing team group selected in cboTeamGroup, or Nothing when &lt;New&gt; is selected;
    ''' LoadTeams fills it or creates a new group and stores that group back here.
    ''' </summary>
    Private m_objTeamGroup As GARMEREX.TPP.BusinessLayer.CTeamGroup

    ''' <summary>
    ''' Form height with the advanced panel shown; SetupAdvanced subtracts the panel height from
    ''' this and from the group-box height when the panel is hidden.
    ''' </summary>
    Private Const mc_nScreenFullSize As Integer = 268
    Private Const mc_nGroupFullSize As Integer = 92

    ''' <summary>
    ''' Each value's ordinal (0 to 4) indexes ImportStatusInfo.StatusCount, so the order here must
    ''' line up with that array and no more than five entries fit.
    ''' </summary>
    Public Enum ImportStatus
        OK
        Exists
        ResolutionNeeded
        [Error]
        Skip
    End Enum

    ''' <summary>
    ''' Totals for one import: a count per status, a map from downloaded PlayerID to the matched or
    ''' created CTournamentPlayer, and the number of teams loaded.
    ''' </summary>
    Private Class ImportStatusInfo
        ''' <summary>
        ''' An upper bound of 4 gives five slots, one per ImportStatus value.
        ''' </summary>
        Public StatusCount(4) As Integer
        Public HashPlayers As New Hashtable()
        Public TeamCount As Integer

        ''' <summary>
        ''' Shows the summary prompt modally over objParent, built from the status counts and the
        ''' team count.
        ''' </summary>
        Public Function NotificationMessage(ByVal objParent As frmImport) As String
            Dim frm As New frmPrompt(StatusCount, TeamCount)

            Call SetupModalDialog(frm, True, objParent)
        End Function

    End Class

    ''' <summary>
    ''' Order matters: team groups are sorted and the advanced flag is set before the combo is
    ''' filled and the layout is applied, and EnableOK runs last so it sees the final selection.
    ''' </summary>
    Private Sub SetupForm(ByVal objTPP As TPPeClubhouse)
        m_objTPP = objTPP

        ' The method combo lists TPPTournamentImportResolution values; the last saved method is
        ' selected only if it is still among the items, otherwise the combo keeps its default.
        Call cboMethod.LoadFromEnum(GetType(TPPTournamentImportResolution), True)
        Dim szValue As String = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.eClubhouseImportMethod)
        If Not cboMethod.FindItem(szValue) Is Nothing Then
            cboMethod.Value = szValue
        End If

        m_objRounds = objTPP.Tournament.Rounds

        Call cboRound.PopulateRounds(objTPP.Tournament, m_objRounds, True, True, True, True, TPPScoringExists.AllRounds, Nothing, False, True)

        ' advanced team configuration
        m_objTeamGroups = m_objTPP.Tournament.TeamGroups
        ' Sorted before PopulateTeamGroups so the combo lists groups in CTeamGroupSort order;
        ' index 1 is then the first sorted group, after <New> at index 0.
        m_objTeamGroups.Sort(New CTeamGroupSort)
        Call SetAdvancedFlag()

        Call PopulateTeamGroups()
        Call SetTeamgroupName()

        chkUseTeams.Checked = True

        Call m_objTPP.Host.LoadPreferences(Me, m_objTPP.Tournament.TournamentID, mc_szGroupName)

        ' Restores the last team group used for this tournament if it still exists; otherwise it
        ' picks <New> (-1) in advanced mode or when there are no groups, and the first real group
        ' at index 1 in any other case. Example: saved ID 7 no longer exists, one group exists and
        ' advanced is off, so index 1 selects that group.
        Dim nTeamGroupLastUsed As Integer = TeamGroupIDLastUsed(m_objTPP.Tournament)
        If cboTeamGroup.FindItem(nTeamGroupLastUsed.ToString()) Is Nothing Then
            If m_bAdvanced OrElse m_objTeamGroups.Count = 0 Then
                cboTeamGroup.Value = (-1).ToString
            Else
                cboTeamGroup.SelectedIndex = 1
            End If
        Else
            cboTeamGroup.Value = nTeamGroupLastUsed.ToString
        End If

        ' Called with all False here and all True in frmImport_Closed, so this host menu setting
        ' is reverted whenever the dialog closes.
        Call m_objTPP.Host.SetupPlayerTeamFlightMenu(False, False, False, False)
        ' SetupAdvanced can reset the team-group selection to index 1, so EnableOK must come after
        ' it.
        Call SetupAdvanced()
        Call EnableOK()

    End Sub

    ''' <summary>
    ''' Advanced mode comes from the global preference, but is forced on when more than one team
    ''' group exists.
    ''' </summary>
    Private Sub SetAdvancedFlag()
        m_bAdvanced = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.AdvancedFeatures, False)
        If m_bAdvanced = False Then
            m_bAdvanced = m_objTeamGroups.Count > 1
        End If
    End Sub

    ''' <summary>
    ''' The toggle button can only be used with zero or one team group; with more, SetAdvancedFlag
    ''' forces advanced on and the panel cannot be hidden. When hidden, the form and the group box
    ''' both shrink by the panel height. Example: a panel height of 60 gives form height 208 and
    ''' group height 32.
    ''' </summary>
    Private Sub SetupAdvanced()
        cmdAdvanced.Enabled = m_objTeamGroups.Count <= 1

        Dim nHeight As Integer = mc_nScreenFullSize
        pnlAdvanced.Visible = m_bAdvanced
        If m_bAdvanced = True Then
            cmdAdvanced.Text = "Hide Advanced"
            grpTeams.Height = mc_nGroupFullSize
        Else
            nHeight -= pnlAdvanced.Height
            grpTeams.Height = mc_nGroupFullSize - pnlAdvanced.Height
            ' set the team group to first one in the list
            If m_objTeamGroups.Count > 0 Then
                ' In the simple layout the first existing group is selected, at index 1 after
                ' <New>.
                cboTeamGroup.SelectedIndex = 1
            End If
            cmdAdvanced.Text = "Show Advanced"
        End If

        Me.Height = nHeight

        Call FormSizeChanged(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Rebuilds the combo with &lt;New&gt; (value -1) at index 0, followed by each group keyed by
    ''' its TeamGroupID string. The previous selection is kept when its value still exists,
    ''' otherwise &lt;New&gt; is selected; BeginUpdate and EndUpdate hold back redrawing while the
    ''' list is rebuilt.
    ''' </summary>
    Private Sub PopulateTeamGroups()

        With cboTeamGroup
            .BeginUpdate()
            Dim szSelected As String = .Value
            .Items.Clear()
            .AddItem("<New>", (-1).ToString)
            For Each objTeamGroup As CTeamGroup In m_objTeamGroups
                .AddItem(objTeamGroup.Name, objTeamGroup.TeamGroupID.ToString)
            Next
            If .FindItem(szSelected) Is Nothing Then
                .SelectedIndex = 0
            Else
                .Value = szSelected
            End If
            .EndUpdate()
        End With

    End Sub

    ''' <summary>
    ''' OK is enabled when teams are not used. Otherwise a group must be selected, and for
    ''' &lt;New&gt; (-1) the new name must be non-empty and not already used by an existing group.
    ''' Example: teams on, &lt;New&gt; selected and the typed name already taken, so OK stays
    ''' disabled.
    ''' </summary>
    Private Sub EnableOK()
        Dim blnEnable As Boolean = Not chkUseTeams.Checked

        If blnEnable = False Then
            blnEnable = cboTeamGroup.SelectedIndex >= 0
            If blnEnable = True Then
                ' Item values are TeamGroupID strings or "-1", so Integer.Parse succeeds for every
                ' item PopulateTeamGroups adds.
                Dim nGroupID As Integer = Integer.Parse(cboTeamGroup.Value)
                If nGroupID = -1 Then
                    blnEnable = Not txtTeamGroupNew.Text Is Nothing AndAlso txtTeamGroupNew.Text.Length > 0
                    If blnEnable = True Then
                        Dim objTeamGroup As CTeamGroup = m_objTeamGroups.Find(txtTeamGroupNew.Text)
                        blnEnable = objTeamGroup Is Nothing
                    End If
                End If
            End If
        End If

        cmdOK.Enabled = blnEnable
    End Sub

    ''' <summary>
    ''' The new-name label and box are enabled only while teams are used and &lt;New&gt; is
    ''' selected, meaning no existing group is chosen.
    ''' </summary>
    Private Sub EnableButtons()
        lblTeamGroup.Enabled = chkUseTeams.Checked
        cboTeamGroup.Enabled = chkUseTeams.Checked
        lblTeamGroupNew.Enabled = chkUseTeams.Checked AndAlso m_objTeamGroup Is Nothing
        txtTeamGroupNew.Enabled = chkUseTeams.Checked AndAlso m_objTeamGroup Is Nothing
    End Sub

    ''' <summary>
    ''' Clears the new-name box when an existing group is chosen; for &lt;New&gt; it proposes a
    ''' unique name only if the box is empty, so text the user already typed is kept.
    ''' </summary>
    Private Sub SetTeamgroupName()
        If Not m_objTeamGroup Is Nothing Then
            txtTeamGroupNew.Text = Nothing
        Else
            If txtTeamGroupNew.Text Is Nothing OrElse txtTeamGroupNew.Text.Length = 0 Then
                txtTeamGroupNew.Text = TeamGroupUniqueName(m_objTeamGroups)
            End If
        End If

        Call EnableButtons()
    End Sub


    ''' <summary>
    ''' Returns True only when a dataset was downloaded and loaded. Any early exit or exception
    ''' still passes through the Finally, which re-enables the controls, disposes the connection if
    ''' it is still held, clears the progress bar and refreshes the tournament display.
    ''' </summary>
    Private Function Import() As Boolean

        Import = False
        Dim dsEvent As DataSet = Nothing
        Dim objInternet As CInternetConnection = Nothing

        Try

            ' Buttons and the method combo are disabled for the length of the download and of the
            ' modal resolve prompts.
            pnlButtons.Enabled = False
            cboMethod.Enabled = False
            objInternet = New CInternetConnection(ConnectMethod, TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetDUNConnection))
            If objInternet.CheckConnection Then
                ' SelectTournament returns the remote tournament ID; zero or less leaves dsEvent
                ' as Nothing, so Import ends returning False.
                Dim nTournamentID As Integer = m_objTPP.SelectTournament()
                If nTournamentID > 0 Then
                    Try
                        SetWaitCursor(True)
                        ' ServiceURL gives the URL template, which is filled with the encoded
                        ' credentials and the selected tournament ID.
                        Dim szURL As String = String.Format(ServiceURL("PlayersURL", mc_szURL), m_objTPP.eClubhouseSettings.UsernameEncode(), m_objTPP.eClubhouseSettings.PasswordEncode(), nTournamentID)

                        dsEvent = RetrieveDataset(m_objTPP.Host, szURL)
                    Finally
                        SetWaitCursor(False)
                    End Try
                End If
            Else
                MessageBox.Show("A connection to the internet could not be established.  Please try again later.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Disposed and cleared here so the Finally block does not dispose it a second time.
            objInternet.Dispose()
            objInternet = Nothing

            If Not dsEvent Is Nothing Then
                ' Players must load first because LoadTeams finds team members through
                ' objInfo.HashPlayers.
                Dim objInfo As ImportStatusInfo = LoadPlayers(dsEvent)

                If chkUseTeams.Checked Then
                    Call LoadTeams(dsEvent, objInfo)
                End If

                ' The summary is shown even when the download held no rows, and Import still
                ' counts as successful.
                objInfo.NotificationMessage(Me)

                Import = True
                Exit Function
            Else
                Exit Function
            End If
        Finally
            pnlButtons.Enabled = True
            cboMethod.Enabled = True
            If Not objInternet Is Nothing Then
                objInternet.Dispose()
            End If
            m_objTPP.Host.SetProgressBar(Nothing, 0)
            m_objTPP.Host.SetupTournamentDisplay()
        End Try

    End Function

    ''' <summary>
    ''' Changes data only when both team tables exist and have rows; otherwise the progress bar just
    ''' moves to 100. A selected existing group has its teams cleared and refilled, while
    ''' &lt;New&gt; adds a group named from txtTeamGroupNew. The resulting group is stored in
    ''' m_objTeamGroup so cmdOK_Click can remember it.
    ''' </summary>
    Private Sub LoadTeams(ByVal ds As DataSet, ByRef objInfo As ImportStatusInfo)

        m_objTPP.Host.SetProgressBar("Loading Teams...", 0)

        If ds.Tables.Contains(mc_szTableTeams) = True AndAlso ds.Tables.Contains(mc_szTableTeamPlayer) = True Then

            Dim tblTeams As DataTable = ds.Tables(mc_szTableTeams)
            Dim tblTeamPlayer As DataTable = ds.Tables(mc_szTableTeamPlayer)

            If tblTeams.Rows.Count > 0 AndAlso tblTeamPlayer.Rows.Count > 0 Then

                Dim objTeamGroup As CTeamGroup = m_objTeamGroup
                If objTeamGroup Is Nothing Then
                    ' The name was already checked by EnableOK as non-empty and unused; the other
                    ' literal arguments are fixed defaults, and Size is overwritten below from the
                    ' largest team found.
                    objTeamGroup = m_objTeamGroups.Add(txtTeamGroupNew.Text, 2, TPPTeamMethod.Random, TPPTeamMethod.Standard, TPPTeamMethod.Random, False, Nothing, 0, False, False, False, False, False, False, TPPScoreType.GrossNet, TPPTieBreakMethod.Random, Nothing, False, 0, False, 10, True)
                Else
                    objTeamGroup.Teams.Clear()
                End If

                m_objTPP.Host.SetProgressBar("Loading Teams...", 5)

                Dim objTeams As CTeams = objTeamGroup.Teams
                ' nTeams is the 1-based team number passed to objTeams.Add and also the progress
                ' numerator; nSize tracks the largest member count seen.
                Dim nTeams As Integer = 1
                Dim nSize As Integer = 0
                Dim nCount As Integer = tblTeams.Rows.Count

                ' determine size
                m_objTPP.Host.SetProgressBar("Loading Teams...", 10)

                For Each rowTeam As DataRow In tblTeams.Rows

                    Dim nTeamID As Integer = CClubDataViaWeb.IntegerFromDataRow(rowTeam, mc_szFieldTeamLink, 0)
                    ' Team names are made unique within the group, and a missing name becomes
                    ' "Team n".
                    Dim szTeam As String = LoadTeamsUniqueName(objTeams, CClubDataViaWeb.StringFromDataRow(rowTeam, mc_szFieldTeamName, Nothing))

                    Dim objTeam As CTeam = objTeams.Add(szTeam, 0, nTeams, Nothing, False, Nothing, True)

                    ' build row array

                    Dim arrayRows() As DataRow = Nothing
                    ' Selects this team's member rows; the team ID is an integer, so the filter
                    ' needs no quoting.
                    arrayRows = tblTeamPlayer.Select(String.Format("{0} = {1}", mc_szFieldTeamLink, nTeamID))


                    If Not arrayRows Is Nothing AndAlso arrayRows.Length > 0 Then
                        ' One slot per member row, in download order. A player not found in
                        ' HashPlayers leaves 0 in its slot. Example: rows for players 11, 12 and
                        ' 13 where 12 was skipped give the tournament IDs for 11, then 0, then the
                        ' ID for 13.
                        Dim arrayIDs(arrayRows.Length - 1) As Integer
                        Dim nIndex As Integer = 0
                        If arrayRows.Length > nSize Then
                            nSize = arrayRows.Length
                        End If
                        For nCounter As Integer = 0 To arrayIDs.Length - 1
                            arrayIDs(nCounter) = 0
                        Next
                        For Each rowPlayer As DataRow In arrayRows
                            Dim nPlayerID As Integer = CClubDataViaWeb.IntegerFromDataRow(rowPlayer, mc_szFieldTeamPlayerID, 0)
                            If objInfo.HashPlayers.Contains(nPlayerID) Then
                                Dim objTplayer As CTournamentPlayer = CType(objInfo.HashPlayers(nPlayerID), CTournamentPlayer)
                                arrayIDs(nIndex) = objTplayer.TournamentPlayerID
                            End If
                            nIndex += 1
                        Next
                        objTeam.SetAllMembers(arrayIDs, 0)
                    End If

                    ' Progress runs from 10 to 95 across the teams. Example: with 4 teams, the
                    ' second gives 2/4 = 0.5, and 0.5 × 85 = 42.5, which Convert.ToInt32 rounds to
                    ' even 42, so the bar shows 52.
                    Dim dblPercent As Double = nTeams / nCount

                    m_objTPP.Host.SetProgressBar("Loading Teams...", 10 + Convert.ToInt32(dblPercent * 85))
                    nTeams += 1
                Next

                ' Size and Update happen only when at least one team had member rows.
                If nSize > 0 Then
                    objTeamGroup.Size = nSize
                    objTeamGroup.Update(False)
                End If

                m_objTeamGroup = objTeamGroup ' set teamgroup

                ' Counts every team in the group, including teams with no matching member rows.
                objInfo.TeamCount = objTeams.Count

            End If
        End If

        m_objTPP.Host.SetProgressBar("Loading Teams...", 100)

    End Sub

    ''' <summary>
    ''' Returns szName if no team uses it, otherwise appends the first free number counting up from
    ''' 2: with "Eagles" taken it gives "Eagles 2", then "Eagles 3". An empty name starts from the
    ''' team count plus one: with 3 teams it tries "Team 4", then "Team 5", and so on until one is
    ''' free.
    ''' </summary>
    Private Function LoadTeamsUniqueName(ByVal objTeams As CTeams, ByVal szName As String) As String
        If StringEmpty(szName) Then

            Dim nTeams As Integer = objTeams.Count + 1
            szName = String.Format("Team {0}", nTeams)

            While Not objTeams.Find(szName) Is Nothing
                nTeams += 1
                szName = String.Format("Team {0}", nTeams)
            End While
        Else

            Dim nNumber As Integer = 2
            Dim szTeam As String = szName

            While Not objTeams.Find(szTeam) Is Nothing
                szTeam = String.Format("{0} {1}", szName, nNumber)
                nNumber += 1
            End While

            szName = szTeam
        End If

        Return szName
    End Function

    ''' <summary>
    ''' For each player row it reads every field, looks for a match by primary number and then,
    ''' depending on the chosen method, by local number and full name. It settles the ImportStatus,
    ''' asking the user through frmResolve when needed, converts the handicap values, then adds or
    ''' updates the player and the tournament player. When the Player table is missing it returns
    ''' zero counts.
    ''' </summary>
    Private Function LoadPlayers(ByVal ds As DataSet) As ImportStatusInfo

        m_objTPP.Host.SetProgressBar("Loading Players...", 0)

        Dim objInfo As New ImportStatusInfo

        If ds.Tables.Contains(mc_szTablePlayer) = True Then

            Dim tblPlayer As DataTable = ds.Tables(mc_szTablePlayer)
            Dim objPlayers As CPlayers = m_objTPP.TPPEngine.Players
            Dim objTournamentPlayers As CTournamentPlayers = m_objTPP.Tournament.Players

            Dim nCount As Integer = tblPlayer.Rows.Count()
            ' Read once before the loop; see ComparisonMethod.
            Dim nCompare As TPPTournamentImportResolution = Me.ComparisonMethod
            Dim bOverwrite As Boolean = chkOverwrite.Checked
            Dim caddiedefault As TPPCaddieRequest = CTPPPreferences.CaddieRequestDefault
            Dim objHIRound As CTournamentRound

            ' objHIRound stays Nothing unless this box is checked, and existing tournament players
            ' get handicap index updates only when a round is set.
            If chkApplyHI.Checked Then
                objHIRound = cboRound.GetRound(m_objRounds)
            End If


            Dim nIndex As Integer = 0

            For Each rowPlayer As DataRow In tblPlayer.Rows
                Dim nPercent As Double

                Dim nStatus As ImportStatus = ImportStatus.OK

                'import status
                '   OK,  Exists,  ResolutionNeeded,  Error,  SKIP

                Dim nGARMEREXNumber As Integer
                Dim nLocal As Integer
                Dim dtBirthdate As Date
                Dim nIGNAssociation As Integer
                Dim szIGNNumber As String
                Dim eGender As TPPGender
                Dim eGenderTournament As TPPGender
                Dim eGenderImport As TPPGender

                ' The imported gender is used unless it is Mixed; then the tournament's gender is
                ' used, and Male if that is Mixed too. UpdatePlayerRecord gets the raw imported
                ' gender, not this resolved value.
                eGenderImport = CClubDataViaWeb.PlayerGender(rowPlayer)
                eGenderTournament = m_objTPP.Tournament.Gender

                eGender = eGenderImport
                If eGender = TPPGender.Mixed Then
                    eGender = eGenderTournament
                    If eGender = TPPGender.Mixed Then
                        eGender = TPPGender.Male
                    End If
                End If

                nGARMEREXNumber = CClubDataViaWeb.PlayerGARMEREXNumber(rowPlayer)
                nLocal = CClubDataViaWeb.PlayerLocal(rowPlayer)
                dtBirthdate = CClubDataViaWeb.PlayerBirthdate(rowPlayer)
                nIGNAssociation = CClubDataViaWeb.PlayerIGNAssociation(rowPlayer)
                szIGNNumber = CClubDataViaWeb.PlayerIGNNumber(rowPlayer)


                ' all optional fields
                Dim objpro As TPPPro = TPPPro.Amateur
                If CClubDataViaWeb.PlayerPro(rowPlayer) Then
                    objpro = TPPPro.Pro
                End If

                ' all preference fields

                Dim eCaddieRequest As TPPCaddieRequest = CClubDataViaWeb.PlayerCaddieRequest(rowPlayer, caddiedefault)
                If eCaddieRequest = -1 Then
                    ' unknown value
                    eCaddieRequest = TPPCaddieRequest.Walk
                End If

                ' all address fields
                Dim szAddress1 As String = CClubDataViaWeb.PlayerAddress(rowPlayer)
                Dim szCity As String = CClubDataViaWeb.PlayerCity(rowPlayer)
                Dim szState As String = CClubDataViaWeb.PlayerState(rowPlayer)
                Dim szZip As String = CClubDataViaWeb.PlayerZip(rowPlayer)

                ' all contact fields
                Dim szEmail As String = CClubDataViaWeb.PlayerEmail(rowPlayer)
                Dim szClubName As String = CClubDataViaWeb.PlayerClubName(rowPlayer)
                Dim szPhone As String = CClubDataViaWeb.PlayerPhone(rowPlayer)
                Dim szFax As String = CClubDataViaWeb.PlayerFax(rowPlayer)

                ' all misc
                Dim szOptional1 As String = CClubDataViaWeb.PlayerOptional(rowPlayer, 1)
                Dim szOptional2 As String = CClubDataViaWeb.PlayerOptional(rowPlayer, 2)
                Dim szOptional3 As String = CClubDataViaWeb.PlayerOptional(rowPlayer, 3)
                Dim szOptional4 As String = CClubDataViaWeb.PlayerOptional(rowPlayer, 4)

                Dim szPhonics As String = CClubDataViaWeb.PlayerPhonics(rowPlayer)

                ' all name fields
                Dim szPrefix As String = CClubDataViaWeb.PlayerPrefix(rowPlayer)
                Dim szSuffix As String = CClubDataViaWeb.PlayerSuffix(rowPlayer)
                Dim szMiddleName As String = CClubDataViaWeb.PlayerMiddleName(rowPlayer)
                Dim szLastName As String = CClubDataViaWeb.PlayerLastName(rowPlayer)
                Dim szFirstName As String = CClubDataViaWeb.PlayerFirstName(rowPlayer)
                Dim szLocker As String = CClubDataViaWeb.PlayerLocker(rowPlayer)
                Dim szHometown As String = CClubDataViaWeb.PlayerHometown(rowPlayer)
                Dim szSchool As String = CClubDataViaWeb.PlayerSchool(rowPlayer)


                Dim szTeeTimePreference As String = CClubDataViaWeb.PlayerTeeTimePref(rowPlayer)
                Dim szTeamPref As String = CClubDataViaWeb.PlayerTeamPref(rowPlayer)
                Dim szFlightPref As String = CClubDataViaWeb.PlayerFlightPref(rowPlayer)
                Dim szPairingPref As String = CClubDataViaWeb.PlayerPairingPref(rowPlayer)

                Dim bMember As Boolean = CClubDataViaWeb.PlayerMember(rowPlayer)

                Dim objPlayer As CPlayer = Nothing
                Dim objTPlayer As CTournamentPlayer
                ' The first lookup is always by primary number, searching tournament players and
                ' then all players; a found tournament player also supplies its underlying
                ' CPlayer.
                objTPlayer = objTournamentPlayers.Find(nGARMEREXNumber, TPPTournamentPlayerFind.GARMEREXNumber)
                If objTPlayer Is Nothing Then
                    objPlayer = objPlayers.Find(nGARMEREXNumber, TPPPlayerFindMethod.GARMEREXNumber)
                Else
                    objPlayer = objTPlayer.Player
                End If

                If objTPlayer Is Nothing AndAlso objPlayer Is Nothing Then
                    ' Local-number matching is tried only for the three methods listed. Their Case
                    ' lines are empty, so they fall out of the Select, while every other method
                    ' jumps straight to CheckResolution.
                    Select Case nCompare
                        Case TPPTournamentImportResolution.GARMEREXLocalName
                        Case TPPTournamentImportResolution.GARMEREXLocal
                        Case TPPTournamentImportResolution.GARMEREXLocalPromptName
                        Case Else
                            GoTo CheckResolution
                    End Select

                    ' A local number of 0 or less is treated as absent.
                    If nLocal > 0 Then
                        objTPlayer = objTournamentPlayers.Find(nLocal, TPPTournamentPlayerFind.LocalNumber)
                        If objTPlayer Is Nothing Then
                            objPlayer = objPlayers.Find(nLocal, TPPPlayerFindMethod.LocalNumber)
                        Else
                            objPlayer = objTPlayer.Player
                        End If
                    End If

                End If

CheckResolution:

                ' A tournament player match gives Exists, and a match only among all players gives
                ' OK, which later adds that player to the tournament. With no match, the row must
                ' carry some name part or it becomes an Error.
                If Not objTPlayer Is Nothing Then
                    nStatus = ImportStatus.Exists
                ElseIf Not objPlayer Is Nothing Then
                    nStatus = ImportStatus.OK
                Else
                    ' The nested checks reach Error only when prefix, first, middle, last and
                    ' suffix are all empty or whitespace.
                    If szPrefix Is Nothing OrElse szPrefix.Trim.Length = 0 Then
                        If szFirstName Is Nothing OrElse szFirstName.Trim.Length = 0 Then
                            If szMiddleName Is Nothing OrElse szMiddleName.Trim.Length = 0 Then
                                If szLastName Is Nothing OrElse szLastName.Trim.Length = 0 Then
                                    If szSuffix Is Nothing OrElse szSuffix.Trim.Length = 0 Then
                                        'reject need to handle error
                                        nStatus = ImportStatus.Error
                                        GoTo CheckHandicapIndex
                                    End If
                                End If
                            End If
                        End If
                    End If

                    ' Name matching is used only for the four methods listed; any other method
                    ' keeps the status OK, which later creates a new player.
                    Select Case nCompare
                        Case TPPTournamentImportResolution.GARMEREXLocalName
                        Case TPPTournamentImportResolution.GARMEREXPromptName
                        Case TPPTournamentImportResolution.GARMEREXAndName
                        Case TPPTournamentImportResolution.GARMEREXLocalPromptName
                        Case Else
                            GoTo CheckHandicapIndex
                    End Select

                    ' Matching uses the full name built from all five parts, searching tournament
                    ' players first.
                    Dim szName As String = CPlayer.BuildNameFull(szPrefix, szFirstName, szMiddleName, szLastName, szSuffix)

                    objTPlayer = objTournamentPlayers.Find(szName)
                    If objTPlayer Is Nothing Then
                        objPlayer = objPlayers.Find(szName)
                    Else
                        objPlayer = objTPlayer.Player
                    End If

                    ' A name match is accepted as certain for the two methods in the first Case;
                    ' the other methods send it to the user as ResolutionNeeded.
                    If Not objTPlayer Is Nothing Then
                        Select Case nCompare
                            Case TPPTournamentImportResolution.GARMEREXLocalName, TPPTournamentImportResolution.GARMEREXAndName
                                nStatus = ImportStatus.Exists
                                GoTo CheckHandicapIndex
                            Case Else
                                nStatus = ImportStatus.ResolutionNeeded
                                GoTo CheckHandicapIndex
                        End Select
                    End If

                    ' With no name match at all, the status stays OK and a new player is created.
                    If Not objPlayer Is Nothing Then
                        Select Case nCompare
                            Case TPPTournamentImportResolution.GARMEREXLocalName, TPPTournamentImportResolution.GARMEREXAndName
                                nStatus = ImportStatus.OK
                            Case Else
                                nStatus = ImportStatus.ResolutionNeeded
                        End Select
                    End If
                End If

CheckHandicapIndex:
                ' Ignore sets OK and keeps both matches, so the found player is updated and added
                ' to the tournament. OK sets OK and drops both matches, so a new player is
                ' created. Cancel gives Skip when no tournament player matched, otherwise Exists.
                ' Any other result keeps ResolutionNeeded, which changes no data.
                If nStatus = ImportStatus.ResolutionNeeded Then

                    'format resolution information
                    Dim rInfo As ResolvePlayerInfo
                    rInfo.Load(szFirstName, szMiddleName, szLastName, szPrefix, szSuffix, nGARMEREXNumber, nLocal, szAddress1,
                        szCity, szState, szZip, szEmail, szFax, szPhone)

                    Dim frm As New frmResolve(objTPlayer, objPlayer, rInfo)
                    Dim oResponse As DialogResult = SetupModalDialog(frm, True, Nothing)
                    ' Lets pending window messages run after the modal dialog closes and before
                    ' the loop goes on.
                    Application.DoEvents()

                    Select Case oResponse
                        Case DialogResult.Ignore
                            nStatus = ImportStatus.OK
                        Case DialogResult.OK
                            nStatus = ImportStatus.OK
                            objTPlayer = Nothing
                            objPlayer = Nothing
                        Case DialogResult.Cancel
                            If objTPlayer Is Nothing Then
                                nStatus = ImportStatus.Skip
                            Else
                                ' This is strictly a safeguard routine...
                                nStatus = ImportStatus.Exists
                            End If
                    End Select

                End If

                Dim bHandicap As Boolean

                ' A row lacking all three handicap columns gets 999 for both indexes and 9999 for
                ' both differentials, the same values the checks below compare against.
                If rowPlayer.IsNull("HCPValue") AndAlso rowPlayer.IsNull("HCPDiff") AndAlso rowPlayer.IsNull("HCPIndex") Then
                    bHandicap = False
                Else
                    bHandicap = True
                End If

                Dim dHCPIndex As Decimal
                Dim dHCPDiff As Decimal
                Dim dHCPIndex9 As Decimal
                Dim dHCPDiff9 As Decimal

                If bHandicap Then
                    ' The display string is preferred, and the raw value is used only when that
                    ' string is empty.
                    Dim szIndex As String = CClubDataViaWeb.PlayerHCPIndexDisplay(rowPlayer)
                    If StringEmpty(szIndex) Then
                        dHCPIndex = CClubDataViaWeb.PlayerHCPIndexRawValue(rowPlayer)
                    Else
                        dHCPIndex = HandicapIndexFromString(szIndex)
                    End If
                    dHCPDiff = CClubDataViaWeb.PlayerHCPDiff(rowPlayer)

                    ' A 9-hole row keeps its values as the 9-hole pair and converts them up to
                    ' 18-hole values; any other row converts its 18-hole values down to 9-hole
                    ' ones.
                    If CClubDataViaWeb.PlayerHoles(rowPlayer) = 9 Then
                        dHCPIndex9 = dHCPIndex
                        dHCPDiff9 = dHCPDiff
                        dHCPIndex = HandicapIndex9to18(dHCPIndex)
                        dHCPDiff = TotalDifferential9to18(dHCPDiff)
                    Else
                        dHCPIndex9 = TotalDifferential18To9(dHCPIndex)
                        dHCPDiff9 = TotalDifferential18To9(dHCPDiff)
                    End If

                    ' A differential of 9999 paired with an index other than 999 is derived from
                    ' the index; each pair is checked separately after the 9/18-hole conversion.
                    If dHCPDiff = 9999D AndAlso dHCPIndex <> 999D Then
                        dHCPDiff = TotalDifferentialFromIndex(dHCPIndex)
                    End If
                    If dHCPDiff9 = 9999D AndAlso dHCPIndex9 <> 999D Then
                        dHCPDiff9 = TotalDifferentialFromIndex(dHCPIndex9)
                    End If
                Else
                    dHCPIndex = 999D
                    dHCPIndex9 = 999D
                    dHCPDiff = 9999D
                    dHCPDiff9 = 9999D
                End If

                ' OK creates the global player if none matched, otherwise updates it, and then
                ' adds a tournament player with the converted handicap values. Exists updates the
                ' underlying player, and also its index for the chosen round when a round is set
                ' and the row has handicap data. Error, Skip and ResolutionNeeded change nothing.
                Select Case nStatus
                    Case ImportStatus.OK
                        If objPlayer Is Nothing Then
                            objPlayer = objPlayers.Add(szPrefix, szFirstName, szMiddleName, szLastName, szSuffix, eGender, bMember, 0, nGARMEREXNumber, nLocal, New CAddress(szAddress1, szCity, szState, szZip, szPhone, szFax, szEmail), dtBirthdate, objpro, eCaddieRequest, szPhonics, szClubName, szLocker, nIGNAssociation, szIGNNumber, szHometown, szSchool, szTeeTimePreference, szTeamPref, szFlightPref, szPairingPref, Nothing, szOptional1, szOptional2, szOptional3, szOptional4)
                        Else
                            objPlayer.UpdatePlayerRecord(bOverwrite, nGARMEREXNumber, nLocal, szClubName, szLocker, nIGNAssociation, szIGNNumber, eGenderImport, szOptional1, szOptional2, szOptional3, szOptional4, szAddress1, szCity, szState, szZip, szPhone, szFax, szEmail, #12/31/1899#)
                        End If

                        objTPlayer = objTournamentPlayers.Add(objPlayer, Nothing, Nothing, Nothing, Nothing,
                                                                Nothing, 0, dHCPIndex, dHCPIndex9, dHCPDiff, dHCPDiff9, 999D,
                                                                False, False, 0, objpro, eCaddieRequest,
                                                                Nothing, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing)

                    Case ImportStatus.Exists

                        objTPlayer.Player.UpdatePlayerRecord(bOverwrite, nGARMEREXNumber, nLocal, szClubName, szLocker, nIGNAssociation, szIGNNumber, eGenderImport, szOptional1, szOptional2, szOptional3, szOptional4, szAddress1, szCity, szState, szZip, szPhone, szFax, szEmail, #12/31/1899#)

                        If bHandicap AndAlso Not (objHIRound Is Nothing) Then
                            objTPlayer.UpdateHandicapIndex(dHCPIndex, dHCPDiff, False, 999, objHIRound, True)
                        End If

                    Case ImportStatus.ResolutionNeeded

                End Select

                ' Rows ending without a tournament player, such as Error and Skip, are not mapped,
                ' so LoadTeams leaves 0 for those members. Hashtable.Add throws on a repeated key,
                ' so each PlayerID may appear only once in the Player table.
                If Not objTPlayer Is Nothing Then
                    objInfo.HashPlayers.Add(CClubDataViaWeb.PlayerPlayerID(rowPlayer), objTPlayer)
                End If

                ' Update Status
                objInfo.StatusCount(CType(nStatus, System.Int32)) += 1

                ' Update Progress Bar
                nIndex += 1
                ' Example: with 200 rows, the 50th gives 0.25, which shows as 25 percent.
                nPercent = nIndex / nCount
                m_objTPP.Host.SetProgressBar("Loading Players...", Convert.ToInt32(nPercent * 100))
            Next

            ' Also reached when the table has no rows, leaving every count at zero.
            m_objTPP.Host.SetProgressBar("Loading Players...", 100)

            Return objInfo

        End If

        Return objInfo
    End Function

    Public ReadOnly Property ComparisonMethod() As TPPTournamentImportResolution
        Get
            ' Enum.Parse accepts a member name or a numeric string and throws for an empty or
            ' unknown value.
            Return [Enum].Parse(GetType(TPPTournamentImportResolution), cboMethod.Value)
        End Get
    End Property

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Call Me.Close()
    End Sub

    ''' <summary>
    ''' Asks before re-creating the teams of an existing group, since LoadTeams clears that group's
    ''' teams when the download has teams; answering No returns without importing. Settings are
    ''' saved and the dialog closed only when Import returns True; otherwise the dialog stays open.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        If chkUseTeams.Checked AndAlso Not m_objTeamGroup Is Nothing Then
            If MessageBox.Show("Teams already exist.  Would you like to re-create teams?  " & _
                "Teams will not be effected if they do not exist in the Event Download.", m_objTPP.Host.ApplicationName, _
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            End If
        End If

        If Import() = True Then
            TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.eClubhouseImportMethod) = cboMethod.Value
            If Not m_objTeamGroup Is Nothing Then
                TeamGroupIDLastUsed(m_objTPP.Tournament) = m_objTeamGroup.TeamGroupID
            End If
            m_objTPP.Host.SavePreferences(Me, m_objTPP.Tournament.TournamentID, mc_szGroupName, Nothing)
            Me.Close()
        End If
    End Sub

    Private Sub chkApplyHI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkApplyHI.CheckedChanged
        lblRound.Enabled = chkApplyHI.Checked
        cboRound.Enabled = chkApplyHI.Checked
    End Sub

    ''' <summary>
    ''' The toggled state is saved as the global preference, and SetupAdvanced resizes the form to
    ''' match.
    ''' </summary>
    Private Sub cmdAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdvanced.Click
        m_bAdvanced = Not m_bAdvanced
        TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.AdvancedFeatures, False) = m_bAdvanced

        Call SetupAdvanced()
    End Sub

    ''' <summary>
    ''' Maps the selection to a CTeamGroup, or Nothing for &lt;New&gt; or no selection. The name box
    ''' is refreshed only when the group really changed, so staying on &lt;New&gt; keeps a typed
    ''' name.
    ''' </summary>
    Private Sub cboTeamGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTeamGroup.SelectedIndexChanged
        Dim nValue As Integer

        If cboTeamGroup.SelectedIndex = -1 Then
            nValue = -1
        Else
            nValue = Convert.ToInt32(cboTeamGroup.Value)
        End If

        Dim objTeamGroup As CTeamGroup
        If nValue = -1 Then
            objTeamGroup = Nothing
        Else
            objTeamGroup = Me.m_objTeamGroups.Find(nValue)
        End If

        Dim bUpdate As Boolean
        If m_objTeamGroup Is Nothing AndAlso Not objTeamGroup Is Nothing Then
            bUpdate = True
        ElseIf Not m_objTeamGroup Is Nothing AndAlso objTeamGroup Is Nothing Then
            bUpdate = True
        ElseIf Not m_objTeamGroup Is Nothing AndAlso Not objTeamGroup Is Nothing Then
            bUpdate = Not (m_objTeamGroup.TeamGroupID = objTeamGroup.TeamGroupID)
        Else
            bUpdate = False
        End If

        m_objTeamGroup = objTeamGroup

        If bUpdate = True Then
            Call SetTeamgroupName()
        End If

        Call EnableOK()
    End Sub

    Private Sub chkUseTeams_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseTeams.CheckedChanged
        Call EnableButtons()
        Call EnableOK()
    End Sub

    Private Sub txtTeamGroupNew_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTeamGroupNew.TextChanged
        Call EnableOK()
    End Sub

    ''' <summary>
    ''' Restores the host menu setting turned off in SetupForm, whether the dialog closed through OK
    ''' or Cancel.
    ''' </summary>
    Private Sub frmImport_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        m_objTPP.Host.SetupPlayerTeamFlightMenu(True, True, True, True)
    End Sub

End Class
