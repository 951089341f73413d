' Adds a "Real Time" menu to the host application's main menu and sends its clicks to setup
' dialogs, report builders and a sender object. Each RealTimeMenuItems value is also the index of
' its entry under the root menu, so enabling, disabling and check-state changes address entries by
' enum value. Initialize must run before any handler, because the handlers and Close use the host
' and root menu it stores. TournamentChange resets the send state and enables the menu only when
' the host has a tournament, and Close detaches the handlers, removes the menu and stops sending.
' The forms share the settings in m_objPref through Parameters, which first rebinds them to the
' host's current tournament.
Imports System.Windows.Forms

Public Class TPPRealTime
    Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn
    ''' <summary>
    ''' Set by Initialize and cleared by Close. Tournament checks it for Nothing, but TPPEngine and
    ''' the click handlers use it directly.
    ''' </summary>
    Private m_objHost As GARMEREX.TPP.Infrastructure.PlugIn.ITPPHost
    ''' <summary>
    ''' One settings object lasts for the plug-in's lifetime. Parameters and TournamentChange
    ''' repoint its Tournament instead of creating a new object for each tournament.
    ''' </summary>
    Private m_objPref As New GARMEREX.TPP.Infrastructure.RealTimeSettings.CRealTimeSettings
    ''' <summary>
    ''' Created with the plug-in as owner when the class is constructed. Close stops it and then
    ''' sets it to Nothing, after which TournamentChange skips stopping it.
    ''' </summary>
    Private m_objSend As New CRealTimeSend(Me)
    ''' <summary>
    ''' Root "Real Time" entry. It is Nothing before Initialize and after Close, and EnableMenuItem
    ''' and TournamentChange do nothing while it is Nothing.
    ''' </summary>
    Private m_objMenuRoot As MenuItem = Nothing

#Region " Enumerations and Constants "

    ''' <summary>
    ''' Each value is the position of its entry in the root's MenuItems, and separators fill the
    ''' gaps at 3, 6, 8, 11 and 13. Each Description text becomes that entry's caption. Adding or
    ''' moving an entry in Initialize means renumbering these values, or EnableMenuItem, Close and
    ''' TournamentChange will address the wrong entry.
    ''' </summary>
    Friend Enum RealTimeMenuItems
        <System.ComponentModel.Description("Setup Real Time Connection")> FTP = 0
        <System.ComponentModel.Description("Start/Stop Real Time Connection")> Start = 1
        <System.ComponentModel.Description("Suspend Automatic Sending of Reports for this Tournament")> PushSuspend = 2
        <System.ComponentModel.Description("Specify Tournament Options")> Tournament = 4
        <System.ComponentModel.Description("Select HTML Report Options")> SelectReports = 5
        <System.ComponentModel.Description("Select Rounds")> Rounds = 7
        <System.ComponentModel.Description("Build Real Time Reports to Local PC")> Reports = 9
        <System.ComponentModel.Description("Build/Send Real Time Reports from Local PC")> Send = 10
        <System.ComponentModel.Description("Build Pairing Reports to Local PC")> ReportsPost = 12
        <System.ComponentModel.Description("Set Suspended Play and Message")> Suspended = 14
    End Enum

#End Region

#Region " Properties "

    ''' <summary>
    ''' Assigns the host's current tournament (Nothing if there is no host) to the settings on every
    ''' read, so callers get settings bound to the tournament that is open now.
    ''' </summary>
    Friend ReadOnly Property Parameters() As GARMEREX.TPP.Infrastructure.RealTimeSettings.CRealTimeSettings
        Get
            m_objPref.Tournament = Me.Tournament
            Return m_objPref
        End Get
    End Property

    Friend ReadOnly Property Host() As GARMEREX.TPP.Infrastructure.PlugIn.ITPPHost
        Get
            Return m_objHost
        End Get
    End Property

#End Region

