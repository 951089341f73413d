' Runs a form for quickly entering one new team: the user picks a team group, fills up to eight
' player rows and a team name, and saves. SetupForm fills the team group combo and chooses the
' starting group. If any groups exist, it also loads the EO interface and its player array, then
' calls SetupTeamGroup. SetupTeamGroup shows one row per team slot, lines up the name columns and
' header labels, and sizes the form. Save checks the name and every row, saves each row's
' tournament player, and then adds the team with those IDs as members.
Imports GARMEREX.TPP.Infrastructure

Public Class frmTeamRapidEntry

    ''' <summary>
    ''' With no group given, SetupForm falls back to the team group used last.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        SetupForm(Nothing)
    End Sub

    ''' <summary>
    ''' The given group is selected if the combo contains it; otherwise the last-used group is
    ''' tried.
    ''' </summary>
    Public Sub New(ByVal objTeamGroup As BusinessLayer.CTeamGroup)
        MyBase.New()
        InitializeComponent()
        SetupForm(objTeamGroup)
    End Sub

    ''' <summary>
    ''' The labels and entry rows are parallel arrays indexed by slot 0 to 7, so label i heads row
    ''' i.
    ''' </summary>
    Private m_lblPlayer As System.Windows.Forms.Label()
    Private m_tpe As ctlTeamRapidEntry()
    Private m_objGeneral As CPreferencesTeamRapidEntryGeneral
    ''' <summary>
    ''' This is True while the combo is being filled, so cboTG_SelectedIndexChanged does not run
    ''' SetupTeamGroup before the EO array and general preferences exist.
    ''' </summary>
    Private m_bLoading As Boolean = False
    Private m_objTeam As BusinessLayer.CTeam
    Private m_objTPlayers As BusinessLayer.CTournamentPlayers
    Private m_objTeamGroups As BusinessLayer.CTeamGroups

    ''' <summary>
    ''' The rows' area is never narrower than this many pixels, even when every visible row is
    ''' narrower.
    ''' </summary>
    Private Const mc_nMinWidth As Integer = 360

#Region " Private Methods "
    Private m_objPlayers As BusinessLayer.CPlayers

    ''' <summary>
    ''' Proposes the next name from the team count; for example, three existing teams give "Team 4".
    ''' Save still rejects a name that already exists.
    ''' </summary>
    Private Sub SetTeamName()
        Dim objTeams As BusinessLayer.CTeams = GetTeamGroup().Teams

        txtNewName.Text = "Team " & (objTeams.Count + 1)
    End Sub
    ''' <summary>
    ''' Clears all eight rows, hidden ones included, and proposes a fresh name so another team can
    ''' be entered after a save.
    ''' </summary>
    Private Sub Clear()
        Dim tpe As ctlTeamRapidEntry

        For Each tpe In m_tpe
            tpe.Clear()
        Next

        SetTeamName()
    End Sub
    ''' <summary>
    ''' Maps the combo's Value, a team group ID stored as a string, back to its group; returns
    ''' Nothing when nothing is selected.
    ''' </summary>
    Private Function GetTeamGroup() As BusinessLayer.CTeamGroup
        If cboTG.SelectedIndex >= 0 Then
            Return m_objTeamGroups.Find(Convert.ToInt32(cboTG.Value))
        Else
            Return Nothing
        End If

    End Function
#Region " LoadEO "
    Private m_objEO As Infrastructure.CALSAVIAInterface.CTPPGHPInterface
    ''' <summary>
    ''' This comes from LoadEO and is passed to every visible row through SetupEO; it stays Nothing
    ''' if the interface fails to load.
    ''' </summary>
    Private m_objArray(,) As Object
