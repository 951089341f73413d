' Main MDI window of the tournament pairing application. It hosts the child forms opened from its
' menus, keeps the menus and status bar in step with the tournament held in g_objTournament, and
' draws a background image and logo on the MDI client area. Window state, bounds and the
' help-assistant flag are read from a per-executable subkey under the local-machine registry when
' the form is built. They are written back there when the user confirms exit. Most menu handlers
' build a form, check its LoadedOK flag, and then either hand it to SetupMDIChildForm or close it,
' dispose it and show a message explaining why. The create and select tournament commands first
' close every child through CloseAllChildren, and SetupTournamentDisplay is the point that
' refreshes captions, menus and the plug-in notification for the current tournament.
Imports Microsoft.Win32

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.UI.Forms
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.Internet

Public Class frmMain

    ''' <summary>
    ''' Nesting counters for disabling the Player, Team, Flight and Pairing menus. Each disable
    ''' request adds one, each enable request removes one, and a menu is enabled only while its
    ''' counter is zero; SetupPlayerTeamFlightMenu is the only code that changes them.
    ''' </summary>
    Private m_nMenuPlayerCount As Integer
    Private m_nMenuTeamCount As Integer
    Private m_nMenuFlightCount As Integer
    Private m_nMenuPairingCount As Integer
    ''' <summary>
    ''' ID of the tournament last reported to the plug-in host, with 0 meaning no tournament.
    ''' SetupTournamentDisplay compares it with g_objTournament to detect an open, a close or a
    ''' switch.
    ''' </summary>
    Private m_nLastTournament As Integer
    ''' <summary>
    ''' Set by CloseChildrenHelper when a child's Closed event fires, and reset by CloseAllChildren
    ''' before each close attempt, so it reports the outcome of a single attempt.
    ''' </summary>
    Private m_bClosed As Boolean
    ''' <summary>
    ''' Default background file name, used when the application setting names no file. Being a
    ''' relative path, File.Exists and the loader resolve it against the process's current
    ''' directory.
    ''' </summary>
    Const mc_szBackgroundImageFile As String = "TPPBackground.jpg"
    ''' <summary>
    ''' Background image loaded in the Load handler. It stays Nothing when the file is missing,
    ''' which makes the SizeChanged handler skip its redraw and UpdateBackground draw only the
    ''' colour and logo.
    ''' </summary>
    Private m_imgSource As Image


    ' Constructor
    '--------------------------------------------------
    Public Sub New()
        ' InitializeComponent must run before SetupForm, because SetupForm configures hlp, sets
        ' WindowState, Location and Size, and writes the assistant menu caption, all on
        ' designer-created objects. g_objAssistant must already exist when the form is
        ' constructed, since the ShowAssistant property reads and writes it.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm()
    End Sub

#Region " Properties "
    'SEPARATION --------------------------------------
    ' Properties
    '--------------------------------------------------

    ' ShowUpdate
    ' 
    '--------------------------------------------------
    Public Property ShowUpdate() As Boolean
        Get
            ' The update label's own visibility is the property's storage; there is no separate
            ' field to keep in step.
            Return lblUpdate.Visible
        End Get
        Set(ByVal Value As Boolean)
            ' Single-line If: both statements after Then, including UpdateBackground, run only
            ' when the value actually changes, so assigning the same value twice causes no redraw.
            If Value <> lblUpdate.Visible Then lblUpdate.Visible = Value : UpdateBackground()
        End Set
    End Property

    ' ShowAssistant
    ' 
    '--------------------------------------------------
    Public Property ShowAssistant() As Boolean
        Get
            ' Delegates to the shared g_objAssistant object, so the Closing handler saves whatever
            ' UseAssistant holds at exit, whichever code changed it.
            Return g_objAssistant.UseAssistant
        End Get
        Set(ByVal Value As Boolean)
            g_objAssistant.UseAssistant = Value
            ' The caption is refreshed right after every change made through this property, so the
            ' Help menu item keeps naming the action a click would perform.
            ShowAssistantCaption()
        End Set
    End Property

#End Region

#Region " Display Functions "
    'SEPARATION --------------------------------------
    ' Display Functions
    '--------------------------------------------------

    ' ShowAssistantCaption
    ' 
    '--------------------------------------------------

    Private Sub ShowAssistantCaption()
        ' The text names the opposite of the current state: with help messages on, the item offers
        ' to hide them. mnuHelpAssistant_Click toggles through the ShowAssistant property, which
        ' calls back here.
        If ShowAssistant Then
            mnuHelpAssistant.Text = "Hide Help Messages"
        Else
            mnuHelpAssistant.Text = "Show Help Messages"
        End If
    End Sub

#End Region

#Region "Setup Functions"
    'SEPARATION --------------------------------------
    ' Setup Functions
    '--------------------------------------------------

    ' SetupForm
    ' 
    '--------------------------------------------------
    Private Sub SetupForm()

        ' Restores the window from the settings frmMain_Closing saved, and configures F1 help for
        ' the form. All registry work sits inside one Try with an empty Catch, so any failure
        ' leaves the designer's defaults in place rather than stopping the form from opening.
        Dim objReg As RegistryKey
        Dim objReg2 As RegistryKey
        Dim objReg3 As RegistryKey
        Dim wsTmp As FormWindowState
        Dim szKeyString As String
        Dim szTempKeyString As String

        ' F1 on the form opens the table of contents of the file g_objHelp names, the same file
        ' the Help menu items open.
        hlp.HelpNamespace = g_objHelp.HelpFile
        hlp.SetShowHelp(Me, True)
        hlp.SetHelpNavigator(Me, HelpNavigator.TableOfContents)

        Try
            ' Opened read-only under LocalMachine, so the settings are shared by every user of the
            ' computer. A missing key, as on a first run, leaves the designer's size, position and
            ' state untouched.
            objReg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\ELDETIA\Tournament Pairing Program", False)
            If Not objReg Is Nothing Then

                ' Settings are kept per executable: the subkey is named after the running
                ' assembly's file name, so copies with different file names keep separate window
                ' settings.
                szKeyString = System.IO.Path.GetFileName(System.Reflection.Assembly.GetExecutingAssembly().Location)

                objReg2 = objReg.OpenSubKey(szKeyString, False)

                If Not objReg2 Is Nothing Then
                    ' The current WindowState text is the default, so a missing value parses back
                    ' to the state already in effect. Enum.Parse throws on text that is not a
                    ' member name, and the empty Catch then skips every later setting, including
                    ' the assistant flag.
                    szTempKeyString = objReg2.GetValue("UIWindowState", Me.WindowState.ToString()).ToString()
                    wsTmp = CType(System.Enum.Parse(GetType(FormWindowState), szTempKeyString), FormWindowState)
                    Me.WindowState = wsTmp

                    ' Bounds are applied only for Normal, the only state in which frmMain_Closing
                    ' writes them. StartPosition must be Manual, or Windows Forms would place the
                    ' window itself and ignore the Location set below.
                    If wsTmp = FormWindowState.Normal Then
                        Dim szLeft As String
                        Dim szTop As String
                        Dim szWidth As String
                        Dim szHeight As String
                        Me.StartPosition = FormStartPosition.Manual

                        ' Each value defaults to the current bound, so a missing entry leaves that
                        ' dimension unchanged. The Closing handler stores them as strings, hence
                        ' the ToString and Convert.ToInt32 round trip; non-numeric text makes
                        ' Convert.ToInt32 throw into the empty Catch.
                        szLeft = objReg2.GetValue("UILeft", Me.Left).ToString()
                        szTop = objReg2.GetValue("UITop", Me.Top).ToString()
                        szWidth = objReg2.GetValue("UIWidth", Me.Width).ToString()
                        szHeight = objReg2.GetValue("UIHeight", Me.Height).ToString()

                        Me.Location = New System.Drawing.Point(Convert.ToInt32(szLeft), Convert.ToInt32(szTop))
                        Me.Size = New System.Drawing.Size(Convert.ToInt32(szWidth), Convert.ToInt32(szHeight))

                    End If

                    ' The Closing handler stores this from a Boolean, and Convert.ToBoolean turns
                    ' the stored text back into one; a missing value defaults to showing the
                    ' assistant. Assigning through the property also refreshes the menu caption.
                    ShowAssistant = Convert.ToBoolean(objReg2.GetValue("ShowAssistant", True))

                    objReg2.Close()
                End If
                objReg.Close()
            End If
            ' The caption shows the assistant's state also where no settings were restored.
            ShowAssistantCaption()
        Catch
        End Try


    End Sub


