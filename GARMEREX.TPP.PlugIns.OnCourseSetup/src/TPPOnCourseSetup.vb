' Adds an "OnCourse" menu to the host's main menu, with items for scoreboard setting toggles,
' score verification, primary-course and leaderboard forms, and a tournament ID message.
' Initialize builds the menu and wires the click handlers. TournamentChange enables the menu and
' syncs its check marks when the host's tournament changes, and Close unwires and disposes it. One
' settings object is shared by all handlers and gets the host's current tournament assigned before
' it is read. Forms receive this instance and reach the host, tournament and settings through its
' Friend members.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports GARMEREX.TPP.Infrastructure.PlugIn
Imports GARMEREX.TPP.Infrastructure.OnCourseSettings
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities

Public Class TPPOnCourseSetup
 Implements ITPPPlugIn

#Region "Constructor"
 Public Sub New()
   ' The settings start with no tournament; TournamentChange and Parameters assign the host's
   ' current tournament before the settings are read.
   m_objPref = New CTPPOnCourseSettings(Nothing)
 End Sub
#End Region

#Region "Enumerations"
 ''' <summary>
 ''' Each value is the item's index within the OnCourse submenu, so the gaps (1, 4, 6, 9) are the
 ''' separators Initialize inserts. Adding, removing or reordering items in Initialize means
 ''' renumbering these values. The Description text becomes the menu caption.
 ''' </summary>
 Friend Enum RealTimeMenuItems
   <Description("Scoreboard Mode")> Scoreboard = 0
   <Description("Verification Mode")> ScoreboardVerify = 2
   <Description("Score Verification Management")> Verification = 3
   <Description("Select Primary Course")> Primary = 5
   <Description("Stroke Player Leaderboard Display")> StrokeLeaderboard = 7
   <Description("Match Play Leaderboard Display")> MatchLeaderboard = 8
   <Description("Get Tournament ID for Dynamic Results Pages")> TournamentID = 10
 End Enum
#End Region

#Region "Member Variables"
 ''' <summary>
 ''' Set in Initialize and cleared in Close; Tournament returns Nothing while it is unset.
 ''' </summary>
 Private m_objHost As ITPPHost
 Private m_objMenuRoot As MenuItem

 Private m_objPref As CTPPOnCourseSettings

#End Region

