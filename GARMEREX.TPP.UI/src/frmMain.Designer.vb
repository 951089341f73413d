Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuTeamRapid As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTeamSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournamentPreferencesPairings As System.Windows.Forms.MenuItem
    Friend WithEvents lblUpdate As System.Windows.Forms.Label
    Friend WithEvents mnu3rdParty As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpDemo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayerTournamentCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournamentPreferencesCart As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpAssistant As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents sspnlHelp As System.Windows.Forms.StatusBarPanel
    Friend WithEvents mnuTournamentExportFTP As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournamentExportGARMEREX As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournamentExportFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayerTournamentOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayerAdvancedAdd As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayerTournamentSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScoringMatchExtraHoles As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournamentPreferencesCardMatch As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournamentImport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournamentPreferencesClubNumber As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReportImportWeb As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournament As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReportMenu As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayer As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayerMaster As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayerMasterEntry As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayerMasterManagement As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayerTournamentEO As System.Windows.Forms.MenuItem
    Friend WithEvents munReportImport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayerTournamentMaster As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayerTournamentOptionsExempt As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayerAdvancedAddRapid As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayerTournamentOptionsCartCaddie As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayerMasterCartCaddie As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayerTournamentOptionsSkins As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayerTournamentManagement As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayerTournamentUpdate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayerTournamentUpdateEO As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayerAdvancedAddGuest As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayerTournamentSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTeam As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReportExport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTeamCreate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFlight As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFlightCreate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFlightCreatePlayer As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFlightCreateTeam As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournamentCreate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournamentSelect As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournamentEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournamentSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournamentEditBasic As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournamentEditNet As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournamentEditPoints As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReportSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCourse As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCourseManagement As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCourseHole As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCourseSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents sbMain As GARMEREX.Infrastructure.Controls.GARMEREXProgressStatusBar
    Friend WithEvents sbpnlTournament As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpnlPlayers As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpnlProgressMessage As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpnlProgressBar As GARMEREX.Infrastructure.Controls.GARMEREXProgressPanel
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpContents As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpIndex As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournamentPreferencesInternet As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpSearch As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTeamRename As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFlightRename As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFlightSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTeamSkins As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayerTournamentOptionsSub As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFlightManagement As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTeamManagement As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTeamSep3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTeamCH As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPairingReassignMatchScores As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPairing As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPairingCreate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPairingRemove As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPairingSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPairingMgmt As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPairingReassign As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPairingSep3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPairingMatch As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPairingSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournamentEditSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPairingMatchRemove As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPairingRRDist As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournamentVariable As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPairingReassignMatch As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScoring As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScoringEnterScores As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScoringSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScoringMatch As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScoringCut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournamentExport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournamentSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents hlp As System.Windows.Forms.HelpProvider
    Friend WithEvents mnuTournamentPreferences As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournamentSep3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournamentPreferencesOptional As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournamentEditUse18 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTournamentEditShotgun As System.Windows.Forms.MenuItem

    Private components As System.ComponentModel.IContainer

    ' Dispose
    '--------------------------------------------------
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' InitializeComponent
    ' - Required method for Designer support - do not 
    '   modify the contents of this method with the
    '   code editor.
    '--------------------------------------------------
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.mnuMain = New System.Windows.Forms.MainMenu()
        Me.mnuTournament = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentCreate = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentSelect = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentEdit = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentEditBasic = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentEditNet = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentEditPoints = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentVariable = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentEditSep1 = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentEditShotgun = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentEditUse18 = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentSep1 = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentImport = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentExport = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentExportFile = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentExportGARMEREX = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentExportFTP = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentSep2 = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentPreferences = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentPreferencesOptional = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentPreferencesInternet = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentPreferencesClubNumber = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentPreferencesCardMatch = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentPreferencesCart = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentPreferencesPairings = New System.Windows.Forms.MenuItem()
        Me.mnuTournamentSep3 = New System.Windows.Forms.MenuItem()
        Me.mnuFileExit = New System.Windows.Forms.MenuItem()
        Me.mnuCourse = New System.Windows.Forms.MenuItem()
        Me.mnuCourseManagement = New System.Windows.Forms.MenuItem()
        Me.mnuCourseSep1 = New System.Windows.Forms.MenuItem()
        Me.mnuCourseHole = New System.Windows.Forms.MenuItem()
        Me.mnuPlayer = New System.Windows.Forms.MenuItem()
        Me.mnuPlayerTournamentEO = New System.Windows.Forms.MenuItem()
        Me.mnuPlayerTournamentMaster = New System.Windows.Forms.MenuItem()
        Me.mnuPlayerTournamentCopy = New System.Windows.Forms.MenuItem()
        Me.mnuPlayerAdvancedAdd = New System.Windows.Forms.MenuItem()
        Me.mnuPlayerAdvancedAddRapid = New System.Windows.Forms.MenuItem()
        Me.mnuPlayerAdvancedAddGuest = New System.Windows.Forms.MenuItem()
        Me.mnuPlayerTournamentSep1 = New System.Windows.Forms.MenuItem()
        Me.mnuPlayerTournamentManagement = New System.Windows.Forms.MenuItem()
        Me.mnuPlayerTournamentOptionsSub = New System.Windows.Forms.MenuItem()
        Me.mnuPlayerTournamentOptions = New System.Windows.Forms.MenuItem()
        Me.mnuPlayerTournamentOptionsExempt = New System.Windows.Forms.MenuItem()
        Me.mnuPlayerTournamentOptionsCartCaddie = New System.Windows.Forms.MenuItem()
        Me.mnuPlayerTournamentOptionsSkins = New System.Windows.Forms.MenuItem()
        Me.mnuPlayerTournamentUpdate = New System.Windows.Forms.MenuItem()
        Me.mnuPlayerTournamentUpdateEO = New System.Windows.Forms.MenuItem()
        Me.mnuPlayerTournamentSep2 = New System.Windows.Forms.MenuItem()
        Me.mnuPlayerMaster = New System.Windows.Forms.MenuItem()
        Me.mnuPlayerMasterManagement = New System.Windows.Forms.MenuItem()
        Me.mnuPlayerMasterEntry = New System.Windows.Forms.MenuItem()
        Me.mnuPlayerMasterCartCaddie = New System.Windows.Forms.MenuItem()
        Me.mnuTeam = New System.Windows.Forms.MenuItem()
        Me.mnuTeamCreate = New System.Windows.Forms.MenuItem()
        Me.mnuTeamManagement = New System.Windows.Forms.MenuItem()
        Me.mnuTeamSep3 = New System.Windows.Forms.MenuItem()
        Me.mnuTeamCH = New System.Windows.Forms.MenuItem()
        Me.mnuTeamSkins = New System.Windows.Forms.MenuItem()
        Me.mnuTeamRename = New System.Windows.Forms.MenuItem()
        Me.mnuFlight = New System.Windows.Forms.MenuItem()
        Me.mnuFlightCreate = New System.Windows.Forms.MenuItem()
        Me.mnuFlightCreatePlayer = New System.Windows.Forms.MenuItem()
        Me.mnuFlightCreateTeam = New System.Windows.Forms.MenuItem()
        Me.mnuFlightManagement = New System.Windows.Forms.MenuItem()
        Me.mnuFlightSep1 = New System.Windows.Forms.MenuItem()
        Me.mnuFlightRename = New System.Windows.Forms.MenuItem()
        Me.mnuPairing = New System.Windows.Forms.MenuItem()
        Me.mnuPairingCreate = New System.Windows.Forms.MenuItem()
        Me.mnuPairingRemove = New System.Windows.Forms.MenuItem()
        Me.mnuPairingSep1 = New System.Windows.Forms.MenuItem()
        Me.mnuPairingMatch = New System.Windows.Forms.MenuItem()
        Me.mnuPairingMatchRemove = New System.Windows.Forms.MenuItem()
        Me.mnuPairingReassignMatch = New System.Windows.Forms.MenuItem()
        Me.mnuPairingReassignMatchScores = New System.Windows.Forms.MenuItem()
        Me.mnuPairingSep2 = New System.Windows.Forms.MenuItem()
        Me.mnuPairingMgmt = New System.Windows.Forms.MenuItem()
        Me.mnuPairingReassign = New System.Windows.Forms.MenuItem()
        Me.mnuPairingSep3 = New System.Windows.Forms.MenuItem()
        Me.mnuPairingRRDist = New System.Windows.Forms.MenuItem()
        Me.mnuScoring = New System.Windows.Forms.MenuItem()
        Me.mnuScoringEnterScores = New System.Windows.Forms.MenuItem()
        Me.mnuScoringCut = New System.Windows.Forms.MenuItem()
        Me.mnuScoringSep1 = New System.Windows.Forms.MenuItem()
        Me.mnuScoringMatch = New System.Windows.Forms.MenuItem()
        Me.mnuScoringMatchExtraHoles = New System.Windows.Forms.MenuItem()
        Me.mnuReport = New System.Windows.Forms.MenuItem()
        Me.mnuReportMenu = New System.Windows.Forms.MenuItem()
        Me.mnuReportSep1 = New System.Windows.Forms.MenuItem()
        Me.mnuReportExport = New System.Windows.Forms.MenuItem()
        Me.munReportImport = New System.Windows.Forms.MenuItem()
        Me.mnuReportImportWeb = New System.Windows.Forms.MenuItem()
        Me.mnu3rdParty = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.mnuHelpContents = New System.Windows.Forms.MenuItem()
        Me.mnuHelpIndex = New System.Windows.Forms.MenuItem()
        Me.mnuHelpSearch = New System.Windows.Forms.MenuItem()
        Me.mnuHelpDemo = New System.Windows.Forms.MenuItem()
        Me.mnuHelpSep1 = New System.Windows.Forms.MenuItem()
        Me.mnuHelpAssistant = New System.Windows.Forms.MenuItem()
        Me.mnuHelpSep2 = New System.Windows.Forms.MenuItem()
        Me.mnuHelpAbout = New System.Windows.Forms.MenuItem()
        Me.sbMain = New GARMEREX.Infrastructure.Controls.GARMEREXProgressStatusBar()
        Me.sspnlHelp = New System.Windows.Forms.StatusBarPanel()
        Me.sbpnlTournament = New System.Windows.Forms.StatusBarPanel()
        Me.sbpnlPlayers = New System.Windows.Forms.StatusBarPanel()
        Me.sbpnlProgressMessage = New System.Windows.Forms.StatusBarPanel()
        Me.sbpnlProgressBar = New GARMEREX.Infrastructure.Controls.GARMEREXProgressPanel()
        Me.hlp = New System.Windows.Forms.HelpProvider()
        Me.lblUpdate = New System.Windows.Forms.Label()
        Me.mnuTeamSep2 = New System.Windows.Forms.MenuItem()
        Me.mnuTeamRapid = New System.Windows.Forms.MenuItem()
        CType(Me.sspnlHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpnlTournament, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpnlPlayers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpnlProgressMessage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpnlProgressBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTournament, Me.mnuCourse, Me.mnuPlayer, Me.mnuTeam, Me.mnuFlight, Me.mnuPairing, Me.mnuScoring, Me.mnuReport, Me.mnu3rdParty, Me.mnuHelp})
        '
        'mnuTournament
        '
        Me.mnuTournament.Index = 0
        Me.mnuTournament.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTournamentCreate, Me.mnuTournamentSelect, Me.mnuTournamentEdit, Me.mnuTournamentSep1, Me.mnuTournamentImport, Me.mnuTournamentExport, Me.mnuTournamentSep2, Me.mnuTournamentPreferences, Me.mnuTournamentSep3, Me.mnuFileExit})
        Me.mnuTournament.Text = "&Tournament"
        '
        'mnuTournamentCreate
        '
        Me.mnuTournamentCreate.Index = 0
        Me.mnuTournamentCreate.Text = "Create New Tournament"
        '
        'mnuTournamentSelect
        '
        Me.mnuTournamentSelect.Index = 1
        Me.mnuTournamentSelect.Text = "Select/Delete Tournament"
        '
        'mnuTournamentEdit
        '
        Me.mnuTournamentEdit.Index = 2
        Me.mnuTournamentEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTournamentEditBasic, Me.mnuTournamentEditNet, Me.mnuTournamentEditPoints, Me.mnuTournamentVariable, Me.mnuTournamentEditSep1, Me.mnuTournamentEditShotgun, Me.mnuTournamentEditUse18})
        Me.mnuTournamentEdit.Text = "Edit Tournament"
        '
        'mnuTournamentEditBasic
        '
        Me.mnuTournamentEditBasic.Index = 0
        Me.mnuTournamentEditBasic.Text = "Basic Setup"
        '
        'mnuTournamentEditNet
        '
        Me.mnuTournamentEditNet.Index = 1
        Me.mnuTournamentEditNet.Text = "Net Information"
        '
        'mnuTournamentEditPoints
        '
        Me.mnuTournamentEditPoints.Index = 2
        Me.mnuTournamentEditPoints.Text = "Points"
        '
        'mnuTournamentVariable
        '
        Me.mnuTournamentVariable.Index = 3
        Me.mnuTournamentVariable.Text = "Variable Best Ball"
        '
        'mnuTournamentEditSep1
        '
        Me.mnuTournamentEditSep1.Index = 4
        Me.mnuTournamentEditSep1.Text = "-"
        '
        'mnuTournamentEditShotgun
        '
        Me.mnuTournamentEditShotgun.Index = 5
        Me.mnuTournamentEditShotgun.Text = "Shotgun First Group ""A"""
        '
        'mnuTournamentEditUse18
        '
        Me.mnuTournamentEditUse18.Index = 6
        Me.mnuTournamentEditUse18.Text = "Use 18 Hole CH for 9 Hole Rounds"
        '
        'mnuTournamentSep1
        '
        Me.mnuTournamentSep1.Index = 3
        Me.mnuTournamentSep1.Text = "-"
        '
        'mnuTournamentImport
        '
        Me.mnuTournamentImport.Index = 4
        Me.mnuTournamentImport.Text = "Import Tournament"
        '
        'mnuTournamentExport
        '
        Me.mnuTournamentExport.Index = 5
        Me.mnuTournamentExport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTournamentExportFile, Me.mnuTournamentExportGARMEREX, Me.mnuTournamentExportFTP})
        Me.mnuTournamentExport.Text = "Export Tournament"
        '
        'mnuTournamentExportFile
        '
        Me.mnuTournamentExportFile.Index = 0
        Me.mnuTournamentExportFile.Text = "To Local File"
        '
        'mnuTournamentExportGARMEREX
        '
        Me.mnuTournamentExportGARMEREX.Index = 1
        Me.mnuTournamentExportGARMEREX.Text = "To GARMEREX Server"
        '
        'mnuTournamentExportFTP
        '
        Me.mnuTournamentExportFTP.Index = 2
        Me.mnuTournamentExportFTP.Text = "To Another FTP Server"
        '
        'mnuTournamentSep2
        '
        Me.mnuTournamentSep2.Index = 6
        Me.mnuTournamentSep2.Text = "-"
        '
        'mnuTournamentPreferences
        '
        Me.mnuTournamentPreferences.Index = 7
        Me.mnuTournamentPreferences.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTournamentPreferencesOptional, Me.mnuTournamentPreferencesInternet, Me.mnuTournamentPreferencesClubNumber, Me.mnuTournamentPreferencesCardMatch, Me.mnuTournamentPreferencesCart, Me.mnuTournamentPreferencesPairings})
        Me.mnuTournamentPreferences.Text = "Preferences"
        '
        'mnuTournamentPreferencesOptional
        '
        Me.mnuTournamentPreferencesOptional.Index = 0
        Me.mnuTournamentPreferencesOptional.Text = "Optional Field Setup"
        '
        'mnuTournamentPreferencesInternet
        '
        Me.mnuTournamentPreferencesInternet.Index = 1
        Me.mnuTournamentPreferencesInternet.Text = "Configure Internet Connection Method"
        '
        'mnuTournamentPreferencesClubNumber
        '
        Me.mnuTournamentPreferencesClubNumber.Index = 2
        Me.mnuTournamentPreferencesClubNumber.Text = "Setup Association/Club Number"
        '
        'mnuTournamentPreferencesCardMatch
        '
        Me.mnuTournamentPreferencesCardMatch.Index = 3
        Me.mnuTournamentPreferencesCardMatch.Text = "Card Match Method"
        '
        'mnuTournamentPreferencesCart
        '
        Me.mnuTournamentPreferencesCart.Index = 4
        Me.mnuTournamentPreferencesCart.Text = "Cart/Caddie Assignment"
        '
        'mnuTournamentPreferencesPairings
        '
        Me.mnuTournamentPreferencesPairings.Index = 5
        Me.mnuTournamentPreferencesPairings.Text = "Pairing Starting Times"
        '
        'mnuTournamentSep3
        '
        Me.mnuTournamentSep3.Index = 8
        Me.mnuTournamentSep3.Text = "-"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Index = 9
        Me.mnuFileExit.Text = "E&xit"
        '
        'mnuCourse
        '
        Me.mnuCourse.Index = 1
        Me.mnuCourse.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCourseManagement, Me.mnuCourseSep1, Me.mnuCourseHole})
        Me.mnuCourse.Text = "&Course"
        '
        'mnuCourseManagement
        '
        Me.mnuCourseManagement.Index = 0
        Me.mnuCourseManagement.Text = "Management"
        '
        'mnuCourseSep1
        '
        Me.mnuCourseSep1.Index = 1
        Me.mnuCourseSep1.Text = "-"
        '
        'mnuCourseHole
        '
        Me.mnuCourseHole.Index = 2
        Me.mnuCourseHole.Text = "Hole Locations"
        '
        'mnuPlayer
        '
        Me.mnuPlayer.Index = 2
        Me.mnuPlayer.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPlayerTournamentEO, Me.mnuPlayerTournamentMaster, Me.mnuPlayerTournamentCopy, Me.mnuPlayerAdvancedAdd, Me.mnuPlayerTournamentSep1, Me.mnuPlayerTournamentManagement, Me.mnuPlayerTournamentOptionsSub, Me.mnuPlayerTournamentOptions, Me.mnuPlayerTournamentUpdate, Me.mnuPlayerTournamentSep2, Me.mnuPlayerMaster})
        Me.mnuPlayer.Text = "&Players"
        '
        'mnuPlayerTournamentEO
        '
        Me.mnuPlayerTournamentEO.Index = 0
        Me.mnuPlayerTournamentEO.Text = "Add/Remove Players from GARMEREX Handicap Program"
        '
        'mnuPlayerTournamentMaster
        '
        Me.mnuPlayerTournamentMaster.Index = 1
        Me.mnuPlayerTournamentMaster.Text = "Add/Remove Players from Master Player List"
        '
        'mnuPlayerTournamentCopy
        '
        Me.mnuPlayerTournamentCopy.Index = 2
        Me.mnuPlayerTournamentCopy.Text = "Copy Players from Existing Tournament"
        '
        'mnuPlayerAdvancedAdd
        '
        Me.mnuPlayerAdvancedAdd.Index = 3
        Me.mnuPlayerAdvancedAdd.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPlayerAdvancedAddRapid, Me.mnuPlayerAdvancedAddGuest})
        Me.mnuPlayerAdvancedAdd.Text = "Other Add/Remove Player Options"
        '
        'mnuPlayerAdvancedAddRapid
        '
        Me.mnuPlayerAdvancedAddRapid.Index = 0
        Me.mnuPlayerAdvancedAddRapid.Text = "Rapid Member Entry"
        '
        'mnuPlayerAdvancedAddGuest
        '
        Me.mnuPlayerAdvancedAddGuest.Index = 1
        Me.mnuPlayerAdvancedAddGuest.Text = "Manual (Guest) Entry"
        '
        'mnuPlayerTournamentSep1
        '
        Me.mnuPlayerTournamentSep1.Index = 4
        Me.mnuPlayerTournamentSep1.Text = "-"
        '
        'mnuPlayerTournamentManagement
        '
        Me.mnuPlayerTournamentManagement.Index = 5
        Me.mnuPlayerTournamentManagement.Text = "Tournament Player Management"
        '
        'mnuPlayerTournamentOptionsSub
        '
        Me.mnuPlayerTournamentOptionsSub.Index = 6
        Me.mnuPlayerTournamentOptionsSub.Text = "Substitute Players"
        '
        'mnuPlayerTournamentOptions
        '
        Me.mnuPlayerTournamentOptions.Index = 7
        Me.mnuPlayerTournamentOptions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPlayerTournamentOptionsExempt, Me.mnuPlayerTournamentOptionsCartCaddie, Me.mnuPlayerTournamentOptionsSkins})
        Me.mnuPlayerTournamentOptions.Text = "Other Tournament Player Options"
        '
        'mnuPlayerTournamentOptionsExempt
        '
        Me.mnuPlayerTournamentOptionsExempt.Index = 0
        Me.mnuPlayerTournamentOptionsExempt.Text = "Set Exempt Players"
        '
        'mnuPlayerTournamentOptionsCartCaddie
        '
        Me.mnuPlayerTournamentOptionsCartCaddie.Index = 1
        Me.mnuPlayerTournamentOptionsCartCaddie.Text = "Assign Players to Carts/Caddies"
        '
        'mnuPlayerTournamentOptionsSkins
        '
        Me.mnuPlayerTournamentOptionsSkins.Index = 2
        Me.mnuPlayerTournamentOptionsSkins.Text = "Assign Players for Skins"
        '
        'mnuPlayerTournamentUpdate
        '
        Me.mnuPlayerTournamentUpdate.Index = 8
        Me.mnuPlayerTournamentUpdate.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPlayerTournamentUpdateEO})
        Me.mnuPlayerTournamentUpdate.Text = "Update Handicap Indexes"
        '
        'mnuPlayerTournamentUpdateEO
        '
        Me.mnuPlayerTournamentUpdateEO.Index = 0
        Me.mnuPlayerTournamentUpdateEO.Text = "via GARMEREX Handicap Program (Members)"
        '
        'mnuPlayerTournamentSep2
        '
        Me.mnuPlayerTournamentSep2.Index = 9
        Me.mnuPlayerTournamentSep2.Text = "-"
        '
        'mnuPlayerMaster
        '
        Me.mnuPlayerMaster.Index = 10
        Me.mnuPlayerMaster.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPlayerMasterManagement, Me.mnuPlayerMasterEntry, Me.mnuPlayerMasterCartCaddie})
        Me.mnuPlayerMaster.Text = "Master Player List Options"
        '
        'mnuPlayerMasterManagement
        '
        Me.mnuPlayerMasterManagement.Index = 0
        Me.mnuPlayerMasterManagement.Text = "Management"
        '
        'mnuPlayerMasterEntry
        '
        Me.mnuPlayerMasterEntry.Index = 1
        Me.mnuPlayerMasterEntry.Text = "Rapid Entry"
        '
        'mnuPlayerMasterCartCaddie
        '
        Me.mnuPlayerMasterCartCaddie.Index = 2
        Me.mnuPlayerMasterCartCaddie.Text = "Assign Players to Carts/Caddies"
        '
        'mnuTeam
        '
        Me.mnuTeam.Index = 3
        Me.mnuTeam.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTeamCreate, Me.mnuTeamManagement, Me.mnuTeamSep3, Me.mnuTeamCH, Me.mnuTeamSkins, Me.mnuTeamRename, Me.mnuTeamSep2, Me.mnuTeamRapid})
        Me.mnuTeam.Text = "T&eams"
        '
        'mnuTeamCreate
        '
        Me.mnuTeamCreate.Index = 0
        Me.mnuTeamCreate.Text = "Create/Remove Teams"
        '
        'mnuTeamManagement
        '
        Me.mnuTeamManagement.Index = 1
        Me.mnuTeamManagement.Text = "Management"
        '
        'mnuTeamSep3
        '
        Me.mnuTeamSep3.Index = 2
        Me.mnuTeamSep3.Text = "-"
        '
        'mnuTeamCH
        '
        Me.mnuTeamCH.Index = 3
        Me.mnuTeamCH.Text = "Team Settings"
        '
        'mnuTeamSkins
        '
        Me.mnuTeamSkins.Index = 4
        Me.mnuTeamSkins.Text = "Assign Teams for Skins"
        '
        'mnuTeamRename
        '
        Me.mnuTeamRename.Index = 5
        Me.mnuTeamRename.Text = "Rename Teams"
        '
        'mnuFlight
        '
        Me.mnuFlight.Index = 4
        Me.mnuFlight.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFlightCreate, Me.mnuFlightManagement, Me.mnuFlightSep1, Me.mnuFlightRename})
        Me.mnuFlight.Text = "&Flights"
        '
        'mnuFlightCreate
        '
        Me.mnuFlightCreate.Index = 0
        Me.mnuFlightCreate.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFlightCreatePlayer, Me.mnuFlightCreateTeam})
        Me.mnuFlightCreate.Text = "Create/Remove Flights"
        '
        'mnuFlightCreatePlayer
        '
        Me.mnuFlightCreatePlayer.Index = 0
        Me.mnuFlightCreatePlayer.Text = "Players"
        '
        'mnuFlightCreateTeam
        '
        Me.mnuFlightCreateTeam.Index = 1
        Me.mnuFlightCreateTeam.Text = "Teams"
        '
        'mnuFlightManagement
        '
        Me.mnuFlightManagement.Index = 1
        Me.mnuFlightManagement.Text = "Management"
        '
        'mnuFlightSep1
        '
        Me.mnuFlightSep1.Index = 2
        Me.mnuFlightSep1.Text = "-"
        '
        'mnuFlightRename
        '
        Me.mnuFlightRename.Index = 3
        Me.mnuFlightRename.Text = "Rename Flights"
        '
        'mnuPairing
        '
        Me.mnuPairing.Index = 5
        Me.mnuPairing.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPairingCreate, Me.mnuPairingRemove, Me.mnuPairingSep1, Me.mnuPairingMatch, Me.mnuPairingMatchRemove, Me.mnuPairingReassignMatch, Me.mnuPairingReassignMatchScores, Me.mnuPairingSep2, Me.mnuPairingMgmt, Me.mnuPairingReassign, Me.mnuPairingSep3, Me.mnuPairingRRDist})
        Me.mnuPairing.Text = "P&airings"
        '
        'mnuPairingCreate
        '
        Me.mnuPairingCreate.Index = 0
        Me.mnuPairingCreate.Text = "Create Stroke Play Pairings"
        '
        'mnuPairingRemove
        '
        Me.mnuPairingRemove.Index = 1
        Me.mnuPairingRemove.Text = "Remove Stroke Play Pairings"
        '
        'mnuPairingSep1
        '
        Me.mnuPairingSep1.Index = 2
        Me.mnuPairingSep1.Text = "-"
        '
        'mnuPairingMatch
        '
        Me.mnuPairingMatch.Index = 3
        Me.mnuPairingMatch.Text = "Create Matches and Pairings"
        '
        'mnuPairingMatchRemove
        '
        Me.mnuPairingMatchRemove.Index = 4
        Me.mnuPairingMatchRemove.Text = "Remove Matches and Pairings"
        '
        'mnuPairingReassignMatch
        '
        Me.mnuPairingReassignMatch.Index = 5
        Me.mnuPairingReassignMatch.Text = "Reassign Match Starting Times"
        '
        'mnuPairingReassignMatchScores
        '
        Me.mnuPairingReassignMatchScores.Index = 6
        Me.mnuPairingReassignMatchScores.Text = "Reassign Match Qualifying Scores"
        '
        'mnuPairingSep2
        '
        Me.mnuPairingSep2.Index = 7
        Me.mnuPairingSep2.Text = "-"
        '
        'mnuPairingMgmt
        '
        Me.mnuPairingMgmt.Index = 8
        Me.mnuPairingMgmt.Text = "Management"
        '
        'mnuPairingReassign
        '
        Me.mnuPairingReassign.Index = 9
        Me.mnuPairingReassign.Text = "Reassign Starting Times"
        '
        'mnuPairingSep3
        '
        Me.mnuPairingSep3.Index = 10
        Me.mnuPairingSep3.Text = "-"
        '
        'mnuPairingRRDist
        '
        Me.mnuPairingRRDist.Index = 11
        Me.mnuPairingRRDist.Text = "Round Robin / League Play Distribution Management"
        '
        'mnuScoring
        '
        Me.mnuScoring.Index = 6
        Me.mnuScoring.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuScoringEnterScores, Me.mnuScoringCut, Me.mnuScoringSep1, Me.mnuScoringMatch, Me.mnuScoringMatchExtraHoles})
        Me.mnuScoring.Text = "&Scoring"
        '
        'mnuScoringEnterScores
        '
        Me.mnuScoringEnterScores.Index = 0
        Me.mnuScoringEnterScores.Text = "Stroke Play Scoring"
        '
        'mnuScoringCut
        '
        Me.mnuScoringCut.Index = 1
        Me.mnuScoringCut.Text = "Stroke Play Cut"
        '
        'mnuScoringSep1
        '
        Me.mnuScoringSep1.Index = 2
        Me.mnuScoringSep1.Text = "-"
        '
        'mnuScoringMatch
        '
        Me.mnuScoringMatch.Index = 3
        Me.mnuScoringMatch.Text = "Match Play Scoring"
        '
        'mnuScoringMatchExtraHoles
        '
        Me.mnuScoringMatchExtraHoles.Index = 4
        Me.mnuScoringMatchExtraHoles.Text = "Match Play Extra Hole Assignments"
        '
        'mnuReport
        '
        Me.mnuReport.Index = 7
        Me.mnuReport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuReportMenu, Me.mnuReportSep1, Me.mnuReportExport, Me.munReportImport, Me.mnuReportImportWeb})
        Me.mnuReport.Text = "&Reports"
        '
        'mnuReportMenu
        '
        Me.mnuReportMenu.Index = 0
        Me.mnuReportMenu.Text = "&Report Menu"
        '
        'mnuReportSep1
        '
        Me.mnuReportSep1.Index = 1
        Me.mnuReportSep1.Text = "-"
        '
        'mnuReportExport
        '
        Me.mnuReportExport.Index = 2
        Me.mnuReportExport.Text = "Export"
        '
        'munReportImport
        '
        Me.munReportImport.Index = 3
        Me.munReportImport.Text = "Import"
        '
        'mnuReportImportWeb
        '
        Me.mnuReportImportWeb.Index = 4
        Me.mnuReportImportWeb.Text = "Import from GARMEREX Server"
        '
        'mnu3rdParty
        '
        Me.mnu3rdParty.Index = 8
        Me.mnu3rdParty.Text = "Other Plug-Ins"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 9
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpContents, Me.mnuHelpIndex, Me.mnuHelpSearch, Me.mnuHelpDemo, Me.mnuHelpSep1, Me.mnuHelpAssistant, Me.mnuHelpSep2, Me.mnuHelpAbout})
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpContents
        '
        Me.mnuHelpContents.Index = 0
        Me.mnuHelpContents.Text = "Contents"
        '
        'mnuHelpIndex
        '
        Me.mnuHelpIndex.Index = 1
        Me.mnuHelpIndex.Text = "Index"
        '
        'mnuHelpSearch
        '
        Me.mnuHelpSearch.Index = 2
        Me.mnuHelpSearch.Text = "Search"
        Me.mnuHelpSearch.Visible = False
        '
        'mnuHelpDemo
        '
        Me.mnuHelpDemo.Index = 3
        Me.mnuHelpDemo.Text = "Online Demonstrations"
        '
        'mnuHelpSep1
        '
        Me.mnuHelpSep1.Index = 4
        Me.mnuHelpSep1.Text = "-"
        '
        'mnuHelpAssistant
        '
        Me.mnuHelpAssistant.Index = 5
        Me.mnuHelpAssistant.Text = "Show Help Messages"
        '
        'mnuHelpSep2
        '
        Me.mnuHelpSep2.Index = 6
        Me.mnuHelpSep2.Text = "-"
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Index = 7
        Me.mnuHelpAbout.Text = "About"
        '
        'sbMain
        '
        Me.sbMain.Location = New System.Drawing.Point(0, 421)
        Me.sbMain.Name = "sbMain"
        Me.sbMain.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sspnlHelp, Me.sbpnlTournament, Me.sbpnlPlayers, Me.sbpnlProgressMessage, Me.sbpnlProgressBar})
        Me.sbMain.ShowPanels = True
        Me.sbMain.Size = New System.Drawing.Size(792, 24)
        Me.sbMain.SizingGrip = False
        Me.sbMain.TabIndex = 1
        '
        'sspnlHelp
        '
        Me.sspnlHelp.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.sspnlHelp.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        Me.sspnlHelp.Text = "Press F1 for Help"
        '
        'sbpnlTournament
        '
        Me.sbpnlTournament.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.sbpnlTournament.Width = 330
        '
        'sbpnlPlayers
        '
        Me.sbpnlPlayers.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        '
        'sbpnlProgressMessage
        '
        Me.sbpnlProgressMessage.Alignment = System.Windows.Forms.HorizontalAlignment.Center
        Me.sbpnlProgressMessage.Width = 170
        '
        'sbpnlProgressBar
        '
        Me.sbpnlProgressBar.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpnlProgressBar.BarBackColor = System.Drawing.Color.Blue
        Me.sbpnlProgressBar.BarForeColor = System.Drawing.Color.White
        Me.sbpnlProgressBar.ShowValue = True
        Me.sbpnlProgressBar.Style = System.Windows.Forms.StatusBarPanelStyle.OwnerDraw
        Me.sbpnlProgressBar.Value = 0
        Me.sbpnlProgressBar.ValueAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.sbpnlProgressBar.Width = 92
        '
        'hlp
        '
        Me.hlp.HelpNamespace = "tpp2004.chm"
        '
        'lblUpdate
        '
        Me.lblUpdate.BackColor = System.Drawing.SystemColors.Control
        Me.lblUpdate.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUpdate.ForeColor = System.Drawing.Color.Red
        Me.lblUpdate.Location = New System.Drawing.Point(0, 401)
        Me.lblUpdate.Name = "lblUpdate"
        Me.lblUpdate.Size = New System.Drawing.Size(792, 20)
        Me.lblUpdate.TabIndex = 3
        Me.lblUpdate.Text = "Please Run Software Updates from the Help Menu!"
        Me.lblUpdate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblUpdate.Visible = False
        '
        'mnuTeamSep2
        '
        Me.mnuTeamSep2.Index = 6
        Me.mnuTeamSep2.Text = "-"
        '
        'mnuTeamRapid
        '
        Me.mnuTeamRapid.Index = 7
        Me.mnuTeamRapid.Text = "Rapid Team Entry"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(792, 445)
        Me.Controls.Add(Me.lblUpdate)
        Me.Controls.Add(Me.sbMain)
        Me.hlp.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Menu = Me.mnuMain
        Me.MinimumSize = New System.Drawing.Size(600, 400)
        Me.Name = "frmMain"
        Me.hlp.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Tournament Pairing Program"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.sspnlHelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpnlTournament, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpnlPlayers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpnlProgressMessage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpnlProgressBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