#End Region

#Region " Menu Functions "
    'SEPARATION --------------------------------------
    ' Menu Functions
    '--------------------------------------------------

    ' SetupPlayerTeamFlightMenu
    ' Handles the characteristics of "Player" sub-menu
    '--------------------------------------------------
    Friend Sub SetupPlayerTeamFlightMenu(ByVal bEnablePlayer As Boolean, ByVal bEnableFlight As Boolean, ByVal bEnableTeam As Boolean, ByVal bEnablePairing As Boolean)

        ' Each flag is a request on a counter rather than a direct Enabled value, so several open
        ' forms can disable the same menu independently. Example: two forms pass bEnablePlayer =
        ' False and the count goes from 0 to 1 to 2. The first then passes True and the count
        ' drops to 1, so Player stays disabled; only the second True brings it to 0.
        If bEnablePlayer Then
            m_nMenuPlayerCount -= 1
        Else
            m_nMenuPlayerCount += 1
        End If
        ' An enable request for a menu nobody disabled would take the counter to -1. Clamping to 0
        ' keeps the next disable request effective, since one increment then reaches 1 and
        ' disables the menu.
        If m_nMenuPlayerCount < 0 Then m_nMenuPlayerCount = 0

        If bEnableTeam Then
            m_nMenuTeamCount -= 1
        Else
            m_nMenuTeamCount += 1
        End If
        If m_nMenuTeamCount < 0 Then m_nMenuTeamCount = 0

        If bEnableFlight Then
            m_nMenuFlightCount -= 1
        Else
            m_nMenuFlightCount += 1
        End If
        If m_nMenuFlightCount < 0 Then m_nMenuFlightCount = 0

        If bEnablePairing Then
            m_nMenuPairingCount -= 1
        Else
            m_nMenuPairingCount += 1
        End If
        If m_nMenuPairingCount < 0 Then m_nMenuPairingCount = 0

        ' A menu is enabled exactly at a zero count. SetupMenuAndMainForm later sets mnuTeam,
        ' mnuFlight and mnuPairing from the tournament state alone, overwriting these values
        ' without touching the counters.
        mnuPlayer.Enabled = (m_nMenuPlayerCount = 0)
        mnuTeam.Enabled = (m_nMenuTeamCount = 0)
        mnuFlight.Enabled = (m_nMenuFlightCount = 0)
        mnuPairing.Enabled = (m_nMenuPairingCount = 0)

    End Sub


    ' SetupMenuAndMainForm
    ' 
    '--------------------------------------------------
    Friend Sub SetupMenuAndMainForm()
        Dim mnuTmp As MenuItem
        Dim bTournament As Boolean

        ' Every tournament-dependent top-level menu follows this one flag, whether g_objTournament
        ' is set. mnuPlayer itself is left alone; only its items change, below.
        bTournament = Not g_objTournament Is Nothing

        mnuTournamentEdit.Enabled = bTournament
        mnuCourseHole.Enabled = bTournament
        mnuTeam.Enabled = bTournament
        mnuFlight.Enabled = bTournament
        mnuPairing.Enabled = bTournament
        mnuReport.Enabled = bTournament
        mnuScoring.Enabled = bTournament
        mnuTournamentExport.Enabled = bTournament

        ' Only allow Master Player List to be accessed if there is no tournament open.
        ' All other player options are only allowed if a tournament is open.
        For Each mnuTmp In mnuPlayer.MenuItems
            ' Items are matched by caption text, compared case-insensitively, not by reference. If
            ' the two captions ever differ, the master item is disabled along with the rest
            ' whenever no tournament is open.
            mnuTmp.Enabled = (bTournament OrElse String.Compare(mnuTmp.Text, mnuPlayerMaster.Text, True) = 0)
        Next

    End Sub


    ' SetupTournamentDisplay
    ' Updates the Tournament information on the Status Bar
    '--------------------------------------------------
    Friend Sub SetupTournamentDisplay()

        ' Show tournament name on status bar
        If g_objTournament Is Nothing Then
            ' With no tournament, both status panels are cleared and the window caption returns to
            ' the bare program name. The Shotgun and Use18 check marks keep whatever they last
            ' showed.
            sbpnlTournament.Text = vbNullString
            sbpnlPlayers.Text = vbNullString
            Me.Text = "Tournament Pairing Program"
        Else
            ' The Shotgun and Use18 check marks are copied from the open tournament here, so their
            ' click handlers toggle from the stored values.
            sbpnlPlayers.Text = CStr(g_objTournament.Players.Count) & " Players"
            sbpnlTournament.Text = g_objTournament.Name
            Me.Text = "Tournament Pairing Program - " & g_objTournament.Name
            mnuTournamentEditShotgun.Checked = g_objTournament.ShotgunUseA
            mnuTournamentEditUse18.Checked = g_objTournament.Use18
        End If
        ' VB gives And and AndAlso the same precedence, above OrElse, so the test reads as three
        ' cases: a tournament appears when none was recorded, the recorded one goes away, or a
        ' different ID is open. Example: last 0 and ID 12 opens, so notify and store 12;
        ' redisplaying 12 does nothing; switching to 15 notifies and stores 15; closing notifies
        ' and stores 0. AndAlso keeps TournamentID from being read when no tournament exists.
        If m_nLastTournament = 0 And (Not g_objTournament Is Nothing) _
            OrElse m_nLastTournament > 0 And g_objTournament Is Nothing _
            OrElse (Not g_objTournament Is Nothing) _
            AndAlso m_nLastTournament <> g_objTournament.TournamentID Then
            g_objPlugInHost.NotifyTournamentChange()
            If g_objTournament Is Nothing Then
                m_nLastTournament = 0
            Else
                m_nLastTournament = g_objTournament.TournamentID
            End If
        End If

        ' Menus are refreshed last, after the plug-ins have been told about any change, and on
        ' every call whether or not the tournament changed.
        SetupMenuAndMainForm()

    End Sub
    

    ' SetProgressBar
    ' 
    '--------------------------------------------------
    Friend Sub SetProgressBar(ByVal szText As String, ByVal nPct As Integer)
        ' Sets the message and the bar together in one call; the percentage is passed through as
        ' given, with no clamping here.
        sbpnlProgressMessage.Text = szText
        sbpnlProgressBar.Value = nPct
    End Sub

#End Region

