' Collects the criteria for a prize-distribution run: team or player scope, flight group and
' flight subset, rounds, score type, handicap and tie-break methods, and gross and/or net
' distributions. It works either standalone, with a GC panel and preferences under the "GC" group,
' or as report criteria, where the report's group decides which scope and flight controls appear.
' On validation, CreateDistributions scores the chosen rounds, runs the prize engine and shows the
' manual review dialog. If that dialog returns OK, it merges gross and net results into one prize
' table that Data() hands back with the score tables. m_bLoading keeps the combo handlers from
' cascading while combos are filled during setup.
Option Strict On
Option Explicit On

Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.Reports
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Utilities.Windows.Forms
Imports GARMEREX.TPP
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Scoring
Imports GARMEREX.TPP.Scoring.PostProcess
Imports GARMEREX.TPP.UI

Partial Public Class frmDistributionRun
    Inherits GARMEREX.Infrastructure.Reports.frmReportCriteria

#Region "Member Variables"

    ''' <summary>
    ''' Host plugin object; the tournament, prize engine, preferences and progress bar are all
    ''' reached through it.
    ''' </summary>
    Dim m_objTPP As TPPMerchandise
    Dim m_objTRounds As CTournamentRounds
    Dim m_objTeamGroups As CTeamGroups
    Dim m_objFlightGroups As CFlightGroups
    Dim m_objDistList As CPrizeDistributions
    Dim m_objRounds As CRounds
    ''' <summary>
    ''' Flight group last seen by cboFlightGroup_SelectedIndexChanged; ProcessFlightChange builds
    ''' the flight list from it.
    ''' </summary>
    Dim m_objFG As CFlightGroup
    ''' <summary>
    ''' Flights chosen within m_objFG; Nothing when no flight group applies. WhereClause, the
    ''' distribution calls and the flight preferences all read it.
    ''' </summary>
    Dim m_objFlightList As CFlightList
    ''' <summary>
    ''' Nothing in standalone mode; set only by the report overload of SetupForm, and used
    ''' throughout to tell the two modes apart.
    ''' </summary>
    Dim m_objReport As CReport
    ''' <summary>
    ''' Score tables plus the merged prize table, filled only when the manual dialog returns OK.
    ''' </summary>
    Dim m_dsData As DataSet
    ''' <summary>
    ''' True while the private SetupForm fills combos, so their change handlers do not repopulate or
    ''' rebuild flight lists midway.
    ''' </summary>
    Dim m_bLoading As Boolean
    ''' <summary>
    ''' Set only in report mode from the report group. Both stay False standalone, which the
    ''' populate methods allow for by also testing m_objReport.
    ''' </summary>
    Dim m_bTeam As Boolean
    Dim m_bFlighted As Boolean

    ''' <summary>
    ''' Preference group used when the form is not tied to a report.
    ''' </summary>
    Private Const mc_szGCGroupName As String = "GC"

#End Region

#Region "Constructor"

    ''' <summary>
    ''' bReport selects report mode: the GC panel is hidden and team, flight and round lists are
    ''' left for the report overload of SetupForm.
    ''' </summary>
    Public Sub New(ByVal objTPP As TPPMerchandise, ByVal bReport As Boolean)
        MyBase.New()
        InitializeComponent()
        SetupForm(objTPP, bReport)
    End Sub

#End Region