#Region " Helpers "

    Private Sub MenuItemFTP_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim objInternetSetup As New frmInternetSetup(Me)
        GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(objInternetSetup, True, m_objHost.MainForm)
    End Sub

    Private Sub MenuItemTournament_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim objTournamentSetup As New frmTournamentSetup(Me)
        GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(objTournamentSetup, True, m_objHost.MainForm)
    End Sub

    ''' <summary>
    ''' Unlike the other setup dialogs, this one is given Nothing as its owner form instead of the
    ''' host's main form.
    ''' </summary>
    Private Sub MenuItemSuspended_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim objTournamentSetup As New frmPlaySuspended(Me)
        GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(objTournamentSetup, True, Nothing)
    End Sub

    ''' <summary>
    ''' A new builder is created for each click, so no build state carries over between runs.
    ''' </summary>
    Private Sub MenuItemReports_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim objBuild As New CRealTimeBuild(Me)
        objBuild.RunReports()
        objBuild = Nothing
    End Sub

    Private Sub MenuItemReportsPost_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim objBuild As New CRealTimeBuild(Me)
        objBuild.BuildPairingReports()
        objBuild = Nothing
    End Sub


    Private Sub MenuItemSelectReports_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim objOptions As New frmReportOptions(Me)
        GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(objOptions, True, m_objHost.MainForm)
    End Sub


    Private Sub MenuItemRounds_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim objRounds As New frmSelectRounds(Me)
        GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(objRounds, True, m_objHost.MainForm)
    End Sub

    ''' <summary>
    ''' Disables FTP setup, start/stop and the three build/send entries while a manual send runs, so
    ''' none of them can be started a second time. Any failure is rethrown as "Sending Failed" with
    ''' the original exception as inner exception.
    ''' </summary>
    Private Sub MenuItemSend_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            EnableFTPSetup(False)
            EnableMenuItem(RealTimeMenuItems.Start, False)
            EnableMenuItem(RealTimeMenuItems.Send, False)
            EnableMenuItem(RealTimeMenuItems.Reports, False)
            EnableMenuItem(RealTimeMenuItems.ReportsPost, False)
            m_objSend.StartStopManually()
        Catch exInner As Exception
            Throw New Exception("Sending Failed", exInner)
        Finally
            EnableMenuItem(RealTimeMenuItems.Reports, True)
            EnableMenuItem(RealTimeMenuItems.ReportsPost, True)
            EnableMenuItem(RealTimeMenuItems.Send, True)
            EnableMenuItem(RealTimeMenuItems.Start, True)
            ' FTP setup is re-enabled only when the Start entry is unchecked, meaning automatic
            ' sending is not running. For example, if Start was checked before the manual send,
            ' FTP setup stays disabled afterwards.
            EnableFTPSetup(m_objMenuRoot Is Nothing OrElse Not m_objMenuRoot.MenuItems(RealTimeMenuItems.Start).Checked)
        End Try
    End Sub
    ''' <summary>
    ''' The check mark is the only record of whether automatic sending is on. Checking starts the
    ''' sender and locks FTP setup, and unchecking stops the sender and unlocks FTP setup.
    ''' </summary>
    Private Sub MenuItemStartStop_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim objMenu As MenuItem = DirectCast(sender, MenuItem)
        objMenu.Checked = Not objMenu.Checked
        If (objMenu.Checked = True) Then
            m_objSend.Start()
            EnableFTPSetup(False)
        Else
            m_objSend.Stop()
            EnableFTPSetup(True)
        End If
    End Sub

    ''' <summary>
    ''' Copies the check mark into the PushSuspended setting, and TournamentChange reads the setting
    ''' back to restore the mark.
    ''' </summary>
    Private Sub MenuItemPushSuspend_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim objMenu As MenuItem = DirectCast(sender, MenuItem)
        objMenu.Checked = Not objMenu.Checked
        m_objPref.PushSuspended = objMenu.Checked
    End Sub

#End Region

