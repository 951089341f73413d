''' <summary>
''' Builds the real-time report files and pushes the changed ones to an FTP server, either once on
''' demand or repeatedly on a timer. Start dials a connection when dial-up is configured, runs one
''' automatic build and send, then creates a timer whose Elapsed handler repeats
''' BuildAndSendReports; Stop and Dispose hang up and close that timer. BuildAndSendReports runs
''' CRealTimeBuild.RunReports, then SendFiles, which asks FilesToSendList for the files whose scores
''' changed since the last successful push, uploads each existing one and drives the host's progress
''' bar through FTP_TransferProgress. The timer and connection fields are shared between the
''' caller's thread and the timer's thread, and m_objTimerLock guards replacing or checking the
''' timer. ReportsLastModified moves forward only after a send succeeds, so a failed push is tried
''' again later with the older cutoff.
''' </summary>
Public Class CRealTimeSend
    Implements IDisposable


#Region "Declaration"

    ''' <summary>
    ''' Dial-up connection, created only by GetInternetConnection when the configured method is
    ''' DialUp; for any other method it stays Nothing.
    ''' </summary>
    Private WithEvents m_objConnect As GARMEREX.Infrastructure.Internet.CDUNConnection
    ''' <summary>
    ''' Repeats the automatic build and send every RefreshRate seconds; its Elapsed handler switches
    ''' it off while a run is in progress.
    ''' </summary>
    Private WithEvents m_objTimer As System.Timers.Timer

    ''' <summary>
    ''' Host plug-in object, the source of the settings, the tournament data and the progress bar.
    ''' </summary>
    Private m_objTPP As TPPRealTime
    ''' <summary>
    ''' Settings object taken from m_objTPP.Parameters once, in the constructor.
    ''' </summary>
    Private m_objParams As GARMEREX.TPP.Infrastructure.RealTimeSettings.CRealTimeSettings

    ''' <summary>
    ''' Byte count of every file in the current batch, set by SendFiles before the first upload and
    ''' used as the denominator of the progress percentage.
    ''' </summary>
    Private m_lTotalSize As Long
    ''' <summary>
    ''' Bytes already uploaded by earlier files of the batch, added to the current file's progress
    ''' so the bar runs across the whole batch rather than restarting for each file.
    ''' </summary>
    Private m_lStartSize As Long

    ''' <summary>
    ''' Guards m_objTimer so Start, Stop and the Elapsed handler do not replace or re-enable the
    ''' timer at the same moment.
    ''' </summary>
    Private m_objTimerLock As New Object

    ''' <summary>
    ''' Connection method last read from settings; it is DialUp until GetInternetConnection
    ''' refreshes it.
    ''' </summary>
    Private m_nConnectMethod As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeConnection = GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeConnection.DialUp
    ''' <summary>
    ''' Connection name passed to DialWithInterface when dialing.
    ''' </summary>
    Private m_szConnection As String

#End Region

    ''' <summary>
    ''' Only stores the host and caches its settings; no connection is opened and no timer exists
    ''' until Start or StartStopManually is called.
    ''' </summary>
    Public Sub New(ByVal objTPP As TPPRealTime)
        MyBase.New()
        Me.m_objTPP = objTPP
        Me.m_objParams = Me.m_objTPP.Parameters
    End Sub
    
    ''' <summary>
    ''' Stop hangs up any dial-up connection and closes the timer, so disposing also ends automatic
    ''' pushing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Stop()
    End Sub

    ''' <summary>
    ''' Returns the general connectivity result when szServer is Nothing or empty; otherwise the
    ''' server name must also resolve, and any exception from resolving turns the result into False.
    ''' </summary>
    Public Function ConnectedToInternet(Optional ByVal szServer As String = Nothing) As Boolean
        Dim br As Boolean

        br = GARMEREX.Infrastructure.Internet.CIPAddress.ConnectedToInternet()

        If br AndAlso szServer IsNot Nothing AndAlso szServer.Length > 0 Then
            Try
                Dim IPAddress As String

                ' The result depends only on whether this lookup throws.
                IPAddress = GARMEREX.Infrastructure.Internet.CIPAddress.IPAddressFromHostName(szServer)
                br = True
            Catch ex As Exception
                br = False
            End Try
        End If

        Return br
    End Function

