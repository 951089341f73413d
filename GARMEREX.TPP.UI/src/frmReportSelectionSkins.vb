''' <summary>
''' Collects the criteria for a skins scoring report, in an individual or a team form chosen by the
''' report's group. SetupForm picks the mode, fills the team group or flight group lists and the
''' round selector, then calls the base setup. In team mode, choosing a team group reloads the
''' rounds for that group and refills the flight groups with that group's team flight groups.
''' ValidateForm must run before Data in team mode, because it builds the scoring rounds that Data
''' passes to the report engine along with the chosen team and flight group IDs.
''' </summary>
Public Class frmReportSelectionSkins
    Inherits frmReportSelectionDynamic

    Private m_bTeam As Boolean
    ''' <summary>
    ''' Starts at -1 so the first team group selection always counts as a change and fills the
    ''' flight groups.
    ''' </summary>
    Private m_nTeamIndex As Integer = -1
    ''' <summary>
    ''' Set by ValidateForm in team mode and read by Data, so Data depends on validation having run
    ''' first.
    ''' </summary>
    Private m_objRounds As GARMEREX.TPP.Infrastructure.CRounds
    Private m_objTeamGroups As GARMEREX.TPP.BusinessLayer.CTeamGroups
    Private m_objTRList As GARMEREX.TPP.BusinessLayer.CTournamentRounds
    Private m_objFGList As GARMEREX.TPP.BusinessLayer.CFlightGroups

    Public Overrides Sub SetupForm(ByVal objReport As GARMEREX.Infrastructure.Reports.CReport)
        m_objTRList = g_objTournament.Rounds
        m_objFGList = g_objTournament.FlightGroups()
        Dim rg As TPPReportEngineRGConstants = g_objTPPRE.GetRGConstant(objReport.Parent.ReportGroupID)
        m_bTeam = (rg = TPPReportEngineRGConstants.ScoringTeamSkins)     'the report group for team skins
        If m_bTeam Then
            'only allow report to run if there are team groups in the tournament
            m_objTeamGroups = g_objTournament.TeamGroups

            Dim objTeamGroup As GARMEREX.TPP.BusinessLayer.CTeamGroup

            For Each objTeamGroup In m_objTeamGroups
                cboTeamGroup.AddItem(objTeamGroup.Name, objTeamGroup.TeamGroupID.ToString)
            Next

            If cboTeamGroup.Items.Count = 0 Then
                LoadStatus = GARMEREX.Infrastructure.Reports.frmReportCriteria.GARMEREXReportLoadStatus.NoData
            Else
                ' Setting the index raises cboTeamGroup_SelectedIndexChanged, which loads the
                ' rounds and flight groups for this team group.
                cboTeamGroup.SelectedIndex = 0
            End If
        Else
            pnlTeamGroup.Visible = False
            ' Shrinks the form by the hidden panel's height so no blank gap is left.
            Me.Height = Me.Height - pnlTeamGroup.Height
            Dim objFlightGroup As GARMEREX.TPP.BusinessLayer.CFlightGroup
            ' The <None> entry carries -1 as its value, which Data and Parameters pass on as the
            ' flight group ID.
            cboFlightGroup.AddItem("<None>", CStr(-1))
            For Each objFlightGroup In m_objFGList
                ' Only flight groups flagged for players are offered here; team mode lists the
                ' unflagged groups instead.
                If objFlightGroup.Players Then
                    cboFlightGroup.AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString)
                End If
            Next
            If cboFlightGroup.Items.Count = 0 Then
                LoadStatus = GARMEREX.Infrastructure.Reports.frmReportCriteria.GARMEREXReportLoadStatus.NoData
            Else
                cboFlightGroup.SelectedIndex = 0
            End If
            ' Individual mode lists all rounds with no team group filter.
            rssRound.RoundList(g_objTournament, m_objTRList, True, False, True, True, TPPScoringExists.AllRounds, Nothing, True)
        End If
        MyBase.SetupForm(objReport)
    End Sub

    Private Sub PopulateTeamFlightGroups()
        ' Keeps the current choice so it survives a team group change when the new group also has
        ' that flight group.
        Dim value As String = cboFlightGroup.Value
        With cboFlightGroup
            .BeginUpdate()
            .Items.Clear()
            Dim intID As Integer = Convert.ToInt32(cboTeamGroup.Value)
            Dim objFlightGroup As GARMEREX.TPP.BusinessLayer.CFlightGroup
            .AddItem("<None>", CStr(-1))
            For Each objFlightGroup In m_objFGList
                If Not objFlightGroup.Players AndAlso objFlightGroup.TeamGroup.TeamGroupID = intID Then
                    .AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString)
                End If
            Next
            ' If the old choice is gone, select the first real flight group at index 1, or <None>
            ' when none match; for example, two matching groups give three items and index 1 is
            ' selected.
            If .FindItem(value) Is Nothing Then
                If .Items.Count > 1 Then
                    .SelectedIndex = 1
                Else
                    .SelectedIndex = 0
                End If
            Else
                .Value = value
            End If
            .EndUpdate()
        End With
    End Sub

    Public Overrides Function ValidateForm() As Boolean
        Dim bValid As Boolean
        bValid = (rssRound.SelectedCount > 0)
        If bValid Then
            If m_bTeam Then
                Dim tas As GARMEREX.TPP.BusinessLayer.CTeamGroups = g_objTournament.TeamGroups
                Dim intID As Integer
                Dim objTeamGroup As GARMEREX.TPP.BusinessLayer.CTeamGroup  'team group involved in report
                intID = CInt(cboTeamGroup.Value)
                objTeamGroup = tas.Find(intID)
                ' ScoringTeamOptions turns the selected round IDs into scoring rounds for this
                ' team group; a Nothing result marks the form invalid.
                m_objRounds = ScoringTeamOptions(rssRound.SelectedRounds(), objTeamGroup, True)
                bValid = (Not m_objRounds Is Nothing)
            End If
        Else
            MessageBox.Show("Please select a round and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        Return bValid
    End Function

    Public Overrides Function WhereClause() As String
        Dim sb As New System.Text.StringBuilder
        ' Limits the report to the rounds chosen in the round selector, which supplies the list
        ' inside the parentheses.
        sb.Append("TournamentRoundID IN (")
        sb.Append(rssRound.SelectedRoundsInClause)
        sb.Append(")")
        Return sb.ToString
    End Function

    Public Overrides Function Data() As System.Data.DataSet
        Dim intRound As Integer
        Dim intFlightGroupID As Integer
        Dim intTeamGroupID As Integer
        Dim rounds() As Integer = rssRound.SelectedRounds
        Dim ds As System.Data.DataSet

        intFlightGroupID = Convert.ToInt32(cboFlightGroup.Value)
        If m_bTeam Then
            intTeamGroupID = Convert.ToInt32(cboTeamGroup.Value)
        Else
            intTeamGroupID = -1
        End If

        'setup CRounds object
        Dim rnds As GARMEREX.TPP.Infrastructure.CRounds
        If m_bTeam Then
            ' Team rounds were built by ValidateForm from the selections at validation time.
            rnds = m_objRounds
        Else
            rnds = New GARMEREX.TPP.Infrastructure.CRounds
            For Each intRound In rounds
                ' Individual skins score every selected round by best score, one entry per round
                ' ID.
                rnds.Add(intRound, TPP.Infrastructure.TPPScoringMethod.BestScore, 1)
            Next
        End If

        ' In individual mode the team group ID passed is -1.
        ds = g_objTPPRE.RunScoringSkins(m_bTeam, Report, rnds, intTeamGroupID, intFlightGroupID)

        Return ds
    End Function

    Private Sub cboTeamGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTeamGroup.SelectedIndexChanged
        If cboTeamGroup.SelectedIndex > -1 Then
            Dim nID As Integer = Integer.Parse(cboTeamGroup.Value)
            Dim objTeamGroup As BusinessLayer.CTeamGroup = m_objTeamGroups.Find(nID)
            ' Restricts the rounds to those with player scoring for this team group; this reload
            ' runs on every index change.
            rssRound.RoundList(g_objTournament, m_objTRList, True, False, True, True, TPPScoringExists.Player, objTeamGroup, True)
            ' The flight groups are rebuilt only when the index differs from the last one handled.
            If m_nTeamIndex <> cboTeamGroup.SelectedIndex Then  'team group changed
                m_nTeamIndex = cboTeamGroup.SelectedIndex
                PopulateTeamFlightGroups()
            End If
        End If
    End Sub

    Public Overrides Function Parameters() As System.Collections.Specialized.NameValueCollection
        Dim nvcReturn As New System.Collections.Specialized.NameValueCollection
        nvcReturn.Add("TournamentID", g_objTournament.TournamentID.ToString)
        nvcReturn.Add("FlightGroupID", cboFlightGroup.Value)
        ' TeamGroupID is added only in team mode, so individual reports get just the tournament
        ' and flight group IDs.
        If m_bTeam Then
            nvcReturn.Add("TeamGroupID", cboTeamGroup.Value)
        End If
        Return nvcReturn
    End Function
End Class