#Region " Public Members "
    ''' <summary>
    ''' Returns False, because Nothing converts to False for a Boolean. The root menu must already
    ''' exist, since its MenuItems are read first. Handlers are detached before the menu is removed
    ''' and disposed, and the sender is stopped before the host reference is dropped.
    ''' </summary>
    Public Function Close() As Boolean Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Close
        Dim objItems As Menu.MenuItemCollection = m_objMenuRoot.MenuItems
        RemoveHandler objItems(RealTimeMenuItems.FTP).Click, AddressOf Me.MenuItemFTP_Click
        RemoveHandler objItems(RealTimeMenuItems.Send).Click, AddressOf Me.MenuItemSend_Click
        RemoveHandler objItems(RealTimeMenuItems.Tournament).Click, AddressOf Me.MenuItemTournament_Click
        RemoveHandler objItems(RealTimeMenuItems.SelectReports).Click, AddressOf Me.MenuItemSelectReports_Click
        RemoveHandler objItems(RealTimeMenuItems.Reports).Click, AddressOf Me.MenuItemReports_Click
        RemoveHandler objItems(RealTimeMenuItems.ReportsPost).Click, AddressOf Me.MenuItemReportsPost_Click
        RemoveHandler objItems(RealTimeMenuItems.Start).Click, AddressOf Me.MenuItemStartStop_Click
        RemoveHandler objItems(RealTimeMenuItems.Rounds).Click, AddressOf Me.MenuItemRounds_Click
        RemoveHandler objItems(RealTimeMenuItems.Suspended).Click, AddressOf Me.MenuItemSuspended_Click

        m_objHost.MainMenu.Remove(m_objMenuRoot)
        If Not m_objMenuRoot Is Nothing Then
            m_objMenuRoot.Dispose()
        End If
        m_objMenuRoot = Nothing
        If Not m_objSend Is Nothing Then m_objSend.Stop()
        m_objSend = Nothing
        m_objHost = Nothing
        Return Nothing
    End Function

    ''' <summary>
    ''' Inserts the root menu at the index of the host's other-plugins menu and leaves it disabled
    ''' until TournamentChange finds a tournament. Entries and "-" separators are added in
    ''' enum-value order, so each entry lands at the index its enum value names.
    ''' </summary>
    Public Sub Initialize(ByVal objHost As GARMEREX.TPP.Infrastructure.PlugIn.ITPPHost) Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Initialize
        m_objHost = objHost
        Dim objMenuItem As MenuItem = m_objHost.FindMenu(Infrastructure.PlugIn.TPPHostMenu.OtherPlugins)
        m_objMenuRoot = New MenuItem("Real Time")
        m_objHost.MainMenu.Add(objMenuItem.Index, m_objMenuRoot)
        m_objMenuRoot.Enabled = False
        Dim objUC As MenuItem
        objUC = m_objMenuRoot.MenuItems.Add(GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(RealTimeMenuItems.FTP))
        AddHandler objUC.Click, AddressOf Me.MenuItemFTP_Click
        objUC = m_objMenuRoot.MenuItems.Add(GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(RealTimeMenuItems.Start))
        AddHandler objUC.Click, AddressOf Me.MenuItemStartStop_Click
        objUC = m_objMenuRoot.MenuItems.Add(GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(RealTimeMenuItems.PushSuspend))
        AddHandler objUC.Click, AddressOf Me.MenuItemPushSuspend_Click
        objUC = m_objMenuRoot.MenuItems.Add("-")
        objUC = m_objMenuRoot.MenuItems.Add(GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(RealTimeMenuItems.Tournament))
        AddHandler objUC.Click, AddressOf Me.MenuItemTournament_Click
        objUC = m_objMenuRoot.MenuItems.Add(GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(RealTimeMenuItems.SelectReports))
        AddHandler objUC.Click, AddressOf Me.MenuItemSelectReports_Click
        objUC = m_objMenuRoot.MenuItems.Add("-")
        objUC = m_objMenuRoot.MenuItems.Add(GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(RealTimeMenuItems.Rounds))
        AddHandler objUC.Click, AddressOf Me.MenuItemRounds_Click
        objUC = m_objMenuRoot.MenuItems.Add("-")
        objUC = m_objMenuRoot.MenuItems.Add(GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(RealTimeMenuItems.Reports))
        AddHandler objUC.Click, AddressOf Me.MenuItemReports_Click
        objUC = m_objMenuRoot.MenuItems.Add(GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(RealTimeMenuItems.Send))
        AddHandler objUC.Click, AddressOf Me.MenuItemSend_Click
        objUC = m_objMenuRoot.MenuItems.Add("-")
        objUC = m_objMenuRoot.MenuItems.Add(GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(RealTimeMenuItems.ReportsPost))
        AddHandler objUC.Click, AddressOf Me.MenuItemReportsPost_Click
        objUC = m_objMenuRoot.MenuItems.Add("-")
        objUC = m_objMenuRoot.MenuItems.Add(GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(RealTimeMenuItems.Suspended))
        AddHandler objUC.Click, AddressOf Me.MenuItemSuspended_Click
    End Sub

    Public ReadOnly Property Name() As String Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Name
        Get
            Return "TPP Real Time"
        End Get
    End Property


    Public Function Show() As System.Windows.Forms.DialogResult Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Show
    End Function

    ''' <summary>
    ''' Stops any automatic sending started for the previous tournament and unchecks Start (index 1)
    ''' to match. The root is enabled only if the host now has a tournament.
    ''' </summary>
    Public Sub TournamentChange() Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.TournamentChange
        If Not m_objMenuRoot Is Nothing Then
            If Not m_objSend Is Nothing Then
                m_objSend.Stop()
                EnableFTPSetup(True)
            End If
            Dim blnEnable As Boolean = Not (m_objHost.Tournament Is Nothing)
            m_objMenuRoot.Enabled = blnEnable
            Dim objMenuItem As MenuItem = m_objMenuRoot.MenuItems(1)
            objMenuItem.Checked = False
            ' The settings are pointed at the new tournament before PushSuspended is read for the
            ' PushSuspend entry (index 2).
            If Me.Tournament Is Nothing = False Then
                m_objPref.Tournament = Me.Tournament
                objMenuItem = m_objMenuRoot.MenuItems(2)
                objMenuItem.Checked = m_objPref.PushSuspended
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Returns Nothing when no host is set, because the function ends without reaching a Return.
    ''' </summary>
    Friend Function Tournament() As GARMEREX.TPP.BusinessLayer.CTournament
        If Not m_objHost Is Nothing Then
            Return m_objHost.Tournament
        End If
    End Function

    ''' <summary>
    ''' Has no host check, so it can be used only between Initialize and Close.
    ''' </summary>
    Friend Function TPPEngine() As GARMEREX.TPP.BusinessLayer.CTPPEngine
        Return m_objHost.TPPEngine
    End Function

#Region " Constructor "
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

#Region " Private Enable "
    ''' <summary>
    ''' Indexes the root's entries by enum value, which works only because the values match the
    ''' insertion positions. Does nothing before Initialize or after Close.
    ''' </summary>
    Private Sub EnableMenuItem(ByVal nItem As RealTimeMenuItems, ByVal bEnable As Boolean)
        If Not m_objMenuRoot Is Nothing Then
            Dim objUC As MenuItem = m_objMenuRoot.MenuItems(nItem)
            objUC.Enabled = bEnable
        End If
    End Sub

    Private Sub EnableFTPSetup(ByVal bEnable As Boolean)
        EnableMenuItem(RealTimeMenuItems.FTP, bEnable)
    End Sub
#End Region

    ''' <summary>
    ''' Runs the local report build exactly as a click on that entry would, with the plug-in as
    ''' sender and no event data.
    ''' </summary>
    Public Sub Test()
        Me.MenuItemReports_Click(Me, Nothing)
    End Sub
End Class
