' Drives the criteria dialog for a pairing report. SetupForm fills the course and team-group
' combos from the tournament's pairings and decides whether the scoring controls apply. A course
' change rebuilds the round selector, and a team-group change rebuilds the flight-group list.
' ValidateForm must run before Data, because it fills m_objRounds with the rounds before the last
' selected round, and Data runs scoring only when that collection exists. WhereClause and
' Parameters turn the current selections into a filter string and named report parameters.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Scoring.PostProcess
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Reports
Imports System.Text
Partial Public Class frmReportSelectionPairing
    Inherits frmReportSelectionDynamic

    Private m_objPairings As CPairings
    Private m_bTeamScoring As Boolean
    Private m_bPlayerScoring As Boolean
    ''' <summary>
    ''' Set by ValidateForm and read by Data; it stays Nothing when no scoring applies or the last
    ''' selected round is round 1.
    ''' </summary>
    Private m_objRounds As CRounds
    Private m_nRoundID() As Integer
    Private m_objTeamGroups As CTeamGroups
    Private m_objFlightGroups As CFlightGroups

    ''' <summary>
    ''' Offered as the first team-group entry, with value -1, only when team scoring is not
    ''' required, so team scoring always needs a real group.
    ''' </summary>
    Const mc_szNone As String = "None / Use Teams Paired With"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Lists the flight groups with no team group, plus those tied to the selected team group,
    ''' after a "&lt;None&gt;" entry with value -1. It keeps the previous value if that value is
    ''' still listed; otherwise it picks the first real group, or "&lt;None&gt;" when there is none.
    ''' Example: if groups A and B match, the items are &lt;None&gt;, A, B, and a stale value
    ''' selects A.
    ''' </summary>
    Private Sub PopulateFlightGroups()
        With cboFlightGroup
            .BeginUpdate()
            Dim szSelectedItem As String = .Value
            .Items.Clear()
            Dim objTeamGroup As CTeamGroup = GetTeamGroup()
            .AddItem("<None>", (-1).ToString())
            Dim objFlightGroup As CFlightGroup
            For Each objFlightGroup In m_objFlightGroups
                ' AndAlso binds tighter than OrElse, so this reads: unassigned, or (a team group
                ' is selected and the IDs match).
                If (objFlightGroup.TeamGroup Is Nothing) OrElse _
                    (Not objTeamGroup Is Nothing) AndAlso _
                    (objTeamGroup.TeamGroupID = objFlightGroup.TeamGroup.TeamGroupID) Then
                    .AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString())
                End If
            Next
            If Not (.FindItem(szSelectedItem) Is Nothing) Then
                .Value = szSelectedItem
            ElseIf .Items.Count > 1 Then
                .SelectedIndex = 1
            Else
                .SelectedIndex = 0
            End If
            .EndUpdate()
        End With
    End Sub
    ''' <summary>
    ''' Returns Nothing when no team-group entry is selected; otherwise it looks up the selected
    ''' value, which is -1 for the "None" entry.
    ''' </summary>
    Private Function GetTeamGroup() As CTeamGroup
        If cboTeamGroup.SelectedIndex >= 0 Then
            Dim nTeamGroupID As Integer = System.Convert.ToInt32(cboTeamGroup.Value)
            Return m_objTeamGroups.Find(nTeamGroupID)
        Else
            Return Nothing
        End If
    End Function
    Private Function GetFlightGroup() As CFlightGroup
        If cboFlightGroup.SelectedIndex >= 0 Then
            Dim nFlightGroupID As Integer = System.Convert.ToInt32(cboFlightGroup.Value)
            Return m_objFlightGroups.Find(nFlightGroupID)
        Else
            Return Nothing
        End If
    End Function
    Public Overrides Sub SetupForm(ByVal objReport As CReport)
        m_objPairings = g_objTournament.Pairings()

        ' Remembers which course IDs have been added, so each course appears once, however many
        ' pairings use it.
        Dim arlCourseID As New ArrayList
        cboCourse.AddItem("<All>", (-1).ToString())

        Dim objPairing As CPairing
        For Each objPairing In m_objPairings
            Dim objCourse As CTournamentCourse = objPairing.TournamentCourse
            If Not arlCourseID.Contains(objCourse.TournamentCourseID) Then
                arlCourseID.Add(objCourse.TournamentCourseID)
                cboCourse.AddItem(objCourse.CourseObject.FullName(), objCourse.TournamentCourseID.ToString())
            End If
        Next

        m_bTeamScoring = g_objTPPRE.ScoringRequired(objReport, TPPReportEngineScoringType.Team)
        m_bPlayerScoring = g_objTPPRE.ScoringRequired(objReport, TPPReportEngineScoringType.Player)

        ' With no scoring needed, the scoring panel is hidden and the form shrinks by its height.
        If Not m_bTeamScoring AndAlso Not m_bPlayerScoring Then
            pnlScoring.Visible = False
            Me.Height -= pnlScoring.Height
        End If

        m_objTeamGroups = g_objTournament.TeamGroups()
        m_objFlightGroups = g_objTournament.FlightGroups()
        With cboTeamGroup
            Dim objTeamGroup As CTeamGroup
            If Not m_bTeamScoring Then
                .AddItem(mc_szNone, (-1).ToString())
            End If
            For Each objTeamGroup In m_objTeamGroups
                .AddItem(objTeamGroup.Name, objTeamGroup.TeamGroupID.ToString())
            Next
            If .Items.Count > 0 Then
                ' Selecting an entry raises cboTeamGroup_SelectedIndexChanged, which fills the
                ' flight-group combo.
                cboTeamGroup.SelectedIndex = 0
            End If

        End With


        ' A count of 1 or less means only "<All>" exists, so there are no pairings. Team scoring
        ' with no team groups also leaves nothing to report.
        If cboCourse.Items.Count <= 1 Then
            Me.LoadStatus = frmReportCriteria.GARMEREXReportLoadStatus.NoData
        ElseIf m_bTeamScoring AndAlso cboTeamGroup.Items.Count = 0 Then
            Me.LoadStatus = frmReportCriteria.GARMEREXReportLoadStatus.NoData
        Else
            ' Raises cboCourse_SelectedIndexChanged, which loads the rounds for all courses into
            ' rssRound.
            cboCourse.SelectedIndex = 0
            PopulateComboScoreType(cboTypeOfScore)
            PopulateTieBreakMethod(cboTieBreak)
        End If

        ' The base setup runs last, after the combos are filled.
        MyBase.SetupForm(objReport)
    End Sub

    Public Overrides Function ValidateForm() As Boolean
        Dim bReturn As Boolean

        ' The form is valid only if at least one round is selected. When scoring applies, it then
        ' works out the rounds that come before the last selected one.
        bReturn = rssRound.SelectedCount() >= 1

        If bReturn Then
            Dim nLastTournamentRound As Integer
            If (m_bTeamScoring Or m_bPlayerScoring) Then
                nLastTournamentRound = rssRound.GetLastTournamentRoundID()
                Dim arlTournamentRound As ArrayList
                Dim nPriorTournamentRounds() As Integer
                Dim objRound As CTournamentRound
                Dim objCurrentRound As CTournamentRound
                Dim objTournamentRounds As CTournamentRounds
                arlTournamentRound = New ArrayList

                objTournamentRounds = g_objTournament.Rounds()
                objCurrentRound = objTournamentRounds.Find(nLastTournamentRound, TPPTournamentRoundFind.ID)

                ' Collects the rounds numbered below the last selected round. Example: if the last
                ' selected round is round 3, the IDs of rounds 1 and 2 are kept.
                For Each objRound In objTournamentRounds
                    If (objRound.Round < objCurrentRound.Round) Then
                        arlTournamentRound.Add(objRound.TournamentRoundID)
                    End If
                Next

                nPriorTournamentRounds = CType(arlTournamentRound.ToArray(GetType(Integer)), Integer())

                ' Cleared first, so a round 1 selection or a scoring change does not leave rounds
                ' from an earlier validation for Data.
                m_objRounds = Nothing
                ' For team scoring, the prior rounds and the chosen team group go through
                ' ScoringTeamOptions, and a Nothing result fails validation. For player scoring,
                ' the prior round IDs are copied unchanged.
                If objCurrentRound.Round > 1 AndAlso m_bTeamScoring Then
                    Dim objTeamGroup As CTeamGroup = g_objTournament.TeamGroups.Find(CInt(cboTeamGroup.Value))
                    m_objRounds = ScoringTeamOptions(nPriorTournamentRounds, objTeamGroup, False)
                    bReturn = Not (m_objRounds Is Nothing)
                ElseIf objCurrentRound.Round > 1 AndAlso m_bPlayerScoring Then
                    m_objRounds = New CRounds
                    For Each nTournamentRound As Integer In nPriorTournamentRounds
                        m_objRounds.Add(nTournamentRound)
                    Next
                End If
            End If
        Else
            MessageBox.Show("Please select at least one round and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If


        Return bReturn
    End Function

    ''' <summary>
    ''' Example: course 7 with rounds chosen gives "TournamentCourseID = 7 AND TournamentRoundID IN
    ''' (...)". "&lt;All&gt;" (-1) leaves out the course filter.
    ''' </summary>
    Public Overrides Function WhereClause() As String
        Dim builderWhere As New StringBuilder()

        If CInt(cboCourse.Value) > 0 Then
            builderWhere.Append("TournamentCourseID = ")
            builderWhere.Append(CInt(cboCourse.Value))
            builderWhere.Append(" AND ")
        End If

        builderWhere.Append("TournamentRoundID IN (")
        builderWhere.Append(rssRound.SelectedRoundsInClause())
        builderWhere.Append(")")


        Return builderWhere.ToString()
    End Function

    Public Overrides Function Parameters() As System.Collections.Specialized.NameValueCollection
        Dim paramc As New System.Collections.Specialized.NameValueCollection

        paramc.Add("TournamentID", g_objTournament.TournamentID.ToString())
        ' Passes the raw combo value, so the "None" entry sends -1.
        paramc.Add("TeamGroupID", cboTeamGroup.Value())

        Dim nValue As Integer
        ' Sends 0 when no flight entry is selected, and -1 when "<None>" is selected.
        If (cboFlightGroup.SelectedIndex = -1) Then
            nValue = 0
        Else
            nValue = Integer.Parse(cboFlightGroup.Value)
        End If
        paramc.Add("FlightGroupID", nValue.ToString())

        Return paramc
    End Function

    ''' <summary>
    ''' Rebuilds the round selector with the rounds that have pairings on the chosen course, or on
    ''' any course for "&lt;All&gt;". It then restores the earlier selection where it still applies.
    ''' </summary>
    Private Sub cboCourse_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCourse.SelectedIndexChanged
        Dim arlFilteredRounds As New ArrayList()
        Dim arlCoursePlay() As Integer = rssRound.SelectedRounds()
        Dim objPairing As CPairing
        Dim objRound As CTournamentRound
        Dim objFirstRound As CTournamentRound = Nothing
        For Each objPairing In m_objPairings
            objRound = objPairing.TournamentRound
            If (CInt(cboCourse.Value) = -1) OrElse _
                (objPairing.TournamentCourse.TournamentCourseID = CInt(cboCourse.Value)) Then

                If Not arlFilteredRounds.Contains(objRound) Then
                    If objFirstRound Is Nothing Then
                        objFirstRound = objRound
                    End If
                    arlFilteredRounds.Add(objRound)
                End If
            End If
        Next
        rssRound.RoundList(g_objTournament, arlFilteredRounds, True, True, True, True, TPPScoringExists.AllRounds, Nothing, True)
        rssRound.SetSelectedRounds(arlCoursePlay)
        ' If none of the earlier rounds survive the filter, it selects the first round found, in
        ' pairing order.
        If rssRound.SelectedCount() = 0 AndAlso (Not objFirstRound Is Nothing) Then
            arlCoursePlay = New Integer() {objFirstRound.TournamentRoundID}
            rssRound.SetSelectedRounds(arlCoursePlay)
        End If
    End Sub

    Public Overrides Function Data() As System.Data.DataSet
        Dim nRoundID() As Integer = rssRound.SelectedRounds()
        Dim nTeamGroupID As Integer
        ' The team group is sent only for team scoring; otherwise the ID stays 0.
        If m_bTeamScoring Then
            nTeamGroupID = CInt(cboTeamGroup.Value())
        End If
        If m_bPlayerScoring OrElse m_bTeamScoring Then
            If Not (m_objRounds Is Nothing) Then
                ' Score type and tie-break method are parsed as enum names from the combo values,
                ' and scoring covers only the prior rounds that ValidateForm gathered.
                Return g_objTPPRE.RunScoring(m_bTeamScoring, False, False, Report(), _
                    TPPHandicapMethod.None, _
                    CType([Enum].Parse(GetType(TPPScoreType), cboTypeOfScore.Value()), TPPScoreType), _
                    CType([Enum].Parse(GetType(Scoring.PostProcess.TPPTieBreakMethod), cboTieBreak.Value()), Scoring.PostProcess.TPPTieBreakMethod), _
                    TPPScoringLeaderboard.Team, m_objRounds, nTeamGroupID, _
                    0, 0, True, False)
            End If
        End If
        ' Returned when no scoring applies or ValidateForm gathered no prior rounds.
        Return Nothing
    End Function

    ''' <summary>
    ''' The flight list depends on the team group, so it is rebuilt on every change.
    ''' </summary>
    Private Sub cboTeamGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTeamGroup.SelectedIndexChanged
        PopulateFlightGroups()
    End Sub
End Class