#Region "Form Methods"

    ''' <summary>
    ''' Preferences are keyed by the "GC" group standalone and by the report otherwise, and the
    ''' flight subset is stored separately under the same key.
    ''' </summary>
    Public Overrides Sub SavePreferences()

        If m_objReport Is Nothing Then
            m_objTPP.Host.SavePreferences(Me, mc_szGCGroupName, Nothing)
        Else
            m_objTPP.Host.SavePreferences(Me, m_objReport, Nothing)
        End If

        SaveSelectedFlights()

    End Sub

    ''' <summary>
    ''' LoadSelectedFlights runs after the host restores control values, so it sees the restored
    ''' flight group.
    ''' </summary>
    Public Overrides Sub LoadPreferences()

        If m_objReport Is Nothing Then
            m_objTPP.Host.LoadPreferences(Me, mc_szGCGroupName)
        Else
            m_objTPP.Host.LoadPreferences(Me, m_objReport)
        End If

        LoadSelectedFlights()

    End Sub

    ''' <summary>
    ''' Report-mode setup. The report group's constant fixes scope and flighting: Player gives
    ''' players without flights, PlayerFlighted gives players with flights, Team gives teams without
    ''' flights, and any other constant gives teams with flights.
    ''' </summary>
    Public Overrides Sub SetupForm(ByVal objReport As GARMEREX.Infrastructure.Reports.CReport)

        Dim bEmpty As Boolean
        Dim objConstant As ReportConstants

        SetWaitCursor(True)

        m_objReport = objReport

        objConstant = GetReportConstant(objReport.Parent.ReportGroupID)

        Select Case objConstant
            Case ReportConstants.Player, ReportConstants.PlayerFlighted
                m_bTeam = False
            Case Else
                m_bTeam = True
        End Select

        Select Case objConstant
            Case ReportConstants.Player, ReportConstants.Team
                m_bFlighted = False
            Case Else
                m_bFlighted = True
        End Select

        ' When a scope does not apply, its combo gets a single fixed entry and its panel is
        ' hidden, so the getters and EnableOK still find a selection. The form shrinks by the
        ' panel's height.
        If m_bTeam Then

            PopulateTeamGroups()

        Else

            cboTeamGroup.AddItem(gc_szPlayers, gc_nPlayers.ToString)
            cboTeamGroup.Value = gc_nPlayers.ToString
            pnlTeam.Visible = False
            Me.Height -= pnlTeam.Height

        End If

        If m_bFlighted Then

            PopulateFlightGroups()

        Else

            cboFlightGroup.AddItem(gc_szNone, gc_nNone.ToString)
            cboFlightGroup.Value = gc_nNone.ToString
            pnlFlightGroup.Visible = False
            cmdFlights.Visible = False

            ' Layout is recalculated before the flight panel's height is removed.
            Call Me.FormSizeChanged(Me, Nothing)
            Me.Height -= pnlFlightGroup.Height

        End If

        ' Rounds depend on the team group and the flight list depends on m_objFG, so both are
        ' refreshed after the combos are settled.
        PopulateRounds()
        ProcessFlightChange()

        ' A team report with no team groups, or a flighted report with no flight groups, has
        ' nothing to run. A player report without flights is never treated as empty.
        If m_bTeam Then
            bEmpty = cboTeamGroup.Items.Count = 0
        ElseIf m_bFlighted Then
            bEmpty = cboFlightGroup.Items.Count = 0
        End If

        ' If the host fixes the report's rounds, they are preselected and the round selector is
        ' locked.
        Dim iRounds() As Integer = m_objTPP.Host.ReportRoundList(objReport)
        If iRounds IsNot Nothing AndAlso iRounds.Length > 0 Then
            rssRound.SetSelectedRounds(iRounds, m_objTPP.Tournament.Rounds)
            lblRound.Enabled = False
            rssRound.Enabled = False
            rssRound.Tag = "Skip"
        End If

        ' With no data the base setup is skipped and NoData is reported instead.
        If bEmpty Then
            MyBase.LoadStatus = GARMEREXReportLoadStatus.NoData
        Else
            MyBase.SetupForm(objReport)
        End If

        SetWaitCursor(False)

    End Sub

    ''' <summary>
    ''' Validation is the whole run: CreateDistributions succeeds only if scoring is possible and
    ''' the review dialog is accepted. Preferences are saved only standalone.
    ''' </summary>
    Public Overrides Function ValidateForm() As Boolean

        Dim bValidated As Boolean

        bValidated = CreateDistributions()
        If bValidated AndAlso m_objReport Is Nothing Then SavePreferences()

        Return bValidated

    End Function

    ''' <summary>
    ''' Builds a filter such as "TournamentID = 7 AND FlightGroupID = 3 AND  FlightID IN (...) AND
    ''' TeamGroupID = 2". The tournament term always comes first, so each later term is joined with
    ''' AND.
    ''' </summary>
    Public Overrides Function WhereClause() As String

        Dim objConstant As ReportConstants
        Dim objCriteria As System.Text.StringBuilder
        Dim objTFL As CTeamGroup

        objCriteria = New System.Text.StringBuilder
        objConstant = GetReportConstant(Report.Parent.ReportGroupID)

        With objCriteria

            .Append("TournamentID = ").Append(m_objTPP.Tournament.TournamentID)

            ' The flight terms appear only when a flight group has produced a flight list.
            If m_objFlightList IsNot Nothing Then

                If .Length > 0 Then .Append(" AND ")
                .Append("FlightGroupID = ").Append(m_objFG.FlightGroupID)

                .Append(" AND ")
                .Append(" FlightID IN (").Append(m_objFlightList.InClause("FlightID", CallType.Get, True)).Append(")")

            End If

            objTFL = GetTeamGroup()

            ' The team term uses the combo's raw value and is added only when that value resolves
            ' to a team group.
            If objTFL IsNot Nothing Then
                If .Length > 0 Then .Append(" AND ")
                .Append("TeamGroupID = ").Append(cboTeamGroup.Value)
            End If

        End With

        Return objCriteria.ToString

    End Function

    Public Overrides Function Data() As System.Data.DataSet
        Return m_dsData
    End Function

    ''' <summary>
    ''' Only the tournament ID is passed as a report parameter.
    ''' </summary>
    Public Overrides Function Parameters() As System.Collections.Specialized.NameValueCollection

        Dim objParams As New Collections.Specialized.NameValueCollection

        objParams.Add("TournamentID", m_objTPP.Tournament.TournamentID.ToString)

        Return objParams

    End Function

#End Region

#Region "Properties"

    Public ReadOnly Property TeamGroup() As CTeamGroup
        Get
            Return GetTeamGroup()
        End Get
    End Property

    Public ReadOnly Property FlightGroup() As CFlightGroup
        Get
            Return GetFlightGroup()
        End Get
    End Property

    ''' <summary>
    ''' Accepts whole numbers only under the current culture. "125" gives 125, while "12.5" or an
    ''' empty box fails the Integer style and gives 0.
    ''' </summary>
    Public ReadOnly Property GCStartingNumber() As Integer
        Get
            Dim dblNumber As Double
            If Double.TryParse(txtGC.Text, Globalization.NumberStyles.Integer, Globalization.CultureInfo.CurrentCulture, dblNumber) Then
                Return Convert.ToInt32(dblNumber)
            End If
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' A blank date picker returns a fixed sentinel date, never DBNull.
    ''' </summary>
    Public ReadOnly Property GCIssueDate() As DateTime
        Get
            If dteIssued.ValueIsDbNull Then
                Return #1/1/1900#
            End If
            Return Convert.ToDateTime(dteIssued.Value)
        End Get
    End Property

    Public ReadOnly Property GCExpireDate() As DateTime
        Get
            If dteExpired.ValueIsDbNull Then
                Return #1/1/1900#
            End If
            Return Convert.ToDateTime(dteExpired.Value)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Common setup for both modes. Distribution combos get a None entry first, so index 0 selects
    ''' None and both start with no distribution.
    ''' </summary>
    Private Overloads Sub SetupForm(ByVal objTPP As TPPMerchandise, ByVal bReport As Boolean)

        Dim objDist As CPrizeDistribution

        SetWaitCursor(True)

        m_bLoading = True

        m_objTPP = objTPP
        m_objTRounds = m_objTPP.Tournament.Rounds
        m_objTeamGroups = m_objTPP.Tournament.TeamGroups
        m_objFlightGroups = m_objTPP.Tournament.FlightGroups

        cboTypeOfScore.LoadFromEnum(GetType(TPPScoreType), True)
        cboHCP.LoadFromEnum(GetType(TPPHandicapMethod), True)
        ' The Combination handicap method is never offered here.
        cboHCP.RemoveItem(TPPHandicapMethod.Combination.ToString)

        PopulateTieBreakMethod(cboTieBreak)
        cboSignificance.LoadFromEnum(GetType(TPPMerchandiseSignificance), True)

        m_objDistList = m_objTPP.TPPPrizeEngine.Distributions
        cboGrossDist.AddItem(gc_szNone, gc_nNone.ToString)
        cboNetDist.AddItem(gc_szNone, gc_nNone.ToString)

        For Each objDist In m_objDistList
            cboGrossDist.AddItem(objDist.Name, objDist.PrizeDistributionID.ToString)
            cboNetDist.AddItem(objDist.Name, objDist.PrizeDistributionID.ToString)
        Next

        If cboGrossDist.Items.Count > 0 Then cboGrossDist.SelectedIndex = 0
        If cboNetDist.Items.Count > 0 Then cboNetDist.SelectedIndex = 0

        ' Standalone fills the scope lists immediately. Report mode leaves this to the report
        ' overload, which knows which scopes apply.
        If Not bReport Then

            PopulateTeamGroups()
            PopulateFlightGroups()
            PopulateRounds()
            ProcessFlightChange()

        End If

        ' Cleared before LoadPreferences, so values restored from preferences trigger the normal
        ' combo handlers.
        m_bLoading = False

        pnlGC.Visible = Not bReport

        ' The GC panel defaults to an issue date of today and no expiry date.
        If Not bReport Then
            dteIssued.Value = System.DateTime.Now.Date
            dteExpired.Value = DBNull.Value
        End If

        If bReport Then
            Me.Height -= pnlGC.Height
        Else
            LoadPreferences()
        End If

        SetWaitCursor(False)

    End Sub

    ''' <summary>
    ''' Stores the chosen flight IDs as one comma-separated string, for example flights 4 and 9
    ''' become "4,9". Clear followed by Update replaces any earlier value, so with no flight group
    ''' the stored list is emptied.
    ''' </summary>
    Private Sub SaveSelectedFlights()

        Dim objFG As CFlightGroup
        Dim objPrefs As TPPPreferences
        Dim szGroup As String

        objFG = GetFlightGroup()

        If m_objReport Is Nothing Then
            szGroup = mc_szGCGroupName
        Else
            szGroup = m_objReport.Parent.FullName
        End If

        objPrefs = New TPPPreferences(m_objTPP.Tournament.TournamentID, 0, Me.Name, "Flights", szGroup, False)
        objPrefs.Clear()

        If objFG IsNot Nothing Then

            Dim objSB As New System.Text.StringBuilder
            Dim objFL As CFlightListItem

            For Each objFL In m_objFlightList
                If objSB.Length > 0 Then objSB.Append(",")
                objSB.Append(objFL.FlightID)
            Next

            objPrefs.Add(m_objTPP.Tournament.TournamentID, 0, Me.Name, "Flights", szGroup, Nothing, objSB.ToString, 0, 0D)

        End If

        objPrefs.Update()

    End Sub

    ''' <summary>
    ''' Restores the saved flight subset for the current flight group. IDs that no longer exist in
    ''' the group are skipped, and empty entries from stray commas are removed by the split.
    ''' </summary>
    Private Sub LoadSelectedFlights()

        Dim szFlights As String
        Dim objFlights As CFlights
        Dim objFlight As CFlight
        Dim objPrefs As TPPPreferences
        Dim objPref As TPPPreference
        Dim objFG As CFlightGroup
        Dim objFL As CFlightList
        Dim iFlights() As String
        Dim szGroup As String
        Dim szFlightID As String

        objFG = GetFlightGroup()

        If Not objFG Is Nothing Then

            If m_objReport Is Nothing Then
                szGroup = mc_szGCGroupName
            Else
                szGroup = m_objReport.Parent.FullName
            End If

            objPrefs = New TPPPreferences(m_objTPP.Tournament.TournamentID, 0, Me.Name, "Flights", szGroup, False)
            objPref = objPrefs(0)
            objFL = New CFlightList(objFG)

            If objPref IsNot Nothing Then

                szFlights = objPref.ValueString
                objFlights = objFG.Flights

                iFlights = szFlights.Split(New Char() {","c}, System.StringSplitOptions.RemoveEmptyEntries)
                For Each szFlightID In iFlights
                    objFlight = objFlights.Find(Convert.ToInt32(szFlightID))
                    If objFlight IsNot Nothing Then objFL.Add(objFlight)
                Next

            End If

            ' If nothing saved matches, the flight list built by ProcessFlightChange (all flights
            ' of the group) is kept.
            If objFL.Count > 0 Then
                lblFlights.Text = objFL.Count.ToString
                m_objFlightList = objFL
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns Nothing when nothing is selected or the selected value is not a known team group.
    ''' </summary>
    Private Function GetTeamGroup() As CTeamGroup

        Dim iTG As Integer

        If cboTeamGroup.SelectedIndex > -1 Then
            iTG = Convert.ToInt32(cboTeamGroup.Value)
            Return m_objTeamGroups.Find(iTG)
        End If

    End Function

    Private Function GetFlightGroup() As CFlightGroup

        Dim iFG As Integer

        If cboFlightGroup.SelectedIndex > -1 Then
            iFG = Convert.ToInt32(cboFlightGroup.Value)
            Return m_objFlightGroups.Find(iFG)
        End If

    End Function

    ''' <summary>
    ''' Rounds are listed with team scoring checked only when a team group resolves. Otherwise the
    ''' scoring-exists filter stays at its default.
    ''' </summary>
    Private Sub PopulateRounds()

        Dim objTF As CTeamGroup
        Dim constScoringTeam As TPPScoringExists

        objTF = GetTeamGroup()

        constScoringTeam = Nothing
        If Not objTF Is Nothing Then constScoringTeam = TPPScoringExists.Team

        rssRound.RoundList(m_objTPP.Tournament, m_objTRounds, True, False, True, True, constScoringTeam, objTF, True)

    End Sub

    ''' <summary>
    ''' Rebuilds the team combo while keeping the previous choice if it survives. Failing that it
    ''' picks the Players entry, and failing that the first item.
    ''' </summary>
    Private Sub PopulateTeamGroups()

        Dim objTF As CTeamGroup
        Dim objFG As CFlightGroup
        Dim szTFID As String
        Dim bFound As Boolean

        With cboTeamGroup
            .BeginUpdate()
            szTFID = .Value
            .Items.Clear()
            ' The Players entry is offered standalone and for player reports, but not for team
            ' reports.
            If m_objReport Is Nothing OrElse Not m_bTeam Then
                .AddItem(gc_szPlayers, gc_nPlayers.ToString)
            End If
            For Each objTF In m_objTeamGroups
                ' For a flighted report, a team group is listed only if some flight group belongs
                ' to it, so every listed team can pick a flight group.
                bFound = m_objReport Is Nothing OrElse m_bFlighted = False
                If Not bFound Then
                    For Each objFG In m_objFlightGroups
                        If objFG.TeamGroup IsNot Nothing AndAlso objFG.TeamGroup.TeamGroupID = objTF.TeamGroupID Then
                            bFound = True
                            Exit For
                        End If
                    Next
                End If
                If bFound Then
                    .AddItem(objTF.Name, objTF.TeamGroupID.ToString)
                End If
            Next
            If .FindItem(szTFID) Is Nothing Then
                If .FindItem(gc_nPlayers.ToString) Is Nothing Then
                    If .Items.Count > 0 Then .SelectedIndex = 0
                Else
                    .Value = gc_nPlayers.ToString
                End If
            Else
                .Value = szTFID
            End If
            .EndUpdate()
        End With

    End Sub

    ''' <summary>
    ''' Shows player flight groups when no team group resolves, and otherwise only flight groups of
    ''' that team group. The previous choice is kept the same way as in PopulateTeamGroups, falling
    ''' back to None.
    ''' </summary>
    Private Sub PopulateFlightGroups()

        Dim szFGID As String
        Dim objFG As CFlightGroup
        Dim objTFI As CTeamGroup

        With cboFlightGroup
            .BeginUpdate()
            szFGID = .Value
            objTFI = GetTeamGroup()
            .Items.Clear()
            If m_objReport Is Nothing OrElse Not m_bFlighted Then
                .AddItem(gc_szNone, gc_nNone.ToString)
            End If
            For Each objFG In m_objFlightGroups
                If (objTFI Is Nothing AndAlso objFG.Players) OrElse (objTFI IsNot Nothing AndAlso objFG.Players = False AndAlso objTFI.TeamGroupID = objFG.TeamGroup.TeamGroupID) Then
                    .AddItem(objFG.Name, objFG.FlightGroupID.ToString)
                End If
            Next
            If .FindItem(szFGID) Is Nothing Then
                If .FindItem(gc_nNone.ToString) Is Nothing Then
                    If .Items.Count > 0 Then .SelectedIndex = 0
                Else
                    .Value = gc_nNone.ToString
                End If
            Else
                .Value = szFGID
            End If
            .EndUpdate()
        End With

    End Sub

    ''' <summary>
    ''' OK requires at least one of gross or net distribution, at least one round, and a selection
    ''' in both scope combos.
    ''' </summary>
    Private Sub EnableOK()

        Dim bEnable As Boolean
        Dim objGD As CPrizeDistribution
        Dim objND As CPrizeDistribution

        objGD = GetDistribution(True)
        objND = GetDistribution(False)
        bEnable = objGD IsNot Nothing OrElse objND IsNot Nothing

        bEnable = bEnable AndAlso rssRound.SelectedCount > 0
        bEnable = bEnable AndAlso cboFlightGroup.SelectedIndex > -1 AndAlso cboTeamGroup.SelectedIndex > -1

        cmdOK.Enabled = bEnable

    End Sub

    ''' <summary>
    ''' Significance only matters for a dual run, so it is enabled only when both gross and net are
    ''' chosen.
    ''' </summary>
    Private Sub EnableGreaterSignificance()

        Dim bEnable As Boolean
        Dim objGD As CPrizeDistribution
        Dim objND As CPrizeDistribution

        objGD = GetDistribution(True)
        objND = GetDistribution(False)

        bEnable = objGD IsNot Nothing And objND IsNot Nothing

        lblSignificance.Enabled = bEnable
        cboSignificance.Enabled = bEnable

    End Sub

    Private Function GetScoreType() As TPPScoreType
        Return CType(System.Enum.Parse(GetType(TPPScoreType), cboTypeOfScore.Value), TPPScoreType)
    End Function

    Private Function GetHandicapMethod() As TPPHandicapMethod
        Return CType(System.Enum.Parse(GetType(TPPHandicapMethod), cboHCP.Value), TPPHandicapMethod)
    End Function

    Private Function GetTieBreakMethod() As GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod
        Return CType(System.Enum.Parse(GetType(GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod), cboTieBreak.Value), GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod)
    End Function

    Private Function GetSignificance() As TPPMerchandiseSignificance
        Return CType(System.Enum.Parse(GetType(TPPMerchandiseSignificance), cboSignificance.Value), TPPMerchandiseSignificance)
    End Function

    ''' <summary>
    ''' An empty value or the None ID gives Nothing, and any other ID is looked up among the prize
    ''' engine's distributions.
    ''' </summary>
    Private Function GetDistribution(ByVal bGross As Boolean) As CPrizeDistribution

        Dim iDist As Integer
        Dim szDistID As String

        If bGross Then
            szDistID = cboGrossDist.Value
        Else
            szDistID = cboNetDist.Value
        End If
        If Not szDistID Is Nothing AndAlso szDistID.Length > 0 Then
            iDist = Convert.ToInt32(szDistID)
            If iDist = gc_nNone Then Return Nothing
            Return m_objDistList.Find(iDist)
        End If

    End Function

    ''' <summary>
    ''' Runs scoring and distribution and shows the results for review. It returns True only when
    ''' the review dialog returns OK, and returns False by default otherwise, including when team
    ''' round options are cancelled.
    ''' </summary>
    Private Function CreateDistributions() As Boolean

        Dim bCreate As Boolean
        Dim objTG As CTeamGroup
        Dim objFG As CFlightGroup
        Dim objTT As GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod
        Dim objSignificance As TPPMerchandiseSignificance
        Dim objHCP As TPPHandicapMethod
        Dim objScoreType As TPPScoreType
        Dim objGrossDist As CPrizeDistribution
        Dim objNetDist As CPrizeDistribution
        Dim iTG As Integer
        Dim iFG As Integer
        Dim dsScore As DataSet
        Dim dsDistribution As DataSet
        Dim objScoringPostProcess As CScoringPostProcess
        Dim objDistRun As frmDistributionRunManual
        Dim szReportString As String
        Dim szSignificanceString As String
        Dim iRounds() As Integer
        Dim iRound As Integer
        Dim objDistributionTable As DataTable
        Dim objDist As CPrizeDistribution
        Dim szDistributionString As String
        Dim objFullDist As DataTable
        Dim szScoreTypeString As String
        Dim objNetRows As DataTable
        Dim objNetRow As DataRow
        Dim objFullRow As DataRow
        Dim objC As DataColumn

        objTG = GetTeamGroup()
        objFG = GetFlightGroup()
        objTT = GetTieBreakMethod()
        objSignificance = GetSignificance()
        objHCP = GetHandicapMethod()
        objScoreType = GetScoreType()
        objGrossDist = GetDistribution(True)
        objNetDist = GetDistribution(False)

        If Not objTG Is Nothing Then iTG = objTG.TeamGroupID
        If Not objFG Is Nothing Then iFG = objFG.FlightGroupID

        ' For players the selected round IDs are used as they are. For teams ScoringTeamOptions
        ' decides the rounds, and Nothing from it aborts the run.
        If objTG Is Nothing Then

            m_objRounds = New CRounds
            iRounds = rssRound.SelectedRounds

            For Each iRound In iRounds
                m_objRounds.Add(iRound)
            Next

        Else

            m_objRounds = ScoringTeamOptions(m_objTPP, rssRound.SelectedRounds, objTG, False)
            If m_objRounds Is Nothing Then Return False

        End If

        objScoringPostProcess = New CScoringPostProcess

        ' The progress handler is attached only while scoring runs, and the bar is reset
        ' afterwards.
        AddHandler objScoringPostProcess.ProgressChanged, AddressOf ScoringProgressChanged
        dsScore = objScoringPostProcess.RunScoring(m_objTPP.Tournament, Not objTG Is Nothing, Not objFG Is Nothing, True, objHCP, objScoreType, objTT, CType(0, TPPScoringLeaderboard), m_objRounds, iTG, 0, iFG, False, False, False, False)
        RemoveHandler objScoringPostProcess.ProgressChanged, AddressOf ScoringProgressChanged

        m_objTPP.SetProgressBar(Nothing, 0)

        AddHandler m_objTPP.TPPPrizeEngine.Progress, AddressOf DistributionProgressChanged

        ' Table names in the dual result. The gross table is named by szReportString and the net
        ' table by szSignificanceString.
        If objTG Is Nothing Then
            szReportString = "PlayerGrossPrize"
            szSignificanceString = "PlayerNetPrize"
        Else
            szReportString = "TeamGrossPrize"
            szSignificanceString = "TeamNetPrize"
        End If

        ' With both distributions the engine ranks by significance over the flight list or the
        ' whole scope. Otherwise the single distribution is used, and its second argument is True
        ' when only gross was chosen.
        If objGrossDist IsNot Nothing AndAlso objNetDist IsNot Nothing Then

            If objFG Is Nothing Then
                dsDistribution = m_objTPP.TPPPrizeEngine.GetDualDistribution(Not objTG Is Nothing, objSignificance, objGrossDist, objNetDist, dsScore)
            Else
                dsDistribution = m_objTPP.TPPPrizeEngine.GetDualDistribution(m_objFlightList, objSignificance, objGrossDist, objNetDist, dsScore)
            End If

        Else

            szDistributionString = objSignificance.ToString
            objDist = If(objGrossDist, objNetDist)
            If objFG Is Nothing Then
                objDistributionTable = objDist.GetDistribution(Not objTG Is Nothing, objNetDist Is Nothing, dsScore)
            Else
                objDistributionTable = objDist.GetDistribution(m_objFlightList, objNetDist Is Nothing, dsScore)
            End If
            dsDistribution = New DataSet("PrizeDistribution")
            dsDistribution.Tables.Add(objDistributionTable)

        End If

        RemoveHandler m_objTPP.TPPPrizeEngine.Progress, AddressOf DistributionProgressChanged

        m_objTPP.SetProgressBar(Nothing, 0)

        ' The review dialog receives both score and distribution data. Its last argument is True
        ' in standalone mode.
        objDistRun = New frmDistributionRunManual(m_objTPP, m_objTPP.Tournament, objTG, m_objFlightList, objGrossDist, objNetDist, objSignificance, objScoreType, dsScore, dsDistribution, m_objReport Is Nothing)

        bCreate = SetupModalDialog(objDistRun, True, Me) = System.Windows.Forms.DialogResult.OK
        Application.DoEvents()

        If bCreate Then

            If objGrossDist IsNot Nothing AndAlso objNetDist IsNot Nothing Then
                ' Copy detaches the table, because a DataTable can belong to only one DataSet and
                ' it is added to dsScore below.
                objFullDist = dsDistribution.Tables(szReportString).Copy
                szScoreTypeString = "Gross"
            Else
                objFullDist = dsDistribution.Tables(0).Copy
                If objGrossDist Is Nothing Then
                    szScoreTypeString = "Net"
                Else
                    szScoreTypeString = "Gross"
                End If
            End If

            If objTG Is Nothing Then
                objFullDist.TableName = "PlayerPrize"
            Else
                objFullDist.TableName = "TeamPrize"
            End If

            objFullDist.Columns.Add("ScoreType", GetType(String))
            ' The primary key is cleared so net rows whose key values match gross rows can be
            ' appended without a constraint error.
            objFullDist.PrimaryKey = Nothing

            For Each objFullRow In objFullDist.Rows
                objFullRow("ScoreType") = szScoreTypeString
            Next

            ' Net rows are copied column by column into the gross table's schema and tagged "Net",
            ' so the combined table holds both kinds of row.
            If objGrossDist IsNot Nothing AndAlso objNetDist IsNot Nothing Then

                szScoreTypeString = "Net"
                objNetRows = dsDistribution.Tables(szSignificanceString)

                For Each objNetRow In objNetRows.Rows
                    objFullRow = objFullDist.NewRow
                    For Each objC In objNetRows.Columns
                        objFullRow.Item(objC.ColumnName) = objNetRow.Item(objC.ColumnName)
                    Next
                    objFullRow("ScoreType") = szScoreTypeString
                    objFullDist.Rows.Add(objFullRow)
                Next

            End If

            ' The prize table joins the score tables, and Data() returns that combined set.
            m_dsData = dsScore
            m_dsData.Tables.Add(objFullDist)

            Return True

        End If

    End Function

    ''' <summary>
    ''' Resets the flight list to every flight in m_objFG, or clears it and disables the flight
    ''' button when there is no flight group.
    ''' </summary>
    Private Sub ProcessFlightChange()

        Dim objFL As CFlights
        Dim objF As CFlight

        If m_objFG Is Nothing Then
            m_objFlightList = Nothing
            cmdFlights.Enabled = False
            lblFlights.Text = "0"
        Else
            m_objFlightList = New CFlightList(m_objFG)
            objFL = m_objFG.Flights
            For Each objF In objFL
                m_objFlightList.Add(objF)
            Next
            lblFlights.Text = m_objFlightList.Count.ToString
            cmdFlights.Enabled = True
        End If

    End Sub

