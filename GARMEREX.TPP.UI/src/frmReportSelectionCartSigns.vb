' Gathers the filters for a cart-sign report: the course, the rounds, a team group, a flight group
' and a cart size. SetupForm loads the tournament's pairings, team groups and flight groups into
' the form's fields. Changing the course rebuilds the round list from the pairings, and changing
' the team group rebuilds the flight-group list. ValidateForm, WhereClause and Parameters then
' turn the current choices into the report's filter and parameters. Reports in group 75 are
' limited to a single round, the first one selected.
Imports System.Collections.Specialized
Imports GARMEREX.Infrastructure.Reports
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities

Public Class frmReportSelectionCartSigns
    Inherits frmReportSelectionDynamic

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' Filled in SetupForm and read again whenever the course changes, so SetupForm must run before
    ''' any course selection event.
    ''' </summary>
    Private m_objPairings As CPairings
    Private m_objRounds As CRounds
    Private m_nRoundID() As Integer
    ''' <summary>
    ''' Loaded in SetupForm; PopulateFlightGroups and GetFlightGroup search this list by flight
    ''' group ID.
    ''' </summary>
    Private m_objFlightGroups As CFlightGroups
    Private m_objTeamGroups As CTeamGroups

    Private Const mc_szNone As String = "None / Use Teams Paired With"