#Region "Methods to Send Files via FTP"

    ''' <summary>
    ''' Inserts szAdd between the base name and the extension and drops any directory part, e.g.
    ''' "stroke.html" with "_2" gives "stroke_2.html".
    ''' </summary>
    Private Function BuildFileNameWithAddOn(ByVal szFile As String, ByVal szAdd As String) As String
        Return String.Format("{0}{1}{2}", System.IO.Path.GetFileNameWithoutExtension(szFile), _
                             szAdd, IO.Path.GetExtension(szFile))
    End Function

    'Get list of files that need to be sent.
    Public Function FilesToSendList(ByVal bSendAll As Boolean, ByVal dtLast As Date) As String()
        ' Names are collected in br in report order and then reduced to those that exist in
        ' ReportPath, so the result holds bare file names relative to that folder and may be
        ' empty.
        Dim br As New ArrayList
        Dim nRoundList() As Integer
        Dim objTeamScores As DataTable = Nothing
        Dim objPlayerScores As DataTable = Nothing
        Dim objMatchScores As DataTable = Nothing
        Dim objDirectory As System.IO.DirectoryInfo

        Dim szDir As String = Me.m_objParams.ReportPath
        Dim nTeamGroupID As Integer = Me.m_objParams.TeamGroupID
        Dim nMatchGroupID As Integer = Me.m_objParams.MatchGroupID
        Dim ix As Integer

        Dim fHasCupRound As Boolean
        Dim fHasMatchRound As Boolean
        Dim objGenFunc As New GARMEREX.TPP.Infrastructure.TPPGenericFunctions

        Dim objInfoHTML As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportInfo
        Dim objInfoCard As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportInfo
        Dim objInfoRoster As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportInfo
        Dim objInfoIndex As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportInfo
        Dim objInfoPairings As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportInfo
        Dim objReportGroup As GARMEREX.TPP.BusinessLayer.CMatchGroup
        Dim objGroupRound As GARMEREX.TPP.BusinessLayer.CMatchGroupRound
        Dim objGroupRounds As GARMEREX.TPP.BusinessLayer.CMatchGroupRounds
        Dim objInfoTeamHTML As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportInfo
        Dim objInfoTeamRoster As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportInfo
        Dim objInfoTeamCard As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportInfo
        Dim objInfoPlayerHTML As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportInfo
        Dim objInfoPlayerCard As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportInfo
        Dim objInfoLegend As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportInfo
        Dim objInfoInstructions As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportInfo
        Dim nOption As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportOptions
        Dim nRoundOnlyList As ArrayList
        Dim objRounds As GARMEREX.TPP.BusinessLayer.CTournamentRounds
        Dim objTeamRoundHTML As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportInfo
        Dim objTeamRoundRoster As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportInfo
        Dim strbNonMatch As New System.Text.StringBuilder
        Dim szPlayerTopTens As String = Nothing
        Dim szTeamTopTens As String = Nothing
        Dim szRoundHTMLFile As String = Nothing
        Dim szRoundRosterFile As String = Nothing

        ' The stylesheet and the course statistics page are listed whenever pushed, regardless of which scores changed.
        objInfoIndex = Me.m_objParams.ReportSetup(TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList.TPPRealTime)
        objInfoRoster = Me.m_objParams.ReportSetup(TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList.CourseStats)
        objRounds = Me.m_objTPP.Tournament.Rounds
        nRoundList = Me.m_objParams.SelectedRounds
        ' nRoundOnlyList holds the CTournamentRound objects for the selected round numbers; the
        ' loops below read it instead of the full round list.
        nRoundOnlyList = modTPPRealTimeFunctions.GetRoundList(nRoundList, objRounds)
        nOption = Me.m_objParams.ReportOptions
        objInfoLegend = Me.m_objParams.ReportSetup(TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList.TPPClubhouseStrokeData)
        objInfoPairings = Me.m_objParams.ReportSetup(TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList.TPPClubhouseMatchData)
        ' A report is listed only when its Include setting is BuildPush; any other setting leaves
        ' it off the list.
        If objInfoIndex.Include = TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush Then
            br.Add(objInfoIndex.Filename)
        End If
        If objInfoRoster.Include = TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush Then
            br.Add(objInfoRoster.Filename)
        End If

        ' Sending everything, or having no previous send time (a default Date), replaces the
        ' cutoff with a fixed early date so every recorded update after it counts as changed.
        If bSendAll OrElse dtLast = New Date Then
            dtLast = New Date(1899, 12, 31)
        End If

        ' Collects the IDs of every non-Match round in the tournament, selected or not, as a comma
        ' list such as "3,4,7" for the SQL IN clauses below; when there are none, the team and
        ' player queries are skipped.
        For Each objRound As GARMEREX.TPP.BusinessLayer.CTournamentRound In objRounds
            If objRound.RoundType <> GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Match Then
                If strbNonMatch.Length > 0 Then
                    strbNonMatch.Append(",")
                End If
                strbNonMatch.Append(objRound.TournamentRoundID)
            End If
        Next

        ' fHasMatchRound becomes True when any selected round is not of type Match and
        ' fHasCupRound when any selected round is of type Match; they decide whether the stroke
        ' files and the match group are looked at.
        For Each objRound As GARMEREX.TPP.BusinessLayer.CTournamentRound In nRoundOnlyList
            If objRound.RoundType <> GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Match Then
                fHasMatchRound = True
            Else
                fHasCupRound = True
            End If
        Next

        objDirectory = New IO.DirectoryInfo(szDir)

        Dim objFlightGroup As GARMEREX.TPP.BusinessLayer.CFlightGroup
        Dim objFlights As GARMEREX.TPP.BusinessLayer.CFlights = Nothing

        ' Flights are used only when a flight group is configured and found; each flight then adds
        ' copies of the relevant files named with "_" plus the flight number.
        If Me.m_objTPP.Parameters.FlightGroupID > 0 Then
            objFlightGroup = Me.m_objTPP.Tournament.FlightGroups.Find(Me.m_objTPP.Parameters.FlightGroupID)
            If objFlightGroup IsNot Nothing Then
                objFlights = objFlightGroup.Flights
            End If
        End If


        If fHasMatchRound Then
            'Team Scores
            If nTeamGroupID > 0 AndAlso strbNonMatch.Length > 0 Then
                ' Lists the distinct teams of the configured team group with scores updated after
                ' dtLast in non-Match rounds; the SQL is assembled from integers and a date
                ' literal, and it runs only when a team group is set.
                With New System.Text.StringBuilder
                    .Append("SELECT DISTINCT TeamID")
                    .Append("  FROM TPPRealTimeTeamScoresUpdated(")
                    .Append(nTeamGroupID)
                    .Append(",")
                    .Append(GARMEREX.Infrastructure.ADO.SQLServer.DateLiteral(dtLast, True, True))
                    .Append(")")
                    .Append(" WHERE TournamentRoundID IN (")
                    .Append(strbNonMatch.ToString)
                    .Append(")")
                    objTeamScores = TPP.Infrastructure.TPPDatabase.PopulateDataTable(.ToString)
                End With
            End If

            'Player Scores
            If strbNonMatch.Length Then
                ' Same change query for individual players, keyed by tournament ID; a non-zero
                ' length of the round list converts to True here.
                With New System.Text.StringBuilder
                    .Append("SELECT DISTINCT TournamentPlayerID")
                    .Append("  FROM TPPRealTimePlayerScoresUpdated(")
                    .Append(Me.m_objTPP.Tournament.TournamentID)
                    .Append(",")
                    .Append(GARMEREX.Infrastructure.ADO.SQLServer.DateLiteral(dtLast, True, True))
                    .Append(")")
                    .Append(" WHERE TournamentRoundID IN (")
                    .Append(strbNonMatch.ToString)
                    .Append(")")
                    objPlayerScores = TPP.Infrastructure.TPPDatabase.PopulateDataTable(.ToString)
                End With
            End If

            ' Player-based stroke reports are listed only when at least one player's score changed
            ' since the cutoff.
            If objPlayerScores IsNot Nothing AndAlso objPlayerScores.Rows.Count Then
                objInfoPlayerHTML = Me.m_objParams.ReportSetup(TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList.Stroke)
                objInfoPlayerCard = Me.m_objParams.ReportSetup(TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList.StrokeAlpha)
                objInfoInstructions = Me.m_objParams.ReportSetup(TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList.StrokeCompleted)

                If objInfoPlayerHTML.Include = TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush Then
                    br.Add(objInfoPlayerHTML.Filename)
                    ' The top-list file takes the main file's name with
                    ' CRealTimeBuild.mc_nStrokeTop appended before the extension, e.g.
                    ' "stroke.html" becomes "strokeN.html" where N is that constant.
                    szPlayerTopTens = String.Format("{0}{1}{2}", System.IO.Path.GetFileNameWithoutExtension(objInfoPlayerHTML.Filename), CRealTimeBuild.mc_nStrokeTop, IO.Path.GetExtension(objInfoPlayerHTML.Filename))
                    br.Add(szPlayerTopTens)
                End If
                If objInfoPlayerCard.Include = TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush Then
                    br.Add(objInfoPlayerCard.Filename)
                End If
                If objInfoInstructions.Include = TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush Then
                    br.Add(objInfoInstructions.Filename)
                End If
                ' Player files get per-flight copies only when no team group is configured; with a
                ' team group, the team section below adds the flight copies instead, so just one
                ' of the two does so.
                If objFlights IsNot Nothing AndAlso Me.m_objTPP.Parameters.TeamGroupID <= 0 Then
                    For Each objFlight As GARMEREX.TPP.BusinessLayer.CFlight In objFlights
                        Dim szAdd As String

                        szAdd = String.Format("_{0}", objFlight.Number)
                        If objInfoPlayerHTML.Include = TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush Then
                            br.Add(BuildFileNameWithAddOn(objInfoPlayerHTML.Filename, szAdd))
                            ' szPlayerTopTens is set under the same BuildPush check, so it is
                            ' filled whenever this line runs.
                            br.Add(BuildFileNameWithAddOn(szPlayerTopTens, szAdd))
                        End If
                        If objInfoPlayerCard.Include = TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush Then
                            br.Add(BuildFileNameWithAddOn(objInfoPlayerCard.Filename, szAdd))
                        End If
                        If objInfoInstructions.Include = TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush Then
                            br.Add(BuildFileNameWithAddOn(objInfoInstructions.Filename, szAdd))
                        End If
                    Next
                End If

                ' With Players or Both selected, each changed player gets a card named
                ' "strokeCard_" plus the player ID, e.g. ID 57 gives "strokeCard_57.html".
                Select Case nOption.Scorecards
                    Case GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLScorecards.Players, GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLScorecards.Both
                        For Each objRow As DataRow In objPlayerScores.Rows
                            Dim szFile As String

                            szFile = String.Format("{0}Card_{1}.html", "stroke", Convert.ToInt32(objRow("TournamentPlayerID")))
                            br.Add(szFile)
                        Next
                End Select

                ' The legend is added here without a check; the team section checks Contains so it
                ' is not listed twice when both players and teams changed.
                If objInfoLegend.Include = TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush Then
                    br.Add(objInfoLegend.Filename)
                End If
            End If

            ' Team-based stroke reports are listed only when at least one team's score changed
            ' since the cutoff.
            If objTeamScores IsNot Nothing AndAlso objTeamScores.Rows.Count Then
                objInfoTeamHTML = Me.m_objParams.ReportSetup(TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList.StrokeTeam)
                objInfoTeamCard = Me.m_objParams.ReportSetup(TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList.StrokeAlphaTeam)
                objInfoTeamRoster = Me.m_objParams.ReportSetup(TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList.StrokeCompletedTeam)

                If objInfoTeamHTML.Include = TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush Then
                    br.Add(objInfoTeamHTML.Filename)
                    szTeamTopTens = String.Format("{0}{1}{2}", System.IO.Path.GetFileNameWithoutExtension(objInfoTeamHTML.Filename), CRealTimeBuild.mc_nStrokeTop, IO.Path.GetExtension(objInfoTeamHTML.Filename))
                    br.Add(szTeamTopTens)
                End If
                If objInfoTeamCard.Include = TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush Then
                    br.Add(objInfoTeamCard.Filename)
                End If
                If objInfoTeamRoster.Include = TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush Then
                    br.Add(objInfoTeamRoster.Filename)
                End If
                If objInfoLegend.Include = TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush AndAlso Not br.Contains(objInfoLegend.Filename) Then
                    br.Add(objInfoLegend.Filename)
                End If
                ' Per-flight team copies are made only when a team group is configured, the mirror
                ' of the player condition above.
                If objFlights IsNot Nothing AndAlso Me.m_objTPP.Parameters.TeamGroupID > 0 Then
                    For Each objFlight As GARMEREX.TPP.BusinessLayer.CFlight In objFlights
                        Dim szAdd As String

                        szAdd = String.Format("_{0}", objFlight.Number)
                        If objInfoTeamHTML.Include = TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush Then
                            br.Add(BuildFileNameWithAddOn(objInfoTeamHTML.Filename, szAdd))
                            br.Add(BuildFileNameWithAddOn(szTeamTopTens, szAdd))
                        End If
                        If objInfoTeamCard.Include = TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush Then
                            br.Add(BuildFileNameWithAddOn(objInfoTeamCard.Filename, szAdd))
                        End If
                        If objInfoTeamRoster.Include = TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush Then
                            br.Add(BuildFileNameWithAddOn(objInfoTeamRoster.Filename, szAdd))
                        End If
                    Next
                End If
                Select Case nOption.Scorecards
                    Case GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLScorecards.Teams, GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLScorecards.Both
                        ' With Teams or Both selected, each changed team gets a card such as
                        ' "stroketeamCard_12.html" for team ID 12.
                        For Each objRow As DataRow In objTeamScores.Rows
                            Dim szFile As String

                            szFile = String.Format("{0}Card_{1}.html", "stroketeam", Convert.ToInt32(objRow("TeamID")))
                            br.Add(szFile)
                        Next
                End Select
            End If
        End If

        ' Pairing and match report settings are read in every case because the per-round loop
        ' below uses them even when no match group is in play.
        objTeamRoundHTML = Me.m_objParams.ReportSetup(TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList.Pairing)
        objTeamRoundRoster = Me.m_objParams.ReportSetup(TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList.PairingAlpha)
        objInfoCard = Me.m_objParams.ReportSetup(TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList.Match)
        objInfoHTML = Me.m_objParams.ReportSetup(TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList.ReverseTree)
        ' The match group is looked up only when one is configured and a selected round is of type
        ' Match; otherwise objReportGroup stays Nothing and the match query and match files are
        ' skipped.
        If nMatchGroupID > 0 Then

            If fHasCupRound Then
                Dim objGroups As GARMEREX.TPP.BusinessLayer.CMatchGroups
                objGroups = Me.m_objTPP.Tournament.MatchGroups
                objReportGroup = objGroups.Find(nMatchGroupID)
                If objReportGroup IsNot Nothing Then
                    objGroupRounds = objReportGroup.Rounds
                End If
            End If
        End If

        ' Lists the distinct matches, with their round, of the match group that were updated after
        ' dtLast; unlike the stroke queries it is not limited to particular rounds.
        If objReportGroup IsNot Nothing Then
            With New System.Text.StringBuilder
                .Append("SELECT DISTINCT MatchNumber, Round")
                .Append("  FROM TPPRealTimeMatchScoresUpdated(")
                .Append(nMatchGroupID)
                .Append(",")
                .Append(GARMEREX.Infrastructure.ADO.SQLServer.DateLiteral(dtLast, True, True))
                .Append(")")
                objMatchScores = TPP.Infrastructure.TPPDatabase.PopulateDataTable(.ToString)
            End With
        End If

        ' Keeps the ReverseTree report from being listed once per round, since the loop below runs
        ' for each selected round.
        Dim blnOverviewAdded As Boolean = False
        ' Per-round pairing files take the round number before the extension, e.g. "pairing.html"
        ' in round 2 becomes "pairing2.html", and a flight then makes it "pairing2_1.html".
        For Each objRound As GARMEREX.TPP.BusinessLayer.CTournamentRound In nRoundOnlyList
            If objTeamRoundHTML.Include = TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush Then
                szRoundHTMLFile = String.Format("{0}{1}{2}", IO.Path.GetFileNameWithoutExtension(objTeamRoundHTML.Filename), objRound.Round, IO.Path.GetExtension(objTeamRoundHTML.Filename))
                br.Add(szRoundHTMLFile)
            End If
            If objTeamRoundRoster.Include = TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush Then
                szRoundRosterFile = String.Format("{0}{1}{2}", IO.Path.GetFileNameWithoutExtension(objTeamRoundRoster.Filename), objRound.Round, IO.Path.GetExtension(objTeamRoundRoster.Filename))
                br.Add(szRoundRosterFile)
            End If

            If objFlights IsNot Nothing Then
                For Each objFlight As GARMEREX.TPP.BusinessLayer.CFlight In objFlights
                    Dim szAdd As String

                    szAdd = String.Format("_{0}", objFlight.Number)
                    If objTeamRoundHTML.Include = TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush Then
                        ' szRoundHTMLFile was set earlier in this same iteration under the same
                        ' BuildPush check, so it refers to the current round.
                        br.Add(BuildFileNameWithAddOn(szRoundHTMLFile, szAdd))
                    End If
                    If objTeamRoundRoster.Include = TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush Then
                        br.Add(BuildFileNameWithAddOn(szRoundRosterFile, szAdd))
                    End If
                Next
            End If

            If objGroupRounds IsNot Nothing Then
                ' Finds the match group round that belongs to this tournament round by its
                ' TournamentRoundID.
                objGroupRound = objGroupRounds.Find(objRound.TournamentRoundID, GARMEREX.TPP.BusinessLayer.TPPMatchGroupRoundFind.TournamentRoundID)
            End If
            If objGroupRound IsNot Nothing Then
                'Scorecards by Hole
                If objInfoCard.Include = GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush AndAlso objMatchScores.Rows.Count > 0 Then
                    Dim objMatches() As DataRow
                    ' Filters the changed matches to this group round; if any remain, the
                    ' per-round match file, e.g. "match3.html" for round 3, is listed.
                    objMatches = objMatchScores.Select(String.Format("Round = {0}", objGroupRound.Round))
                    If objMatches IsNot Nothing AndAlso objMatches.Length > 0 Then
                        Dim szFile As String

                        szFile = String.Format("{0}{1}{2}", IO.Path.GetFileNameWithoutExtension(objInfoCard.Filename), objGroupRound.Round, IO.Path.GetExtension(objInfoCard.Filename))
                        br.Add(szFile)
                    End If
                    ' Every changed match from the query gets a card named from the card report's
                    ' base name plus "Card_" and the match number, e.g. match 14 gives
                    ' "matchCard_14.html".
                    For Each objMatch As DataRow In objMatchScores.Rows
                        Dim szFile As String

                        szFile = String.Format("{0}Card_{1}.html", IO.Path.GetFileNameWithoutExtension(objInfoCard.Filename), Convert.ToInt32(objMatch("MatchNumber")))
                        br.Add(szFile)
                    Next
                End If
            End If
            ' Pairings and the overview are listed once as soon as any match in the group changed,
            ' whatever the round.
            If objReportGroup IsNot Nothing AndAlso objMatchScores.Rows.Count > 0 Then
                'Match Pairings
                If objInfoPairings.Include = GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush AndAlso Not br.Contains(objInfoPairings.Filename) Then
                    br.Add(objInfoPairings.Filename)
                End If
                If objInfoHTML.Include = GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush AndAlso Not blnOverviewAdded Then
                    br.Add(objInfoHTML.Filename)
                    blnOverviewAdded = True
                End If
            End If
        Next
        ' Drops names with no file in ReportPath; the index advances only when an entry is kept,
        ' because RemoveAt shifts the later entries down into the current slot.
        ix = 0
        Do While ix < br.Count
            Dim szFile As String
            szFile = br(ix).ToString
            If Not System.IO.File.Exists(IO.Path.Combine(szDir, szFile)) Then
                br.RemoveAt(ix)
            Else
                ix += 1
            End If
        Loop

        ' Converting with GetType(String) returns a String array that callers can loop over
        ' directly; it is empty when no listed file exists.
        Return br.ToArray(GetType(String))
    End Function

    'This event handler displays the transfer progress in a progress bar
    'during FTP file transfer.
    Private Sub FTP_TransferProgress( _
        ByVal sender As Object, ByVal e As GARMEREX.Infrastructure.Internet.GHINFTPTransferProgressArgs)

        ' Progress covers the whole batch: with 2000 bytes in total, 1500 already sent and 250
        ' done of the current file, 1750 * 100 / 2000 = 87.5, which Convert.ToInt32 rounds to 88.
        Dim lProgressSize As Long = Me.m_lStartSize + e.CompletedSize
        Dim nPercent As Integer = Convert.ToInt32((lProgressSize * 100) / Me.m_lTotalSize)

        ' Only the file name, not its local path, is shown beside the bar.
        Me.m_objTPP.Host.SetProgressBar(System.IO.Path.GetFileName(e.Filename), nPercent)
    End Sub

    ''' <summary>
    ''' Returns True once the connection check passes and every upload completes, even for an empty
    ''' list; returns False when the host is not reachable, and rethrows any upload exception after
    ''' the cleanup in Finally.
    ''' </summary>
    Public Function SendFiles(ByVal bSendAll As Boolean, ByVal dtStart As Date) As Boolean
        Dim bResults As Boolean
        Dim szHost As String
        Dim szUsername As String
        Dim szPassword As String
        Dim szRemoteDirectory As String
        Dim nPort As Integer
        Dim nMode As GARMEREX.Infrastructure.Internet.CGHINFTPWindows.GHINFTPPassiveType
        Dim fs As GARMEREX.Infrastructure.Internet.CGHINFTPWindows
        Dim szFTPFile As String
        Dim szDir As String = Me.m_objParams.ReportPath
        ' The list is built, including its database queries, before connectivity is checked, so it
        ' is computed even when nothing can be sent.
        Dim aryFiles() As String = FilesToSendList(bSendAll, dtStart)
        Dim lTotalSize As Long
        Dim objInfo As System.IO.FileInfo

        'Setup the FTP component
        fs = New GARMEREX.Infrastructure.Internet.CGHINFTPWindows
        bResults = False
        ' The handler is attached for each call and removed in Finally, so repeated sends do not
        ' stack up progress handlers.
        AddHandler fs.TransferProgress, AddressOf FTP_TransferProgress

        Try
            'Open a FTP connection
            szUsername = Me.m_objParams.Username
            szPassword = Me.m_objParams.Password
            szHost = Me.m_objParams.IPAddress
            nPort = Me.m_objParams.FTPPort
            szRemoteDirectory = Me.m_objParams.FTPPath
            nMode = Me.m_objParams.FTPMode

            'make sure the internet connection is still active
            'before attempting an FTP transfer
            If ConnectedToInternet(szHost) Then
                fs.PassiveMode = nMode
                fs.OpenConnection(szHost, szUsername, szPassword, nPort)
                'set the progress bar to 0%
                Me.m_objTPP.Host.SetProgressBar("Sending Files", 0)

                'loop through the files in the send directory and
                'transfer the files to the host ftp server
                If aryFiles IsNot Nothing Then
                    Dim szFilename As String
                    Dim szFullPath As String
                    'calculate the total size of the all files to transfer
                    For Each szFilename In aryFiles
                        szFullPath = IO.Path.Combine(szDir, szFilename)
                        objInfo = New IO.FileInfo(szFullPath)
                        If objInfo.Exists Then lTotalSize += objInfo.Length
                    Next
                    Me.m_lTotalSize = lTotalSize
                    ' Reset so each batch's progress starts at 0 percent.
                    Me.m_lStartSize = 0
                    For Each szFilename In aryFiles
                        'check if there is a remote directory
                        szFullPath = IO.Path.Combine(szDir, szFilename)
                        ' The remote path gets exactly one slash before the name, e.g. "reports"
                        ' or "reports/" with "stroke.html" both give "reports/stroke.html"; with
                        ' no remote directory the bare name is used.
                        If Not szRemoteDirectory Is Nothing AndAlso szRemoteDirectory.Length > 0 Then
                            szFTPFile = szRemoteDirectory
                            If Not szFTPFile.EndsWith("/") Then
                                szFTPFile = String.Concat(szFTPFile, "/")
                            End If
                            szFTPFile = String.Concat(szFTPFile, szFilename)
                        Else
                            szFTPFile = szFilename
                        End If
                        szFullPath = IO.Path.Combine(szDir, szFilename)
                        objInfo = New IO.FileInfo(szFullPath)
                        ' Existence is checked again because a file can disappear between building
                        ' the list and uploading it; skipped files do not advance the progress
                        ' offset.
                        If objInfo.Exists Then
                            fs.PutFile(szFullPath, szFTPFile)
                            ' Adding the finished file's length makes the next file's progress
                            ' start where this one ended.
                            Me.m_lStartSize += objInfo.Length
                        End If
                        ' Lets the host's window process pending messages between uploads so the
                        ' progress bar repaints.
                        Application.DoEvents()
                    Next
                End If
                bResults = True
            End If
        Catch ex As Exception
            bResults = False
            Throw ex
        Finally
            RemoveHandler fs.TransferProgress, AddressOf FTP_TransferProgress
            'make sure to reset the progress bar
            Me.m_objTPP.Host.SetProgressBar(Nothing, 0)
            fs.CloseConnection()
        End Try

        Return bResults

    End Function

#End Region

#Region "Methods to Create Reports, Send Files via FTP and Start/Stop the Timer"

    ''' <summary>
    ''' bAuto marks timer and Start runs: they are skipped while pushing is suspended, report their
    ''' outcome on the progress bar and swallow errors, while manual runs wrap any error and rethrow
    ''' it.
    ''' </summary>
    Public Sub BuildAndSendReports(Optional ByVal bAuto As Boolean = False)
        Dim dtExecuted As Date
        Dim dtLast As Date
        Dim objBuild As CRealTimeBuild

        If bAuto AndAlso Me.m_objTPP.Parameters.PushSuspended Then
            Me.m_objTPP.Host.SetProgressBar("Push Suspended, no reports sent.", 0)
            Exit Sub
        End If

        ' The time is taken before building so that scores updated during the build and send are
        ' newer than the next cutoff and get sent again on the following run.
        dtExecuted = Date.Now
        dtLast = Me.m_objParams.ReportsLastModified
        objBuild = New CRealTimeBuild(Me.m_objTPP)

        Try
            objBuild.RunReports()
            ' SendChangesOnly False means every listed report is sent regardless of the cutoff.
            Dim fSent As Boolean = Me.SendFiles(Not Me.m_objParams.SendChangesOnly, dtLast)
            If fSent Then
                ' The cutoff only moves forward after a successful send, so after a failure the
                ' next run still covers every change since the last successful one.
                Me.m_objParams.ReportsLastModified = dtExecuted
            End If
            If bAuto AndAlso fSent Then
                Me.m_objTPP.Host.SetProgressBar("Build/Send Successful", 0)
            ElseIf bAuto Then
                Me.m_objTPP.Host.SetProgressBar("Build/Send Failed", 0)
            End If
        Catch ex As Exception
            If bAuto Then
                Me.m_objTPP.Host.SetProgressBar("Build/Send Failed", 0)
            Else
                Throw New Exception("Build/Send failed.", ex)
            End If
        Finally
            objBuild = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Pauses the timer so an Elapsed run cannot overlap this manual one, and dials only when no
    ''' connection is open, hanging that connection up again afterwards; the timer is switched back
    ''' on in Finally and errors from the manual run still reach the caller.
    ''' </summary>
    Public Sub StartStopManually()

        If Me.m_objTimer IsNot Nothing Then Me.m_objTimer.Enabled = False

        Dim fNeedInternet As Boolean
        If Me.m_objConnect Is Nothing OrElse Not Me.m_objConnect.IsConnected Then
            fNeedInternet = True
            GetInternetConnection()
        End If

        Try
            BuildAndSendReports()
        Finally
            If fNeedInternet Then
                If Me.m_objConnect IsNot Nothing Then
                    Me.m_objConnect.HangUp()
                End If
                Me.m_objConnect = Nothing
            End If

            If Me.m_objTimer IsNot Nothing Then Me.m_objTimer.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Reads the method and connection name afresh on each call; for DialUp it hangs up any old
    ''' connection and dials a new one, while other methods leave the connection field as it is.
    ''' </summary>
    Private Sub GetInternetConnection()
        Me.m_nConnectMethod = Me.m_objParams.ConnectionMethod
        Me.m_szConnection = Me.m_objParams.Connection

        If Me.m_nConnectMethod = Infrastructure.RealTimeSettings.TPPRealTimeConnection.DialUp Then
            If Me.m_objConnect IsNot Nothing Then
                Me.m_objConnect.HangUp()
            End If
            Me.m_objConnect = Nothing
            Me.m_objConnect = New GARMEREX.Infrastructure.Internet.CDUNConnection
            Try
                ' Dialing errors are swallowed; SendFiles then finds no connectivity through
                ' ConnectedToInternet and returns False instead of failing.
                Me.m_objConnect.DialWithInterface(Me.m_szConnection, False, Nothing, Nothing, Nothing)
            Catch ex As Exception
                'dial error
            End Try
        End If

    End Sub

    'The following procedure creates a connection if connection type is DUN.
    'It also runs reports based on the timer settings and sends the files
    'to the FTP server.
    Public Sub Start()
        ' Closes any existing timer first so calling Start again does not leave an old timer still
        ' firing.
        SyncLock Me.m_objTimerLock
            If Me.m_objTimer IsNot Nothing Then
                Me.m_objTimer.Close()
            End If
            m_objTimer = Nothing
        End SyncLock

        Dim nRefreshRate As Integer

        ' RefreshRate is in seconds, e.g. 300 becomes a 300000 millisecond interval below.
        nRefreshRate = Me.m_objParams.RefreshRate

        GetInternetConnection()

        ' The first push runs synchronously before the timer exists, so the first timed push comes
        ' one full interval later.
        Me.BuildAndSendReports(True)

        ' Assigning the WithEvents field attaches m_objTimer_Elapsed; with no synchronizing object
        ' set, Elapsed runs on a thread-pool thread and AutoReset keeps it repeating.
        m_objTimer = New System.Timers.Timer(Convert.ToDouble(nRefreshRate * 1000))

        Me.m_objTimer.Enabled = True
    End Sub

    'The following procedure stops the timer and hangs up the internet
    'connection depending on the connection type
    Public Sub [Stop]()
        If Me.m_objConnect IsNot Nothing Then
            If Me.m_objConnect IsNot Nothing Then
                Me.m_objConnect.HangUp()
            End If
        End If
        ' Cleared so a later StartStopManually sees no open connection and dials again.
        Me.m_objConnect = Nothing

        ' Closing the timer under the lock stops an Elapsed run already in progress from
        ' re-enabling it, because the handler checks the current field under the same lock.
        SyncLock Me.m_objTimerLock
            If Me.m_objTimer IsNot Nothing Then
                Me.m_objTimer.Close()
            End If
            m_objTimer = Nothing
        End SyncLock
    End Sub

    Private Sub m_objTimer_Elapsed(ByVal sender As Object, ByVal e As _
                System.Timers.ElapsedEventArgs) Handles m_objTimer.Elapsed
        ' Uses the sender instead of the field, because Start or Stop may replace the field while
        ' this run is busy.
        Dim objTimer As System.Timers.Timer = DirectCast(sender, System.Timers.Timer)
        ' Switched off for the length of the run so a slow build or upload cannot overlap the next
        ' tick.
        objTimer.Enabled = False
        Try
            Me.BuildAndSendReports(True)
        Finally
            SyncLock Me.m_objTimerLock
                ' Re-enabled only if this timer is still the current one, so a timer closed or
                ' replaced during the run stays off.
                If objTimer Is Me.m_objTimer Then objTimer.Enabled = True
            End SyncLock
        End Try
    End Sub

#End Region

End Class