#Region "Event Handlers"

    Private Sub ScoringProgressChanged(ByVal sender As Object, ByVal e As TPPScoringProgressEventArgs)
        m_objTPP.SetProgressBar(e.Text, e.Value)
    End Sub

    Private Sub DistributionProgressChanged(ByVal sender As Object, ByVal e As TPPPrizeEngineProgressEventArgs)
        m_objTPP.SetProgressBar(e.Text, e.Value)
    End Sub

    ''' <summary>
    ''' The valid flight groups and rounds both depend on the team group, so both are rebuilt.
    ''' </summary>
    Private Sub cboTeamGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTeamGroup.SelectedIndexChanged
        If Not m_bLoading Then
            PopulateFlightGroups()
            PopulateRounds()
        End If
    End Sub

    Private Sub Dist_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGrossDist.SelectedIndexChanged, cboNetDist.SelectedIndexChanged
        EnableOK()
        EnableGreaterSignificance()
    End Sub

    Private Sub rssRound_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rssRound.SelectionChanged
        EnableOK()
    End Sub

    ''' <summary>
    ''' As an MDI child the form closes itself; when shown modally, setting DialogResult ends the
    ''' dialog.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        If Me.IsMdiChild Then
            Me.Close()
        Else
            DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' m_objFG is updated even while loading. The flight list is rebuilt only after loading and
    ''' only when the group actually changed, so a restored subset is not overwritten by the same
    ''' group.
    ''' </summary>
    Private Sub cboFlightGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFlightGroup.SelectedIndexChanged

        Dim bChanged As Boolean
        Dim objFlightGroup As CFlightGroup

        objFlightGroup = GetFlightGroup()

        If m_objFG Is Nothing AndAlso objFlightGroup IsNot Nothing Then
            bChanged = True
        ElseIf m_objFG IsNot Nothing Then
            If objFlightGroup Is Nothing OrElse objFlightGroup.FlightGroupID <> m_objFG.FlightGroupID Then
                bChanged = True
            End If
        End If

        m_objFG = objFlightGroup

        If Not m_bLoading Then
            If bChanged Then
                ProcessFlightChange()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Lets the user narrow the flight list within m_objFG. The list is replaced only on OK, and
    ''' the dialog is disposed either way.
    ''' </summary>
    Private Sub cmdFlights_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFlights.Click

        Dim objFlights As frmDistributionRunFlight

        If Not m_objFG Is Nothing AndAlso Not m_objFlightList Is Nothing Then

            objFlights = New frmDistributionRunFlight(m_objFG, m_objFlightList)

            If SetupModalDialog(objFlights, False, Me) = System.Windows.Forms.DialogResult.OK Then
                m_objFlightList = objFlights.FlightList
                lblFlights.Text = m_objFlightList.Count.ToString
            End If

            objFlights.Close()
            objFlights.Dispose()
            objFlights = Nothing

        End If

    End Sub

#End Region

End Class
