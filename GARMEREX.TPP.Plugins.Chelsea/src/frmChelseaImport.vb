' Imports players from a fixed-width text file into the current tournament and can also build
' teams from the team and position columns, either under a new team group or by replacing the
' teams of an existing one. The constructor calls SetupForm, which fills and preselects the team
' group combo, sizes the form for the advanced panel and sets the OK state. The combo, checkbox
' and text box handlers keep m_objTeamGroup, the new-name box and the OK button in step, and
' m_objTeamGroup being Nothing means "<New>". OK runs ReadFile, which first gathers players and
' team rows, then rebuilds the teams, and the dialog closes only when ReadFile returns True.
Imports GARMEREX.TPP.BusinessLayer
Imports System.IO
Imports GARMEREX.TPP.Infrastructure

Partial Public Class frmChelseaImport

    ''' <summary>
    ''' InitializeComponent must run before SetupForm, because SetupForm reads and writes the
    ''' designer's controls.
    ''' </summary>
    Public Sub New(ByVal objTPP As TPPChelsea)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objTPP)

    End Sub

    ''' <summary>
    ''' Gives access to the tournament, the host UI and the engine's player list; it is set once in
    ''' SetupForm and used by every later step.
    ''' </summary>
    Private m_objTPP As TPPChelsea

    Private Sub SetupForm(ByVal objTPP As TPPChelsea)

        m_objTPP = objTPP

        ' The default import path is the database folder joined with signup.txt.
        txtFile.Text = System.IO.Path.Combine(TPPGenericFunctions.DatabasePath(Nothing), mc_szDefaultFileName)

        ' The combo is filled from this collection after sorting, so index 1 is the first group in
        ' CTeamGroupSort order.
        m_objTeamGroups = m_objTPP.Tournament.TeamGroups
        m_objTeamGroups.Sort(New CTeamGroupSort)
        ' This must run before the last-used lookup below, because FindItem only sees items that
        ' are already in the combo.
        PopulateTeamGroups()
        ' The combo now sits on "<New>" (value -1), so no group is chosen, and a unique new group
        ' name is proposed if the box is empty.
        SetTeamgroupName()

        chkUseTeams.Checked = True

        ' This has to follow the m_objTeamGroups assignment, because the flag depends on the group
        ' count.
        SetAdvancedFlag()

        'get the combo box setting
        m_objTPP.Host.LoadPreferences(Me)

        ' If the last-used group is still listed it is selected; otherwise advanced mode or no
        ' groups selects "<New>". The Else branch is only reached with exactly one group, because
        ' two or more groups force advanced mode on, so index 1 is that single group.
        Dim nTeamGroupIDLastUsed As Integer = CGeneralFunctions.TeamGroupIDLastUsed(m_objTPP.Tournament)
        If cboTeamGroup.FindItem(nTeamGroupIDLastUsed.ToString) Is Nothing Then
            If m_bAdvanced Or m_objTeamGroups.Count = 0 Then
                cboTeamGroup.Value = (-1).ToString
            Else
                cboTeamGroup.SelectedIndex = 1
            End If
        Else
            cboTeamGroup.Value = nTeamGroupIDLastUsed.ToString
        End If

        ' This runs after the selection above; in simple mode it selects index 1 again whenever
        ' any group exists.
        SetupAdvanced()

        EnableOK()

    End Sub

    ''' <summary>
    ''' Advanced mode is on when the global preference says so or when more than one team group
    ''' exists. The preference is only read here and is never written.
    ''' </summary>
    Private Sub SetAdvancedFlag()

        m_bAdvanced = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.AdvancedFeatures, False)

        If Not m_bAdvanced Then
            m_bAdvanced = (m_objTeamGroups.Count > 1)
        End If

    End Sub

    ''' <summary>
    ''' At full size the form is 192 high and the team box 92. Hiding the panel takes its height off
    ''' both; with a 60-high panel, for example, they become 132 and 32.
    ''' </summary>
    Private Sub SetupAdvanced()

        Dim nHeight As Integer = mc_nScreenFullSize
        pnlAdvanced.Visible = m_bAdvanced

        If m_bAdvanced Then
            'setup for showing advanced
            cmdAdvanced.Text = "Hide Advanced"
            grpTeams.Height = mc_nGroupFullSize
        Else
            'setup for not showing advanced
            nHeight -= pnlAdvanced.Height
            grpTeams.Height = mc_nGroupFullSize - pnlAdvanced.Height
            ' Simple mode has no way to pick a group, so the first sorted group is used whenever
            ' one exists, and "<New>" is used only when there are none.
            If m_objTeamGroups.Count > 0 Then
                cboTeamGroup.SelectedIndex = 1
            End If
            cmdAdvanced.Text = "Show Advanced"
        End If

        Height = nHeight
        ' The resize handler is called directly so the layout follows the new height.
        FormSizeChanged(Me, Nothing)

    End Sub

    ''' <summary>
    ''' Rebuilds the combo with "&lt;New&gt;" (value -1) first, then each group keyed by its
    ''' TeamGroupID as a string.
    ''' </summary>
    Private Sub PopulateTeamGroups()

        Dim szSave As String
        Dim objTeamGroup As CTeamGroup

        With cboTeamGroup

            .BeginUpdate()

            ' The value is captured before Clear drops the selection, so the same group can be
            ' reselected afterwards.
            szSave = .Value

            .Items.Clear()
            .AddItem("<New>", (-1).ToString)
            For Each objTeamGroup In m_objTeamGroups
                .AddItem(objTeamGroup.Name, objTeamGroup.TeamGroupID.ToString)
            Next

            ' If the saved group is no longer listed, the selection falls back to "<New>" at index
            ' 0.
            If .FindItem(szSave) Is Nothing Then
                .SelectedIndex = 0
            Else
                .Value = (szSave)
            End If

            .EndUpdate()

        End With

    End Sub

    ''' <summary>
    ''' With an existing group, the new-name box is cleared. With "&lt;New&gt;", a unique name is
    ''' filled in only when the box is empty, so a name the user typed is kept.
    ''' </summary>
    Private Sub SetTeamgroupName()

        If Not m_objTeamGroup Is Nothing Then
            txtTeamGroupNew.Text = Nothing
        Else
            If Me.txtTeamGroupNew.Text Is Nothing OrElse txtTeamGroupNew.Text.Length = 0 Then
                txtTeamGroupNew.Text = CGeneralFunctions.TeamGroupUniqueName(m_objTeamGroups)
            End If
        End If

        'enable/disable
        EnableButtons()

    End Sub

    ''' <summary>
    ''' The group combo follows the checkbox, while the new-name label and box are editable only
    ''' when teams are used and "&lt;New&gt;" is selected.
    ''' </summary>
    Private Sub EnableButtons()

        lblTeamGroup.Enabled = chkUseTeams.Checked
        cboTeamGroup.Enabled = chkUseTeams.Checked

        lblTeamGroupNew.Enabled = chkUseTeams.Checked AndAlso m_objTeamGroup Is Nothing
        txtTeamGroupNew.Enabled = chkUseTeams.Checked AndAlso m_objTeamGroup Is Nothing

    End Sub

    ''' <summary>
    ''' CheckFileExists is False so a name can be typed freely; a file that does not exist is
    ''' reported later by ReadFile.
    ''' </summary>
    Private Sub GetFileName()

        With dlgOpen
            .CheckFileExists = False
            .CheckPathExists = True
            .DefaultExt = "TXT"
            ' The dialog opens on the folder and name already in the text box.
            If Not txtFile.Text Is Nothing AndAlso txtFile.Text.Length > 0 Then
                .FileName = Path.GetFileName(txtFile.Text)
                .InitialDirectory = Path.GetDirectoryName(txtFile.Text)
            End If
            .Filter = String.Format("Import File from Chelsea ({0})|{0}|All Files (*.*)|*.*", mc_szDefaultFileName)    'v1.0.2251.34262
            .FilterIndex = 0 'set default filter to txt files
            .Title = "Select Import Filename"
            ' Only OK or Yes updates the path, so cancelling leaves the text box unchanged.
            Select Case .ShowDialog
                Case DialogResult.OK, DialogResult.Yes
                    txtFile.Text = .FileName
            End Select
        End With

    End Sub

    Private Const mc_szDefaultFileName As String = "signup.txt"   'v1.0.2251.34262

    ''' <summary>
    ''' Returns True only after a full import and summary. It returns False when the file is missing
    ''' or the user declines the warning, and exceptions propagate after the Finally cleanup.
    ''' </summary>
    Private Function ReadFile() As Boolean

        If System.IO.File.Exists(txtFile.Text) Then
            'file exists, now do the import
            If m_objTeamGroup IsNot Nothing AndAlso Me.chkUseTeams.Checked Then
                If System.Windows.Forms.MessageBox.Show("Teams already exist.  If you have already paired or flighted this event, they will be cleared.  If you wish to import players without building teams, click No and then uncheck the ""Create Teams"" Checkbox.  Do you wish to continue?", _
                                                        m_objTPP.Host.ApplicationName, _
                                                        System.Windows.Forms.MessageBoxButtons.YesNo, _
                                                        System.Windows.Forms.MessageBoxIcon.Question) = DialogResult.No Then   'v2.0.2273.33257
                    Return False  'v2.0.2273.33257
                End If
            End If

            ' The reader is declared outside the Try so that Finally can close it even if opening
            ' the file fails.
            Dim objReader As StreamReader = Nothing
            Try
                CGeneralFunctions.SetWaitCursor(True)
                m_objTPP.Host.SetProgressBar("Reading File...", 0)
                objReader = New StreamReader(txtFile.Text)

                ' objPlayers is the tournament's own list, and objPlayerNew is the engine-wide
                ' list where new players are first created.
                Dim objPlayers As CTournamentPlayers = m_objTPP.Tournament.Players
                Dim objPlayerNew As CPlayers = m_objTPP.TPPEngine.Players
                ' Holds the highest position seen in the file; it becomes the team group size, so
                ' positions 1 to 4 give size 4.
                Dim nMaxSize As Integer = 0

                'now read each line
                Dim nPlayersNew As Integer = 0
                ' Team rows are grouped here by the file's team ID, with one CTeamInfo per
                ' distinct ID.
                Dim objListing As New CTeamListing      'this is a collection of the teams.  it's index into it is the hash table that connects the groupnumber to the team object
                Dim objTeamInfo As CTeamInfo
                Dim nPlayersDups As Integer = 0
                Dim nPlayersSkipped As Integer = 0
                ' The loop ends when ReadLine returns Nothing at end of file.
                Dim szInput As String = objReader.ReadLine

                Do While Not szInput Is Nothing

                    'v1.0.2251.34262
                    'GARMEREXNumber Char(7)
                    'FirstName Char(50)
                    'LastName Char(50)
                    'Member Boolean...Y, y, 1 = true...all else = false
                    'M/F
                    'TeamID (1 relative)
                    'Position (1 relative)
                    Dim nGARMEREX As Integer = GetValueInteger(szInput, 0, 7)
                    ' Offsets are zero-based: first name 7 to 56, last name 57 to 106, member 107,
                    ' gender 108, team ID 109 to 113 (5 characters) and position 114 to 115.
                    ' Fields past the end of a short line come back as Nothing or 0.
                    Dim szFirstName As String = GetValue(szInput, 7, 50)
                    Dim szLastName As String = GetValue(szInput, 57, 50)
                    Dim bMember As Boolean = GetValueBoolean(szInput, 107, 1)
                    Dim szGender As String = GetValue(szInput, 108, 1)
                    ' The gender starts from the tournament. Only a mixed tournament reads it from
                    ' the file, and there anything but "M" or "m", including a blank, becomes
                    ' Female.
                    Dim objGender As TPPGender = m_objTPP.Tournament.Gender
                    Dim nTeamID As Integer = GetValueInteger(szInput, 109, 5)
                    Dim nPosition As Integer = GetValueInteger(szInput, 114, 2)
                    If objGender = TPPGender.Mixed Then
                        If String.Compare(szGender, "M", True) = 0 Then
                            objGender = TPPGender.Male
                        Else
                            objGender = TPPGender.Female
                        End If
                    End If

                    ' A row needs a positive number and both names. A non-numeric number parses to
                    ' 0, so that row is also counted as skipped.
                    If nGARMEREX > 0 AndAlso Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(szFirstName) AndAlso Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(szLastName) Then

                        'try to find the player in the TournamentPlayers
                        Dim objTournamentPlayer As CTournamentPlayer = Nothing
                        Dim objPlayer As CPlayer = Nothing
                        ' The player is looked up in the tournament first, then in the engine
                        ' list, and is created only when found in neither.
                        objTournamentPlayer = objPlayers.Find(nGARMEREX, TPPTournamentPlayerFind.GARMEREXNumber)

                        If objTournamentPlayer Is Nothing Then
                            'not in the TournamentPlayers, so look in Players, which ALL players will be in if this is a handicapped event
                            objPlayer = objPlayerNew.Find(nGARMEREX, TPPPlayerFindMethod.GARMEREXNumber)
                            If objPlayer Is Nothing Then
                                'doesn't exist in Players or TournamentPlayers, so add it to Players
                                'NOTE:  for now, don't fill in the Home Club, State Assoc, Association or DOB.  Ultimately, perhaps, we can get this information from IDS, but not yet.
                                objPlayer = objPlayerNew.Add(Nothing, szFirstName, Nothing, szLastName, Nothing, objGender, bMember, 0, nGARMEREX, 0, Nothing, #12/31/1899#, TPPPro.Amateur, TPPCaddieRequest.Walk, Nothing, Nothing, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
                            Else
                                'found the player in Players (but did not find the player in the TournamentPlayers)
                            End If
                            'add the player to TournamentPlayers
                            objTournamentPlayer = objPlayers.Add(objPlayer, Nothing, Nothing, Nothing, Nothing, Nothing, 0, New Decimal(999), New Decimal(999), New Decimal(9999), New Decimal(9999), New Decimal(999), False, False, 0, TPPPro._Parent, TPPCaddieRequest._Parent, Nothing, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing)
                            ' Counts players added to the tournament, whether newly created or
                            ' taken from the engine list.
                            nPlayersNew += 1
                        Else
                            'found the player as a TournamentPlayer so 
                            objPlayer = objTournamentPlayer.Player
                            ' A number already in the tournament counts as a duplicate, including
                            ' one repeated later in the same file.
                            nPlayersDups += 1
                        End If

                        'if the player changed its member or gender, from last time, change it from their previous value
                        If objPlayer.Member <> bMember OrElse objPlayer.Gender <> objGender Then
                            ' The file's member flag and gender overwrite the stored ones, and
                            ' Update is called only when one of them differs.
                            objPlayer.Gender = objGender
                            objPlayer.Member = bMember
                            objPlayer.Update()
                        End If

                        'save off the team AppID info if the team is known
                        If nPosition > 0 AndAlso nTeamID > 0 And chkUseTeams.Checked Then
                            ' Team data is kept only when the position and team ID are both
                            ' positive and teams are on. Other rows still import the player.
                            If nPosition > nMaxSize Then
                                nMaxSize = nPosition
                            End If
                            ' Players are appended to their team in file order, each paired with
                            ' the position from the file.
                            objTeamInfo = CType(objListing.Find(nTeamID), CTeamInfo)

                            If objTeamInfo Is Nothing Then
                                objTeamInfo = New CTeamInfo
                                objTeamInfo.TeamID = nTeamID
                                objListing.Add(objTeamInfo, nTeamID)
                            End If
                            objTeamInfo.Players.Add(New CPlayerInfo(objTournamentPlayer, nPosition))
                        End If

                    Else
                        ' Skipped rows still advance the progress bar and are reported in the
                        ' summary.
                        nPlayersSkipped += 1
                    End If

                    'increment progress bar
                    m_objTPP.Host.SetProgressBar("Reading File...", Convert.ToInt32(objReader.BaseStream.Position / objReader.BaseStream.Length * 80))
                    ' The reading phase maps the stream position onto 0 to 80, so halfway through
                    ' the bytes shows 40.
                    szInput = objReader.ReadLine()
                Loop

                'now that we have all our ump info (in objListing), create the teams
                If objListing.Count > 0 Then
                    ' With no team rows, no group is created or cleared, even when an existing
                    ' group is selected.
                    Dim objTeams As CTeams
                    ' A new group takes the name from the text box and its size from nMaxSize;
                    ' EnableOK has already checked that the name is non-empty and unused.
                    If m_objTeamGroup Is Nothing Then
                        'add a team group object
                        m_objTeamGroup = m_objTeamGroups.Add(txtTeamGroupNew.Text, nMaxSize, TPPTeamMethod.SkillsBalanced, TPPTeamMethod.None, TPPTeamMethod.SkillsBalanced, False, Nothing, 0, False, False, False, False, False, False, CType(0, TPPScoreType), CType(0, TPPTieBreakMethod), Nothing, False, 0, False, 10, True)  'v2.1.10934.30339
                        objTeams = m_objTeamGroup.Teams
                    Else
                        'remove all members from all teams
                        objTeams = m_objTeamGroup.Teams
                        ' The selected group's teams are removed and rebuilt. Its size is written
                        ' back only when it differs from nMaxSize.
                        objTeams.Clear()

                        If m_objTeamGroup.Size <> nMaxSize Then
                            m_objTeamGroup.Size = nMaxSize
                            m_objTeamGroup.Update(False)
                        End If
                    End If
                    Dim nCounter As Integer = 0
                    For Each objTeamInfo In objListing
                        nCounter += 1
                        ' Teams are named "Team 1", "Team 2" and so on in listing order, while the
                        ' file's team ID is passed alongside.
                        Dim objTeam As CTeam = objTeams.Add(String.Format("Team {0}", nCounter), objTeamInfo.TeamID, nCounter, Nothing, False, Nothing, True)
                        Dim objTeamMembers As CTeamMembers = objTeam.Members
                        Dim objPlayerInfo As CPlayerInfo
                        'add the players to this team
                        For Each objPlayerInfo In objTeamInfo.Players
                            objTeamMembers.Add(objPlayerInfo.Player, objPlayerInfo.Position, False)

                        Next
                        ' Building the teams fills 80 to 100; after 3 of 4 teams the bar reads 80
                        ' + 15 = 95.
                        m_objTPP.Host.SetProgressBar("Reading File...", 80 + Convert.ToInt32(nCounter / objListing.Count * 20))
                    Next
                End If

                m_objTPP.Host.SetupTournamentDisplay()

                m_objTPP.Host.SetProgressBar("Reading File...", 100)

                ' Storing the group makes SetupForm preselect it the next time the dialog opens.
                If Not m_objTeamGroup Is Nothing Then
                    CGeneralFunctions.TeamGroupIDLastUsed(m_objTPP.Tournament) = m_objTeamGroup.TeamGroupID
                End If

                'put up the summary message...
                Dim sb As New System.Text.StringBuilder
                ' The counts get singular or plural wording, and the skipped sentence appears only
                ' when a row was skipped.
                With sb
                    .Append("The Chelsea File has been imported.  ")
                    .Append(vbCrLf)
                    .Append(vbCrLf)
                    .Append(nPlayersNew)
                    .Append(" ")
                    If nPlayersNew <> 1 Then
                        .Append("players have been added ")
                    Else
                        .Append("player has been added ")
                    End If
                    .Append("and ")
                    .Append(nPlayersDups)
                    .Append(" ")
                    If nPlayersDups <> 1 Then
                        .Append("players were already ")
                    Else
                        .Append("player was already ")
                    End If

                    .Append("in the tournament.")
                    If nPlayersSkipped > 0 Then
                        .Append(vbCrLf)
                        .Append(vbCrLf)
                        .Append(nPlayersSkipped)
                        .Append(" ")
                        If nPlayersSkipped <> 1 Then
                            .Append("players were ")
                        Else
                            .Append("player was ")
                        End If
                        .Append("skipped because they were missing a GARMEREX Number, First Name or Last Name.")
                    End If
                End With
                System.Windows.Forms.MessageBox.Show(sb.ToString, Me.m_objTPP.Host.ApplicationName, _
                                                     System.Windows.Forms.MessageBoxButtons.OK, _
                                                     System.Windows.Forms.MessageBoxIcon.Information)
                Return True

            Finally
                ' These steps run on success, on an early return and on an exception, so the file,
                ' cursor and progress bar are always released.
                If Not objReader Is Nothing Then
                    objReader.Close()
                End If
                objReader = Nothing
                CGeneralFunctions.SetWaitCursor(False)
                m_objTPP.Host.SetProgressBar(Nothing, 0)
            End Try
        Else
            'file doesn't exist
            System.Windows.Forms.MessageBox.Show("The file you selected does not exist.  Please try again.", _
                                                 m_objTPP.Host.ApplicationName, _
                                                 System.Windows.Forms.MessageBoxButtons.OK, _
                                                 System.Windows.Forms.MessageBoxIcon.Warning)
            Return False
        End If

    End Function

    ''' <summary>
    ''' Reads a fixed-width field without going past the line. A line of length 60 with start 57 and
    ''' length 50 yields characters 57 to 59; a start at or past the end yields Nothing. The result
    ''' is trimmed.
    ''' </summary>
    Private Function GetValue(ByVal szLine As String, ByVal nStart As Integer, ByVal nLength As Integer) As String

        Dim szValue As String
        If szLine.Length >= nStart + nLength Then
            szValue = szLine.Substring(nStart, nLength)
        ElseIf szLine.Length - 1 >= nStart Then
            szValue = szLine.Substring(nStart)
        Else
            szValue = Nothing
        End If

        'always trim the results
        If Not szValue Is Nothing Then
            szValue = szValue.Trim
        End If
        Return szValue

    End Function

    ''' <summary>
    ''' After trimming, only "Y", "y" or "1" is True; anything else, including empty or Nothing, is
    ''' False.
    ''' </summary>
    Private Function GetValueBoolean(ByVal szLine As String, ByVal nStart As Integer, ByVal nLength As Integer) As Boolean

        Dim szTemp As String = GetValue(szLine, nStart, nLength)
        If GARMEREX.Infrastructure.Utilities.General.StringEmpty(szTemp) Then
            Return False    'empty is false
        Else
            If szTemp <> "Y" AndAlso szTemp <> "y" AndAlso szTemp <> "1" Then 'v1.0.2251.34262
                Return False
            Else
                Return True
            End If
        End If

    End Function

    ''' <summary>
    ''' The text is checked with TryParse using integer style and the current culture, then
    ''' converted. On failure Nothing is returned, which is 0 for an Integer, so "  42" gives 42 and
    ''' "4A" or a blank gives 0.
    ''' </summary>
    Private Function GetValueInteger(ByVal szLine As String, ByVal nStart As Integer, ByVal nLength As Integer) As Integer

        Dim szTemp As String = GetValue(szLine, nStart, nLength)
        Dim dValue As Double

        If Double.TryParse(szTemp, Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.CurrentCulture, dValue) Then
            Return Convert.ToInt32(szTemp)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' OK is always on when teams are off. Otherwise a selection is required, and "&lt;New&gt;"
    ''' also needs a non-empty name that no existing group already uses.
    ''' </summary>
    Private Sub EnableOK()

        Dim bEnabled As Boolean = True

        If chkUseTeams.Checked Then
            bEnabled = cboTeamGroup.SelectedIndex >= 0
            If bEnabled Then
                Dim nTeamGroupID As Integer = Integer.Parse(cboTeamGroup.Value)
                If nTeamGroupID = -1 Then
                    bEnabled = (Not Me.txtTeamGroupNew.Text Is Nothing) AndAlso (Me.txtTeamGroupNew.Text.Length > 0)
                    If bEnabled Then
                        Dim objTeamGroup As CTeamGroup = m_objTeamGroups.Find(Me.txtTeamGroupNew.Text)
                        bEnabled = objTeamGroup Is Nothing   'if it's not a valid teamgroup, disable the button
                    End If
                End If
            End If
        End If
        cmdOK.Enabled = bEnabled

    End Sub

    ''' <summary>
    ''' Pairs a tournament player with the position read from the file, until teams are built.
    ''' </summary>
    Private Class CPlayerInfo

        Public Position As Integer
        Public Player As CTournamentPlayer
        Public Sub New(ByVal objPlayer As CTournamentPlayer, ByVal nPosition As Integer)
            Me.Position = nPosition
            Me.Player = objPlayer
        End Sub
    End Class

    ''' <summary>
    ''' Collects one file team's players, keyed in CTeamListing by TeamID.
    ''' </summary>
    Private Class CTeamInfo

        Public TeamID As Integer
        Public Players As New CPlayerListing
    End Class

    Private Class CPlayerListing
        Inherits GARMEREX.Infrastructure.Utilities.GARMEREXCollection
    End Class
    Private Class CTeamListing
        Inherits GARMEREX.Infrastructure.Utilities.GARMEREXCollection
    End Class

    Private m_objTeamGroups As CTeamGroups
    ''' <summary>
    ''' The currently selected group; Nothing means "&lt;New&gt;" and a group will be created from
    ''' the typed name.
    ''' </summary>
    Private m_objTeamGroup As CTeamGroup
    Private m_bAdvanced As Boolean

    Private Sub cmdDataPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDataPath.Click

        GetFileName()

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        'close the form
        Me.Close()

    End Sub

    ''' <summary>
    ''' On failure the dialog stays open so the user can change the file or settings and try again.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        If ReadFile() Then
            Me.Close()
        End If

    End Sub

    Private Const mc_nScreenFullSize As Integer = 192
    Private Const mc_nGroupFullSize As Integer = 92

    ''' <summary>
    ''' Maps the selection to a group, where no selection or -1 gives Nothing. SetTeamgroupName runs
    ''' only when the group actually changes, so picking the same group keeps a typed name, while
    ''' EnableOK runs every time.
    ''' </summary>
    Private Sub cboTeamGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTeamGroup.SelectedIndexChanged

        Dim bSetTeamGroup As Boolean
        Dim nTeamGroupID As Integer
        If cboTeamGroup.SelectedIndex = -1 Then
            nTeamGroupID = -1
        Else
            nTeamGroupID = Convert.ToInt32(cboTeamGroup.Value)
        End If
        Dim objTeamGroup As CTeamGroup
        If nTeamGroupID = -1 Then
            objTeamGroup = Nothing
        Else
            objTeamGroup = m_objTeamGroups.Find(nTeamGroupID)
        End If
        If m_objTeamGroup Is Nothing AndAlso Not objTeamGroup Is Nothing Then
            bSetTeamGroup = True
        ElseIf Not m_objTeamGroup Is Nothing AndAlso objTeamGroup Is Nothing Then
            bSetTeamGroup = True
        ElseIf Not m_objTeamGroup Is Nothing AndAlso Not objTeamGroup Is Nothing Then
            bSetTeamGroup = (m_objTeamGroup.TeamGroupID <> objTeamGroup.TeamGroupID)
        Else
            bSetTeamGroup = False
        End If
        m_objTeamGroup = objTeamGroup

        If bSetTeamGroup Then
            SetTeamgroupName()
        End If

        EnableOK()

    End Sub

    Private Sub chkUseTeams_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseTeams.CheckedChanged

        'procedures
        EnableButtons()
        EnableOK()

    End Sub

    Private Sub txtTeamGroupNew_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTeamGroupNew.TextChanged

        EnableOK()

    End Sub

    ''' <summary>
    ''' The toggle is saved globally, so it applies the next time the dialog opens. Hiding the panel
    ''' also reselects the first group through SetupAdvanced.
    ''' </summary>
    Private Sub cmdAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdvanced.Click

        'procedures
        m_bAdvanced = Not m_bAdvanced
        TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.AdvancedFeatures, False) = m_bAdvanced
        SetupAdvanced()

    End Sub
End Class
