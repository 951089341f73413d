' Holds the real-time publishing settings for one tournament and reads and writes them from two
' stores. Connection and FTP values are machine-wide registry values under a single subkey that
' the constructor opens and Dispose closes. Report, scoring and round settings belong to the
' tournament and go through TPPPreferences rows keyed by TournamentID, a section, a setting name
' and an optional property name. Each preference-backed property builds a fresh TPPPreferences,
' edits or adds rows, and then calls Update, so nothing is cached between calls. Getters fall back
' to built-in defaults when no row exists or when the bDefault argument asks for the default.
Imports System.Text
Imports Microsoft.Win32
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Scoring.PostProcess
Imports GARMEREX.Infrastructure.Internet

Public Class CRealTimeSettings
    Implements IDisposable

    ''' <summary>
    ''' Optional tournament object; when set, TournamentID reads its ID live instead of the copied
    ''' m_nTournamentID.
    ''' </summary>
    Private m_objTournament As CTournament
    ''' <summary>
    ''' Copied ID, used by TournamentID whenever m_objTournament is Nothing.
    ''' </summary>
    Private m_nTournamentID As Integer
    ''' <summary>
    ''' Writable registry key opened or created by InitializeRegistryKey. Every registry-backed
    ''' property checks it for Nothing and does nothing when it is missing.
    ''' </summary>
    Private m_objRegKey As RegistryKey

    ''' <summary>
    ''' Section and setting names used as keys for TPPPreferences rows. "TPPRealTime" is the section
    ''' for scoring, suspension, round and group settings.
    ''' </summary>
    Public Const TournamentSettingRealTime As String = "TPPRealTime"
    Public Const TournamentSettingSettingRounds As String = "UsedRounds"
    Public Const TournamentSettingTeamGroup As String = "TeamGroupID"
    Public Const TournamentSettingFlightGroup As String = "FlightGroupID"
    Public Const TournamentSettingMatchGroup As String = "MatchGroupID"
    Public Const TournamentSettingPropertyScoringMethod As String = "ScoringMethod"
    Public Const TournamentSettingPropertyScoringType As String = "ScoringType"
    Public Const TournamentSettingPropertyHandicapSystem As String = "HandicapSystem"
    Public Const TournamentSettingPropertyProjectedCutWithin As String = "ProjectedCutWithin"
    Public Const TournamentSettingPropertyIncludeProjectedCut As String = "IncludeProjectedCut"
    Public Const TournamentSettingPropertyProjectedCutCount As String = "ProjectedCutCount"
    Public Const TournamentSettingPropertyProjectedCutTeams As String = "ProjectedCutTeams"
    Public Const TournamentSettingPropertyTieBreakMethod As String = "TieBreakMethod"
    Public Const TournamentSettingPropertyIncludeStatusedPlayers As String = "IncludeStatusedPlayers"
    Public Const TournamentSettingScoringSetup As String = "ScoringSetup"
    Public Const TournamentSettingPlaySuspended As String = "PlaySuspended"
    Public Const TournamentSettingPushSuspended As String = "PushSuspended"
    Public Const TournamentSettingPlaySuspendedMessage As String = "PlaySuspendedMessage"
    Public Const TournamentSettingSendChangesOnly As String = "SendChangesOnly"
    Public Const TournamentSettingTPPOnCourseScoreboard As String = "TPPOnCourseScoreboard"


    ''' <summary>
    ''' Keys for the "Reports" section. Report files and color sections are also keyed here by enum
    ''' member name, so all of them share one key space within that section.
    ''' </summary>
    Public Const TournamentSettingReports As String = "Reports"
    Public Const TournamentSettingPropertyReportPath As String = "ReportsPath"
    Public Const TournamentSettingControlReportInclude As String = "ReportsInclude"
    Public Const TournamentSettingPropertyReportIncludeHeader As String = "ReportsIncludeHeader"
    Public Const TournamentSettingPropertyReportIncludeFooter As String = "ReportsIncludeFooter"
    Public Const TournamentSettingPropertyReportIncludeLocal As String = "ReportsIncludeLocal"
    Public Const TournamentSettingReportsLastModified As String = "LastModified"
    Public Const TournamentSettingReportColors As String = "ReportColors"
    Public Const TournamentSettingScoringRoundSetup As String = "ScoringRoundSetup"
    Public Const TournamentSettingControlReportsOptions As String = "ReportOptions"

    ''' <summary>
    ''' Default foreground and background strings that ReportSectionColors passes to SetFromString
    ''' when a section has no stored value.
    ''' </summary>
    Public Const SectionColorHeaderColorBack As String = "FFCC00"
    Public Const SectionColorEvenColorBack As String = "FFCC00"
    Public Const SectionColorOddColorBack As String = "FFFFFF"
    Public Const SectionColorTitleColorFore As String = "0000FF"
    Public Const SectionColorHeaderColorFore As String = "000000"
    Public Const SectionColorEvenColorFore As String = "000000"
    Public Const SectionColorOddColorFore As String = "000000"
    Public Const SectionColorTitleColorBack As String = "FFFFFF"

    ''' <summary>
    ''' Name of the child registry key and the value names stored under it.
    ''' </summary>
    Private Const mc_szRegistryRealTime As String = "Real Time"
    Private Const mc_szRegistryConnectionMethod As String = "ConnectionMethod"
    Private Const mc_szRegistryConnection As String = "Connection"
    Private Const mc_szRegistryIPAddress As String = "IPAddress"
    Private Const mc_szRegistryUsername As String = "Username"
    Private Const mc_szRegistryPassword As String = "Password"
    Private Const mc_szRegistryFTPPath As String = "FTPPath"
    Private Const mc_szRegistryFTPPort As String = "FTPPort"
    Private Const mc_szRegistryFTPMode As String = "FTPMode"
    Private Const mc_szRegistryRefreshRate As String = "RefreshRate"

    ''' <summary>
    ''' Chains to New() so that the registry key is open before the tournament is assigned.
    ''' </summary>
    Public Sub New(ByVal objTournament As CTournament)
        Me.New()
        Me.Tournament = objTournament
    End Sub

    ''' <summary>
    ''' Uses only an ID; TournamentID returns this value until a tournament object is assigned.
    ''' </summary>
    Public Sub New(ByVal nTournamentID As Integer)
        Me.New()
        Me.TournamentID = nTournamentID
    End Sub

    ''' <summary>
    ''' Opens the registry key only. With no tournament or ID set, TournamentID is 0 and the
    ''' preference-backed properties work with ID 0.
    ''' </summary>
    Public Sub New()
        InitializeRegistryKey()
    End Sub

    ''' <summary>
    ''' Opens or creates the parent key under HKEY_LOCAL_MACHINE and then the child key. Only the
    ''' child key stays open, and Dispose closes it.
    ''' </summary>
    Private Sub InitializeRegistryKey()

        Const c_szRegistryKey As String = "Software\ELDETIA\Tournament Pairing Program"

        Try
            ' OpenSubKey is called with writable set to True, because the property setters write
            ' through the child key that is opened from this one.
            Dim objParentKey As RegistryKey = Registry.LocalMachine.OpenSubKey(c_szRegistryKey, True)

            ' CreateSubKey also returns a writable key, so both paths give a parent that can
            ' create the child.
            If (objParentKey Is Nothing) Then objParentKey = Registry.LocalMachine.CreateSubKey(c_szRegistryKey)

            If (objParentKey IsNot Nothing) Then
                m_objRegKey = objParentKey.OpenSubKey(mc_szRegistryRealTime, True)
                If (m_objRegKey Is Nothing) Then m_objRegKey = objParentKey.CreateSubKey(mc_szRegistryRealTime)
                ' Closing the parent does not close the child key that was opened from it.
                objParentKey.Close()
            End If
        Catch
            ' Any exception here, for example from lacking write access to HKEY_LOCAL_MACHINE,
            ' leaves the key as Nothing. The registry-backed properties then become no-ops instead
            ' of throwing.
            m_objRegKey = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Releases the tournament reference and closes the registry key. The copied ID remains,
    ''' so TournamentID still works afterwards.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        m_objTournament = Nothing
        If (m_objRegKey IsNot Nothing) Then
            m_objRegKey.Close()
            m_objRegKey = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Assigning a tournament also copies its ID.
    ''' </summary>
    Public Property Tournament() As CTournament
        Get
            Return m_objTournament
        End Get
        Set(ByVal value As CTournament)
            m_objTournament = value
            ' Assigning Nothing keeps the previously copied ID, so TournamentID keeps returning
            ' the last known ID.
            If (value IsNot Nothing) Then m_nTournamentID = value.TournamentID
        End Set
    End Property

    ' ***************************************************************************
    ' Property:	    CRealTimeSettings.TournamentID
    ' 
    ' Description:  This is a helper property
    '
    '               GET - return the m_objTournament.TournamentID (Or return the set ID, if that is all we have
    ' ***************************************************************************
    Public Property TournamentID() As Integer
        Get
            If (m_objTournament Is Nothing) Then
                Return m_nTournamentID
            Else
                Return m_objTournament.TournamentID
            End If
        End Get
        Set(ByVal value As Integer)
            ' Dropping the object is needed; otherwise the getter would keep returning the
            ' object's ID instead of the new value.
            m_objTournament = Nothing
            m_nTournamentID = value
        End Set
    End Property

    ' ***************************************************************************
    ' Property:	    CRealTimeSettings.ConnectionMethod
    ' 
    ' Description:  This is a locally stored value
    '
    ' ***************************************************************************
    Public Property ConnectionMethod() As TPPRealTimeConnection
        Get
            ' When the key is missing, the Get ends without a Return, so Visual Basic returns the
            ' enum's default value of 0.
            If (m_objRegKey IsNot Nothing) Then
                ' The enum is stored by member name, with DialUp used when the value is absent.
                ' Enum.Parse throws on a stored name that is not a member.
                Dim szValue As String = Convert.ToString(m_objRegKey.GetValue(mc_szRegistryConnectionMethod, TPPRealTimeConnection.DialUp.ToString()))
                Return CType([Enum].Parse(GetType(TPPRealTimeConnection), szValue), TPPRealTimeConnection)
            End If
        End Get
        Set(ByVal value As TPPRealTimeConnection)
            If (m_objRegKey IsNot Nothing) Then
                m_objRegKey.SetValue(mc_szRegistryConnectionMethod, value.ToString())
            End If
        End Set
    End Property

    ''' <summary>
    ''' String registry values read as Nothing when absent; Convert.ToString(Nothing) yields an
    ''' empty string.
    ''' </summary>
    Public Property Connection() As String
        Get
            If (m_objRegKey IsNot Nothing) Then
                Return Convert.ToString(m_objRegKey.GetValue(mc_szRegistryConnection, Nothing))
            End If
        End Get
        Set(ByVal value As String)
            If (m_objRegKey IsNot Nothing) Then
                m_objRegKey.SetValue(mc_szRegistryConnection, value)
            End If
        End Set
    End Property

    Public Property IPAddress() As String
        Get
            If (m_objRegKey IsNot Nothing) Then
                Return Convert.ToString(m_objRegKey.GetValue(mc_szRegistryIPAddress, Nothing))
            End If
        End Get
        Set(ByVal value As String)
            If (m_objRegKey IsNot Nothing) Then
                m_objRegKey.SetValue(mc_szRegistryIPAddress, value)
            End If
        End Set
    End Property

    Public Property Username() As String
        Get
            If (m_objRegKey IsNot Nothing) Then
                Return Convert.ToString(m_objRegKey.GetValue(mc_szRegistryUsername, Nothing))
            End If
        End Get
        Set(ByVal value As String)
            If (m_objRegKey IsNot Nothing) Then
                m_objRegKey.SetValue(mc_szRegistryUsername, value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored and read as a plain registry string, like the other connection values.
    ''' </summary>
    Public Property Password() As String
        Get
            If (m_objRegKey IsNot Nothing) Then
                Return Convert.ToString(m_objRegKey.GetValue(mc_szRegistryPassword, Nothing))
            End If
        End Get
        Set(ByVal value As String)
            If (m_objRegKey IsNot Nothing) Then
                m_objRegKey.SetValue(mc_szRegistryPassword, value)
            End If
        End Set
    End Property

    Public Property FTPPath() As String
        Get
            If (m_objRegKey IsNot Nothing) Then
                Return Convert.ToString(m_objRegKey.GetValue(mc_szRegistryFTPPath, Nothing))
            End If
        End Get
        Set(ByVal value As String)
            If (m_objRegKey IsNot Nothing) Then
                m_objRegKey.SetValue(mc_szRegistryFTPPath, value)
            End If
        End Set
    End Property

    Public Property FTPMode() As CGHINFTPWindows.GHINFTPPassiveType
        Get
            If (m_objRegKey IsNot Nothing) Then
                ' A missing value reads as Active. A stored name not in GHINFTPPassiveType
                ' makes Enum.Parse throw.
                Dim szValue As String = Convert.ToString(m_objRegKey.GetValue(mc_szRegistryFTPMode, CGHINFTPWindows.GHINFTPPassiveType.Active.ToString()))
                Return CType([Enum].Parse(GetType(CGHINFTPWindows.GHINFTPPassiveType), szValue), CGHINFTPWindows.GHINFTPPassiveType)
            End If
        End Get
        Set(ByVal value As CGHINFTPWindows.GHINFTPPassiveType)
            If (m_objRegKey IsNot Nothing) Then
                m_objRegKey.SetValue(mc_szRegistryFTPMode, value.ToString())
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as an integer registry value; 21 is returned when none has been written.
    ''' </summary>
    Public Property FTPPort() As Integer
        Get
            If (m_objRegKey IsNot Nothing) Then
                ' Convert.ToInt32 throws if the stored value is a non-numeric string.
                Return Convert.ToInt32(m_objRegKey.GetValue(mc_szRegistryFTPPort, 21))
            End If
        End Get
        Set(ByVal value As Integer)
            If (m_objRegKey IsNot Nothing) Then
                m_objRegKey.SetValue(mc_szRegistryFTPPort, value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Machine-wide value with a default of 300. It is separate from the per-tournament
    ''' ReportOptions refresh rate, whose default is 120.
    ''' </summary>
    Public Property RefreshRate() As Integer
        Get
            If (m_objRegKey IsNot Nothing) Then
                Return Convert.ToInt32(m_objRegKey.GetValue(mc_szRegistryRefreshRate, 300))
            End If
        End Get
        Set(ByVal value As Integer)
            If (m_objRegKey IsNot Nothing) Then
                m_objRegKey.SetValue(mc_szRegistryRefreshRate, value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Builds a new preference set on each access, so every use reads the current rows for this
    ''' tournament's ScoringSetup setting.
    ''' </summary>
    Private ReadOnly Property ScoringSetup() As TPPPreferences

        Get
            Return New TPPPreferences(TournamentID, 0, TournamentSettingRealTime, TournamentSettingScoringSetup, Nothing, False)
        End Get

    End Property

    ''' <summary>
    ''' Replaces the ScoringSetup rows with nine entries. Enums are stored by name in ValueString,
    ''' and Booleans and counts are stored in ValueInteger (True becomes 1, False becomes 0).
    ''' StrokeScoring's getter reads them back by property name.
    ''' </summary>
    Private Sub SetScoringSetupItems(ByRef nMethod As TPPRealTimeScoreMethod, ByRef nScoreType As TPPScoreType, ByRef nHCP As TPPHandicapMethod, ByRef nTieBreak As TPPTieBreakMethod, ByRef bIncludeStatusedPlayers As Boolean, ByRef bIncludeProjectedCut As Boolean, ByRef nProjectedCutCount As Integer, ByRef nProjectedCutWithin As Integer, ByRef bProjectedCutTeams As Boolean)

        ' ScoringSetup is evaluated once for the With block, so Clear, the Adds and Update all act
        ' on the same instance.
        With ScoringSetup
            ' Clearing first means the collection holds only the rows added below when Update
            ' runs.
            .Clear()

            ' Read once so that all nine rows get the same ID without repeated property calls.
            Dim nTournamentID As Integer = TournamentID
            .Add(nTournamentID, 0, CRealTimeSettings.TournamentSettingRealTime, CRealTimeSettings.TournamentSettingScoringSetup, Nothing, CRealTimeSettings.TournamentSettingPropertyHandicapSystem, nHCP.ToString(), 0, 0)
            .Add(nTournamentID, 0, CRealTimeSettings.TournamentSettingRealTime, CRealTimeSettings.TournamentSettingScoringSetup, Nothing, CRealTimeSettings.TournamentSettingPropertyScoringMethod, nMethod.ToString(), 0, 0)
            .Add(nTournamentID, 0, CRealTimeSettings.TournamentSettingRealTime, CRealTimeSettings.TournamentSettingScoringSetup, Nothing, CRealTimeSettings.TournamentSettingPropertyScoringType, nScoreType.ToString(), 0, 0)
            .Add(nTournamentID, 0, CRealTimeSettings.TournamentSettingRealTime, CRealTimeSettings.TournamentSettingScoringSetup, Nothing, CRealTimeSettings.TournamentSettingPropertyTieBreakMethod, nTieBreak.ToString(), 0, 0)
            .Add(nTournamentID, 0, CRealTimeSettings.TournamentSettingRealTime, CRealTimeSettings.TournamentSettingScoringSetup, Nothing, CRealTimeSettings.TournamentSettingPropertyIncludeStatusedPlayers, Nothing, Convert.ToInt32(bIncludeStatusedPlayers), 0)
            .Add(nTournamentID, 0, CRealTimeSettings.TournamentSettingRealTime, CRealTimeSettings.TournamentSettingScoringSetup, Nothing, CRealTimeSettings.TournamentSettingPropertyIncludeProjectedCut, Nothing, Convert.ToInt32(bIncludeProjectedCut), 0)
            .Add(nTournamentID, 0, CRealTimeSettings.TournamentSettingRealTime, CRealTimeSettings.TournamentSettingScoringSetup, Nothing, CRealTimeSettings.TournamentSettingPropertyProjectedCutCount, Nothing, nProjectedCutCount, 0)
            .Add(nTournamentID, 0, CRealTimeSettings.TournamentSettingRealTime, CRealTimeSettings.TournamentSettingScoringSetup, Nothing, CRealTimeSettings.TournamentSettingPropertyProjectedCutTeams, Nothing, Convert.ToInt32(bProjectedCutTeams), 0)
            .Add(nTournamentID, 0, CRealTimeSettings.TournamentSettingRealTime, CRealTimeSettings.TournamentSettingScoringSetup, Nothing, CRealTimeSettings.TournamentSettingPropertyProjectedCutWithin, Nothing, nProjectedCutWithin, 0)

            ' Persists the rebuilt set. Nothing is written until this call.
            .Update()

        End With

    End Sub

    ''' <summary>
    ''' The date is stored as its tick count in ValueString, so the value round-trips exactly to the
    ''' tick.
    ''' </summary>
    Public Property ReportsLastModified() As Date
        Get
            Dim tppReports As New TPPPreferences(TournamentID, 0, TournamentSettingRealTime, TournamentSettingReportsLastModified, Nothing, False)

            If (tppReports.Count > 0) Then
                ' Convert.ToInt64 throws if the stored string is not numeric.
                Dim nValue As Long = Convert.ToInt64(tppReports(0).ValueString)

                Return New Date(nValue)
            End If

            ' With no stored row, the result is tick zero, which equals Date.MinValue.
            Return New Date(0)

        End Get
        Set(ByVal value As Date)
            Dim tppReports As New TPPPreferences(TournamentID, 0, TournamentSettingRealTime, TournamentSettingReportsLastModified, Nothing, False)

            If tppReports.Count = 0 Then
                ' Adds a row on the first save; later saves overwrite the first row's string.
                tppReports.Add(TournamentID, 0, TournamentSettingRealTime, TournamentSettingReportsLastModified, Nothing, Nothing, value.Ticks.ToString(), 0, 0)
            Else
                tppReports(0).ValueString = value.Ticks.ToString()
            End If

            tppReports.Update()
        End Set
    End Property

    ''' <summary>
    ''' Loads the Reports section without a setting name and clears it before Update. After this,
    ''' the report getters return their built-in defaults.
    ''' </summary>
    Public Sub ReportClearSettings()
        Dim tppReports As New TPPPreferences(TournamentID, 0, TournamentSettingReports, Nothing, Nothing, False)

        tppReports.Clear()
        tppReports.Update()

    End Sub

    ''' <summary>
    ''' Default (indexed) property that gives the output file name and build/push mode for one
    ''' report. With bDefault True, stored rows are ignored.
    ''' </summary>
    Default Public Property ReportSetup(ByVal nReport As TPPRealTimeReportList, Optional ByVal bDefault As Boolean = False) As TPPRealTimeReportInfo

        Get
            Dim objReport As TPPRealTimeReportInfo
            Dim bFound, bVisitorOnly As Boolean
            If Not bDefault Then

                ' The row is keyed by the report's enum name. ValueString holds the file name,
                ' ValueInteger holds the include mode, and ValueDecimal equal to 1 marks a row
                ' written by the setter.
                Dim tppReports As New TPPPreferences(TournamentID, 0, TournamentSettingReports, nReport.ToString(), Nothing, False)

                If tppReports.Count > 0 Then
                    objReport.Filename = tppReports(0).ValueString
                    objReport.Include = CType(Math.Abs(tppReports(0).ValueInteger), TPPRealTimeHTMLInclude)          'Get ValueInteger negative, if VisitorOnly  (Math.Sign(integer) 1 - Positive; 0 - Zero; -1 - Negative))
                    bFound = True
                    bVisitorOnly = (tppReports(0).ValueDecimal = 1)

                End If
            End If
            ' Default file names come from the enum member name: clubhouse data reports get
            ' ".xml", the TPPRealTime entry gets ".css", and everything else gets ".html".
            If Not bFound Then

                Select Case nReport
                    Case TPPRealTimeReportList.TPPClubhouseStrokeData, TPPRealTimeReportList.TPPClubhouseMatchData
                        objReport.Filename = String.Format("{0}.xml", nReport.ToString)

                    Case TPPRealTimeReportList.TPPRealTime
                        objReport.Filename = String.Format("{0}.css", nReport.ToString)

                    Case Else
                        objReport.Filename = String.Format("{0}.html", nReport.ToString)


                End Select

                ' Default modes: ReverseTree is not produced, the clubhouse data reports are built
                ' only, and every other report is built and pushed.
                Select Case nReport
                    Case TPPRealTimeReportList.ReverseTree
                        objReport.Include = TPPRealTimeHTMLInclude.No

                    Case TPPRealTimeReportList.TPPClubhouseStrokeData, TPPRealTimeReportList.TPPClubhouseMatchData
                        objReport.Include = TPPRealTimeHTMLInclude.Build

                    Case Else
                        objReport.Include = TPPRealTimeHTMLInclude.BuildPush

                End Select

            End If
            ' Unless the row is flagged, clubhouse data reports are downgraded from BuildPush to
            ' Build. For example, a stored TPPClubhouseStrokeData row with ValueInteger BuildPush
            ' and ValueDecimal 0 returns Build, while the same row with ValueDecimal 1 returns
            ' BuildPush.
            If (Not bVisitorOnly) Then
                Select Case nReport
                    Case TPPRealTimeReportList.TPPClubhouseStrokeData, TPPRealTimeReportList.TPPClubhouseMatchData
                        If objReport.Include = TPPRealTimeHTMLInclude.BuildPush Then
                            objReport.Include = TPPRealTimeHTMLInclude.Build
                        End If
                End Select
            End If

            Return objReport
        End Get

        Set(ByVal value As TPPRealTimeReportInfo)
            ' Every save writes ValueDecimal 1, so values saved here are returned by the getter
            ' without the clubhouse downgrade.
            Dim tppReports As New TPPPreferences(TournamentID, 0, TournamentSettingReports, nReport.ToString(), Nothing, False)

            If tppReports.Count = 0 Then
                tppReports.Add(TournamentID, 0, TournamentSettingReports, nReport.ToString(), Nothing, Nothing, value.Filename, Convert.ToInt32(value.Include), 1)
            Else
                tppReports(0).ValueInteger = Convert.ToInt32(value.Include)
                tppReports(0).ValueString = value.Filename
                tppReports(0).ValueDecimal = 1
            End If

            tppReports.Update()

        End Set

    End Property

    ''' <summary>
    ''' Returns the stored report folder, or the shared database path when none is stored or
    ''' bDefault is True.
    ''' </summary>
    Public Property ReportPath(Optional ByVal bDefault As Boolean = False) As String

        Get
            If Not bDefault Then

                Dim tppReports As New TPPPreferences(TournamentID, 0, TournamentSettingReports, TournamentSettingPropertyReportPath, Nothing, False)

                If tppReports.Count > 0 Then
                    Return tppReports(0).ValueString
                End If

            End If

            Dim tppDatabase As New TPPGenericFunctions
            ' DatabasePath is read from the type as a shared member.
            Return TPPGenericFunctions.DatabasePath
        End Get

        Set(ByVal value As String)
            Dim tppReports As New TPPPreferences(TournamentID, 0, TournamentSettingReports, TournamentSettingPropertyReportPath, Nothing, False)

            ' Adds a row on the first save; later saves overwrite the stored path.
            If tppReports.Count = 0 Then
                tppReports.Add(TournamentID, 0, TournamentSettingReports, TournamentSettingPropertyReportPath, Nothing, Nothing, value, 0, 0)
            Else
                tppReports(0).ValueString = value
            End If

            tppReports.Update()

        End Set

    End Property

    ''' <summary>
    ''' Reads header, footer and local-file options from separate property rows under one
    ''' ReportsInclude setting.
    ''' </summary>
    Public Property ReportInclude(Optional ByVal bDefault As Boolean = False) As TPPRealTimeIncludeInfo
        Get
            Dim objReport As New TPPRealTimeIncludeInfo
            Dim bFound As Boolean
            If Not bDefault Then

                Dim tppReports As New TPPPreferences(TournamentID, 0, TournamentSettingReports, TournamentSettingControlReportInclude, Nothing, False)

                If tppReports.Count > 0 Then
                    ' Each row is matched by PropertyName. Unknown names are skipped, and options
                    ' with no row keep the new object's default values.
                    For Each objPreference As TPPPreference In tppReports

                        Select Case objPreference.PropertyName
                            Case TournamentSettingPropertyReportIncludeFooter
                                objReport.FooterFile = objPreference.ValueString

                            Case TournamentSettingPropertyReportIncludeHeader
                                objReport.HeaderFile = objPreference.ValueString

                            Case TournamentSettingPropertyReportIncludeLocal
                                objReport.LocalFiles = Convert.ToBoolean(objPreference.ValueInteger)

                        End Select
                    Next
                    ' Any stored row counts as found, even when none matched, so the fallback
                    ' defaults below apply only when nothing is stored or bDefault is True.
                    bFound = True
                End If
            End If
            If Not bFound Then
                ' Default include files are given as relative paths.
                objReport.HeaderFile = "include/header.inc"
                objReport.FooterFile = "include/footer.inc"
                objReport.LocalFiles = False
            End If

            Return objReport

        End Get

        Set(ByVal value As TPPRealTimeIncludeInfo)
            Dim tppReports As New TPPPreferences(TournamentID, 0, TournamentSettingReports, TournamentSettingControlReportInclude, Nothing, False)

            ' Clearing before adding keeps exactly one row per property, so the getter sees no
            ' duplicates.
            tppReports.Clear()

            tppReports.Add(TournamentID, 0, TournamentSettingReports, TournamentSettingControlReportInclude, Nothing, TournamentSettingPropertyReportIncludeFooter, value.FooterFile, 0, 0)
            tppReports.Add(TournamentID, 0, TournamentSettingReports, TournamentSettingControlReportInclude, Nothing, TournamentSettingPropertyReportIncludeHeader, value.HeaderFile, 0, 0)
            ' LocalFiles is stored as 1 or 0 in ValueInteger, matching Convert.ToBoolean on read.
            tppReports.Add(TournamentID, 0, TournamentSettingReports, TournamentSettingControlReportInclude, Nothing, TournamentSettingPropertyReportIncludeLocal, Nothing, Convert.ToInt32(value.LocalFiles), 0)

            tppReports.Update()

        End Set

    End Property

    ''' <summary>
    ''' Colors for one table section are stored as the section info's own string form in
    ''' ValueString, keyed by the section's enum name.
    ''' </summary>
    Public Property ReportSectionColors(ByVal nReport As TPPRealTimeColorSection, Optional ByVal bDefault As Boolean = False) As TPPRealTimeSectionInfo

        Get
            Dim objSectionInfo As TPPRealTimeSectionInfo

            If Not bDefault Then

                Dim tppReports As New TPPPreferences(TournamentID, 0, TournamentSettingReports, nReport.ToString(), Nothing, False)

                If tppReports.Count > 0 Then
                    With tppReports(0)
                        ' An empty or missing string falls through to the defaults instead of
                        ' being parsed.
                        If (.ValueString IsNot Nothing AndAlso .ValueString.Length > 0) Then
                            objSectionInfo.FromString(tppReports(0).ValueString)
                            Return objSectionInfo
                        End If
                    End With
                End If
            End If

            ' A section value not listed here is returned as an uninitialized structure.
            Select Case nReport
                Case TPPRealTimeColorSection.EvenRow
                    objSectionInfo.SetFromString(SectionColorEvenColorFore, SectionColorEvenColorBack)

                Case TPPRealTimeColorSection.HeaderRow
                    objSectionInfo.SetFromString(SectionColorHeaderColorFore, SectionColorHeaderColorBack)

                Case TPPRealTimeColorSection.OddRow
                    objSectionInfo.SetFromString(SectionColorOddColorFore, SectionColorOddColorBack)

                Case TPPRealTimeColorSection.TitleRow
                    objSectionInfo.SetFromString(SectionColorTitleColorFore, SectionColorTitleColorBack)
            End Select
            Return objSectionInfo

        End Get

        Set(ByVal value As TPPRealTimeSectionInfo)
            Dim tppReports As New TPPPreferences(TournamentID, 0, TournamentSettingReports, nReport.ToString(), Nothing, False)

            If tppReports.Count = 0 Then
                ' value.ToString() must produce the format that FromString reads back in the
                ' getter.
                tppReports.Add(TournamentID, 0, TournamentSettingReports, nReport.ToString(), Nothing, Nothing, value.ToString(), 0, 0)
            Else
                tppReports(0).ValueString = value.ToString
            End If

            tppReports.Update()
        End Set

    End Property

    ''' <summary>
    ''' Maps option rows to the public fields of TPPRealTimeReportOptions by reflection. Each row's
    ''' PropertyName is a field name, and its ValueInteger holds the value.
    ''' </summary>
    Public Property ReportOptions(Optional ByVal bDefault As Boolean = False) As TPPRealTimeReportOptions
        Get
            Dim objOptions As New TPPRealTimeReportOptions
            Dim bFound As Boolean
            If Not bDefault Then

                Dim tppReports As New TPPPreferences(TournamentID, 0, TournamentSettingReports, TournamentSettingControlReportsOptions, Nothing, False)

                If tppReports.Count > 0 Then


                    For Each objPreference As TPPPreference In tppReports

                        ' GetField finds only public instance fields. A row whose name matches no
                        ' field is ignored, which lets old rows survive after a field is removed.
                        Dim field As System.Reflection.FieldInfo = objOptions.GetType.GetField(objPreference.PropertyName)
                        If field IsNot Nothing Then
                            ' Conversion depends on the field's type: Int32 is copied, Boolean is
                            ' nonzero-is-True, and the listed enums are cast from the integer. A
                            ' field of any other type keeps its default.
                            Select Case field.FieldType()
                                Case GetType(Int32)
                                    field.SetValue(objOptions, objPreference.ValueInteger)
                                Case GetType(Boolean)
                                    field.SetValue(objOptions, Convert.ToBoolean(objPreference.ValueInteger))
                                Case GetType(TPPRealTimeHTMLScorecards)
                                    field.SetValue(objOptions, CType(objPreference.ValueInteger, TPPRealTimeHTMLScorecards))
                                Case GetType(TPPRealTimeHTMLEndOrRound)
                                    field.SetValue(objOptions, CType(objPreference.ValueInteger, TPPRealTimeHTMLEndOrRound))
                                Case GetType(TPPRealTimeHTMLPlayerDetail)
                                    field.SetValue(objOptions, CType(objPreference.ValueInteger, TPPRealTimeHTMLPlayerDetail))
                                Case GetType(TPPRealTimeHTMLPlayerTeam)
                                    field.SetValue(objOptions, CType(objPreference.ValueInteger, TPPRealTimeHTMLPlayerTeam))
                                Case GetType(TPPRealTimeHTMLTeamDisplay)
                                    field.SetValue(objOptions, CType(objPreference.ValueInteger, TPPRealTimeHTMLTeamDisplay))
                                Case GetType(TPPRealTimeHTMLPlayerName)
                                    field.SetValue(objOptions, CType(objPreference.ValueInteger, TPPRealTimeHTMLPlayerName))
                            End Select
                        End If

                    Next

                    ' As in ReportInclude, any stored row suppresses the defaults below, even if
                    ' none of the rows matched a field.
                    bFound = True
                End If
            End If
            If Not bFound Then
                ' Defaults used only when no option rows exist or bDefault is True.
                objOptions.RefreshRate = 120
                objOptions.TeamDisplay = TPPRealTimeHTMLTeamDisplay.TeamName
            End If

            Return objOptions

        End Get

        Set(ByVal value As TPPRealTimeReportOptions)
            Dim tppReports As New TPPPreferences(TournamentID, 0, TournamentSettingReports, TournamentSettingControlReportsOptions, Nothing, False)

            tppReports.Clear()

            ' Writes one row per public field by converting each value to Int32. Every field
            ' therefore has to be convertible, and a new enum type also needs a case in the getter
            ' to be read back.
            Dim fields() As System.Reflection.FieldInfo = GetType(TPPRealTimeReportOptions).GetFields
            For Each field As System.Reflection.FieldInfo In fields
                ' Enums are stored by numeric value here, unlike the scoring setup, which stores
                ' them by name.
                tppReports.Add(TournamentID, 0, TournamentSettingReports, TournamentSettingControlReportsOptions, Nothing, field.Name, Nothing, Convert.ToInt32(field.GetValue(value)), 0)
            Next

            tppReports.Update()
        End Set
    End Property

    ''' <summary>
    ''' Defaults to True both when bDefault is set and when no row is stored.
    ''' </summary>
    Public Property SendChangesOnly(Optional ByVal bDefault As Boolean = False) As Boolean
        Get
            If (bDefault) Then
                Return True
            Else
                Dim tppReports As New TPPPreferences(TournamentID, 0, TournamentSettingRealTime, TournamentSettingSendChangesOnly, Nothing, False)
                If tppReports.Count > 0 Then
                    ' Stored as 1 or 0; any nonzero value reads as True.
                    Return Convert.ToBoolean(tppReports(0).ValueInteger)
                Else
                    Return True
                End If
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim tppReports As New TPPPreferences(TournamentID, 0, TournamentSettingRealTime, TournamentSettingSendChangesOnly, Nothing, False)

            If tppReports.Count = 0 Then
                tppReports.Add(TournamentID, 0, TournamentSettingRealTime, TournamentSettingSendChangesOnly, Nothing, Nothing, Nothing, Convert.ToInt32(value), 0)
            Else
                tppReports(0).ValueInteger = Convert.ToInt32(value)
            End If

            tppReports.Update()
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the stroke scoring options from the ScoringSetup rows that SetScoringSetupItems
    ''' writes. With no rows, the new object's defaults are returned.
    ''' </summary>
    Public Property StrokeScoring() As TPPRealTimeStrokeScoringItems
        Get

            Dim tppSetup As TPPPreferences = ScoringSetup

            Dim objItems As New TPPRealTimeStrokeScoringItems

            For Each objPreference As TPPPreference In tppSetup
                Select Case objPreference.PropertyName
                    Case TournamentSettingPropertyIncludeProjectedCut
                        objItems.IncludeProjectedCut = Convert.ToBoolean(objPreference.ValueInteger)

                    Case TournamentSettingPropertyProjectedCutCount
                        objItems.ProjectedCutCount = objPreference.ValueInteger

                    Case TournamentSettingPropertyProjectedCutWithin
                        objItems.ProjectedCutWithin = objPreference.ValueInteger

                    Case TournamentSettingPropertyHandicapSystem
                        ' Enum names are parsed with Enum.Parse, so renaming an enum member makes
                        ' previously saved rows throw on read.
                        objItems.HandicapMethod = TPPHandicapMethodFromString(objPreference.ValueString)

                    Case TournamentSettingPropertyScoringMethod
                        objItems.ScoreMethod = TPPRealTimeScoreMethodFromString(objPreference.ValueString)

                    Case TournamentSettingPropertyScoringType
                        objItems.ScoreType = TPPScoreTypeFromString(objPreference.ValueString)

                    Case TournamentSettingPropertyTieBreakMethod
                        objItems.TieBreakMethod = TPPTieBreakMethodFromString(objPreference.ValueString)

                    Case TournamentSettingPropertyIncludeStatusedPlayers
                        objItems.IncludeStatusedPlayers = Convert.ToBoolean(objPreference.ValueInteger)

                    Case TournamentSettingPropertyProjectedCutTeams
                        objItems.ProjectedCutTeams = Convert.ToBoolean(objPreference.ValueInteger)
                End Select
            Next

            Return objItems

        End Get
        Set(ByVal value As TPPRealTimeStrokeScoringItems)

            ' Passes the structure's members ByRef. SetScoringSetupItems only reads them, so the
            ' arguments come back unchanged.
            SetScoringSetupItems(value.ScoreMethod, value.ScoreType, value.HandicapMethod, value.TieBreakMethod, value.IncludeStatusedPlayers, value.IncludeProjectedCut, value.ProjectedCutCount, value.ProjectedCutWithin, value.ProjectedCutTeams)

        End Set

    End Property

    ''' <summary>
    ''' Returns Nothing when no message is stored.
    ''' </summary>
    Public Property PlaySuspendedMessage() As String
        Get
            Dim tppRealTime As New TPPPreferences(TournamentID, 0, TournamentSettingRealTime, TournamentSettingPlaySuspendedMessage, Nothing, False)

            If (tppRealTime.Count > 0) Then
                Return tppRealTime(0).ValueString
            Else
                Return Nothing
            End If

        End Get
        Set(ByVal value As String)

            Dim tppRealTime As New TPPPreferences(TournamentID, 0, TournamentSettingRealTime, TournamentSettingPlaySuspendedMessage, Nothing, False)

            If (tppRealTime.Count = 0) Then
                tppRealTime.Add(TournamentID, 0, TournamentSettingRealTime, TournamentSettingPlaySuspendedMessage, Nothing, Nothing, value, 0, 0)
            Else
                tppRealTime(0).ValueString = value
            End If

            tppRealTime.Update()

        End Set
    End Property

    ''' <summary>
    ''' False until a value has been saved; stored as 1 or 0.
    ''' </summary>
    Public Property PushSuspended() As Boolean
        Get
            Dim tppRealTime As New TPPPreferences(TournamentID, 0, TournamentSettingRealTime, TournamentSettingPushSuspended, Nothing, False)

            If (tppRealTime.Count > 0) Then
                Return Convert.ToBoolean(tppRealTime(0).ValueInteger)
            Else
                Return False
            End If

        End Get
        Set(ByVal value As Boolean)

            Dim tppRealTime As New TPPPreferences(TournamentID, 0, TournamentSettingRealTime, TournamentSettingPushSuspended, Nothing, False)

            If (tppRealTime.Count = 0) Then
                tppRealTime.Add(TournamentID, 0, TournamentSettingRealTime, TournamentSettingPushSuspended, Nothing, Nothing, Nothing, Convert.ToInt32(value), 0)
            Else
                tppRealTime(0).ValueInteger = Convert.ToInt32(value)
            End If

            tppRealTime.Update()

        End Set
    End Property

    ''' <summary>
    ''' Same storage scheme as PushSuspended, under its own setting name.
    ''' </summary>
    Public Property PlaySuspended() As Boolean
        Get
            Dim tppRealTime As New TPPPreferences(TournamentID, 0, TournamentSettingRealTime, TournamentSettingPlaySuspended, Nothing, False)

            If (tppRealTime.Count > 0) Then
                Return Convert.ToBoolean(tppRealTime(0).ValueInteger)
            Else
                Return False
            End If

        End Get
        Set(ByVal value As Boolean)

            Dim tppRealTime As New TPPPreferences(TournamentID, 0, TournamentSettingRealTime, TournamentSettingPlaySuspended, Nothing, False)

            If (tppRealTime.Count = 0) Then
                tppRealTime.Add(TournamentID, 0, TournamentSettingRealTime, TournamentSettingPlaySuspended, Nothing, Nothing, Nothing, Convert.ToInt32(value), 0)
            Else
                tppRealTime(0).ValueInteger = Convert.ToInt32(value)
            End If

            tppRealTime.Update()

        End Set
    End Property

    ''' <summary>
    ''' Returns the rounds chosen for real-time output, limited to rounds that still exist in the
    ''' tournament.
    ''' </summary>
    Public Property SelectedRounds() As Integer()
        Get
            Dim tppRealTime As New TPPPreferences(TournamentID, 0, TournamentSettingRealTime, TournamentSettingSettingRounds, Nothing, False)
            Dim aRounds() As Integer
            Dim nRound, nIndex As Integer
            ' The tournament's current rounds come from the TournamentRoundList query. Their IDs
            ' are used both to check stored entries and as the fallback list.
            Dim objRounds As DataTable = TPPDatabase.PopulateDataTable(String.Format("SELECT * FROM TournamentRoundList({0})", TournamentID))
            Dim bDone As Boolean

            ' An empty stored string counts as no selection.
            If (tppRealTime.Count > 0 AndAlso tppRealTime(0).ValueString IsNot Nothing AndAlso tppRealTime(0).ValueString.Length > 0) Then
                'Use the stored list (preference) of rounds
                objRounds.PrimaryKey = New DataColumn() {objRounds.Columns("TournamentRoundID")}

                ' Stored IDs are comma-separated. An empty or non-numeric item, such as the middle
                ' one in "3,,9", makes Convert.ToInt32 throw.
                For Each szStoredRound As String In tppRealTime(0).ValueString.Split(","c)
                    nRound = Convert.ToInt32(szStoredRound)
                    ' Rows.Find works only because TournamentRoundID was made the primary key. IDs
                    ' of rounds that no longer exist are dropped.
                    If (objRounds.Rows.Find(nRound) IsNot Nothing) Then
                        ReDim Preserve aRounds(nIndex)
                        aRounds(nIndex) = nRound
                        nIndex += 1
                    End If
                Next
                ' If every stored ID was dropped, the full round list is used instead. For
                ' example, stored "3,7,9" with rounds {3, 9, 12} gives {3, 9}, while stored "7"
                ' gives {3, 9, 12}.
                If nIndex >= 1 Then bDone = True
            End If
            If Not bDone Then
                'if there's no stored list (preference) of rounds
                ReDim aRounds(objRounds.Rows.Count - 1)
                For Each objRound As DataRow In objRounds.Rows
                    aRounds(nIndex) = Convert.ToInt32(objRound("TournamentRoundID"))
                    nIndex += 1
                Next
            End If

            Return aRounds

        End Get

        Set(ByVal value As Integer())
            ' Replaces the selection with one comma-joined string. An empty array stores an empty
            ' string, which the getter treats as "all rounds".
            Dim tppRealTime As New TPPPreferences(TournamentID, 0, TournamentSettingRealTime, TournamentSettingSettingRounds, Nothing, False)

            Dim szRounds As New StringBuilder

            For Each nValue As Integer In value
                If (szRounds.Length > 0) Then szRounds.Append(",")
                ' For example, {3, 9} becomes "3,9".
                szRounds.Append(nValue)
            Next

            tppRealTime.Clear()
            tppRealTime.Add(TournamentID, 0, TournamentSettingRealTime, TournamentSettingSettingRounds, Nothing, Nothing, szRounds.ToString(), 0, 0)

            tppRealTime.Update()
        End Set
    End Property

    ''' <summary>
    ''' -1 means no team group is set; it is returned when nothing is stored.
    ''' </summary>
    Public Property TeamGroupID() As Integer
        Get
            Dim tppRealTime As New TPPPreferences(TournamentID, 0, TournamentSettingRealTime, TournamentSettingTeamGroup, Nothing, False)

            If (tppRealTime.Count > 0) Then
                Return tppRealTime(0).ValueInteger
            Else
                Return -1
            End If
        End Get
        Set(ByVal value As Integer)
            Dim tppRealTime As New TPPPreferences(TournamentID, 0, TournamentSettingRealTime, TournamentSettingTeamGroup, Nothing, False)
            ' Stays -1 when no row exists yet, so the first save of a real group counts as a
            ' change from "none".
            Dim nCurrentTeamGroupID As Integer = -1

            If (tppRealTime.Count = 0) Then
                tppRealTime.Add(TournamentID, 0, TournamentSettingRealTime, TournamentSettingTeamGroup, Nothing, Nothing, Nothing, value, 0)
            Else
                nCurrentTeamGroupID = tppRealTime(0).ValueInteger
                tppRealTime(0).ValueInteger = value
            End If
            'now check if Matchreport (tree? report) was turned on when there was no teamgroup...must turn it back off is set; otherwise confusing information
            Dim objReportOption As TPPRealTimeReportOptions = Me.ReportOptions
            If objReportOption.MatchTreeReportID > 0 Then
                'If changing FROM (teamid > -1) and Matreport is ON, then reset it
                'If changing TO (teamid > -1) and Matreport is ON, then reset it
                If (nCurrentTeamGroupID > -1 AndAlso value = -1) OrElse (nCurrentTeamGroupID = -1 AndAlso value > -1) Then
                    objReportOption.MatchTreeReportID = 0
                    ' Saving through the ReportOptions setter rewrites every option row. The
                    ' options are saved before the group row's Update below.
                    Me.ReportOptions() = objReportOption
                End If
            End If

            tppRealTime.Update()

        End Set
    End Property

    ''' <summary>
    ''' -1 means no flight group is set; it is returned when nothing is stored.
    ''' </summary>
    Public Property FlightGroupID() As Integer
        Get
            Dim tppRealTime As New TPPPreferences(TournamentID, 0, TournamentSettingRealTime, TournamentSettingFlightGroup, Nothing, False)

            If (tppRealTime.Count > 0) Then
                Return tppRealTime(0).ValueInteger
            Else
                Return -1
            End If
        End Get
        Set(ByVal value As Integer)
            Dim tppRealTime As New TPPPreferences(TournamentID, 0, TournamentSettingRealTime, TournamentSettingFlightGroup, Nothing, False)

            If (tppRealTime.Count = 0) Then
                tppRealTime.Add(TournamentID, 0, TournamentSettingRealTime, TournamentSettingFlightGroup, Nothing, Nothing, Nothing, value, 0)
            Else
                tppRealTime(0).ValueInteger = value
            End If

            tppRealTime.Update()
        End Set
    End Property

    ''' <summary>
    ''' -1 means no match group is set; it is returned when nothing is stored.
    ''' </summary>
    Public Property MatchGroupID() As Integer
        Get
            Dim tppRealTime As New TPPPreferences(TournamentID, 0, TournamentSettingRealTime, TournamentSettingMatchGroup, Nothing, False)

            If (tppRealTime.Count > 0) Then
                Return tppRealTime(0).ValueInteger
            Else
                Return -1
            End If
        End Get
        Set(ByVal value As Integer)
            Dim tppRealTime As New TPPPreferences(TournamentID, 0, TournamentSettingRealTime, TournamentSettingMatchGroup, Nothing, False)

            If (tppRealTime.Count = 0) Then
                tppRealTime.Add(TournamentID, 0, TournamentSettingRealTime, TournamentSettingMatchGroup, Nothing, Nothing, Nothing, value, 0)
            Else
                tppRealTime(0).ValueInteger = value
            End If

            tppRealTime.Update()
        End Set
    End Property

    ''' <summary>
    ''' Each row describes one round. Its TournamentRoundID is the round key, ValueString holds the
    ''' scoring method name, ValueInteger holds the ball count, and ValueDecimal (nonzero is True)
    ''' holds the AlwaysUsePro flag.
    ''' </summary>
    Public Property TeamScoringRounds() As CRounds
        Get
            Dim tppRealTime As New TPPPreferences(TournamentID, 0, TournamentSettingRealTime, TournamentSettingScoringRoundSetup, Nothing, False)
            Dim objRounds As New CRounds

            For Each objPreference As TPPPreference In tppRealTime
                ' The scoring method is parsed by name, so an unknown name throws.
                objRounds.Add(objPreference.TournamentRoundID, TPPScoreMethodFromString(objPreference.ValueString), objPreference.ValueInteger, Convert.ToBoolean(objPreference.ValueDecimal))
            Next

            Return objRounds

        End Get
        Set(ByVal value As CRounds)
            ' Replaces all round rows, so rounds missing from value are no longer stored after
            ' Update.
            Dim tppRealTime As New TPPPreferences(TournamentID, 0, TournamentSettingRealTime, TournamentSettingScoringRoundSetup, Nothing, False)

            tppRealTime.Clear()

            Dim nTournamentID As Integer = TournamentID
            For Each objRound As CRound In value
                ' The round ID goes in the second argument, which carries each row's round. The
                ' Boolean is stored as decimal 1 or 0.
                tppRealTime.Add(nTournamentID, objRound.TournamentRoundID, TournamentSettingRealTime, TournamentSettingScoringRoundSetup, Nothing, Nothing, objRound.ScoringMethod.ToString(), objRound.Balls, Convert.ToDecimal(objRound.AlwaysUsePro))
            Next

            tppRealTime.Update()
        End Set
    End Property

    ' *****************************************************************
    ' Method:	    CRealTimeSettings.TPPScoreTypeFromString
    ' 
    ' Description:	    This function returns the matching scoring type from a passed string szValue
    ' 
    ' Parameters:	    szValue - (string) the scoring type as a string
    ' 
    ' ******************************************************************
    Public Shared Function TPPScoreTypeFromString(ByVal szValue As String) As TPPScoreType

        ' Enum.Parse is case-sensitive. It throws ArgumentNullException for Nothing and
        ' ArgumentException for an unknown name, and it also accepts numeric strings.
        Return CType([Enum].Parse(GetType(TPPScoreType), szValue), TPPScoreType)

    End Function

    ' *****************************************************************
    ' Method:		CRealTimeSettings.TPPTieBreakMethodFromString
    ' 
    ' Description:	    This function returns the matching tie break type from a passed string szValue
    ' 
    ' Parameters:	    szValue - (string) the tie break method as a string
    ' 
    ' ******************************************************************
    Public Shared Function TPPTieBreakMethodFromString(ByVal szValue As String) As TPPTieBreakMethod

        ' Parses names written by the enum's ToString; the same exceptions apply to bad input.
        Return CType([Enum].Parse(GetType(TPPTieBreakMethod), szValue), TPPTieBreakMethod)

    End Function

    ' *****************************************************************
    ' Method:		CRealTimeSettings.TPPHandicapMethodFromString
    ' 
    ' Description:	    This function returns the matching handicap method from a passed string szValue
    ' 
    ' Parameters:	    szValue - (string) the handicap method as a string
    ' 
    ' ******************************************************************
    Public Shared Function TPPHandicapMethodFromString(ByVal szValue As String) As TPPHandicapMethod

        ' Reads the handicap system name stored by SetScoringSetupItems.
        Return CType([Enum].Parse(GetType(TPPHandicapMethod), szValue), TPPHandicapMethod)

    End Function

    ' *****************************************************************
    ' Method:		CRealTimeSettings.TPPRealTimeScoreMethodFromString
    ' 
    ' Description:	    This function returns the matching scoring method from a passed string szValue
    ' 
    ' Parameters:	    szValue - (string) the scoring method as a string
    ' 
    ' ******************************************************************
    Public Shared Function TPPRealTimeScoreMethodFromString(ByVal szValue As String) As TPPRealTimeScoreMethod

        ' Reads the scoring method name stored by SetScoringSetupItems.
        Return CType([Enum].Parse(GetType(TPPRealTimeScoreMethod), szValue), TPPRealTimeScoreMethod)

    End Function

    ' *****************************************************************
    ' Method:	    CRealTimeSettings.TPPScoreMethodFromString
    ' 
    ' Description:	    This function returns the matching scoring method from a passed string szValue
    ' 
    ' Parameters:	    szValue - (string) the scoring method as a string
    ' 
    ' ******************************************************************
    Public Shared Function TPPScoreMethodFromString(ByVal szValue As String) As TPPScoringMethod

        ' Parses into TPPScoringMethod, not TPPRealTimeScoreMethod. TeamScoringRounds uses it for
        ' the per-round method names.
        Return CType([Enum].Parse(GetType(TPPScoringMethod), szValue), TPPScoringMethod)

    End Function

End Class