#Region "Close Child Forms"
    'SEPARATION --------------------------------------
    ' Close Children Forms
    '--------------------------------------------------
    Private Sub CloseChildrenHelper(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Reached only when a child really closed. A child that cancels in its Closing handler
        ' never raises Closed, so the flag stays False for that attempt.
        m_bClosed = True
    End Sub

    ''' <summary>
    ''' Returns True only when every MDI child has closed; the create and select tournament handlers
    ''' go on only then. Example: with three children where the second cancels, the first is closed
    ''' and disposed, the function returns False, and two children stay open.
    ''' </summary>
    Friend Function CloseAllChildren() As Boolean

        Dim frmTmp As System.Windows.Forms.Form
        If MdiChildren.Length > 0 Then
            ' Disable Closing (Forms MUST be set to cancel close)
            Do Until MdiChildren.Length = 0
                ' Always index 0: MdiChildren is read again on each pass and a closed child drops
                ' out of it, so the next one moves to the front. The loop ends when the array is
                ' empty.
                frmTmp = MdiChildren(0)
                ' Reset before each attempt, so an earlier child's success is not counted for this
                ' one.
                m_bClosed = False
                ' The handler is attached only around this single Close call and removed straight
                ' after, so later closes of other forms never touch m_bClosed.
                AddHandler frmTmp.Closed, AddressOf CloseChildrenHelper
                frmTmp.Close()
                RemoveHandler frmTmp.Closed, AddressOf CloseChildrenHelper
                If m_bClosed Then
                    ' A child that closed is disposed here; the loop then reads MdiChildren again
                    ' for the next one.
                    frmTmp.Dispose()
                    frmTmp = Nothing
                Else
                    ' Stops at the first refusal, leaving that child and every later one open.
                    Return False
                End If
            Loop
        End If
        ' Also reached when there were no children at all, so an empty MDI area counts as success.
        CloseAllChildren = True

    End Function

#End Region

#Region " Menu Event Handlers "
    'SEPARATION --------------------------------------
    ' Menu Event Handlers
    '--------------------------------------------------
#Region " Report Menu "
    'SEPARATION --------------------------------------
    ' Report Menu  
    '--------------------------------------------------
    'SEPARATION --------------------------------------
    ' mnuReportMenu.Click
    ' 
    '--------------------------------------------------
    Private Sub mnuReportMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportMenu.Click

        Dim frmTmp As frmReportMenu

        ' Forms without a load check follow this pattern: construct the form and pass it straight
        ' to SetupMDIChildForm.
        frmTmp = New frmReportMenu()
        SetupMDIChildForm(frmTmp)

    End Sub
#End Region

#Region " Exit Menu "
    'SEPARATION --------------------------------------
    ' Exit Menu  
    '--------------------------------------------------
    'SEPARATION --------------------------------------
    ' mnuFileExit.Click
    ' 
    '--------------------------------------------------
    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click

        ' Close raises frmMain_Closing, so the exit confirmation and the registry save apply here
        ' just as for the window's close box.
        Me.Close()

    End Sub
#End Region

#Region " Player Menu "
    'SEPARATION --------------------------------------
    ' Player Menu  
    '--------------------------------------------------


    'SEPARATION --------------------------------------
    ' mnuPlayerMasterManagement.Click
    ' 
    '--------------------------------------------------
    Private Sub mnuPlayerMasterManagement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayerMasterManagement.Click

        Dim frmTmp As frmPlayerMaster

        frmTmp = New frmPlayerMaster()
        SetupMDIChildForm(frmTmp)

    End Sub

    'SEPARATION --------------------------------------
    ' mnuPlayerMasterEntry.Click
    ' 
    '--------------------------------------------------
    Private Sub mnuPlayerMasterEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayerMasterEntry.Click

        Dim frmTmp As frmPlayerMasterAdd

        frmTmp = New frmPlayerMasterAdd()
        SetupMDIChildForm(frmTmp)

    End Sub

    ' mnuPlayerTournamentEO.Click
    ' Add/Remove Players: EO People
    '-----------------------------------------------------
    Private Sub mnuPlayerTournamentEO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayerTournamentEO.Click

        ' Pending window messages are processed first, so the menu that was just clicked is
        ' repainted away before the form's constructor starts its work.
        Application.DoEvents()

        Dim frmTmp As frmTPlayerFromEO
        frmTmp = New frmTPlayerFromEO()
        ' The form's constructor sets LoadedOK. On False the form is closed and disposed without
        ' being shown, and the error states that the handicap program is not on this computer.
        If frmTmp.LoadedOK Then
            SetupMDIChildForm(frmTmp)
        Else
            frmTmp.Close()
            frmTmp.Dispose()
            MessageBox.Show("The GARMEREX Handicap Program could not be found on this computer.", "Tournament Pairing Program", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    ' mnuPlayerTournamentMaster.Click
    ' Add/Remove Players: Master Player
    '-----------------------------------------------------
    Private Sub mnuPlayerTournamentMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayerTournamentMaster.Click

        Dim frmTmp As frmTPlayerFromMaster
        frmTmp = New frmTPlayerFromMaster()
        SetupMDIChildForm(frmTmp)

    End Sub

    ' mnuPlayerTournamentExempt.Click
    ' Set exempt player(s)
    '-----------------------------------------------------
    Private Sub mnuPlayerTournamentOptionsExempt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayerTournamentOptionsExempt.Click

        Dim frmTmp As frmTPlayerExempt
        frmTmp = New frmTPlayerExempt()
        SetupMDIChildForm(frmTmp)

    End Sub

    ' mnuPlayerAdvnacedAddRapid.Click
    ' Add/Remove Players: Rapid Member
    '-----------------------------------------------------
    Private Sub mnuPlayerAdvancedAddRapid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayerAdvancedAddRapid.Click

        Dim frmTmp As frmTPlayerMemberRapid
        frmTmp = New frmTPlayerMemberRapid()
        ' Single-line If: every statement after Else, the message box included, belongs to the
        ' Else branch, so this behaves like the block form in the EO handler.
        If frmTmp.LoadedOK Then SetupMDIChildForm(frmTmp) Else frmTmp.Close() : frmTmp.Dispose() : MessageBox.Show("The GARMEREX Handicap Program could not be found on this computer.", "Tournament Pairing Program", _
            MessageBoxButtons.OK, MessageBoxIcon.Error)

    End Sub

    ' mnuPlayerTournamentOptionsCartCaddie.Click
    ' Assign Players to Cart/Caddie
    '-----------------------------------------------------
    Private Sub mnuPlayerTournamentOptionsCartCaddie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayerTournamentOptionsCartCaddie.Click

        Dim frmTmp As frmPlayerCart
        ' The same form serves both cart/caddie items. This tournament item passes False;
        ' mnuPlayerMasterCartCaddie_Click passes True.
        frmTmp = New frmPlayerCart(False)
        SetupMDIChildForm(frmTmp)

    End Sub

    ' mnuPlayerMasterCartCaddie.Click
    ' Assign Players to Cart/Caddie
    '-----------------------------------------------------
    Private Sub mnuPlayerMasterCartCaddie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayerMasterCartCaddie.Click

        Dim frmTmp As frmPlayerCart
        ' True here, where the tournament item passes False.
        frmTmp = New frmPlayerCart(True)
        SetupMDIChildForm(frmTmp)

    End Sub


    ' mnuPlayerTournamentOptionsSkins.Click
    ' Assign Player to skins
    '-----------------------------------------------------
    Private Sub mnuPlayerTournamentOptionsSkins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayerTournamentOptionsSkins.Click

        Dim frmTmp As frmTPlayerSkins
        frmTmp = New frmTPlayerSkins()
        ' Here a False LoadedOK is reported as the tournament having no stroke play round.
        If frmTmp.LoadedOK Then
            SetupMDIChildForm(frmTmp)
        Else
            frmTmp.Close()
            frmTmp.Dispose()
            MessageBox.Show("You can not assign players to skins unless there is at least one stroke play round in the tournament.", "Tournament Pairing Program", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If


    End Sub

    ' mnuTournamentManagement.Click
    ' Add/Remove Players: Master Player
    '-----------------------------------------------------
    Private Sub mnuPlayerTournamentManagement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayerTournamentManagement.Click

        Dim frmTmp As frmTPlayer
        frmTmp = New frmTPlayer()
        SetupMDIChildForm(frmTmp)

    End Sub

    ' mnuPlayerTournamentUpdateEO_Click
    ' Update Handicap Index
    '-----------------------------------------------------
    Private Sub mnuPlayerTournamentUpdateEO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayerTournamentUpdateEO.Click

        Dim frmTmp As frmTPlayerHIUpdateEO

        frmTmp = New frmTPlayerHIUpdateEO()
        ' Same load check and missing-program message as the EO add handler.
        If frmTmp.LoadedOK Then
            SetupMDIChildForm(frmTmp)
        Else
            frmTmp.Close()
            frmTmp.Dispose()
            MessageBox.Show("The GARMEREX Handicap Program could not be found on this computer.", "Tournament Pairing Program", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    ' mnuPlayerAdvancedAddGuest.Click
    ' Add/Remove Players: Manual Guest Entry
    '-----------------------------------------------------
    Private Sub mnuPlayerAdvancedAddGuest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayerAdvancedAddGuest.Click

        Dim frmTmp As frmTPlayerGuest
        ' Opened from the menu with all three constructor arguments set to Nothing.
        frmTmp = New frmTPlayerGuest(Nothing, Nothing, Nothing)
        SetupMDIChildForm(frmTmp)

    End Sub
#End Region

#Region " Team Menu "
    'SEPARATION --------------------------------------
    ' Team Menu  
    '--------------------------------------------------

    ' mnuTeamCreate.Click
    ' Teams: Create Team(s)
    '-----------------------------------------------------
    Private Sub mnuTeamCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTeamCreate.Click

        Dim frmTmp As frmTeamCreate
        frmTmp = New frmTeamCreate()
        SetupMDIChildForm(frmTmp)

    End Sub
#End Region

#Region " Flight Menu "
    'SEPARATION --------------------------------------
    ' Flight Menu  
    '--------------------------------------------------

    ' mnuFlightCreatePlayer.Click
    ' Flight: Create Flights for Players
    '-----------------------------------------------------
    Private Sub mnuFlightCreatePlayer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFlightCreatePlayer.Click

        Dim frmTmp As frmFlightCreate

        ' The same form serves both flight menus: this one passes False, and the team menu passes
        ' True.
        frmTmp = New frmFlightCreate(False)
        SetupMDIChildForm(frmTmp)

    End Sub

    ' mnuFlightCreateTeam.Click
    ' Flight: Create Flights for Teams
    '-----------------------------------------------------
    Private Sub mnuFlightCreateTeam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFlightCreateTeam.Click

        Dim frmTmp As frmFlightCreate

        frmTmp = New frmFlightCreate(True)
        ' Only the team variant checks LoadedOK, and it reports a failure as the tournament having
        ' no teams.
        If frmTmp.LoadedOK Then
            SetupMDIChildForm(frmTmp)
        Else
            frmTmp.Close()
            frmTmp.Dispose()
            MessageBox.Show("There are no teams set up in this tournament.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub
#End Region

#Region " Tournament Menu "
    'SEPARATION --------------------------------------
    ' Tournament Menu  
    '--------------------------------------------------

    ' mnuTournamentCreate.Click
    ' Tournament: Create
    '-----------------------------------------------------
    Private Sub mnuTournamentCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTournamentCreate.Click
        ' The wizard starts only after every child form has closed; if any child cancels, the
        ' click does nothing further.
        If CloseAllChildren() Then StartTournamentWizard()
    End Sub

    ' mnuTournamentSelect.Click
    ' Tournament: Select Tournament
    '-----------------------------------------------------
    Private Sub mnuTournamentSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTournamentSelect.Click

        If CloseAllChildren() Then
            Dim frmTmp As frmOpenTournament
            frmTmp = New frmOpenTournament()
            ' The open dialog is shown only once the MDI area is empty, so no child stays tied to
            ' the previous tournament.
            SetupModalDialog(frmTmp, True)
        End If

    End Sub

    ' mnuTournamentEditBasic.Click
    ' Tournament: Basic Properties
    '-----------------------------------------------------
    Private Sub mnuTournamentEditBasic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTournamentEditBasic.Click

        Dim frmTmp As frmTournament
        ' The form receives the shared tournament object itself, not a copy or an ID; the check
        ' guards the handler even if the menu state is stale.
        If Not g_objTournament Is Nothing Then
            frmTmp = New frmTournament(g_objTournament, False)
            SetupMDIChildForm(frmTmp)
        End If

    End Sub

    ' mnuTournamentEditNet.Click
    ' Tournament: Net Properties
    '-----------------------------------------------------
    Private Sub mnuTournamentEditNet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTournamentEditNet.Click

        Dim frmTmp As frmTournamentNet
        If Not g_objTournament Is Nothing Then
            ' Same guard and hand-off as the basic properties item, with two False arguments.
            frmTmp = New frmTournamentNet(g_objTournament, False, False)
            SetupMDIChildForm(frmTmp)
        End If

    End Sub

    ' mnuTournamentEditPoints.Click
    ' Tournament: Points
    '-----------------------------------------------------
    Private Sub mnuTournamentEditPoints_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTournamentEditPoints.Click

        Dim frmTmp As frmStableford
        If Not g_objTournament Is Nothing Then
            ' Same guard and hand-off as the basic properties item.
            frmTmp = New frmStableford(g_objTournament, False)
            SetupMDIChildForm(frmTmp)
        End If

    End Sub
#End Region

#Region " Course Menu "
    'SEPARATION --------------------------------------
    ' Course Menu  
    '--------------------------------------------------

    ' mnuCourseManagement.Click
    ' Course: Management
    '-----------------------------------------------------
    Private Sub mnuCourseManagement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCourseManagement.Click

        Dim frmTmp As frmCourseManagement

        frmTmp = New frmCourseManagement()
        ' Here a False LoadedOK means the course database is empty, and the message asks the user
        ' to add a course.
        If frmTmp.LoadedOK Then
            SetupMDIChildForm(frmTmp)
        Else
            frmTmp.Close()
            frmTmp.Dispose()
            MessageBox.Show("There are no courses in your database.  Please re-enter Course Management and add a course.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub

    ' mnuCourseHole.Cick
    ' Course: Hole
    '-----------------------------------------------------
    Private Sub mnuCourseHole_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCourseHole.Click

        Dim frmTmp As frmHoleLocations
        frmTmp = New frmHoleLocations()
        SetupMDIChildForm(frmTmp)

    End Sub
#End Region

#Region " Help Menu "

    ' mnuTeamRename_Click
    ' Rename Teams
    '--------------------------------------------------
    Private Sub mnuTeamRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTeamRename.Click

        Dim frmTmp As frmTeamRename

        frmTmp = New frmTeamRename()
        ' Here a False LoadedOK is reported as the tournament having no teams to rename.
        If frmTmp.LoadedOK Then
            SetupMDIChildForm(frmTmp)
        Else
            frmTmp.Close()
            frmTmp.Dispose()
            MessageBox.Show("There are no teams set up in this tournament.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub

    ' mnuFlightRename_Click
    ' Rename Flights
    '--------------------------------------------------
    Private Sub mnuFlightRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFlightRename.Click

        Dim frmTmp As frmFlightRename

        frmTmp = New frmFlightRename()
        ' Here a False LoadedOK is reported as the tournament having no flights to rename.
        If frmTmp.LoadedOK Then
            SetupMDIChildForm(frmTmp)
        Else
            frmTmp.Close()
            frmTmp.Dispose()
            MessageBox.Show("There are no flights set up in this tournament.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub


    ' mnuTeamSkins_Click
    ' Assign Player to skins
    '-----------------------------------------------------
    Private Sub mnuTeamSkins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTeamSkins.Click

        Dim frmTmp As frmTeamSkins

        frmTmp = New frmTeamSkins()
        ' The message covers both conditions this form needs: a stroke play round and defined
        ' teams.
        If frmTmp.LoadedOK Then
            SetupMDIChildForm(frmTmp)
        Else
            frmTmp.Close()
            frmTmp.Dispose()
            MessageBox.Show("You can not assign players to skins unless there is at least one stroke play round in the tournament and teams have been defined.", "Tournament Pairing Program", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub


    ' mnuPlayerTournamentOptionsSub_Click
    ' Substitute Players
    ' 
    '--------------------------------------------------
    Private Sub mnuPlayerTournamentOptionsSub_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayerTournamentOptionsSub.Click

        Dim frmTmp As frmTPlayerSubstitute

        frmTmp = New frmTPlayerSubstitute()
        SetupMDIChildForm(frmTmp)

    End Sub

    ' mnuFlightManagement_Click
    ' Flight Management
    ' 
    '--------------------------------------------------
    Private Sub mnuFlightManagement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFlightManagement.Click

        Dim frmTmp As frmFlightManagement

        frmTmp = New frmFlightManagement()
        ' Same no-flights message as the flight rename item.
        If frmTmp.LoadedOK Then
            SetupMDIChildForm(frmTmp)
        Else
            frmTmp.Close()
            frmTmp.Dispose()
            MessageBox.Show("There are no flights set up in this tournament.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End If

    End Sub

    ' mnuTeamManagement_Click
    ' Team Management
    ' 
    '--------------------------------------------------
    Private Sub mnuTeamManagement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTeamManagement.Click

        Dim frmTmp As frmTeamManagement

        frmTmp = New frmTeamManagement()
        ' Same no-teams message as the team rename item.
        If frmTmp.LoadedOK Then
            SetupMDIChildForm(frmTmp)
        Else
            frmTmp.Close()
            frmTmp.Dispose()
            MessageBox.Show("There are no teams set up in this tournament.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End If

    End Sub

    ' mnuTeamCH_Click
    ' Team and Group Settings
    ' 
    '--------------------------------------------------
    Private Sub mnuTeamCH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTeamCH.Click

        Dim frmTmp As frmTeamGroupManagement

        frmTmp = New frmTeamGroupManagement()
        If frmTmp.LoadedOK Then
            SetupMDIChildForm(frmTmp)
        Else
            frmTmp.Close()
            frmTmp.Dispose()
            MessageBox.Show("There are no teams set up in this tournament.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End If

    End Sub

    ' mnuPairingMgmt_Click
    ' Pairing Management
    ' 
    '--------------------------------------------------
    Private Sub mnuPairingMgmt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPairingMgmt.Click

        Dim frmTmp As frmPairingManagement

        frmTmp = New frmPairingManagement(False)
        ' A False LoadedOK is reported as the tournament having no pairings.
        If frmTmp.LoadedOK Then
            SetupMDIChildForm(frmTmp)
        Else
            frmTmp.Close()
            frmTmp.Dispose()
            MessageBox.Show("There are no pairings set up in this tournament.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End If

    End Sub

    ' mnuPairingReassign_Click
    ' Pairing Reassignment
    ' 
    '--------------------------------------------------
    Private Sub mnuPairingReassign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPairingReassign.Click

        Dim frmTmp As frmPairingReassign

        frmTmp = New frmPairingReassign()
        If frmTmp.LoadedOK Then
            SetupMDIChildForm(frmTmp)
        Else
            frmTmp.Close()
            frmTmp.Dispose()
            MessageBox.Show("There are no pairings set up in this tournament.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End If

    End Sub

    ' mnuPairingCreate_Click
    ' Create Stroke Play Pairings
    ' 
    '--------------------------------------------------
    Private Sub mnuPairingCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPairingCreate.Click

        Dim frmTmp As frmPairingCreateStroke

        frmTmp = New frmPairingCreateStroke()
        If frmTmp.LoadedOK Then
            SetupMDIChildForm(frmTmp)
        Else
            frmTmp.Close()
            frmTmp.Dispose()
            MessageBox.Show("There are no stroke play rounds set up in this tournament.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub

    ' mnuPairingRemove_Click
    ' Remove Stroke Play Pairings
    ' 
    '--------------------------------------------------
    Private Sub mnuPairingRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPairingRemove.Click

        Dim frmTmp As frmPairingRemoveStroke

        frmTmp = New frmPairingRemoveStroke()
        If frmTmp.LoadedOK Then
            SetupMDIChildForm(frmTmp)
        Else
            frmTmp.Close()
            frmTmp.Dispose()
            MessageBox.Show("There are no stroke play rounds set up in this tournament.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub

    ' mnuPairingMatch_Click
    ' Create Matches and Pairings
    ' 
    '--------------------------------------------------
    Private Sub mnuPairingMatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPairingMatch.Click

        Dim frmTmp As frmPairingCreateMatch

        frmTmp = New frmPairingCreateMatch()
        ' A False LoadedOK has two outcomes: when the form's ReassignTees is True no warning
        ' appears, and otherwise the user is told that flights or match-type rounds are missing.
        If frmTmp.LoadedOK Then
            SetupMDIChildForm(frmTmp)
        Else
            frmTmp.Close()
            frmTmp.Dispose()
            If Not frmTmp.ReassignTees Then ' Not reassigning tees
                MessageBox.Show("There are no flights and/or match play/round robin/league play rounds in this tournament.", "Tournament Pairing Program", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If

    End Sub


    ' mnuPairingMatchRemove_Click
    ' Remove Match Groupings
    ' 
    '--------------------------------------------------
    Private Sub mnuPairingMatchRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPairingMatchRemove.Click

        Dim frmTmp As frmPairingRemoveMatch

        frmTmp = New frmPairingRemoveMatch()
        If frmTmp.LoadedOK Then
            SetupMDIChildForm(frmTmp)
        Else
            frmTmp.Close()
            frmTmp.Dispose()
            MessageBox.Show("There are no match play, round robin or league play groupings in this tournament.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub


    ' mnuPairingRRDist_Click
    ' Round Robin / League Distribution
    ' 
    '--------------------------------------------------
    Private Sub mnuPairingRRDist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPairingRRDist.Click
        Dim frmTmp As frmPairingRRDistributionMgmt
        frmTmp = New frmPairingRRDistributionMgmt
        ' No load check; the form is always shown.
        SetupMDIChildForm(frmTmp)
    End Sub

    ' mnuPairingReassignMatch_Click
    ' Reassign Match Play Groupings
    ' 
    '--------------------------------------------------
    Private Sub mnuPairingReassignMatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPairingReassignMatch.Click

        Dim frmTmp As frmPairingReassignMatch

        frmTmp = New frmPairingReassignMatch()
        If frmTmp.LoadedOK Then
            SetupMDIChildForm(frmTmp)
        Else
            frmTmp.Close()
            frmTmp.Dispose()
            MessageBox.Show("There are no match play, round robin or league play groupings in this tournament.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End If

    End Sub

    ' mnuScoringEnterScores_Click
    ' Enter scores (Scoring Method)
    ' 
    '--------------------------------------------------
    Private Sub mnuScoringEnterScores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScoringEnterScores.Click

        Dim frmTmp As frmScoreEntryMethod
        Dim objDlg As frmScoring

        frmTmp = New frmScoreEntryMethod()
        ' Two steps: a modal picker chooses the entry method, and only on OK is frmScoring built
        ' from its Settings. When LoadedOK is False nothing is shown and no message appears.
        If frmTmp.LoadedOK Then
            If SetupModalDialog(frmTmp, False) = DialogResult.OK Then
                ' Lets the closed picker disappear from the screen before the scoring form is
                ' built.
                Application.DoEvents()
                objDlg = New frmScoring(frmTmp.Settings)
                SetupMDIChildForm(objDlg)
            End If
        End If
        ' The picker is closed and disposed on every path, after its Settings have been read.
        frmTmp.Close()
        frmTmp.Dispose()

    End Sub

    ' mnuScoringMatch_Click
    '--------------------------------------------------
    Private Sub mnuScoringMatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScoringMatch.Click

        Dim frmTmp As frmScoringMatch

        frmTmp = New frmScoringMatch()
        ' A False LoadedOK is reported as an error that no matches exist.
        If frmTmp.LoadedOK Then
            SetupMDIChildForm(frmTmp)
        Else
            frmTmp.Close()
            frmTmp.Dispose()
            MessageBox.Show("There are no matches setup in this tournament.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    ' mnuScoringCut_Click
    ' Cut Stroke Play
    '--------------------------------------------------
    Private Sub mnuScoringCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScoringCut.Click

        Dim frmTmp As frmCutCreate

        frmTmp = New frmCutCreate()
        ' A False LoadedOK is reported as the tournament having no stroke play scoring; the
        ' variable is cleared after Dispose and Close.
        If frmTmp.LoadedOK Then
            SetupMDIChildForm(frmTmp)
        Else
            frmTmp.Dispose()
            frmTmp.Close()
            frmTmp = Nothing
            MessageBox.Show("Stroke Play Scoring does not exist in this tournament.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If

    End Sub

    ' mnuHelpContents_Click
    ' Handles the Help - Contents menu item
    '--------------------------------------------------
    Private Sub mnuHelpContents_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelpContents.Click
        ' The three Help items open the same file, each at a different navigator: contents, index
        ' and search.
        Help.ShowHelp(Me, g_objHelp.HelpFile, HelpNavigator.TableOfContents)
    End Sub


    ' mnuHelpIndex_Click
    ' Handles the Help - Index menu item
    '--------------------------------------------------
    Private Sub mnuHelpIndex_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelpIndex.Click
        Help.ShowHelp(Me, g_objHelp.HelpFile, HelpNavigator.Index)
    End Sub


    ' mnuHelpSearch_Click
    ' Handles the Help - Search menu item
    '--------------------------------------------------
    Private Sub mnuHelpSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelpSearch.Click
        Help.ShowHelp(Me, g_objHelp.HelpFile, HelpNavigator.Find)
    End Sub


    ' mnuHelpAbout_Click
    ' 
    '--------------------------------------------------
    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        Dim frmTmp As frmHelpAbout
        frmTmp = New frmHelpAbout()
        ' The About dialog is shown modally through SetupModalDialog.
        SetupModalDialog(frmTmp, True)
    End Sub


    ' mnuTournamentPreferencesOptional_Click
    ' 
    '--------------------------------------------------
    Private Sub mnuTournamentPreferencesOptional_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTournamentPreferencesOptional.Click

        Dim frmTmp As frmOptionalFieldDefinition
        frmTmp = New frmOptionalFieldDefinition()
        SetupMDIChildForm(frmTmp)

    End Sub

    ' mnuTournamentEditShotgun_Click
    ' 
    '--------------------------------------------------
    Private Sub mnuTournamentEditShotgun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTournamentEditShotgun.Click

        If Not g_objTournament Is Nothing Then
            ' The check mark is toggled first and then copied to the tournament, which is saved
            ' with Update(False). SetupTournamentDisplay sets the check from the tournament on
            ' each refresh, keeping the two in step.
            mnuTournamentEditShotgun.Checked = Not mnuTournamentEditShotgun.Checked
            g_objTournament.ShotgunUseA = mnuTournamentEditShotgun.Checked
            g_objTournament.Update(False)
        End If

    End Sub

    ' mnuTournamentEditUse18_Click
    ' 
    '--------------------------------------------------
    Private Sub mnuTournamentEditUse18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTournamentEditUse18.Click

        If Not g_objTournament Is Nothing Then
            ' Same toggle-and-save flow as the shotgun item, for the Use18 flag.
            mnuTournamentEditUse18.Checked = Not mnuTournamentEditUse18.Checked
            g_objTournament.Use18 = mnuTournamentEditUse18.Checked
            g_objTournament.Update(False)
        End If

    End Sub


    ' mnuTournamentVariable_Click
    ' 
    '--------------------------------------------------
    Private Sub mnuTournamentVariable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTournamentVariable.Click

        ' Opens only while a tournament is loaded.
        If Not g_objTournament Is Nothing Then
            Dim frmTmp As frmTournamentBestBall
            frmTmp = New frmTournamentBestBall()
            SetupMDIChildForm(frmTmp)
        End If

    End Sub

    ' mnuPairingReassignMatchScores_Click
    ' Reassign Match Play Groupings
    ' 
    '--------------------------------------------------
    Private Sub mnuPairingReassignMatchScores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPairingReassignMatchScores.Click

        Dim frmTmp As frmMatchQualifyingScore

        frmTmp = New frmMatchQualifyingScore()
        ' A False LoadedOK is reported as no match-type groupings with qualifying scores.
        If frmTmp.LoadedOK Then
            SetupMDIChildForm(frmTmp)
        Else
            frmTmp.Close()
            frmTmp.Dispose()
            MessageBox.Show("There are no match play, round robin or league play groupings in this tournament that have qualifying scores.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End If

    End Sub

#End Region

#Region " Tournament Preferences "
    'SEPARATION --------------------------------------
    ' Tournament Preferences
    '--------------------------------------------------
    ' mnuTournamentPreferencesInternet_Click
    ' Choose the internet connection preference
    '-----------------------------------------------------
    Private Sub mnuTournamentPreferencesInternet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTournamentPreferencesInternet.Click

        ' Both preferences are stored as text. Enum.Parse accepts a member name or a number, and
        ' any failure, such as an empty or unknown value, falls back to DUN, so the dialog always
        ' opens with a valid method.
        Dim sConnection As String = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetConnectionMethod)
        Dim sDUN As String = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetDUNConnection)
        Dim eConnect As GARMEREXConnectionMethod
        Try
            eConnect = CType(System.Enum.Parse(GetType(GARMEREXConnectionMethod), sConnection), GARMEREXConnectionMethod)
        Catch ex As Exception
            eConnect = GARMEREXConnectionMethod.DUN
        End Try

        Dim setupConnection As frmSetupConnection = New frmSetupConnection(eConnect, sDUN)
        ' Preferences are written only on OK. ConnectMethod.ToString() stores the member name,
        ' which Enum.Parse reads back the next time.
        If GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(setupConnection, False, Me) = DialogResult.OK Then
            TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetConnectionMethod) = setupConnection.ConnectMethod.ToString()
            TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetDUNConnection) = setupConnection.DUNConnection
        End If
        ' The dialog is closed and disposed on every outcome, after its values have been used.
        setupConnection.Close()
        setupConnection.Dispose()


    End Sub


    ' mnuReportExport_Click
    ' Export Reports
    '--------------------------------------------------
    Private Sub mnuReportExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportExport.Click

        ' Export and import work is done entirely by the shared report engine; this form only
        ' forwards the menu clicks.
        g_objTPPRE.ReportEngine.ExportReports()

    End Sub

    ' munReportsImport_Click
    ' Import Reports
    '--------------------------------------------------
    Private Sub munReportImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles munReportImport.Click

        g_objTPPRE.ReportEngine.ImportReports()

    End Sub

    ' mnuReportImportWeb_Click
    ' Import Reports from GARMEREX Server
    '--------------------------------------------------
    Private Sub mnuReportImportWeb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportImportWeb.Click

        ' Same parse with a DUN fallback as the internet preference handler, so a web import still
        ' gets a valid method when the stored preference is empty or unreadable.
        Dim sConnection As String = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetConnectionMethod)
        Dim sDUN As String = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetDUNConnection)
        Dim eConnect As GARMEREXConnectionMethod
        Try
            eConnect = CType(System.Enum.Parse(GetType(GARMEREXConnectionMethod), sConnection), GARMEREXConnectionMethod)
        Catch ex As Exception
            eConnect = GARMEREXConnectionMethod.DUN
        End Try
        ' Association number, club number and password from the stored club settings go to the
        ' report engine together with the connection choice.
        Dim clubNumber As CClubNumber = g_objTPP.ClubNumber()
        g_objTPPRE.ReportEngine.ImportWebReports(clubNumber.AssociationNumber1, clubNumber.ClubNumber1, clubNumber.Password, eConnect, sDUN)

    End Sub

    ' mnuTournamentPreferencesClubNumber_Click
    ' 
    '-----------------------------------------------------
    Private Sub mnuTournamentPreferencesClubNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTournamentPreferencesClubNumber.Click

        Dim frmDlg As frmClubNumber

        frmDlg = New frmClubNumber(False)
        GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frmDlg, True, Me)

    End Sub

    ' mnuTournamentImport_Click
    ' Import Tournament
    '--------------------------------------------------
    Private Sub mnuTournamentImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTournamentImport.Click
        Dim bImport As Boolean
        Dim eResolution As TPPTournamentImportResolution
        Dim bOverwrite As Boolean
        Dim frm As frmTournamentImportMethod
        Dim nTournamentID As Integer
        frm = New frmTournamentImportMethod()
        ' The dialog's choices are copied into locals before the form is disposed, because the
        ' import runs only after the dialog is gone.
        bImport = (GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frm, False, Me) = DialogResult.OK)
        ' Processes pending messages so the closed dialog is repainted away before a possibly long
        ' import begins.
        Application.DoEvents()
        eResolution = frm.ComparisonMethod
        bOverwrite = frm.Overwrite
        frm.Dispose()
        frm.Close()
        frm = Nothing

        If bImport Then
            ' The import returns a tournament ID, and only a positive ID is opened with
            ' OpenTournament.
            nTournamentID = CTournamentImportExport.TournamentImport(eResolution, bOverwrite)
            If nTournamentID > 0 Then OpenTournament(nTournamentID)
        End If

    End Sub

#End Region

#End Region

#Region "MDI Large Logo Handlers"
    'SEPARATION --------------------------------------
    ' MDI Large Logo Handlers
    '--------------------------------------------------
    Private WithEvents m_objMDIClient As MdiClient

    ' MainForm.SizeChanged
    ' 
    '--------------------------------------------------
    Private Sub frmMain_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' Redraws on resize only when both the image and the MDI client exist. The image is
        ' stretched to the client size, so every resize changes how it looks.
        If Not m_imgSource Is Nothing AndAlso Not (m_objMDIClient Is Nothing) Then
            UpdateBackground()
        End If
    End Sub

    ' MainForm.MDIClientSetup
    ' 
    '--------------------------------------------------
    Private Sub frmMain_MDIClientSetup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs on Load, after the designer has created the MdiClient control that an MDI container
        ' adds to Controls.
        Dim objC As Control
        Dim szimgFile As String
        Dim img As Image

        For Each objC In Controls
            If objC.GetType Is GetType(System.Windows.Forms.MdiClient) Then
                ' The MDI area is a separate control, so its Paint event is hooked through the
                ' WithEvents field. The form takes the client's colour so that the Clear in
                ' UpdateBackground matches the client's own background.
                m_objMDIClient = CType(objC, MdiClient)
                Me.BackColor = m_objMDIClient.BackColor
            End If
        Next
        ' The file name comes from application configuration. A null or empty value (a Length of 0
        ' converts to False) falls back to the default file name.
        szimgFile = System.Configuration.ConfigurationSettings.AppSettings.Item("GARMEREX.TPP.UI.BackgroundFile")
        If Not szimgFile Is Nothing AndAlso szimgFile.Length Then
        Else
            szimgFile = mc_szBackgroundImageFile
        End If
        ' A missing file leaves m_imgSource as Nothing; UpdateBackground then only clears to the
        ' background colour and draws the logo.
        If System.IO.File.Exists(szimgFile) Then
            img = GARMEREX.Infrastructure.Utilities.Drawing.ImageFromFile(szimgFile)
            m_imgSource = img
        End If

    End Sub

    ' MDIClient.Paint
    ' 
    '--------------------------------------------------
    Private Sub m_objMDIClient_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles m_objMDIClient.Paint
        ' When g_objLogo is Nothing this handler draws nothing, not even the background image.
        If Not g_objLogo Is Nothing Then
            UpdateBackground(e.Graphics)
        End If
    End Sub

    ' UpdateBackground
    ' 
    '--------------------------------------------------
    Private Sub UpdateBackground(ByVal objGraphics As Graphics)

        ' Clears to the form's colour, copied from the MdiClient, then stretches the image over
        ' the whole client area without keeping its aspect ratio.
        objGraphics.Clear(Me.BackColor)
        If Not m_imgSource Is Nothing Then
            objGraphics.DrawImage(m_imgSource, 0, 0, _
                m_objMDIClient.Width, m_objMDIClient.Height)
        End If
        ' The logo is drawn in the bottom-right corner with a 10-pixel margin. Example: a client
        ' of 800 by 600 and a logo of 200 by 100 put the logo's top-left corner at (590, 490).
        If Not (g_objLogo Is Nothing) AndAlso g_objLogo.AssociationCombined IsNot Nothing Then
            objGraphics.DrawImage(g_objLogo.AssociationCombined, _
                m_objMDIClient.Width - g_objLogo.LogoWidth - 10, m_objMDIClient.Height - g_objLogo.LogoHeight - 10, _
                g_objLogo.LogoWidth, g_objLogo.LogoHeight)
        End If

    End Sub

    ' UpdateBackground
    ' 
    '--------------------------------------------------
    Public Sub UpdateBackground()

        ' Draws at once onto a Graphics created for the client, outside the Paint cycle; used
        ' after resizes and when the update label changes. Before the MDI client is found, nothing
        ' is drawn.
        If Not m_objMDIClient Is Nothing Then _
            UpdateBackground(m_objMDIClient.CreateGraphics())
    End Sub


#End Region

#Region " Scale MDI Child Form Function "
    'SEPARATION --------------------------------------
    ' Scale MDI Child Form Function. This will set any MDI child form
    ' to the size of the client window. 
    '--------------------------------------------------
    ' SizeFormToClient 
    ' Sets the MDI child form to occupy the entire client area of the MDI client.
    '
    ' frm = MDI child form that should be moved/sized.
    '-----------------------------------------------------
    Public Sub SizeFormToClient(ByVal frm As System.Windows.Forms.Form)
        With frm
            ' The child is placed at the client's top-left corner and made 5 pixels smaller in
            ' each direction. Example: a client of 800 by 600 gives a child of 795 by 595.
            ' m_objMDIClient must already be set, which happens in the Load handler.
            .Location = New System.Drawing.Point(0, 0)
            .Size = New System.Drawing.Size(m_objMDIClient.Size.Width - 5, m_objMDIClient.Size.Height - 5)
        End With
    End Sub

#End Region

#Region " Close Handler "
    'SEPARATION --------------------------------------
    ' Close Handler
    '--------------------------------------------------

    ' MainForm.Closing
    ' 
    '--------------------------------------------------
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Every close of the main window, File > Exit included, asks for confirmation; answering
        ' No cancels the close and nothing is saved.
        If MessageBox.Show("Would you like to exit the Tournament Pairing Program?", "Tournament Pairing Program", _
                MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            e.Cancel = True ' Force this form to stay open
        Else
            Try
                Dim objRegGARMEREX As RegistryKey
                Dim objReg As RegistryKey
                Dim wsTmp As FormWindowState
                Dim szKeyString As String

                ' Opened writable and created when missing, at the same path and per-executable
                ' subkey that SetupForm reads.
                objRegGARMEREX = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\ELDETIA\Tournament Pairing Program", True)
                If objRegGARMEREX Is Nothing Then
                    objRegGARMEREX = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\ELDETIA\Tournament Pairing Program")
                End If

                szKeyString = System.IO.Path.GetFileName(System.Reflection.Assembly.GetExecutingAssembly().Location)

                objReg = objRegGARMEREX.OpenSubKey(szKeyString, True)

                If objReg Is Nothing Then
                    objReg = objRegGARMEREX.CreateSubKey(szKeyString)
                End If

                wsTmp = Me.WindowState
                ' A minimized window is saved as Maximized, so the program is never restored into
                ' a minimized state.
                If wsTmp = FormWindowState.Minimized Then wsTmp = FormWindowState.Maximized
                objReg.SetValue("UIWindowState", wsTmp.ToString())

                ' Bounds are saved only for Normal; otherwise any old bounds are deleted. Each
                ' GetValue check is needed because DeleteValue with only a name throws for a value
                ' that does not exist.
                If Me.WindowState = FormWindowState.Normal Then
                    ' Stored as strings, matching the ToString and Convert.ToInt32 round trip in
                    ' SetupForm.
                    objReg.SetValue("UILeft", CType(Me.Left.ToString(), String))
                    objReg.SetValue("UIHeight", CType(Me.Height.ToString(), String))
                    objReg.SetValue("UIWidth", CType(Me.Width.ToString(), String))
                    objReg.SetValue("UITop", CType(Me.Top.ToString(), String))
                Else
                    If Not objReg.GetValue("UILeft") Is Nothing Then objReg.DeleteValue("UILeft")
                    If Not objReg.GetValue("UIHeight") Is Nothing Then objReg.DeleteValue("UIHeight")
                    If Not objReg.GetValue("UIWidth") Is Nothing Then objReg.DeleteValue("UIWidth")
                    If Not objReg.GetValue("UITop") Is Nothing Then objReg.DeleteValue("UITop")
                End If

                ' Saved through the property, so the stored value is g_objAssistant.UseAssistant
                ' at exit, read back by SetupForm's Convert.ToBoolean.
                objReg.SetValue("ShowAssistant", ShowAssistant)

                objReg.Close()
                objRegGARMEREX.Close()
            Catch
                ' A user without rights to write the machine-wide key still exits; the window
                ' settings are then not saved.
            Finally

            End Try
        End If
    End Sub

#End Region


    Private Sub frmMain_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
        ' The event counts as handled only when ShowContextHelp reports that it showed help for
        ' this form.
        hlpevent.Handled = g_objHelp.ShowContextHelp(Me)
        Application.DoEvents()
    End Sub

    Private Sub mnuTournamentPreferencesCardMatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTournamentPreferencesCardMatch.Click
        Dim frmCard As frmScoringCardMatchSetup
        frmCard = New frmScoringCardMatchSetup()
        GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frmCard, True, Me)
    End Sub

    Private Sub mnuScoringMatchExtraHoles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScoringMatchExtraHoles.Click
        Dim frmPlayoff As frmMatchPlayoffHoles
        frmPlayoff = New frmMatchPlayoffHoles

        ' Unlike the other menu handlers, this one calls the fully qualified SetupMDIChildForm and
        ' passes this form explicitly.
        If frmPlayoff.LoadedOK Then
            GARMEREX.Infrastructure.Utilities.Forms.SetupMDIChildForm(frmPlayoff, Me)
        Else
            frmPlayoff.Close()
            frmPlayoff.Dispose()

            MessageBox.Show("There are no match play, round robin or league play groupings in this tournament.", "Tournament Pairing Program", _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub mnuTournamentExportFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTournamentExportFile.Click
        ' The three export items differ only in the export mode they pass, and none exports
        ' without an open tournament.
        If Not g_objTournament Is Nothing Then
            CTournamentImportExport.TournamentExport(CTournamentImportExport.ExportMode.File)
        End If
    End Sub

    Private Sub mnuTournamentExportGARMEREX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTournamentExportGARMEREX.Click
        If Not g_objTournament Is Nothing Then
            ' Same guard as the file export, with the mode that sends the tournament to the
            ' association.
            CTournamentImportExport.TournamentExport(CTournamentImportExport.ExportMode.ToGARMEREX)
        End If
    End Sub

    Private Sub mnuTournamentExportFTP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTournamentExportFTP.Click
        If Not g_objTournament Is Nothing Then
            ' Same guard as the file export, with the server mode.
            CTournamentImportExport.TournamentExport(CTournamentImportExport.ExportMode.ToServer)
        End If
    End Sub

    Private Sub sbMain_DrawItem(ByVal sender As System.Object, ByVal sbdevent As System.Windows.Forms.StatusBarDrawItemEventArgs) Handles sbMain.DrawItem
        ' Only panel 0 is drawn here: a fixed help prompt in red, centred both ways within the
        ' panel's bounds.
        If sbdevent.Index = 0 Then
            Dim sf As New System.Drawing.StringFormat
            Dim rc As System.Drawing.RectangleF
            Dim szText As String
            rc = New RectangleF(sbdevent.Bounds.X, sbdevent.Bounds.Y, sbdevent.Bounds.Width, sbdevent.Bounds.Height)
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            szText = "Press F1 for Help"
            sbdevent.Graphics.DrawString(szText, sbMain.Font, New System.Drawing.SolidBrush(System.Drawing.Color.Red), rc, sf)
        End If
    End Sub


    Private Sub mnuHelpAssistant_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAssistant.Click
        ' Toggling through the property updates g_objAssistant and the menu caption together.
        ShowAssistant = Not ShowAssistant
    End Sub

    Private Sub mnuTournamentPreferencesCart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTournamentPreferencesCart.Click
        Dim frmCart As frmPreferencesCart
        frmCart = New frmPreferencesCart()
        GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frmCart, True, Me)
    End Sub

    Private Sub mnuPlayerTournamentCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlayerTournamentCopy.Click

        ' As in the EO add handler, pending messages are processed before the form is built.
        Application.DoEvents()

        Dim frmTmp As frmTPlayerCopy
        frmTmp = New frmTPlayerCopy()
        ' A False LoadedOK is reported as no other tournament matching this tournament's gender.
        If frmTmp.LoadedOK Then
            SetupMDIChildForm(frmTmp)
        Else
            frmTmp.Close()
            frmTmp.Dispose()
            MessageBox.Show("There are no existing tournaments available that match the gender of this tournament.", "Tournament Pairing Program", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    Private Sub mnuHelpDemo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpDemo.Click

        ' The demo address comes from application configuration. When StringEmpty reports it empty
        ' nothing happens; otherwise Process.Start hands the string to the shell, and any failure
        ' is ignored.
        Dim szURLApp As String = System.Configuration.ConfigurationSettings.AppSettings.Item("GARMEREX.TPP.UI.DemoHTTP")
        If Not StringEmpty(szURLApp) Then
            Try
                Process.Start(szURLApp)
            Catch ex As Exception
            End Try
        End If

    End Sub

    ' mnuTournamentPreferencesPairings_Click
    ' Choose pairing start time preference
    '-----------------------------------------------------
    Private Sub mnuTournamentPreferencesPairings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTournamentPreferencesPairings.Click

        Dim setupPairings As frmPreferencesPairings

        setupPairings = New frmPreferencesPairings()
        GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(setupPairings, True, Me)

    End Sub


    Private Sub mnuTeamRapid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTeamRapid.Click
        Application.DoEvents()
        Dim frmTmp As frmTeamRapidEntry
        frmTmp = New frmTeamRapidEntry()
        ' A False LoadedOK sends the user to the Create/Remove Teams option, where rapid team
        ' entry is turned on.
        If frmTmp.LoadedOK Then
            SetupMDIChildForm(frmTmp)
        Else
            frmTmp.Close()
            frmTmp.Dispose()
            MessageBox.Show( _
                "Please select Create/Remove Teams and then select option Rapid Team Entry from the drop down menu to activate Team Rapid Entry. ", "Tournament Pairing Program", _
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub
End Class
