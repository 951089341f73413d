' Lets the user edit a report name and enables OK only while the trimmed name is non-empty and
' ReportIsUnique accepts it for the group ID and connection string passed to the constructor.
' Every text change re-runs that check.
Option Strict Off
Option Explicit On 

Partial Friend Class frmReportName
	Public Sub New(ByVal nGroupID As Integer, ByVal szName As String, ByVal szConnection As String)
		MyBase.New()
		
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		SetupForm(nGroupID, szName, szConnection)
	End Sub

	Private m_nID As Integer
	Private m_szConnection As String
	
	Private Sub SetupForm(ByVal nGroupID As Integer, ByVal szName As String, ByVal szConnection As String)
		
		' The group ID and connection are stored before the text box is filled, because setting
		' its Text raises TextChanged, which calls EnableOK with these fields.
		m_nID = nGroupID
		m_szConnection = szConnection
		
		txtReport.Text = szName
		
	End Sub
	
	Public Property ReportName() As String
		Get
			Return Trim(txtReport.Text)
		End Get
		Set(ByVal Value As String)
			txtReport.Text = Value
		End Set
	End Property

	Private Function EnableOK() As Boolean
		If txtReport.Text IsNot Nothing AndAlso Trim(txtReport.Text).Length > 0 Then
			cmdOK.Enabled = ReportIsUnique(Convert.ToString(Trim(txtReport.Text)), 0, m_nID, m_szConnection)
		Else
			cmdOK.Enabled = False
		End If
	End Function
	
	Private Sub txtReport_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReport.TextChanged
		EnableOK()
	End Sub
End Class
