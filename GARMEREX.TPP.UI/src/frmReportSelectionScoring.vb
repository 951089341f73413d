' Collects the options for a scoring report and runs the scoring for it. SetupForm reads the
' report group constant once and sets three flags (team, flighted, multiple-round), which decide
' which panels stay visible and how the lists are filled. ValidateForm, WhereClause and Data read
' the same flags and control values later. SetupForm must run first. For team reports ValidateForm
' must also succeed before Data, because Data passes on the round options that validation stored
' in m_objRounds. Changing the team group reloads both the round list and the flight groups that
' belong to that group.
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Reports
Imports GARMEREX.TPP.Scoring
Imports GARMEREX.TPP.Scoring.PostProcess
Imports GARMEREX.Infrastructure.Controls

Public Class frmReportSelectionScoring
    Inherits frmReportSelectionDynamic

#Region "Member Variables"

    ''' <summary>
    ''' The three flags are set only in SetupForm from the report group constant and stay fixed for
    ''' the life of the form.
    ''' </summary>
    Private m_bFlighted As Boolean
    Private m_bTeam As Boolean
    Private m_bMultiple As Boolean
    ''' <summary>
    ''' Team group index for which the flight list was last rebuilt; starting at -1 makes the first
    ''' selection always rebuild it.
    ''' </summary>
    Private m_nTeamIndex As Integer = -1
    ''' <summary>
    ''' Filled by ValidateForm for team reports and passed to RunScoring by Data; it stays Nothing
    ''' until validation succeeds.
    ''' </summary>
    Private m_objRounds As CRounds
    ''' <summary>
    ''' Loaded in SetupForm and searched by ID in the team group handler.
    ''' </summary>
    Private m_objTeamGroups As CTeamGroups
    Private m_objTRList As CTournamentRounds

#End Region

    ''' <summary>
    ''' Compares case-insensitively against the None member name, so any other leaderboard choice
    ''' enables the size box. Val returns 0 for blank or non-numeric text, and in that case the box
    ''' is set to 10.
    ''' </summary>
    Private Sub cboLeaderboard_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLeaderboard.SelectedIndexChanged
        Dim bEnableLeaderboard As Boolean = String.Compare(cboLeaderboard.Value, TPPScoringLeaderboard.None.ToString, True) <> 0
        txtLeaderboard.Enabled = bEnableLeaderboard
        lblTop.Enabled = bEnableLeaderboard
        If bEnableLeaderboard AndAlso Val(txtLeaderboard.Text) = 0 Then
            txtLeaderboard.Text = "10" 'set default value
        End If
    End Sub

    Public Overrides Sub SetupForm(ByVal objReport As CReport)
        Dim arrRounds() As Integer
        Dim htRG As TPPReportEngineRGConstants

        m_objTRList = g_objTournament.Rounds
        htRG = g_objTPPRE.GetRGConstant(objReport.Parent.ReportGroupID)
        ' Setting Boolean value of m_bTeam
        Select Case htRG
            ' Only these player constants clear the team flag; any other group constant counts as
            ' a team report.
            Case TPPReportEngineRGConstants.ScoringPlayer, _
                 TPPReportEngineRGConstants.ScoringPlayerMultiple, _
                 TPPReportEngineRGConstants.ScoringPlayerFlighted, _
                 TPPReportEngineRGConstants.ScoringPlayerMultipleFlighted, _
                 TPPReportEngineRGConstants.ScoringPlayerNewspaper, _
                 TPPReportEngineRGConstants.ScoringPlayerNewspaperFlighted
                m_bTeam = False
            Case Else
                m_bTeam = True
        End Select

        ' Setting Boolean value of m_bFlighted
        Select Case htRG
            ' Any group not listed here is flighted; for example, ScoringTeamMultipleFlighted
            ' gives team True, flighted True and multiple True.
            Case TPPReportEngineRGConstants.ScoringPlayer, _
                 TPPReportEngineRGConstants.ScoringTeam, _
                 TPPReportEngineRGConstants.ScoringPlayerMultiple, _
                 TPPReportEngineRGConstants.ScoringTeamMultiple, _
                 TPPReportEngineRGConstants.ScoringPlayerNewspaper, _
                 TPPReportEngineRGConstants.ScoringTeamNewspaper
                m_bFlighted = False
            Case Else
                m_bFlighted = True
        End Select

        Select Case htRG
            ' Newspaper groups count as multiple-round reports along with the Multiple groups.
            Case TPPReportEngineRGConstants.ScoringPlayerMultiple, _
                 TPPReportEngineRGConstants.ScoringTeamMultiple, _
                 TPPReportEngineRGConstants.ScoringPlayerMultipleFlighted, _
                 TPPReportEngineRGConstants.ScoringTeamMultipleFlighted, _
                 TPPReportEngineRGConstants.ScoringPlayerNewspaper, _
                 TPPReportEngineRGConstants.ScoringPlayerNewspaperFlighted, _
                 TPPReportEngineRGConstants.ScoringTeamNewspaper, _
                 TPPReportEngineRGConstants.ScoringTeamNewspaperFlighted
                m_bMultiple = True
            Case Else
                m_bMultiple = False
        End Select

        'load form based on report group
        If m_bTeam Then
            m_objTeamGroups = g_objTournament.TeamGroups()
            Dim objFlightGroups As CFlightGroups
            ' The flight groups are fetched only when flighted; the inner loop that reads them
            ' runs only when bAdd starts False, which happens only when flighted.
            If m_bFlighted Then objFlightGroups = g_objTournament.FlightGroups()
            For Each objTeamGroup As CTeamGroup In m_objTeamGroups
                'add all scored team groups, regardless of scoring exists (TD could score a previous round)
                Dim bAdd As Boolean = Not m_bFlighted 'true if team group report doesn't contain a flight group
                If Not bAdd Then 'team group report contains flight groups, check if any flight group is associated with the team group
                    For Each objFlightGroup As CFlightGroup In objFlightGroups
                        If Not objFlightGroup.TeamGroup Is Nothing AndAlso objFlightGroup.TeamGroup.TeamGroupID = objTeamGroup.TeamGroupID Then
                            bAdd = True 'team group has an associated flight group
                            Exit For
                        End If
                    Next
                End If
                If bAdd Then
                    ' The key is the ID as text; WhereClause appends it as is, and Data and the
                    ' handler parse it back with Integer.Parse.
                    cboTeamGroup.AddItem(objTeamGroup.Name, objTeamGroup.TeamGroupID.ToString)
                End If
            Next
            If cboTeamGroup.Items.Count = 0 Then
                ' With no team group to choose, the form reports NoData instead of showing an
                ' empty list.
                LoadStatus = GARMEREXReportLoadStatus.NoData
            Else
                ' If this raises SelectedIndexChanged, the handler below fills the rounds and
                ' flight groups for the first group.
                cboTeamGroup.SelectedIndex = 0
            End If
        Else
            pnlTeamGroup.Visible = False
            ' The form shrinks by the height of each hidden panel so that no blank gap is left.
            Me.Height = Me.Height - pnlTeamGroup.Height
            If m_bFlighted Then
                Dim objFlightGroups As CFlightGroups = g_objTournament.FlightGroups
                For Each objFlightGroup As CFlightGroup In objFlightGroups
                    ' Only flight groups whose Players flag is set are offered for player reports.
                    If objFlightGroup.Players Then cboFlightGroup.AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString)
                Next
                If cboFlightGroup.Items.Count = 0 Then
                    LoadStatus = GARMEREXReportLoadStatus.NoData
                Else
                    cboFlightGroup.SelectedIndex = 0
                End If
            End If
            ' Player reports list rounds with TPPScoringExists.AllRounds. Team reports list only rounds
            ' with scoring for the chosen team group.
            rssRound.RoundList(g_objTournament, m_objTRList, True, True, True, True, TPPScoringExists.AllRounds, Nothing, True)
        End If

        ' Team and player reports both drop the flight panel when unflighted.
        If Not m_bFlighted Then 'if not flighted adjust height of form
            pnlFlightGroup.Visible = False
            Me.Height = Me.Height - pnlFlightGroup.Height
        End If

        If m_bMultiple Then
            ' Multiple Round Scoring Report
            arrRounds = g_objTPPRE.ReportRoundList(objReport)
            ' When the report defines its own rounds, they are preselected and the round picker is
            ' disabled; with Nothing or an empty array, the user picks the rounds.
            If Not arrRounds Is Nothing AndAlso arrRounds.Length > 0 Then
                rssRound.SetSelectedRounds(arrRounds, g_objTournament.Rounds)
                lblRound.Enabled = False
                rssRound.Enabled = False
                rssRound.Tag = "Skip"
            End If
        Else
            'this report does not require the "include players/teams that didn't participate in last rounds.." parameter
            chkIncludeStatus.Checked = False
            ' Unchecking before hiding makes Data pass False for this option.
            chkIncludeStatus.Visible = False
            Me.Height = Me.Height - chkIncludeStatus.Height
        End If
        ' Populate scoring options
        PopulateComboScoreType(cboTypeOfScore)
        ' These combo values are later turned into enums by Enum.Parse in Data, so each item's
        ' value must be a member name.
        PopulateHandicapMethod(cboHCP)
        PopulateTieBreakMethod(cboTieBreak)
        PopulateLeaderboard(cboLeaderboard)

        ' The base setup runs last, after the panels and lists have been configured.
        MyBase.SetupForm(objReport)

    End Sub

    ''' <summary>
    ''' Checks in order: at least one round, then a positive leaderboard size unless None is chosen,
    ''' then for team reports the scoring options. The first failure ends the checks; for example,
    ''' size "0" with a Top leaderboard fails before any team options are shown.
    ''' </summary>
    Public Overrides Function ValidateForm() As Boolean
        ValidateForm = rssRound.SelectedCount > 0
        If ValidateForm Then
            If String.Compare(cboLeaderboard.Value, TPPScoringLeaderboard.None.ToString, True) <> 0 Then
                ValidateForm = Val(txtLeaderboard.Text) > 0
                If Not ValidateForm Then
                    MessageBox.Show("Please enter a value for the leaderboard and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
            If m_bTeam AndAlso ValidateForm Then
                Dim objTeamGroups As CTeamGroups = g_objTournament.TeamGroups
                Dim objTeamGroup As CTeamGroup = objTeamGroups.Find(CInt(cboTeamGroup.Value))
                ' Call scoring option forms
                m_objRounds = ScoringTeamOptions(rssRound.SelectedRounds, objTeamGroup, False)
                ValidateForm = Not m_objRounds Is Nothing
            End If
        Else
            MessageBox.Show("Please select a round and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Function

    ''' <summary>
    ''' Multiple-round reports filter by tournament, and others by the selected round IDs. Flight
    ''' and team conditions are added with AND. Example: single round, flighted team report gives
    ''' "TournamentRoundID IN (…) AND FlightGroupID = 3 AND TeamGroupID = 2".
    ''' </summary>
    Public Overrides Function WhereClause() As String
        Dim sb As New System.Text.StringBuilder
        Dim htRG As TPPReportEngineRGConstants

        htRG = g_objTPPRE.GetRGConstant(Report.Parent.ReportGroupID)
        If m_bMultiple Then
            sb.Append("TournamentID = ")
            sb.Append(g_objTournament.TournamentID)
        Else
            sb.Append("TournamentRoundID IN (")
            sb.Append(rssRound.SelectedRoundsInClause)
            sb.Append(")")
        End If
        If m_bFlighted Then
            If sb.Length > 0 Then sb.Append(" AND ")
            sb.Append("FlightGroupID = ")
            sb.Append(cboFlightGroup.Value)
        End If
        If m_bTeam Then
            If sb.Length > 0 Then sb.Append(" AND ")
            sb.Append("TeamGroupID = ")
            sb.Append(cboTeamGroup.Value)
        End If

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Blank combo or text values become 0. For example, a player report with the team panel hidden
    ''' passes team group 0, and a blank leaderboard size passes 0.
    ''' </summary>
    Public Overloads Overrides Function Data() As DataSet
        Dim nFlightGroupId As Integer
        Dim nRoundId As Integer
        Dim nLeaderboardSize As Integer
        Dim arrRounds() As Integer
        Dim nTeamGroupId As Integer
        Dim objRounds As CRounds

        arrRounds = rssRound.SelectedRounds
        If cboFlightGroup.Value Is Nothing OrElse cboFlightGroup.Value.Length = 0 Then
            nFlightGroupId = 0
        Else
            nFlightGroupId = Integer.Parse(cboFlightGroup.Value)
        End If
        If cboTeamGroup.Value Is Nothing OrElse cboTeamGroup.Value.Length = 0 Then
            nTeamGroupId = 0
        Else
            nTeamGroupId = Integer.Parse(cboTeamGroup.Value)
        End If
        If txtLeaderboard.Text Is Nothing OrElse txtLeaderboard.Text.Length = 0 Then
            nLeaderboardSize = 0
        Else
            nLeaderboardSize = Integer.Parse(txtLeaderboard.Text)
        End If
        'Setting objRounds
        If m_bTeam Then
            objRounds = m_objRounds
        Else
            ' Player reports build their round options here from the selection, each with
            ' BestScore and 1, instead of from a dialog.
            objRounds = New CRounds
            For Each nRoundId In arrRounds
                objRounds.Add(nRoundId, TPPScoringMethod.BestScore, 1)
            Next nRoundId
        End If
        ' Running Scoring 
        Return g_objTPPRE.RunScoring(m_bTeam, m_bFlighted, m_bMultiple, Report, CType([Enum].Parse(GetType(TPPHandicapMethod), cboHCP.Value), TPPHandicapMethod), CType([Enum].Parse(GetType(TPPScoreType), cboTypeOfScore.Value), TPPScoreType), CType([Enum].Parse(GetType(Scoring.PostProcess.TPPTieBreakMethod), cboTieBreak.Value), Scoring.PostProcess.TPPTieBreakMethod), CType([Enum].Parse(GetType(TPPScoringLeaderboard), cboLeaderboard.Value), TPPScoringLeaderboard), objRounds, nTeamGroupId, nLeaderboardSize, nFlightGroupId, False, chkIncludeStatus.Checked)
    End Function

    ''' <summary>
    ''' Reloads the rounds for the chosen team group, and for flighted reports rebuilds the flight
    ''' list, keeping the earlier flight when it also belongs to the new group.
    ''' </summary>
    Private Sub cboTeamGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTeamGroup.SelectedIndexChanged
        Dim nTeamGroupId As Integer
        Dim objTeamGroup As CTeamGroup
        Dim nFlightGroupId As Integer
        Dim objFlightGroup As CFlightGroup
        Dim objFlightGroups As CFlightGroups
        Dim cboItem As CItem

        If cboTeamGroup.SelectedIndex > -1 Then
            nTeamGroupId = Integer.Parse(cboTeamGroup.Value)
            objTeamGroup = m_objTeamGroups.Find(nTeamGroupId)
            ' Team reports list rounds with TPPScoringExists.Player for the selected team group,
            ' unlike the AllRounds listing used for player reports.
            rssRound.RoundList(g_objTournament, m_objTRList, True, True, True, True, TPPScoringExists.Player, objTeamGroup, True)
            ' The rebuild is skipped when the index has not changed, so selecting the same group
            ' again keeps the current flight list and choice.
            If Me.m_bFlighted And Me.m_nTeamIndex <> cboTeamGroup.SelectedIndex Then
                'populate flight group based on selected team group
                Me.m_nTeamIndex = cboTeamGroup.SelectedIndex
                cboItem = cboFlightGroup.SelectedItem
                If Not cboItem Is Nothing Then
                    ' nFlightGroupId stays 0 when nothing is selected, so FindItem looks for key
                    ' "0" below.
                    nFlightGroupId = CInt(cboItem.Key)
                End If
                objFlightGroups = g_objTournament.FlightGroups
                ' BeginUpdate and EndUpdate stop redrawing while the list is cleared and refilled.
                cboFlightGroup.BeginUpdate()
                cboFlightGroup.Items.Clear()
                For Each objFlightGroup In objFlightGroups
                    ' Only flight groups linked to the chosen team group are listed, which matches
                    ' the filter SetupForm used to offer team groups.
                    If Not objFlightGroup.TeamGroup Is Nothing AndAlso objFlightGroup.TeamGroup.TeamGroupID = nTeamGroupId Then
                        cboFlightGroup.AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString)
                    End If
                Next
                ' If the previous flight group belongs to the new team group, it stays selected;
                ' otherwise the first one is selected, or none if the list is empty.
                cboItem = cboFlightGroup.FindItem(nFlightGroupId.ToString)
                If Not cboItem Is Nothing Then
                    'Keep the previously selected flight group
                    cboFlightGroup.SelectedIndex = cboFlightGroup.Items.IndexOf(cboItem)
                Else
                    'Default to first flight group
                    If cboFlightGroup.Items.Count > 0 Then
                        cboFlightGroup.SelectedIndex = 0
                    End If
                End If
                cboFlightGroup.EndUpdate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only TournamentID is passed to the report as a parameter; the other choices reach it through
    ''' WhereClause and Data.
    ''' </summary>
    Public Overrides Function Parameters() As System.Collections.Specialized.NameValueCollection
        Dim nvc As New Specialized.NameValueCollection
        nvc.Add("TournamentID", g_objTournament.TournamentID.ToString)
        Return nvc
    End Function

End Class
