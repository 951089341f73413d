' Exposes the host application's global state and main form to plug-ins through the ITPPHost
' interface, and also manages the loaded plug-in list. Most members hand back or call straight
' into shared globals (g_frmMain, g_objTPP, g_objTournament, g_objTPPRE, g_objPlugInList), so
' plug-ins work on the same live objects the host uses, typed as Object where the interface keeps
' host types out of view. Preference and report members convert those Object arguments to host
' types with DirectCast before calling the host's SetupDefaults routines. Members that touch
' g_frmMain need the main form to exist, and ShutdownApplication closes and disposes that form.
Imports GARMEREX.Infrastructure.Reports
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer

Public Class CTPPPlugInHost
    Implements PlugIn.ITPPHost

#Region " ITPPHost implementation "
    ''' <summary>
    ''' Asks every loaded plug-in to close and returns True only if all of them agreed; for example,
    ''' answers True, False, True give False.
    ''' </summary>
    Public Function CloseAllPlugIns() As Boolean
        Dim pi As PlugIn.TPPPlugInServices.AvailablePlugin
        Dim bOK As Boolean = True

        For Each pi In g_objPlugInList
            If (Not pi.Plugin Is Nothing) Then
                ' VB's And does not short-circuit, so Close still runs on every remaining plug-in
                ' after one returns False.
                bOK = bOK And pi.Plugin.Close
                ' The reference is cleared whatever Close answered, so a plug-in that refused to
                ' close still stops receiving TournamentChange notifications.
                pi.Plugin = Nothing
            End If
        Next
        Return bOK
    End Function

    ''' <summary>
    ''' Matches the namespace without regard to case and returns the first match. With no match the
    ''' loop ends and the function returns the default value of AvailablePlugin.
    ''' </summary>
    Public Function FindPluginByNamespace(ByVal szNamespace As String) As PlugIn.TPPPlugInServices.AvailablePlugin
        Dim pi As PlugIn.TPPPlugInServices.AvailablePlugin

        For Each pi In g_objPlugInList
            ' Entries whose Plugin was cleared by CloseAllPlugIns are still in the list and can
            ' still be returned here.
            If (0 = String.Compare(szNamespace, pi.Namespace, True)) Then
                Return pi
            End If
        Next
    End Function

    Public Sub NotifyTournamentChange()
        Dim pi As PlugIn.TPPPlugInServices.AvailablePlugin

        ' Entries cleared by CloseAllPlugIns are skipped, so only plug-ins that are still open get
        ' the notification.
        For Each pi In g_objPlugInList
            If (Not pi.Plugin Is Nothing) Then
                pi.Plugin.TournamentChange()
            End If
        Next
    End Sub

    Public Overloads ReadOnly Property ApplicationPath() As String Implements PlugIn.ITPPHost.ApplicationPath
        Get
            Return g_szAppPath
        End Get
    End Property

    Public Overloads ReadOnly Property ApplicationName() As String Implements PlugIn.ITPPHost.ApplicationName
        Get
            ' The value is set by assigning to the property name, which returns a fixed display
            ' name.
            ApplicationName = "Tournament Pairing Program"
        End Get
    End Property

    Public Overloads ReadOnly Property MainForm() As System.Windows.Forms.Form Implements PlugIn.ITPPHost.MainForm
        Get
            Return g_frmMain
        End Get
    End Property

    Public Overloads ReadOnly Property MainMenu() As System.Windows.Forms.Menu.MenuItemCollection Implements PlugIn.ITPPHost.MainMenu
        Get
            ' The live collection is returned, so items a plug-in adds or removes change the
            ' host's main menu directly.
            Return g_frmMain.mnuMain.MenuItems
        End Get
    End Property

    Public Overloads ReadOnly Property ReportEngine() As Object Implements PlugIn.ITPPHost.ReportEngine
        Get
            Return g_objTPPRE.ReportEngine
        End Get
    End Property

    Public Overloads ReadOnly Property Tournament() As Object Implements PlugIn.ITPPHost.Tournament
        Get
            Return g_objTournament
        End Get
    End Property

    Public Overloads ReadOnly Property TPPEngine() As Object Implements PlugIn.ITPPHost.TPPEngine
        Get
            Return g_objTPP
        End Get
    End Property

    Public Sub SetupShowUpdate(ByVal bShow As Boolean) Implements PlugIn.ITPPHost.SetupShowUpdate
        g_frmMain.ShowUpdate = bShow
    End Sub

    Public Sub SetProgressBar(ByVal Text As String, ByVal Value As Integer) Implements PlugIn.ITPPHost.SetProgressBar
        Call modTPPFunctions.SetProgressBar(Text, Value)
    End Sub

    Public Sub SetupPlayerTeamFlightMenu(ByVal bEnablePlayer As Boolean, ByVal bEnableFlight As Boolean, ByVal bEnableTeam As Boolean, ByVal bEnablePairing As Boolean) Implements PlugIn.ITPPHost.SetupPlayerTeamFlightMenu
        g_frmMain.SetupPlayerTeamFlightMenu(bEnablePlayer, bEnableFlight, bEnableTeam, bEnablePairing)
    End Sub

    Public Sub SetupTournamentDisplay() Implements PlugIn.ITPPHost.SetupTournamentDisplay
        g_frmMain.SetupTournamentDisplay()
    End Sub

    ''' <summary>
    ''' Translates a host menu identifier into the matching main-form menu item. Values with no case
    ''' return Nothing, so callers must check the result before adding items to it.
    ''' </summary>
    Public Function FindMenu(ByVal nItem As PlugIn.TPPHostMenu) As System.Windows.Forms.MenuItem Implements PlugIn.ITPPHost.FindMenu
        Select Case nItem
            Case PlugIn.TPPHostMenu.Course
                Return g_frmMain.mnuCourse
            Case PlugIn.TPPHostMenu.Flight
                Return g_frmMain.mnuFlight
            Case PlugIn.TPPHostMenu.Help
                Return g_frmMain.mnuHelp
            Case PlugIn.TPPHostMenu.MasterPlayer
                Return g_frmMain.mnuPlayerMaster
            Case PlugIn.TPPHostMenu.Pairing
                Return g_frmMain.mnuPairing
            Case PlugIn.TPPHostMenu.Player
                Return g_frmMain.mnuPlayer
            Case PlugIn.TPPHostMenu.Reports
                Return g_frmMain.mnuReport
            Case PlugIn.TPPHostMenu.Scoring
                Return g_frmMain.mnuScoring
            Case PlugIn.TPPHostMenu.Team
                Return g_frmMain.mnuTeam
            Case PlugIn.TPPHostMenu.Tournament
                Return g_frmMain.mnuTournament
            Case PlugIn.TPPHostMenu.PlayerAdvancedAdd
                Return g_frmMain.mnuPlayerAdvancedAdd
            Case PlugIn.TPPHostMenu.PlayerAdvancedMgmt
                Return g_frmMain.mnuPlayerTournamentOptions
            Case PlugIn.TPPHostMenu.PlayerUpdateHandicapIndexes
                Return g_frmMain.mnuPlayerTournamentUpdate
            Case PlugIn.TPPHostMenu.OtherPlugins
                Return g_frmMain.mnu3rdParty
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Each LoadPreferences and SavePreferences overload converts its Object arguments with
    ''' DirectCast. Nothing passes through unchanged, and an object of another type throws
    ''' InvalidCastException before any preference is loaded or saved.
    ''' </summary>
    Public Overloads Sub LoadPreferences(ByVal frm As System.Windows.Forms.Form, Optional ByVal objReport As Object = Nothing) Implements PlugIn.ITPPHost.LoadPreferences
        Call SetupDefaultsLoad(frm, DirectCast(objReport, CReport))
    End Sub

    Public Overloads Sub LoadPreferences(ByVal frm As System.Windows.Forms.Form, ByVal nTournamentID As Integer, Optional ByVal objReport As Object = Nothing) Implements PlugIn.ITPPHost.LoadPreferences
        Call SetupDefaultsLoad(frm, nTournamentID, DirectCast(objReport, CReport))
    End Sub

    Public Overloads Sub LoadPreferences(ByVal frm As System.Windows.Forms.Form, ByVal nTournamentID As Integer, ByVal szGroupName As String) Implements PlugIn.ITPPHost.LoadPreferences
        Call SetupDefaultsLoad(frm, nTournamentID, szGroupName)
    End Sub

    Public Overloads Sub LoadPreferences(ByVal frm As System.Windows.Forms.Form, ByVal szGroupName As String) Implements PlugIn.ITPPHost.LoadPreferences
        Call SetupDefaultsLoad(frm, szGroupName)
    End Sub

    Public Overloads Sub SavePreferences(ByVal frm As System.Windows.Forms.Form, ByVal nTournamentID As Integer, ByVal szGroupName As String, Optional ByVal objTPPPrefList As Object = Nothing) Implements PlugIn.ITPPHost.SavePreferences
        ' The preference list is optional. When it is omitted, SetupDefaultsSave receives Nothing
        ' for it.
        Call SetupDefaultsSave(frm, nTournamentID, szGroupName, DirectCast(objTPPPrefList, TPPPreferences))
    End Sub

    Public Overloads Sub SavePreferences(ByVal frm As System.Windows.Forms.Form, ByVal szGroupName As String, Optional ByVal objTPPPrefList As Object = Nothing) Implements PlugIn.ITPPHost.SavePreferences
        Call SetupDefaultsSave(frm, szGroupName, DirectCast(objTPPPrefList, TPPPreferences))
    End Sub

    Public Overloads Sub SavePreferences(ByVal frm As System.Windows.Forms.Form, Optional ByVal objReport As Object = Nothing, Optional ByVal objTPPPrefList As Object = Nothing) Implements PlugIn.ITPPHost.SavePreferences
        Call SetupDefaultsSave(frm, DirectCast(objReport, CReport), DirectCast(objTPPPrefList, TPPPreferences))
    End Sub

    Public Overloads Sub SavePreferences(ByVal frm As System.Windows.Forms.Form, ByVal nTournamentID As Integer, Optional ByVal objReport As Object = Nothing, Optional ByVal objTPPPrefList As Object = Nothing) Implements PlugIn.ITPPHost.SavePreferences
        Call SetupDefaultsSave(frm, nTournamentID, DirectCast(objReport, CReport), DirectCast(objTPPPrefList, TPPPreferences))
    End Sub

    Public Sub DisplayReport(ByVal objReport As Object, ByVal szTitle As String) Implements PlugIn.ITPPHost.DisplayReport
        Dim rpt As DataDynamics.ActiveReports.ActiveReport
        Dim ifrm As frmViewer

        ' Only objects whose immediate base class is ActiveReport are shown. A report that derives
        ' through an intermediate class is ignored without any message.
        If (objReport.GetType().BaseType Is GetType(DataDynamics.ActiveReports.ActiveReport)) Then
            rpt = DirectCast(objReport, DataDynamics.ActiveReports.ActiveReport)
            ' The viewer uses the host's report engine with the given title. It is maximized and
            ' opened as a modal dialog owned by the main form.
            ifrm = New frmViewer(g_objTPPRE.ReportEngine, rpt, szTitle, False)
            ifrm.WindowState = FormWindowState.Maximized
            Call GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(ifrm, True, g_frmMain)
            ifrm = Nothing
        End If
    End Sub

    Public Function ReportRoundList(ByVal objReport As Object) As Integer() Implements PlugIn.ITPPHost.ReportRoundList
        Dim objTPPReport As CReport

        ' The check requires the exact CReport type, so a subclass falls into the empty Else
        ' branch and the function returns Nothing.
        If (objReport.GetType() Is GetType(CReport)) Then
            objTPPReport = DirectCast(objReport, CReport)
            Return g_objTPPRE.ReportRoundList(objTPPReport)
        Else
        End If
    End Function

    Public Function CloseAllWindows() As Boolean Implements PlugIn.ITPPHost.CloseAllWindows
        ' Close all child windows.

        Return g_frmMain.CloseAllChildren()
    End Function

    ''' <summary>
    ''' Returns True only after every child window has closed. If a child cancels, the function
    ''' returns False and the main form stays open.
    ''' </summary>
    Public Function ShutdownApplication() As Boolean Implements PlugIn.ITPPHost.ShutdownApplication
        ' Shutdown the application if all the windows closeout without an abort.

        If (g_frmMain.CloseAllChildren()) Then
            ' The form is closed before it is disposed, so its closing handlers still run against
            ' a live form.
            g_frmMain.Close()
            g_frmMain.Dispose()
            Return True
        End If
    End Function

    ''' <summary>
    ''' Opens the guest-player dialog as a modal dialog over the main form, passing the optional
    ''' player collection as CTournamentPlayers.
    ''' </summary>
    Public Function AddGuest(Optional ByVal objPlayers As Object = Nothing) As Object Implements PlugIn.ITPPHost.AddGuest
        Dim frm As frmTPlayerGuest
        Dim bAdded As Boolean

        frm = New frmTPlayerGuest(Nothing, DirectCast(objPlayers, CTournamentPlayers), Nothing)
        bAdded = (GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frm, False, g_frmMain) = DialogResult.OK)
        ' The added player is returned only when the dialog ends with OK. Otherwise the function
        ' returns Nothing.
        If (bAdded) Then
            AddGuest = frm.PlayerAdded()
        End If
        ' The form is closed and disposed whether or not a guest was added.
        frm.Close()
        frm.Dispose()
    End Function

    Public Sub Hide3rdPartyMenu()
        ' The third-party menu is shown only when it holds at least one item, so this call is
        ' useful only after plug-ins have added their entries.
        g_frmMain.mnu3rdParty.Visible = (g_frmMain.mnu3rdParty.MenuItems.Count > 0)
    End Sub
#End Region
End Class