#Region "Plugin Members"

 Public Function Close() As Boolean Implements ITPPPlugIn.Close
   ' Items are looked up by enum value as index, so this relies on the item order built in
   ' Initialize.
   Dim objMenu As Menu.MenuItemCollection = m_objMenuRoot.MenuItems


   RemoveHandler objMenu(CType(RealTimeMenuItems.Scoreboard, Integer)).Click, AddressOf MenuItemScoreboard_Click
   RemoveHandler objMenu(CType(RealTimeMenuItems.Primary, Integer)).Click, AddressOf MenuItemPrimary_Click
   RemoveHandler objMenu(CType(RealTimeMenuItems.ScoreboardVerify, Integer)).Click, AddressOf MenuItemScoreboardVerify_Click
   RemoveHandler objMenu(CType(RealTimeMenuItems.Verification, Integer)).Click, AddressOf MenuItemVerification_Click
   RemoveHandler objMenu(CType(RealTimeMenuItems.StrokeLeaderboard, Integer)).Click, AddressOf MenuItemStrokeLeaderboard_Click
   RemoveHandler objMenu(CType(RealTimeMenuItems.MatchLeaderboard, Integer)).Click, AddressOf MenuItemMatchLeaderboard_Click
   RemoveHandler objMenu(CType(RealTimeMenuItems.TournamentID, Integer)).Click, AddressOf MenuItemTournamentID_Click

   ' Remove from the host's menu first so the host no longer contains the item that is about to be
   ' disposed.
   m_objHost.MainMenu.Remove(m_objMenuRoot)
   If (m_objMenuRoot IsNot Nothing) Then m_objMenuRoot.Dispose()
   m_objMenuRoot = Nothing

   m_objHost = Nothing
 End Function

 Public Sub Initialize(ByVal objHost As ITPPHost) Implements ITPPPlugIn.Initialize
   m_objHost = objHost

   ' The Reports menu's index is passed as the position for the new OnCourse menu.
   Dim mnuHost As MenuItem = objHost.FindMenu(TPPHostMenu.Reports)

   m_objMenuRoot = New MenuItem("OnCourse")
   objHost.MainMenu.Add(mnuHost.Index, m_objMenuRoot)
   ' Stays disabled until TournamentChange finds that the host has a tournament loaded.
   m_objMenuRoot.Enabled = False

   '------------------------------------------------------------------------------------------------------------------
   Dim mnuScoreboard As MenuItem = m_objMenuRoot.MenuItems.Add(General.EnumeratedTypeGetDescription(RealTimeMenuItems.Scoreboard))
   AddHandler mnuScoreboard.Click, AddressOf MenuItemScoreboard_Click

   ' The separators take indices 1, 4, 6 and 9, matching the gaps in RealTimeMenuItems; the
   ' variable is reused, so each separator reference is overwritten by the next Add.
   mnuScoreboard = m_objMenuRoot.MenuItems.Add("-")
   mnuScoreboard = m_objMenuRoot.MenuItems.Add(General.EnumeratedTypeGetDescription(RealTimeMenuItems.ScoreboardVerify))
   AddHandler mnuScoreboard.Click, AddressOf MenuItemScoreboardVerify_Click

   mnuScoreboard = m_objMenuRoot.MenuItems.Add(General.EnumeratedTypeGetDescription(RealTimeMenuItems.Verification))
   AddHandler mnuScoreboard.Click, AddressOf MenuItemVerification_Click

   mnuScoreboard = m_objMenuRoot.MenuItems.Add("-")
   mnuScoreboard = m_objMenuRoot.MenuItems.Add(General.EnumeratedTypeGetDescription(RealTimeMenuItems.Primary))
   AddHandler mnuScoreboard.Click, AddressOf MenuItemPrimary_Click

   '------------------------------------------------------------------------------------------------------------------
   mnuScoreboard = m_objMenuRoot.MenuItems.Add("-")
   mnuScoreboard = m_objMenuRoot.MenuItems.Add(General.EnumeratedTypeGetDescription(RealTimeMenuItems.StrokeLeaderboard))
   AddHandler mnuScoreboard.Click, AddressOf MenuItemStrokeLeaderboard_Click

   mnuScoreboard = m_objMenuRoot.MenuItems.Add(General.EnumeratedTypeGetDescription(RealTimeMenuItems.MatchLeaderboard))
   AddHandler mnuScoreboard.Click, AddressOf MenuItemMatchLeaderboard_Click

   '------------------------------------------------------------------------------------------------------------------
   mnuScoreboard = m_objMenuRoot.MenuItems.Add("-")
   mnuScoreboard = m_objMenuRoot.MenuItems.Add(General.EnumeratedTypeGetDescription(RealTimeMenuItems.TournamentID))
   AddHandler mnuScoreboard.Click, AddressOf MenuItemTournamentID_Click
 End Sub

 Public ReadOnly Property Name() As String Implements ITPPPlugIn.Name
   Get
     Return "TPP OnCourse Setup"
   End Get
 End Property

 Public Function Show() As System.Windows.Forms.DialogResult Implements ITPPPlugIn.Show
 End Function

 Public Sub TournamentChange() Implements ITPPPlugIn.TournamentChange
   ' Guards against calls that arrive before Initialize or after Close.
   If (m_objMenuRoot Is Nothing) Then Return

   Dim fEnable As Boolean = (m_objHost.Tournament IsNot Nothing)
   m_objMenuRoot.Enabled = fEnable

   ' Only the two toggle items carry check marks, and they are refreshed from the new tournament's
   ' settings so that switching tournaments shows that tournament's modes.
   If (Tournament() IsNot Nothing) Then
     m_objPref.Tournament = Tournament()

     Dim mnu As MenuItem = m_objMenuRoot.MenuItems.Item(CType(RealTimeMenuItems.Scoreboard, Integer))
     mnu.Checked = m_objPref.UseScoreboard

     mnu = m_objMenuRoot.MenuItems(CType(RealTimeMenuItems.ScoreboardVerify, Integer))
     mnu.Checked = m_objPref.UseScoreboardVerify
   End If
 End Sub
#End Region

