' Builds the selection form for a pairing report that takes a team group, a flight group and the
' report's rounds. SetupForm loads both combo boxes from the current tournament. Each combo starts
' with a <None> entry whose value is -1. It preselects the first real group and sets LoadStatus so
' that a form with at most one real group of each kind can run straight away. Parameters later
' reads the combos through GetFlightGroupID and GetTeamGroupID and joins the report's round IDs
' into one comma-separated value, while WhereClause limits rows to the current tournament.
Imports GARMEREX.TPP.BusinessLayer

Public Class frmReportSelectionPairingMultiple
    Inherits frmReportSelectionDynamic

    ''' <summary>
    ''' Filled in SetupForm from g_objTournament, and the combo entries are built from these
    ''' collections.
    ''' </summary>
    Private m_objFlightGroups As CFlightGroups
    Private m_objTeamGroups As CTeamGroups

#Region " GDI+ Code "
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region

    ''' <summary>
    ''' Returns the selected entry's stored value as an integer, or -1 when nothing is selected; the
    ''' &lt;None&gt; entry also yields -1 because its value is "-1".
    ''' </summary>
    Private Function GetFlightGroupID() As Integer
        If cboFlightGroup.SelectedIndex >= 0 Then
            Return Convert.ToInt32(cboFlightGroup.Value())
        Else
            Return -1
        End If
    End Function

    Private Function GetTeamGroupID() As Integer
        If cboTeamGroup.SelectedIndex >= 0 Then
            Return Convert.ToInt32(cboTeamGroup.Value())
        Else
            Return -1
        End If
    End Function

    Public Overrides Sub SetupForm(ByVal objReport As GARMEREX.Infrastructure.Reports.CReport)
        Dim objTeamGroup As CTeamGroup
        Dim objFlightGroup As CFlightGroup
        Dim blnOneTeamGroup As Boolean

        m_objTeamGroups = g_objTournament.TeamGroups()
        m_objFlightGroups = g_objTournament.FlightGroups()

        With cboTeamGroup
            .AddItem("<None>", (-1).ToString())

            For Each objTeamGroup In m_objTeamGroups
                .AddItem(objTeamGroup.Name, objTeamGroup.TeamGroupID.ToString())
            Next objTeamGroup
            ' Selects <None> for now; the Select Case below moves to the first real team group
            ' when one exists.
            If .Items.Count > 0 Then .SelectedIndex = 0
        End With

        With cboFlightGroup
            .BeginUpdate()
            .Items.Clear()
            .AddItem("<None>", (-1).ToString())

            For Each objFlightGroup In m_objFlightGroups
                .AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString())
            Next objFlightGroup
            ' Index 1 is the first real flight group; with only <None> in the list the selection
            ' stays on it.
            If .Items.Count > 1 Then
                .SelectedIndex = 1
            Else
                .SelectedIndex = 0
            End If
            .EndUpdate()
        End With

        blnOneTeamGroup = False
        ' Counts include the <None> entry, so 1 means no team groups and 2 means exactly one,
        ' which is then selected.
        Select Case cboTeamGroup.Items.Count
            Case 0
                MyBase.LoadStatus = GARMEREXReportLoadStatus.NoData
                'No team groups means no report
            Case 1
                blnOneTeamGroup = True
            Case 2
                blnOneTeamGroup = True
                cboTeamGroup.SelectedIndex = 1
            Case Else
                cboTeamGroup.SelectedIndex = 1
        End Select

        ' LoadStatus becomes RunReport only when there is nothing left to choose: one team group
        ' and one flight group give counts of 2 and 2, both real entries get selected, and the
        ' report can run without the user. More groups of either kind give OK, so the form is
        ' shown.
        Select Case cboFlightGroup.Items.Count
            Case 0
                MyBase.LoadStatus = GARMEREXReportLoadStatus.NoData
                'No flight groups means no report
            Case 1
                If blnOneTeamGroup Then
                    MyBase.LoadStatus = GARMEREXReportLoadStatus.RunReport
                Else
                    MyBase.LoadStatus = GARMEREXReportLoadStatus.OK
                End If
            Case 2
                cboFlightGroup.SelectedIndex = 1
                If blnOneTeamGroup Then
                    MyBase.LoadStatus = GARMEREXReportLoadStatus.RunReport
                Else
                    MyBase.LoadStatus = GARMEREXReportLoadStatus.OK
                End If
            Case Else
                cboFlightGroup.SelectedIndex = 1
                MyBase.LoadStatus = GARMEREXReportLoadStatus.OK
        End Select

        ' Called last so the base form sees the LoadStatus and selections set above.
        MyBase.SetupForm(objReport)

    End Sub

    ''' <summary>
    ''' Every state is accepted, since both combos fall back to -1 for &lt;None&gt; or for no
    ''' selection.
    ''' </summary>
    Public Overrides Function ValidateForm() As Boolean
        Return True
    End Function

    Public Overrides Function WhereClause() As String
        Return ("TournamentID = " & g_objTournament.TournamentID)
    End Function

    Public Overrides Function Parameters() As System.Collections.Specialized.NameValueCollection
        Dim colTournamentRoundIDs As System.Collections.Specialized.NameValueCollection
        ' The report's round IDs are matched against the tournament's rounds, and IDs with no
        ' matching round are dropped: IDs 5 and 9 where only 5 is found give "5", and none found
        ' gives an empty string.
        Dim arrayRoundIDs() As Integer = g_objTPPRE.ReportRoundList(Me.Report())
        Dim intRoundIDLoop As Integer
        Dim objRounds As CTournamentRounds = g_objTournament.Rounds()
        Dim strBuilder As New System.Text.StringBuilder()

        For intRoundIDLoop = 0 To arrayRoundIDs.Length - 1
            Dim objRound As CTournamentRound = objRounds.Find(arrayRoundIDs(intRoundIDLoop), TPPTournamentRoundFind.ID)
            If Not objRound Is Nothing Then
                If strBuilder.Length > 0 Then strBuilder.Append(",")
                strBuilder.Append(objRound.TournamentRoundID)
            End If
        Next intRoundIDLoop

        colTournamentRoundIDs = New System.Collections.Specialized.NameValueCollection
        colTournamentRoundIDs.Add("TournamentRoundID", strBuilder.ToString())
        ' Both group IDs are passed as text, with -1 standing for <None> or no selection.
        colTournamentRoundIDs.Add("FlightGroupID", GetFlightGroupID().ToString())
        colTournamentRoundIDs.Add("TeamGroupID", GetTeamGroupID().ToString())

        Return colTournamentRoundIDs
    End Function

End Class
