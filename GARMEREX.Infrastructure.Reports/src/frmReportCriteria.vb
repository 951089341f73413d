' The base dialog where users enter report criteria. Report screens derive from it and override
' the hooks (WhereClause, Parameters, Data, Printer, RunReport, MaximumRows, ValidateForm and the
' preference methods), which here return empty defaults. SetupForm stores the report, titles the
' window and then loads preferences. The OK handler validates, saves preferences and closes the
' dialog. The advanced-printing button edits the skip and repeat counts, which SkipPositions and
' RepeatCount expose.
Partial Public Class frmReportCriteria

	Private m_objReport As CReport
	Public Enum GARMEREXReportLoadStatus
		OK
		RunReport
		NoData
	End Enum

	''' <summary>
	''' Starts as OK, and only the LoadStatus setter changes it.
	''' </summary>
	Private m_nLoadStatus As GARMEREXReportLoadStatus = GARMEREXReportLoadStatus.OK

	''' <summary>
	''' Defaults of 0 skipped positions and 1 repetition meet the advanced dialog's rule for
	''' enabling OK (skip at least 0, repeat at least 1).
	''' </summary>
	Private m_nSkip As Integer = 0
	Private m_nRepeat As Integer = 1

	Public Sub New()
		MyBase.New()

		InitializeComponent()
	End Sub

	Public Overridable Function MaximumRows() As Integer
		MaximumRows = 0
	End Function

	Public Overridable Function SkipPositions() As Integer
		SkipPositions = m_nSkip
	End Function

	Public Overridable Function RepeatCount() As Integer
		RepeatCount = m_nRepeat
	End Function

	Public Overridable Function RunReport() As DataDynamics.ActiveReports.ActiveReport
		RunReport = Nothing
	End Function

	Public Overridable Function ValidateForm() As Boolean
		ValidateForm = True
	End Function

	Public Property Report() As CReport
		Get
			Return m_objReport
		End Get
		Set(ByVal Value As CReport)
			m_objReport = Value
		End Set
	End Property

	Public Overridable Function WhereClause() As String
		WhereClause = Nothing
	End Function

	Public Overridable Function Parameters() As Collections.Specialized.NameValueCollection
		Parameters = Nothing
	End Function

	Public Overridable Function Data() As System.Data.DataSet
		Data = Nothing
	End Function

	Public Overridable Function Printer() As String
		Printer = Nothing
	End Function

	Public Property LoadStatus() As GARMEREXReportLoadStatus
		Get
			Return m_nLoadStatus
		End Get
		Set(ByVal Value As GARMEREXReportLoadStatus)
			m_nLoadStatus = Value
		End Set
	End Property

	Public Overridable Sub SetupForm(ByVal objReport As CReport)

		m_objReport = objReport
		' objReport must not be Nothing, because its Parent is read right after it is stored.
		Dim objReportGroup As CReportGroup = objReport.Parent
		Dim sbFullName As New System.Text.StringBuilder

		sbFullName.Append(objReportGroup.FullName)
		sbFullName.Append(" - ")
		sbFullName.Append(objReport.Name)

		' For example, group "Sales" and report "Monthly" give the caption "Sales - Monthly".
		Text = sbFullName.ToString

		LoadPreferences()
	End Sub

	Public Overridable Sub LoadPreferences()

	End Sub

	Public Overridable Sub SavePreferences()

	End Sub

	Public Overridable Sub OKButtonClicked(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
		Try
			' Disabling the buttons blocks a second click while validation runs, and Finally
			' re-enables them even if an override throws. If validation fails, DialogResult stays
			' unset and the dialog stays open.
			pnlButtons.Enabled = False
			If ValidateForm() Then
				SavePreferences()
				DialogResult = DialogResult.OK
				System.Windows.Forms.Application.DoEvents()
			End If
		Catch ex As Exception
			Throw ex
		Finally
			pnlButtons.Enabled = True
		End Try
	End Sub

	Private Sub cmdAdvancedPrinting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdvancedPrinting.Click

		' The dialog starts with the current values, so Cancel leaves them as they were.
		Dim frmAdvanced As New frmReportCriteriaAdvanced(m_nSkip, m_nRepeat)
		Dim dlgResult As DialogResult

		dlgResult = GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frmAdvanced, False, Me)
		' Values are copied back only on OK, and the dialog is closed and disposed either way.
		If dlgResult = DialogResult.OK Then
			m_nSkip = frmAdvanced.SkipPositions
			m_nRepeat = frmAdvanced.Repeat
		End If
		frmAdvanced.Close()
		frmAdvanced.Dispose()
		System.Windows.Forms.Application.DoEvents()

	End Sub

End Class
