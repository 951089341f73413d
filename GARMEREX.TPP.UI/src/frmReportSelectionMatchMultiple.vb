' Collects report criteria for one or more match groups chosen from a multi-select list. SetupForm
' maps the report's group ID to team, player, tree and schedule-grid flags and lists the
' tournament's match groups that fit them. It uses the same eligibility test as the single-match
' form and also recognises group IDs 68 and 69. The flags later decide whether WhereClause filters
' on the selected IDs and whether Parameters supplies report parameters. No rounds are chosen on
' this form.
Option Strict On
Option Explicit On

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Reports

Public Class frmReportSelectionMatchMultiple

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' m_bTree and m_bScheduleGrid are read later by WhereClause and Parameters, while m_bPlayer is
    ''' used only during SetupForm.
    ''' </summary>
    Private m_bPlayer As Boolean = True
    Private m_bTree As Boolean = False
    Private m_bScheduleGrid As Boolean = False
    Private m_objMGList As CMatchGroups

    Public Overrides Sub SetupForm(ByVal objReport As GARMEREX.Infrastructure.Reports.CReport)

        Dim bValid As Boolean
        Dim bTeam As Boolean

        m_objMGList = g_objTournament.MatchGroups

        Select Case objReport.Parent.ReportGroupID
            Case 17, 19, 42, 43
                bTeam = True
            Case 25, 26, 64, 65, 68, 69
                bTeam = False
        End Select

        Select Case objReport.Parent.ReportGroupID
            Case 17, 25, 42, 64, 68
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

        ' A group is listed when its flight group's player setting matches the report.
        ' Closest-to-pin and low-score groups also need a team report, and front- and back-nine
        ' groups need a non-team one. For group 68 (player, non-team), a player-flight back-nine
        ' group appears.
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
                    lstMG.AddItem(objMG.Name, objMG.MatchGroupID.ToString)
                End If
            End If
        Next

        ' No eligible groups marks the report as having no data. Otherwise the first group starts
        ' selected.
        If lstMG.Items.Count = 0 Then
            LoadStatus = frmReportCriteria.GARMEREXReportLoadStatus.NoData
        Else
            lstMG.SelectedIndex = 0
        End If

        MyBase.SetupForm(objReport)
    End Sub

    Public Overrides Function ValidateForm() As Boolean

        Dim bValid As Boolean

        ' Valid when at least one group is selected, in every mode.
        bValid = lstMG.SelectedItems.Count > 0

        If Not bValid Then
            MessageBox.Show("Please select a match group and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End If

        Return bValid
    End Function

    Public Overrides Function WhereClause() As String

        Dim strSQL As New System.Text.StringBuilder

        ' Tree reports add no filter. Every other mode, schedule grid included, restricts to the
        ' selected IDs through the list's InClause.
        If Not m_bTree Then
            strSQL.Append("MatchGroupID IN (")
            strSQL.Append(lstMG.InClause)
            strSQL.Append(")")
        End If

        Return strSQL.ToString

    End Function

    Public Overrides Function Parameters() As Collections.Specialized.NameValueCollection

        ' Tree and schedule-grid reports receive the tournament ID and a MatchGroupID of "0"
        ' rather than a selected ID. Other reports get Nothing.
        If m_bTree OrElse m_bScheduleGrid Then
            Dim colParams As New Collections.Specialized.NameValueCollection

            colParams.Add("MatchGroupID", "0")
            colParams.Add("TournamentID", g_objTournament.TournamentID.ToString)

            Return colParams
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Select All and Clear set or remove the selection on every list entry.
    ''' </summary>
    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        lstMG.SelectAll(True)
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        lstMG.SelectAll(False)
    End Sub
End Class