#End Region
    Private Sub SetupForm(ByVal objTeamGroup As BusinessLayer.CTeamGroup)
        Dim nID As Integer
        Dim objItem As GARMEREX.Infrastructure.Controls.CItem
        Dim n As BusinessLayer.CTeamGroup

        m_lblPlayer = New System.Windows.Forms.Label() {lblPlayer1, lblPlayer2, lblPlayer3, lblPlayer4, lblPlayer5, lblPlayer6, lblPlayer7, lblPlayer8}
        m_tpe = New ctlTeamRapidEntry() {tpe1, tpe2, tpe3, tpe4, tpe5, tpe6, tpe7, tpe8}

        m_bLoading = True

        m_objTeamGroups = g_objTournament.TeamGroups
        m_objPlayers = g_objTPP.Players

        With cboTG
            For Each n In m_objTeamGroups
                .AddItem(n.Name, n.TeamGroupID.ToString)
            Next
            ' The first item is a fallback; it is replaced below when the preferred ID is found in
            ' the list.
            If .Items.Count > 0 Then
                .SelectedIndex = 0
            End If
            nID = TeamGroupIDLastUsed
            ' A group passed to the constructor takes priority over the last-used one.
            If objTeamGroup IsNot Nothing Then
                nID = objTeamGroup.TeamGroupID
            End If
            objItem = .FindItem(nID.ToString)
            If objItem IsNot Nothing Then
                .Value = objItem.Key
            End If
        End With
        ' Because the combo was filled while loading was True, layout is not run by the change
        ' handler; SetupTeamGroup is called explicitly below.
        m_bLoading = False

        ' With no team groups, nothing else is loaded, and callers can check LoadedOK to find out.
        If LoadedOK Then
            LoadEO()
            ' Turns off these main-form menu entries while this form is open; the Closing handler
            ' turns them back on.
            g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)
            m_objTPlayers = g_objTournament.Players
            m_objGeneral = New CPreferencesTeamRapidEntryGeneral()

            SetupTeamGroup()
        End If
    End Sub
    Private Sub SetupTeamGroup()
        Dim nMaxPlayers As Integer = GetMaxPlayers()
        Dim nTGID As Integer = GetTeamGroup().TeamGroupID
        Dim nColWidth As Integer
        Dim nPlayerWidth As Integer = 0
        Dim bVisible As Boolean
        Dim i As Integer

        ' Records the chosen group so the next instance of the form opens on it.
        modTeamFunctions.TeamGroupIDLastUsed = nTGID

        Dim nTPEMaxWidth As Integer = 0

        ' Loops over all eight slots; slots at or beyond the group size are hidden.
        ' NameStartPosition is reset so each visible row reports its own offset after its
        ' preferences and EO data are set.
        For i = 0 To m_lblPlayer.Length - 1
            bVisible = i < nMaxPlayers

            m_lblPlayer(i).Visible = bVisible

            m_tpe(i).Visible = bVisible
            m_tpe(i).NameStartPosition = 0
            m_tpe(i).PlayerList = m_objPlayers

            If bVisible Then
                ' Each visible row gets preferences keyed by group ID and its 1-based slot number.
                m_tpe(i).Preference = New CPreferencesTeamRapidEntry(nTGID, i + 1)
                m_tpe(i).PreferenceGeneral = m_objGeneral
                m_tpe(i).SetupEO(m_objEO, m_objArray)
                If nPlayerWidth < m_tpe(i).NameStartPosition Then
                    nPlayerWidth = m_tpe(i).NameStartPosition
                End If
                If nTPEMaxWidth < m_tpe(i).Width Then
                    nTPEMaxWidth = m_tpe(i).Width
                End If
            End If
        Next

        ' Pushes every visible row's name start to the widest one so the name columns line up; for
        ' example, offsets 40, 55 and 48 all become 55.
        For i = 0 To nMaxPlayers - 1
            With m_tpe(i)
                If .NameStartPosition < nPlayerWidth Then
                    .NameStartPosition = nPlayerWidth
                End If
            End With
        Next

        ' Header labels start at the rows' left edge plus the shared name offset. Each shown
        ' header moves the next one right by its own width, while hidden headers get a Left but
        ' take no space. Example: left 8 and offset 55 give 63, and a shown 40-pixel prefix header
        ' puts First at 103.
        nColWidth = m_tpe(0).Left + nPlayerWidth

        With m_objGeneral
            lblPrefix.Visible = .ShowPrefix
            lblPrefix.Left = nColWidth
            If .ShowPrefix Then
                nColWidth = nColWidth + lblPrefix.Width
            End If

            lblFirst.Visible = .ShowFirstName
            lblFirst.Left = nColWidth
            If .ShowFirstName Then
                nColWidth = nColWidth + lblFirst.Width
            End If

            lblMiddle.Visible = .ShowMiddleName
            lblMiddle.Left = nColWidth
            If .ShowMiddleName Then
                nColWidth = nColWidth + lblMiddle.Width
            End If

            lblLast.Visible = .ShowLastName
            lblLast.Left = nColWidth
            If .ShowLastName Then
                nColWidth = nColWidth + lblLast.Width
            End If

            lblSuffix.Visible = .ShowSuffix
            lblSuffix.Left = nColWidth
            If .ShowSuffix Then
                nColWidth = nColWidth + lblSuffix.Width
            End If

            lblGender.Left = nColWidth
            nColWidth = nColWidth + lblGender.Width
        End With

        If nTPEMaxWidth < mc_nMinWidth Then
            nTPEMaxWidth = mc_nMinWidth
        End If

        ' Width minus ClientSize.Width is the window border, so the client area becomes the widest
        ' row plus the rows' left margin plus 8 pixels.
        Me.Width = Me.Width - Me.ClientSize.Width + nTPEMaxWidth + m_tpe(0).Left + 8

        ' Height is set so the client area ends 8 pixels below the last visible row, plus the
        ' height of the button panel.
        Me.Height = Me.Height - Me.ClientSize.Height + m_tpe(nMaxPlayers - 1).Height + m_tpe(nMaxPlayers - 1).Top + 8 + pnlButtons.Height
        SetTeamName()
    End Sub
    ''' <summary>
    ''' Caps the group size at the eight available rows; size 10 gives 8, and size 4 gives 4.
    ''' </summary>
    Private Function GetMaxPlayers() As Integer
        Dim nCtr As Integer = GetTeamGroup().Size

        If nCtr > 8 Then
            nCtr = 8
        End If
        Return nCtr
    End Function
    ''' <summary>
    ''' Returns True only when a team was created; each failed check shows a warning and returns
    ''' False. The Finally block runs either way: it re-enables the buttons, clears the cursor and
    ''' progress bar, and refreshes the main display.
    ''' </summary>
    Private Function Save() As Boolean
        SetProgressBar("Saving", 0)
        Try
            pnlButtons.Enabled = False

            Dim objTeams As BusinessLayer.CTeams = GetTeamGroup().Teams

            If GARMEREX.Infrastructure.Utilities.General.StringEmpty(txtNewName.Text) Then
                MessageBox.Show("Please enter a team name and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            If objTeams.Find(txtNewName.Text.Trim) IsNot Nothing Then
                MessageBox.Show("This team name already exists.  Please enter a new team name.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If

            Dim nMax As Integer = GetMaxPlayers()
            Dim i As Integer
            Dim bNoData As Boolean = True

            ' Empty rows are skipped. The first non-empty row that fails IsValid is reported by
            ' its 1-based number, with wording that depends on that row's entry mode.
            For i = 0 To nMax - 1
                If (Not m_tpe(i).IsEmpty) AndAlso (Not m_tpe(i).IsValid(m_objTPlayers)) Then
                    Select Case m_tpe(i).Preference.EntryMode
                        Case CPreferencesTeamRapidEntry.EntryModes.Name
                            MessageBox.Show(String.Format("Please enter a name for player {0}", i + 1), "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Case CPreferencesTeamRapidEntry.EntryModes.GARMEREXNumber
                            MessageBox.Show(String.Format("The GARMEREX Number entered for player {0} is either invalid, or this player already exists in the tournament", i + 1), "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Case CPreferencesTeamRapidEntry.EntryModes.LocalNumber
                            MessageBox.Show(String.Format("The Local Number entered for player {0} is either invalid, or this player already exists in the tournament.", i + 1), "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Select

                    Return False
                End If
                If (Not m_tpe(i).IsEmpty) Then
                    bNoData = False
                End If
            Next

            If bNoData Then
                MessageBox.Show("Please enter at least one player and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If

            ' Both hashtables act as sets for catching a player entered twice. The first check
            ' uses the row's EOIndex, where a negative value means no EO entry. The second uses
            ' the PlayerID of the row's resolved Player.
            Dim objEOs As New Hashtable
            Dim objGARMEREXNumbers As New Hashtable
            Dim nEO As Integer
            Dim objPlayer As BusinessLayer.CPlayer

            For i = 0 To nMax - 1
                nEO = m_tpe(i).EOIndex

                If nEO >= 0 Then
                    If objEOs.ContainsKey(nEO) Then
                        MessageBox.Show("The same player can not appear on the team twice.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return False
                    Else
                        objEOs.Add(nEO, nEO)
                    End If
                End If
                objPlayer = m_tpe(i).Player
                If objPlayer IsNot Nothing Then
                    If objGARMEREXNumbers.ContainsKey(objPlayer.PlayerID) Then
                        MessageBox.Show("The same player can not appear on the team twice.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return False
                    Else
                        objGARMEREXNumbers.Add(objPlayer.PlayerID, objPlayer.PlayerID)
                    End If
                End If
            Next

            SetWaitCursor(True)
            ' Both arrays are sized to the visible rows. A row whose Save returns Nothing leaves 0
            ' at its position in nIDs.
            Dim objTPs(nMax - 1) As BusinessLayer.CTournamentPlayer
            Dim nIDs(nMax - 1) As Integer

            For i = 0 To nMax - 1
                objTPs(i) = m_tpe(i).Save(m_objTPlayers)

                If objTPs(i) IsNot Nothing Then
                    nIDs(i) = objTPs(i).TournamentPlayerID
                End If
            Next

            ' The new team's order value is placed after the existing teams, at Count + 1.
            m_objTeam = objTeams.Add(txtNewName.Text.Trim, 0, objTeams.Count + 1, Nothing, False, Nothing, True)
            m_objTeam.SetAllMembers(nIDs, 0)
            ' Fetched again after the rows are saved, so later IsValid checks run against the
            ' tournament's current players.
            m_objTPlayers = g_objTournament.Players
            m_tpe(0).Focus()

            Return True

        Finally
            pnlButtons.Enabled = True

            SetWaitCursor(False)
            SetProgressBar(Nothing, 0)
            g_frmMain.SetupTournamentDisplay()

        End Try
    End Function
    ''' <summary>
    ''' Can be called more than once; after the first call m_objEO is Nothing and no Dispose
    ''' happens.
    ''' </summary>
    Private Sub CloseEO()
        If m_objEO IsNot Nothing Then
            m_objEO.Dispose()
        End If
        m_objEO = Nothing
    End Sub
    ''' <summary>
    ''' If loading fails, both m_objEO and m_objArray stay Nothing, and the rows then receive
    ''' Nothing through SetupEO.
    ''' </summary>
    Private Sub LoadEO()

        m_objEO = New Infrastructure.CALSAVIAInterface.CTPPGHPInterface(True, True, True)

        If m_objEO.LoadedOK Then
            m_objArray = m_objEO.PlayerArray(0, 0, Infrastructure.CALSAVIAInterface.CTPPGHPInterface.EOGender.Unknown)
        Else
            CloseEO()
        End If
    End Sub
#End Region
#Region " Private Event Handlers "
    ''' <summary>
    ''' As a modal dialog, setting DialogResult closes the form. As an MDI child, the form stays
    ''' open and is cleared for the next team.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        If Save() Then
            DialogResult = DialogResult.OK
            If IsMdiChild Then
                Clear()
            End If
        End If
    End Sub
    ''' <summary>
    ''' An MDI child has to close itself, because setting DialogResult does not close it.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        DialogResult = DialogResult.Cancel
        If IsMdiChild Then
            Close()
        End If
    End Sub
    ''' <summary>
    ''' Releases the EO interface and turns back on the menu entries that SetupForm turned off.
    ''' </summary>
    Private Sub frmTeamRapidEntry_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        CloseEO()
        g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)
    End Sub
#End Region

    Private Sub cboTG_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTG.SelectedIndexChanged
        ' Ignored while SetupForm fills the combo; afterwards, a new group rebuilds the rows and
        ' the layout.
        If cboTG.SelectedIndex >= 0 AndAlso (Not m_bLoading) Then
            modTeamFunctions.TeamGroupIDLastUsed = Convert.ToInt32(cboTG.Value)
            SetupTeamGroup()
        End If

    End Sub

    Private Sub frmTeamRapidEntry_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' An MDI child stays open after each save, so the cancel button reads "Close".
        If Me.IsMdiChild Then
            cmdCancel.Text = "Close"
        End If
    End Sub

    Private Sub cmdSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSettings.Click

        ' Opens the settings for the current group; on OK, SetupTeamGroup builds new per-slot
        ' preferences so the changes take effect.
        Dim frm As New frmTeamRapidEntrySettings(GetTeamGroup)
        Dim result As DialogResult = GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frm, True, Nothing)

        If result = DialogResult.OK Then
            SetupTeamGroup()
        End If

    End Sub

    ''' <summary>
    ''' The team created by the most recent successful save; Nothing until a save succeeds.
    ''' </summary>
    Public ReadOnly Property Team() As BusinessLayer.CTeam
        Get
            Return m_objTeam
        End Get
    End Property

    ''' <summary>
    ''' On OK, the shared general preferences are refreshed before the layout is rebuilt, so column
    ''' visibility follows the new settings.
    ''' </summary>
    Private Sub chkName_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkName.Click

        Dim frm As New frmTeamRapidEntryGeneral
        Dim result As DialogResult

        result = GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frm, True, Nothing)

        If result = DialogResult.OK Then
            m_objGeneral.Refresh()
            SetupTeamGroup()
        End If

    End Sub

    ''' <summary>
    ''' True only when the tournament has at least one team group, which is the condition SetupForm
    ''' needs before it loads the rest.
    ''' </summary>
    Public ReadOnly Property LoadedOK() As Boolean
        Get
            Return m_objTeamGroups IsNot Nothing AndAlso m_objTeamGroups.Count > 0
        End Get
    End Property

End Class
