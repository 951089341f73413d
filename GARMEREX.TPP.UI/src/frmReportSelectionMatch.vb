' Collects report criteria for a single match group and, for most reports, a set of that group's
' rounds. SetupForm reads the report's group ID to set the player, tree and schedule-grid flags,
' fills the match combo with eligible groups from the current tournament, and hides the round
' selector when the report needs no rounds. Those flags then steer ValidateForm, WhereClause and
' Parameters, so SetupForm must run before any of them. Changing the selected match reloads the
' round selector from that group's rounds.
Option Strict On
Option Explicit On

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Reports

Public Class frmReportSelectionMatch

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Report mode flags, all fixed in SetupForm: player versus non-player flight groups,
    ''' bracket-tree layout, and schedule-grid layout.
    ''' </summary>
    Private m_bPlayer As Boolean = True
    Private m_bTree As Boolean = False
    Private m_bScheduleGrid As Boolean = False
    ''' <summary>
    ''' Tournament match groups, kept so PopulateMatchRounds can look up the selected group by its
    ''' ID.
    ''' </summary>
    Private m_objMGList As CMatchGroups

    Public Overrides Sub SetupForm(ByVal objReport As CReport)

        Dim bValid As Boolean
        Dim bTeam As Boolean

        m_objMGList = g_objTournament.MatchGroups

        ' Group IDs outside both lists leave bTeam at its default of False.
        Select Case objReport.Parent.ReportGroupID
            Case 17, 19, 42, 43
                bTeam = True
            Case 25, 26, 64, 65
                bTeam = False
        End Select

        Select Case objReport.Parent.ReportGroupID
            Case 17, 25, 42, 64
                m_bPlayer = True
            Case Else
                m_bPlayer = False
        End Select

        Select Case objReport.Parent.ReportGroupID
            Case 64, 65
                m_bScheduleGrid = True
            Case Else
                m_bScheduleGrid = False
        End Select

        Select Case objReport.Parent.ReportGroupID
            Case 42, 43
                m_bTree = True
            Case Else
                m_bTree = False
        End Select

        ' A group is offered only when its flight group's player setting matches the report.
        ' Closest-to-pin and low-score groups then also need a team report, front- and back-nine
        ' groups need a non-team report, and other match types pass. For group 25 (player,
        ' non-team), a player-flight front-nine group is listed and a low-score one is not.
        For Each objMG As CMatchGroup In m_objMGList
            If objMG.Flight.FlightGroup.Players = m_bPlayer Then
                bValid = True

                Select Case objMG.MatchType
                    Case TPPMatchGroupTypes.ClosestToPin, TPPMatchGroupTypes.LowScore
                        bValid = bTeam
                    Case TPPMatchGroupTypes.FrontNine, TPPMatchGroupTypes.BackNine
                        bValid = Not bTeam
                End Select

                If bValid Then
                    cboMatch.AddItem(objMG.Name, objMG.MatchGroupID.ToString)
                End If
            End If
        Next

        ' Tree and schedule-grid reports use no rounds, so the round selector is hidden and the
        ' form shrinks by its height to close the gap.
        lblRound.Visible = Not (m_bTree Or m_bScheduleGrid)
        rssRound.Visible = Not (m_bTree Or m_bScheduleGrid)
        If m_bTree Or m_bScheduleGrid Then
            Me.Height = Me.Height - rssRound.Height
        End If

        ' An empty combo marks the report as having no data. Otherwise the first match is chosen
        ' and its rounds are loaded, so the form opens with usable defaults.
        If cboMatch.Items.Count = 0 Then
            LoadStatus = frmReportCriteria.GARMEREXReportLoadStatus.NoData
        Else
            cboMatch.SelectedIndex = 0
            PopulateMatchRounds()
        End If

        MyBase.SetupForm(objReport)

    End Sub

    Public Overrides Function ValidateForm() As Boolean

        Dim bValid As Boolean

        ' A match must be chosen. Rounds are required only when the round selector is shown, and
        ' the message names only what that mode requires.
        bValid = cboMatch.SelectedIndex >= 0

        If Not (m_bTree Or m_bScheduleGrid) Then
            bValid = bValid AndAlso rssRound.SelectedCount >= 1
        End If

        If Not bValid Then
            If m_bTree Or m_bScheduleGrid Then
                MessageBox.Show("Please select a match group and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Else
                MessageBox.Show("Please select a match group and at least one round and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            End If
        End If

        Return bValid

    End Function

    ''' <summary>
    ''' Tree reports filter nothing here and return an empty string. Schedule-grid reports filter by
    ''' match group only, and other reports also restrict to the chosen rounds, e.g. "MatchGroupID =
    ''' 7 AND TournamentRoundID IN (...)".
    ''' </summary>
    Public Overrides Function WhereClause() As String

        Dim strSQL As New System.Text.StringBuilder

        If Not m_bTree Then
            strSQL.Append("MatchGroupID = ")
            strSQL.Append(cboMatch.Value)

            If Not m_bScheduleGrid Then
                strSQL.Append(" AND TournamentRoundID IN (")
                strSQL.Append(rssRound.SelectedRoundsInClause)
                strSQL.Append(")")
            End If
        End If

        Return strSQL.ToString

    End Function

    ''' <summary>
    ''' Reloads the round selector with the selected match group's rounds. It is skipped when the
    ''' selector is hidden.
    ''' </summary>
    Private Sub PopulateMatchRounds()

        If Not (m_bTree Or m_bScheduleGrid) Then
            Dim objMG As CMatchGroup
            Dim objRounds As CMatchGroupRounds

            objMG = m_objMGList.Find(CInt(cboMatch.Value))
            objRounds = objMG.Rounds
            rssRound.RoundList(objRounds)
        End If

    End Sub

    Private Sub cboMatch_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMatch.SelectedIndexChanged
        PopulateMatchRounds()
    End Sub

    ''' <summary>
    ''' Only tree and schedule-grid reports get parameters, carrying the chosen match group ID and
    ''' the current tournament ID. Other reports return Nothing and rely on WhereClause.
    ''' </summary>
    Public Overrides Function Parameters() As Collections.Specialized.NameValueCollection

        If m_bTree Or m_bScheduleGrid Then
            Dim colParams As New Collections.Specialized.NameValueCollection

            colParams.Add("MatchGroupID", cboMatch.Value)
            colParams.Add("TournamentID", g_objTournament.TournamentID.ToString)

            Return colParams
        Else
            Return Nothing
        End If

    End Function

End Class
