
''' <summary>
''' Lets the user pick one report from a match tree report group, either the team or the player
''' group, and returns the chosen report's ID through ReportID. The constructor fills the combo box
''' from the host's report engine before the form is shown. The caller reads ReportID after the OK
''' or Cancel button has set DialogResult.
''' </summary>
Public Class frmMatchTreeSelection

    'This call is required by the Windows Form Designer.
    Public Sub New(ByVal objTPP As TPPRealTime, ByVal bTeams As Boolean, Optional ByVal nReportID As Integer = 0)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objTPP, bTeams, nReportID)

    End Sub

    Private m_objTPP As TPPRealTime

    Public Property ReportID() As Integer
        Get
            ' The value is the report ID stored as text when the items were added, so the "<None>"
            ' entry reads back as 0.
            Return Convert.ToInt32(cboReport.Value)
        End Get
        Set(ByVal Value As Integer)

            cboReport.Value = Value.ToString()
        End Set
    End Property

    Private Sub SetupForm(ByVal objTPP As TPPRealTime, ByVal bTeams As Boolean, ByVal nReportID As Integer)
        Dim rptGroup As GARMEREX.Infrastructure.Reports.CReportGroup
        Dim reports As GARMEREX.Infrastructure.Reports.CReports
        Dim rptEngine As GARMEREX.Infrastructure.Reports.CReportEngine
        Dim rpt As GARMEREX.Infrastructure.Reports.CReport


        m_objTPP = objTPP
        rptEngine = CType(m_objTPP.Host.ReportEngine, GARMEREX.Infrastructure.Reports.CReportEngine)
        If bTeams Then rptGroup = rptEngine.ReportGroups.Find(TPPReportEngineRGConstants.MatchTeamTree) Else rptGroup = rptEngine.ReportGroups.Find(TPPReportEngineRGConstants.MatchPlayerTree)
        reports = rptGroup.Reports
        lblGroupName.Text = rptGroup.FullName

        ' "<None>" with value "0" comes first, so index 0 is the fallback and a ReportID of 0
        ' means no report.
        cboReport.AddItem("<None>", "0")
        For Each rpt In reports
            cboReport.AddItem(rpt.Name, rpt.ReportID.ToString())
        Next
        ' An ID of 0 finds "<None>", and an ID that is not in this group, such as 57, also falls
        ' back to index 0.
        If cboReport.FindItem(nReportID.ToString()) Is Nothing Then
            cboReport.SelectedIndex = 0
        Else
            cboReport.Value = nReportID.ToString()
        End If

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
