' A small dialog for editing the number of positions to skip and the repeat count. The constructor
' fills both boxes, and every text change runs EnableOK again. OK is enabled only when skip is at
' least 0 and repeat is at least 1.
Imports GARMEREX.Infrastructure.Utilities.General

Partial Public Class frmReportCriteriaAdvanced

	Public Sub New(ByVal nSkip As Integer, ByVal nRepeat As Integer)
		MyBase.New()

		InitializeComponent()
		SetupForm(nSkip, nRepeat)
	End Sub

	Private Sub SetupForm(ByVal nSkip As Integer, ByVal nRepeat As Integer)
		txtSkipPositions.Text = nSkip.ToString
		txtRepeat.Text = nRepeat.ToString
		EnableOK()
	End Sub

	Public Function SkipPositions() As Integer
		' Blank text gives -1, which keeps OK disabled through EnableOK.
		If StringEmpty(txtSkipPositions.Text) Then
			SkipPositions = -1
		Else
			SkipPositions = Convert.ToInt32(txtSkipPositions.Text)
		End If
	End Function

	Public Function Repeat() As Integer
		If StringEmpty(txtRepeat.Text) Then
			Repeat = -1
		Else
			Repeat = Convert.ToInt32(txtRepeat.Text)
		End If
	End Function

	Private Sub EnableOK()
		' For example, skip "0" with repeat "0" disables OK, while skip "2" with repeat "1"
		' enables it.
		cmdOK.Enabled = SkipPositions() >= 0 And Repeat() >= 1
	End Sub

	Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		DialogResult = DialogResult.Cancel
	End Sub

	Private Sub txtSkipPositions_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSkipPositions.TextChanged
		EnableOK()
	End Sub

	Private Sub GarmerexTextboxNumeric1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRepeat.TextChanged
		EnableOK()
	End Sub

	Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
		DialogResult = DialogResult.OK
	End Sub

End Class