#Region "Helper Functions"
 ''' <summary>
 ''' Reassigns the host's current tournament on every read, so forms holding this plug-in get
 ''' settings for the tournament that is open now.
 ''' </summary>
 Friend ReadOnly Property Parameters() As CTPPOnCourseSettings
   Get
     m_objPref.Tournament = Tournament()
     Return m_objPref
   End Get
 End Property

 Private Sub EnableMenuItem(ByVal nItem As RealTimeMenuItems, ByVal bEnable As Boolean)
   If (m_objMenuRoot Is Nothing) Then Return
   ' The enum value doubles as the submenu index, for example Primary = 5.
   Dim mnu As MenuItem = m_objMenuRoot.MenuItems(CType(nItem, Integer))
   mnu.Enabled = bEnable
 End Sub

 Friend ReadOnly Property Host() As ITPPHost
   Get
     Return m_objHost
   End Get
 End Property

 Private Sub MenuItemScoreboardVerify_Click(ByVal sender As Object, ByVal e As EventArgs)
   Dim mnu As MenuItem = CType(sender, MenuItem)
   ' Toggle the check mark, then store the new state as the setting.
   mnu.Checked = Not mnu.Checked
   m_objPref.UseScoreboardVerify = mnu.Checked
 End Sub

 Private Sub MenuItemVerification_Click(ByVal sender As Object, ByVal e As EventArgs)
   Dim mnu As MenuItem = CType(sender, MenuItem)

   Dim frmVerify As frmVerification = New frmVerification(Me)
   ' When LoadedOK is false the form is never shown. The warning gives missing stroke play
   ' pairings as the cause, and the form is closed and disposed.
   If (frmVerify.LoadedOK()) Then
     Forms.SetupMDIChildForm(frmVerify, m_objHost.MainForm)
   Else
     MessageBox.Show("Pairings do not exist for stroke play rounds.  Please build stroke play pairings and try again.", m_objHost.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
     frmVerify.Close()
     frmVerify.Dispose()
   End If
 End Sub

 Private Sub MenuItemStrokeLeaderboard_Click(ByVal sender As Object, ByVal e As EventArgs)
   ' The second argument selects the board: False here for stroke play, True in the match play
   ' handler.
   Dim frmLeaderboard As frmLeaderboard = New frmLeaderboard(Me, False)
   Forms.SetupMDIChildForm(frmLeaderboard, m_objHost.MainForm)
 End Sub

 Private Sub MenuItemTournamentID_Click(ByVal sender As Object, ByVal e As EventArgs)
   ' Reads TournamentID from the host's current tournament; the root menu is enabled only while
   ' one is loaded.
   MessageBox.Show(String.Format("The Tournament ID to use for the Dynamic Scoring Pages for this tournament is: {0}.", Tournament.TournamentID), _
                   m_objHost.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
 End Sub

 Private Sub MenuItemMatchLeaderboard_Click(ByVal sender As Object, ByVal e As EventArgs)
   Dim frmLeaderboard As frmLeaderboard = New frmLeaderboard(Me, True)
   Forms.SetupMDIChildForm(frmLeaderboard, m_objHost.MainForm)
 End Sub

 Private Sub MenuItemPrimary_Click(ByVal sender As Object, ByVal e As EventArgs)
   Dim frmPrimary As frmPrimaryCourse = New frmPrimaryCourse(Me)
   Forms.SetupMDIChildForm(frmPrimary, m_objHost.MainForm)
 End Sub

 Private Sub MenuItemScoreboard_Click(ByVal sender As Object, ByVal e As EventArgs)
   Dim mnu As MenuItem = CType(sender, MenuItem)
   mnu.Checked = Not mnu.Checked
   m_objPref.UseScoreboard = mnu.Checked

   ' Only switching Scoreboard Mode on offers to build the audit trail; switching it off just
   ' saves the setting.
   If (mnu.Checked) Then
     Dim sErrInfo As New System.Text.StringBuilder
     With sErrInfo
       .Append("Would you like to build the audit trail?  ")
       .Append("If you choose to build the audit trail, every score entered from this tournament for the rounds selected in TPP Real Time will ")
       .Append("be added to the audit trail if the score is not already there.")
       .Append(ControlChars.CrLf)
       .Append(ControlChars.CrLf)
       .Append("If this is the first time you have ")
       .Append("turned on Scoreboard Mode, and scores have been added, then it is recommended you select Yes.")
       .Append(ControlChars.CrLf)
       .Append(ControlChars.CrLf)
       .Append("If you have not added scores, or this is not the first time you are turning on Scoreboard mode, ")
       .Append("then this is not recommended.")
     End With

     ' No is the default button (Button2), so pressing Enter skips the build. DoEvents lets
     ' pending UI messages run before the build, and the progress bar is set to 0, then 100, then
     ' reset with Nothing and 0.
     If MessageBox.Show(sErrInfo.ToString(), m_objHost.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
       Application.DoEvents()
       m_objHost.SetProgressBar("Building Audit Trail", 0)
       m_objPref.BuildScoreboardAuditTable()
       m_objHost.SetProgressBar("Building Audit Trail", 100)
       m_objHost.SetProgressBar(Nothing, 0)
     End If
     sErrInfo = Nothing
   End If
 End Sub

 Friend Function Tournament() As CTournament
   ' Returns Nothing when no host is held, before Initialize or after Close. Otherwise it returns
   ' the host's tournament cast to CTournament, which is Nothing if no tournament is open.
   If (m_objHost Is Nothing) Then Return Nothing
   Return CType(m_objHost.Tournament, CTournament)
 End Function

 Friend Function TPPEngine() As CTPPEngine
   ' Casts the host's engine object to CTPPEngine for forms holding this plug-in.
   Return CType(m_objHost.TPPEngine, CTPPEngine)
 End Function
#End Region
End Class