#Region " Form Functions "

    ''' <summary>
    ''' Rebuilds the flight list so it holds "&lt;None&gt;" plus each flight group that either has
    ''' no team group or belongs to the chosen team group. If the previous value is no longer
    ''' listed, the first real flight group (index 1) is selected, or "&lt;None&gt;" when there is
    ''' none.
    ''' </summary>
    Private Sub PopulateFlightGroups()

        Dim objTeamGroup As CTeamGroup
        Dim nCurValue As Integer

        Dim szFlightGroup As String

        With cboFlightGroup
            .BeginUpdate()

            ' Captured before Clear, which would otherwise lose the prior selection needed to
            ' restore it below.
            szFlightGroup = .Value
            .Items.Clear()

            objTeamGroup = GetTeamGroup()

            .AddItem("<None>", (-1).ToString)

            For Each objFlightGroup As CFlightGroup In m_objFlightGroups
                If objFlightGroup.TeamGroup Is Nothing OrElse (objTeamGroup IsNot Nothing AndAlso objTeamGroup.TeamGroupID = objFlightGroup.TeamGroup.TeamGroupID) Then
                    .AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString)
                End If
            Next

            If .FindItem(szFlightGroup) Is Nothing Then
                If .Items.Count > 1 Then
                    .SelectedIndex = 1
                Else
                    .SelectedIndex = 0
                End If
            Else
                .Value = szFlightGroup
            End If
            .EndUpdate()
        End With

    End Sub

    ''' <summary>
    ''' Parses the selected combo value as an ID and looks it up in m_objTeamGroups; returns Nothing
    ''' when no item is selected.
    ''' </summary>
    Private Function GetTeamGroup() As CTeamGroup

        Dim objTeamGroup As CTeamGroup = Nothing
        Dim nTeamGroupID As Integer

        If cboTeamGroup.SelectedIndex >= 0 Then
            nTeamGroupID = Convert.ToInt32(cboTeamGroup.Value)
            objTeamGroup = m_objTeamGroups.Find(nTeamGroupID)
        End If

        Return objTeamGroup
    End Function

    Private Function GetFlightGroup() As CFlightGroup

        Dim objFlightGroup As CFlightGroup
        Dim nFlightGroupID As Integer

        objFlightGroup = Nothing
        If cboFlightGroup.SelectedIndex >= 0 Then
            nFlightGroupID = Convert.ToInt32(cboFlightGroup.Value)
            objFlightGroup = m_objFlightGroups.Find(nFlightGroupID)
        End If

        Return objFlightGroup
    End Function

    ''' <summary>
    ''' Course entries are "&lt;All&gt;" (-1) followed by each distinct course found in the
    ''' pairings. Several pairings can share one course, so arrCourseID keeps each course from being
    ''' listed twice. The base SetupForm runs last, after every combo is filled.
    ''' </summary>
    Public Overrides Sub SetupForm(ByVal objReport As CReport)

        Dim arrCourseID As New ArrayList

        m_objPairings = g_objTournament.Pairings()

        cboCourse.AddItem("<All>", (-1).ToString)

        For Each objPairing As CPairing In m_objPairings
            With objPairing.TournamentCourse
                If Not arrCourseID.Contains(.TournamentCourseID) Then
                    arrCourseID.Add(.TournamentCourseID)
                    cboCourse.AddItem(.CourseObject.FullName, .TournamentCourseID.ToString())
                End If
            End With
        Next

        m_objTeamGroups = g_objTournament.TeamGroups()
        m_objFlightGroups = g_objTournament.FlightGroups()

        With cboTeamGroup
            .AddItem("<None>", (-1).ToString)
            For Each objTeamGroup As CTeamGroup In m_objTeamGroups
                .AddItem(objTeamGroup.Name, objTeamGroup.TeamGroupID.ToString)
            Next
            If .Items.Count > 0 Then
                ' Selecting "<None>" lets cboTeamGroup_SelectedIndexChanged fill the flight-group
                ' list.
                .SelectedIndex = 0
            End If
        End With

        ' With no pairings there are no courses to choose, so the report is flagged as having no
        ' data and no course is selected.
        If arrCourseID.Count = 0 Then
            Me.LoadStatus = GARMEREXReportLoadStatus.NoData
        Else
            ' Selecting "<All>" raises cboCourse_SelectedIndexChanged, which fills the round
            ' selector.
            cboCourse.SelectedIndex = 0
        End If

        MyBase.SetupForm(objReport)

    End Sub

    Public Overrides Function ValidateForm() As Boolean

        Dim bIsValid As Boolean
        Dim nRoundID As Integer
        Dim objItem As CItem
        Dim objRounds As CTournamentRounds
        Dim objRound As CTournamentRound

        ' At least one round must be selected, and the cart size must be a positive number. When
        ' the size check fails, the message is shown but the group 75 check below still runs.
        bIsValid = (rssRound.SelectedCount() >= 1)
        If bIsValid Then
            bIsValid = Not (txtSize.Text Is Nothing OrElse txtSize.Text.Length <= 0 OrElse Integer.Parse(txtSize.Text) <= 0)
            If Not bIsValid Then
                MessageBox.Show("Please enter a Cart Size and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            ' For group 75 the round limit is the largest value in ReportRoundList. For example, a
            ' list of {1, 2} gives 2, so picking 3 rounds is refused with "Please select up to 2
            ' rounds". An empty list leaves the limit at 0, which refuses any selection.
            If Report.Parent.ReportGroupID = 75 Then
                Dim nRoundList As Integer() = g_objTPPRE.ReportRoundList(Report)
                Dim nMaxRounds As Integer
                For Each nRound As Integer In nRoundList
                    If nMaxRounds < nRound Then
                        nMaxRounds = nRound
                    End If
                Next
                If rssRound.SelectedCount() > nMaxRounds Then
                    Dim sb As New Text.StringBuilder
                    With sb
                        .Append("Please select up to ")
                        .Append(nMaxRounds)
                        If nMaxRounds = 1 Then
                            .Append(" round")
                        Else
                            .Append(" rounds")
                        End If
                        .Append(" and try again.")
                    End With
                    MessageBox.Show(sb.ToString(), "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
            End If
        Else
            MessageBox.Show("Please select at least one round and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        Return bIsValid

    End Function

    ''' <summary>
    ''' Returns the first entry of SelectedRounds, or 0 when no round is selected.
    ''' </summary>
    Private Function GetFirstRound() As Integer
        Dim nRounds As Integer()
        If rssRound.SelectedCount() > 0 Then
            nRounds = rssRound.SelectedRounds()
            Return nRounds(0)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Example: course 12, not group 75, gives "TournamentCourseID = 12 AND TournamentRoundID  IN
    ''' (" + SelectedRoundsInClause + ")". With "&lt;All&gt;" (-1) in group 75 and first round 7,
    ''' the result is "TournamentRoundID  = 7".
    ''' </summary>
    Public Overrides Function WhereClause() As String

        Dim sbWhere As New Text.StringBuilder
        Dim objItem As CItem

        If CInt(cboCourse.Value) > 0 Then
            sbWhere.Append("TournamentCourseID = ")
            sbWhere.Append(cboCourse.Value)
            sbWhere.Append(" AND ")
        End If
        sbWhere.Append("TournamentRoundID ")
        If Report.Parent.ReportGroupID = 75 Then
            sbWhere.AppendFormat(" = {0}", GetFirstRound())
        Else
            sbWhere.Append(" IN (")
            sbWhere.Append(rssRound.SelectedRoundsInClause)
            sbWhere.Append(")")
        End If

        Return sbWhere.ToString

    End Function

    Public Overrides Function Parameters() As NameValueCollection

        Dim paramList As New NameValueCollection
        Dim nTeamGroupID As Integer

        ' The team and flight IDs become 0 when nothing is selected and -1 when "<None>" is
        ' chosen, because the combo's own value is passed through.
        If cboTeamGroup.SelectedIndex = -1 Then
            nTeamGroupID = 0
        Else
            nTeamGroupID = Integer.Parse(cboTeamGroup.Value)
        End If

        paramList.Add("TournamentID", g_objTournament.TournamentID.ToString)
        paramList.Add("TeamGroupID", nTeamGroupID.ToString)

        ' nTeamGroupID is reused here to hold the flight group ID.
        If cboFlightGroup.SelectedIndex = -1 Then
            nTeamGroupID = 0
        Else
            nTeamGroupID = Integer.Parse(cboFlightGroup.Value)
        End If

        paramList.Add("FlightGroupID", nTeamGroupID.ToString)

        ' The cart size is passed as the raw text that ValidateForm checked.
        paramList.Add("CartSize", txtSize.Text)
        ' Only group 75 passes a single round ID; other groups pass "0" and rely on the Rounds
        ' list below.
        If Report.Parent.ReportGroupID = 75 Then
            paramList.Add("TournamentRoundID", GetFirstRound.ToString())
        Else
            paramList.Add("TournamentRoundID", "0")
        End If
        paramList.Add("Rounds", rssRound.SelectedRoundsInClause)
        Return paramList

    End Function

#End Region

#Region " Control Events "

    ''' <summary>
    ''' Rebuilds the round selector from the pairings on the chosen course, or from all pairings
    ''' when "&lt;All&gt;" (-1) is chosen. Rounds are taken in pairing order, and
    ''' ArrayList.Contains, which uses Equals on the round objects, drops duplicates.
    ''' </summary>
    Private Sub cboCourse_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCourse.SelectedIndexChanged

        Dim arrRounds As ArrayList = New ArrayList
        Dim nRound() As Integer
        Dim objTournamentRound As CTournamentRound
        Dim objFirstTournamentRound As CTournamentRound = Nothing

        ' The current selection is saved before RoundList replaces the items, so that rounds still
        ' offered stay selected.
        nRound = rssRound.SelectedRounds

        For Each objPairing As CPairing In m_objPairings

            objTournamentRound = objPairing.TournamentRound

            If CInt(cboCourse.Value) = -1 OrElse objPairing.TournamentCourse.TournamentCourseID = CInt(cboCourse.Value) Then
                If Not arrRounds.Contains(objTournamentRound) Then
                    If objFirstTournamentRound Is Nothing Then
                        objFirstTournamentRound = objTournamentRound
                    End If

                    arrRounds.Add(objTournamentRound)
                End If
            End If
        Next

        rssRound.RoundList(g_objTournament, arrRounds, True, True, True, True, TPPScoringExists.AllRounds, Nothing, True)

        rssRound.SetSelectedRounds(nRound)

        ' If none of the earlier rounds exist on the new course, the first round met in the
        ' pairings is selected, so a valid course never leaves the round selection empty.
        If rssRound.SelectedCount = 0 AndAlso objFirstTournamentRound IsNot Nothing Then
            nRound = New Integer() {objFirstTournamentRound.TournamentRoundID}
            rssRound.SetSelectedRounds(nRound)
        End If

    End Sub

    ''' <summary>
    ''' Flight groups depend on the team group, so the flight list is rebuilt each time the team
    ''' group changes.
    ''' </summary>
    Private Sub cboTeamGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTeamGroup.SelectedIndexChanged

        PopulateFlightGroups()

    End Sub

    ''' <summary>
    ''' Opens frmPlayerCart through SetupModalDialog, passing this form along with it.
    ''' </summary>
    Private Sub cmdCarts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCarts.Click

        Dim frmCart As New frmPlayerCart(False)
        GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frmCart, True, Me)

    End Sub

#End Region

End Class
