Option Explicit On
Option Strict On

Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Updates.Download
Imports GARMEREX.Infrastructure.Internet
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.PlugIn
Imports System.Windows.Forms
Imports System.IO
Imports Microsoft

''' <summary>
''' Adds two update commands and a separator to the host's Help menu and runs a software update
''' check when either is clicked or when Show is called. StartUpdate opens an internet connection,
''' builds an update engine from the host's club details and a set of named folder paths, runs a
''' plain or optional-components update, and turns the returned status into a message box. For
''' successful or cancelled outcomes it stamps the current time into an INI file in the data folder
''' and tells the host to stop showing the update prompt. A downloaded new version makes it close
''' all windows and exit the process. Initialize must run before any update, because StartUpdate
''' uses the stored host and menu items that Close later clears.
''' </summary>
Public Class TPPSoftwareUpdates
    Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn

    ''' <summary>
    ''' Set by Initialize and cleared by Close; StartUpdate dereferences it without a check, so
    ''' updates only work between those two calls.
    ''' </summary>
    Private m_objHost As GARMEREX.TPP.Infrastructure.PlugIn.ITPPHost
    ''' <summary>
    ''' Help menu returned by the host; Close removes the added items only when this was found.
    ''' </summary>
    Private m_objMenuRoot As System.Windows.Forms.MenuItem
    Private m_objMenuSep As System.Windows.Forms.MenuItem
    Private m_objMenuItem As System.Windows.Forms.MenuItem
    Private m_objMenuOptional As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Fallback update address, used when the app setting below is missing or empty.
    ''' </summary>
    Private Const mc_szURL As String = "http://updates.example/tpp"
    ''' <summary>
    ''' appSettings key, read afresh on every update run.
    ''' </summary>
    Private Const mc_szAppSettingsURL As String = "GARMEREX.TPP.Updates.UpdatesURL"
    ''' <summary>
    ''' INI section under which WritePreferenceDate writes one key per date component.
    ''' </summary>
    Private Const mc_szINISection As String = "LastUpdated"
    Private Const mc_szINISetting As String = "LastUpdatedDate"
    Private Const mc_szINISettingYear As String = "Year"
    Private Const mc_szINISettingMonth As String = "Month"
    Private Const mc_szINISettingDay As String = "Day"
    Private Const mc_szINISettingHour As String = "Hour"
    Private Const mc_szINISettingMinute As String = "Minute"
    Private Const mc_szINISettingSecond As String = "Second"
    Private Const mc_szINISettingMillisecond As String = "Millisecond"

    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        StartUpdate(False)
    End Sub

    Private Sub MenuOptional_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        StartUpdate(True)
    End Sub

    ''' <summary>
    ''' Runs one synchronous update; bOptional chooses UpdateSoftwareWithOptional over
    ''' UpdateSoftware, and nothing else differs between the two menu commands.
    ''' </summary>
    Private Sub StartUpdate(ByVal bOptional As Boolean)
        Dim objGenericFunctions As New TPPGenericFunctions
        Dim szURL As String = Configuration.ConfigurationSettings.AppSettings(mc_szAppSettingsURL)
        Dim objGARMEREXInternet As CInternetConnection
        Dim bNewVersion As Boolean

        ' The connection method comes from the ConnectMethod property and the dial-up connection
        ' name from a global preference.
        objGARMEREXInternet = New CInternetConnection(ConnectMethod, TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetDUNConnection))
        If objGARMEREXInternet.CheckConnection Then
            ' The URL fallback is applied only once a connection is confirmed.
            If szURL Is Nothing OrElse szURL.Length = 0 Then szURL = mc_szURL

            Dim objClub As CClubNumber
            Dim objGARMEREXSoftwareUpdate As CGHINSoftwareUpdateEngine
            Dim objCursor As System.Windows.Forms.Cursor
            Dim eResult As UpdateStatus

            ' CType throws InvalidCastException if the host's engine is not a CTPPEngine.
            objClub = CType(m_objHost.TPPEngine, CTPPEngine).ClubNumber
            objGARMEREXSoftwareUpdate = New CGHINSoftwareUpdateEngine(szURL, _
                                                                  objClub.AssociationNumber1, _
                                                                  objClub.ClubNumber1, _
                                                                  objClub.Password, _
                                                                  TPPGenericFunctions.DatabasePath(Nothing), _
                                                                  True, _
                                                                  m_objHost.ApplicationName)
            With objGARMEREXSoftwareUpdate
                Dim szData As String
                Dim szPath As String

                szData = TPPGenericFunctions.DatabasePath(Nothing)
                szPath = System.IO.Path.GetDirectoryName(Reflection.Assembly.GetEntryAssembly.Location)
                ' Each name maps to a folder: DATA is the database path, SQLPROCESSED and IMPORT
                ' sit under it, and BIN and LOGOS sit under the entry assembly's folder, e.g. an
                ' executable in C:\App gives BIN = C:\App\Bin.
                .PathVariablesAdd("DATA", szData)
                .PathVariablesAdd("SQLPROCESSED", System.IO.Path.Combine(szData, "SQLProcessed"))
                .PathVariablesAdd("REPORT", TPPGenericFunctions.ReportDatabasePath(Nothing))
                .PathVariablesAdd("IMPORT", System.IO.Path.Combine(szData, "PlayerImport"))
                .PathVariablesAdd("BIN", System.IO.Path.Combine(szPath, "Bin"))
                .PathVariablesAdd("LOGOS", System.IO.Path.Combine(szPath, "Logos"))
            End With


            ' The cursor is saved and both commands are disabled while the blocking update runs,
            ' so a second click cannot start another run; both are restored before results are
            ' shown.
            objCursor = System.Windows.Forms.Cursor.Current
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            m_objMenuItem.Enabled = False
            m_objMenuOptional.Enabled = False
            If bOptional Then
                eResult = objGARMEREXSoftwareUpdate.UpdateSoftwareWithOptional
            Else
                eResult = objGARMEREXSoftwareUpdate.UpdateSoftware
            End If
            m_objMenuItem.Enabled = True
            m_objMenuOptional.Enabled = True
            System.Windows.Forms.Cursor.Current = objCursor

            ' Maps each status to user feedback; cancellation shows nothing, and a downloaded
            ' reboot is only flagged here and acted on after cleanup.
            Select Case eResult
                Case UpdateStatus.UpdateWebsiteNotAvailable
                    MessageBox.Show("The software updates website was not available.", _
                                    m_objHost.ApplicationName, _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Warning)
                Case UpdateStatus.UpdateXMLInvalid
                    MessageBox.Show("The updates file downloaded is invalid.  Please contact your association.", _
                                    m_objHost.ApplicationName, _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Warning)
                Case UpdateStatus.UpdateUserCancelled
                    ' Do nothing
                Case UpdateStatus.UpdateDownloadedReboot
                    bNewVersion = True
                Case UpdateStatus.UpToDate
                    MessageBox.Show(String.Format("{0} is up to date.", m_objHost.ApplicationName), m_objHost.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case UpdateStatus.UpdateNoOptionalComponents
                    ' No Optioanl components found - closing the window already showed this information
                Case UpdateStatus.UpdateNoOptionalComponents
                    MessageBox.Show(String.Format("{0} does not contain any optional components.", m_objHost.ApplicationName), _
                                    m_objHost.ApplicationName, _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information)
            End Select

            objGARMEREXSoftwareUpdate = Nothing
            ' The connection is disposed before the timestamp and restart steps, so it is released
            ' even when the process exits below.
            objGARMEREXInternet.Dispose()
            objGARMEREXInternet = Nothing

            ' Update the Time
            Select Case eResult
                ' Only these outcomes record a new last-update time; an unavailable website or
                ' invalid XML leaves the previous time in place.
                Case UpdateStatus.UpToDate, UpdateStatus.UpdateDownloadedReboot, UpdateStatus.UpdateUserCancelled, UpdateStatus.UpdateNoOptionalComponents
                    Dim szPath As String
                    szPath = TPPGenericFunctions.DatabasePath(Nothing)
                    ' Uses local time; with a data path of C:\Data the file is
                    ' C:\Data\TPPLastUpdate.ini.
                    WritePreferenceDate(System.IO.Path.Combine(szPath, "TPPLastUpdate.ini"), Date.Now)

                    m_objHost.SetupShowUpdate(False)
            End Select

            ' If the host closes all windows, the process ends with exit code 2; otherwise the
            ' application stays open so the user can save first.
            If (bNewVersion) Then
                If m_objHost.CloseAllWindows Then
                    Environment.Exit(2)
                Else    ' User wants to save data first
                Exit Sub
                End If
            End If
        Else
            MessageBox.Show("A connection to the internet could not be established.", _
                                    m_objHost.ApplicationName, _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Warning)
            ' The connection object is disposed on the failure path too, since it was created
            ' before the check.
            objGARMEREXInternet.Dispose()
            objGARMEREXInternet = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Writes seven separate keys rather than one formatted date; values are unpadded integers, so
    ''' 14:05:09.250 gives Hour "14", Minute "5", Second "9", Millisecond "250".
    ''' </summary>
    Private Function WritePreferenceDate(ByVal szFile As String, _
                                         ByVal dtValue As Date) As Date
        GHININI.Write(szFile, mc_szINISection, mc_szINISettingYear, dtValue.Year.ToString)
        GHININI.Write(szFile, mc_szINISection, mc_szINISettingMonth, dtValue.Month.ToString)
        GHININI.Write(szFile, mc_szINISection, mc_szINISettingDay, dtValue.Day.ToString)
        GHININI.Write(szFile, mc_szINISection, mc_szINISettingSecond, dtValue.Second.ToString)
        GHININI.Write(szFile, mc_szINISection, mc_szINISettingHour, dtValue.Hour.ToString)
        GHININI.Write(szFile, mc_szINISection, mc_szINISettingMinute, dtValue.Minute.ToString)
        GHININI.Write(szFile, mc_szINISection, mc_szINISettingMillisecond, dtValue.Millisecond.ToString)
    End Function

#Region " ITPPPlugIn Implementation "

    ''' <summary>
    ''' Removes the three added items from the Help menu when it was found and drops the host
    ''' reference; it always returns True.
    ''' </summary>
    Public Function Close() As Boolean Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Close
        If m_objMenuRoot IsNot Nothing Then
            m_objMenuRoot.MenuItems.Remove(m_objMenuItem)
            m_objMenuRoot.MenuItems.Remove(m_objMenuOptional)
            m_objMenuRoot.MenuItems.Remove(m_objMenuSep)
        End If
        m_objMenuItem = Nothing
        m_objMenuOptional = Nothing
        m_objHost = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Inserts the items before the first "-" item found in the Help menu, or at the end when none
    ''' exists. All three go in at the same index, so each pushes the previous one down: [Contents,
    ''' Index, -, About] becomes [Contents, Index, -, Check for Software Updates, Check for Optional
    ''' Components, -, About].
    ''' </summary>
    Public Sub Initialize(ByVal objHost As GARMEREX.TPP.Infrastructure.PlugIn.ITPPHost) Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Initialize
        Dim objFile As MenuItem
        Dim iIndex As Integer

        m_objHost = objHost
        m_objMenuRoot = m_objHost.FindMenu(TPPHostMenu.Help)
        objFile = GARMEREX.Infrastructure.Utilities.Forms.FindMenuItem(m_objMenuRoot, "-", 1)
        If objFile Is Nothing Then
            iIndex = m_objMenuRoot.MenuItems.Count
        Else
            iIndex = objFile.Index
        End If

        m_objMenuOptional = New MenuItem("Check for Optional Components", New EventHandler(AddressOf MenuOptional_Click))
        m_objMenuRoot.MenuItems.Add(iIndex, m_objMenuOptional)

        m_objMenuItem = New MenuItem("Check for Software Updates", New EventHandler(AddressOf MenuItem_Click))
        m_objMenuRoot.MenuItems.Add(iIndex, m_objMenuItem)

        m_objMenuSep = New MenuItem("-")
        m_objMenuRoot.MenuItems.Add(iIndex, m_objMenuSep)
    End Sub

    Public ReadOnly Property Name() As String Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Name
        Get
            Return "Test Plugin"
        End Get
    End Property

    ''' <summary>
    ''' Runs the same non-optional update as the "Check for Software Updates" command.
    ''' </summary>
    Public Function Show() As System.Windows.Forms.DialogResult Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Show
        StartUpdate(False)
    End Function

    ''' <summary>
    ''' The plugin keeps no tournament state, so a tournament change needs no action.
    ''' </summary>
    Public Sub TournamentChange() Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.TournamentChange
    End Sub

    ''' <summary>
    ''' Gives other code in the assembly the host stored by Initialize; it is Nothing before
    ''' Initialize and after Close.
    ''' </summary>
    Friend Function Host() As GARMEREX.TPP.Infrastructure.PlugIn.ITPPHost
        Return m_objHost
    End Function

#End Region

#Region " Properties "

    ''' <summary>
    ''' Stored as the enum member's name in a global preference and written back the same way by the
    ''' setter.
    ''' </summary>
    Private Property ConnectMethod() As GARMEREX.Infrastructure.Internet.GARMEREXConnectionMethod
        Get
            Dim eResult As GARMEREXConnectionMethod
            Dim szMethod As String = GARMEREX.TPP.Infrastructure.TPPGlobalPreferences.PreferenceGlobal(GARMEREX.TPP.Infrastructure.TPPGlobalStringPreferences.InternetConnectionMethod)
            ' Enum.Parse is case-sensitive here and throws on Nothing, empty or unknown names;
            ' each of these falls back to LAN, so an unset preference means a LAN connection.
            Try
                eResult = CType([Enum].Parse(GetType(GARMEREXConnectionMethod), szMethod), GARMEREXConnectionMethod)
            Catch ex As Exception
                eResult = GARMEREXConnectionMethod.LAN
            End Try
            Return eResult
        End Get
        Set(ByVal Value As GARMEREXConnectionMethod)
            TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetConnectionMethod) = [Enum].GetName(GetType(GARMEREXConnectionMethod), Value)
        End Set
    End Property

#End Region

End Class
