Partial Public Class frmReportCriteriaAdvanced
	Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents lblSkipPositions As System.Windows.Forms.Label
	Friend WithEvents txtSkipPositions As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
	Friend WithEvents lblSkipPositionsDetail As System.Windows.Forms.Label
	Friend WithEvents lblRepeatDetail As System.Windows.Forms.Label
	Friend WithEvents txtRepeat As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
	Friend WithEvents lblRepeat As System.Windows.Forms.Label
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblSkipPositions = New System.Windows.Forms.Label
		Me.txtSkipPositions = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
		Me.lblSkipPositionsDetail = New System.Windows.Forms.Label
		Me.lblRepeatDetail = New System.Windows.Forms.Label
		Me.txtRepeat = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
		Me.lblRepeat = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'cmdCancel
		'
		Me.cmdCancel.Location = New System.Drawing.Point(279, 4)
		Me.cmdCancel.Name = "cmdCancel"
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(206, 4)
		Me.cmdOK.Name = "cmdOK"
		'
		'pnlButtons
		'
		Me.pnlButtons.DockPadding.Top = 4
		Me.pnlButtons.Location = New System.Drawing.Point(0, 50)
		Me.pnlButtons.Name = "pnlButtons"
		Me.pnlButtons.Size = New System.Drawing.Size(544, 36)
		'
		'lblSkipPositions
		'
		Me.lblSkipPositions.Location = New System.Drawing.Point(4, 4)
		Me.lblSkipPositions.Name = "lblSkipPositions"
		Me.lblSkipPositions.Size = New System.Drawing.Size(204, 20)
		Me.lblSkipPositions.TabIndex = 0
		Me.lblSkipPositions.Text = "Label Positions to Skip Prior to Printing:"
		Me.lblSkipPositions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'txtSkipPositions
		'
		Me.txtSkipPositions.AllowDecimal = False
		Me.txtSkipPositions.AllowNegative = False
		Me.txtSkipPositions.AllowSelectAll = True
		Me.txtSkipPositions.Format = Nothing
		Me.txtSkipPositions.Location = New System.Drawing.Point(208, 4)
		Me.txtSkipPositions.MaxLength = 3
		Me.txtSkipPositions.Name = "txtSkipPositions"
		Me.txtSkipPositions.Size = New System.Drawing.Size(32, 20)
		Me.txtSkipPositions.TabIndex = 1
		Me.txtSkipPositions.Text = ""
		'
		'lblSkipPositionsDetail
		'
		Me.lblSkipPositionsDetail.Location = New System.Drawing.Point(244, 4)
		Me.lblSkipPositionsDetail.Name = "lblSkipPositionsDetail"
		Me.lblSkipPositionsDetail.Size = New System.Drawing.Size(300, 20)
		Me.lblSkipPositionsDetail.TabIndex = 2
		Me.lblSkipPositionsDetail.Text = "(Set to 0 for normal printing without skipping any positions)"
		'
		'lblRepeatDetail
		'
		Me.lblRepeatDetail.Location = New System.Drawing.Point(244, 28)
		Me.lblRepeatDetail.Name = "lblRepeatDetail"
		Me.lblRepeatDetail.Size = New System.Drawing.Size(300, 20)
		Me.lblRepeatDetail.TabIndex = 5
		Me.lblRepeatDetail.Text = "(Set to 1 for normal printing with no repeating)"
		'
		'txtRepeat
		'
		Me.txtRepeat.AllowDecimal = False
		Me.txtRepeat.AllowNegative = False
		Me.txtRepeat.AllowSelectAll = True
		Me.txtRepeat.Format = Nothing
		Me.txtRepeat.Location = New System.Drawing.Point(208, 28)
		Me.txtRepeat.MaxLength = 3
		Me.txtRepeat.Name = "txtRepeat"
		Me.txtRepeat.Size = New System.Drawing.Size(32, 20)
		Me.txtRepeat.TabIndex = 4
		Me.txtRepeat.Text = ""
		'
		'lblRepeat
		'
		Me.lblRepeat.Location = New System.Drawing.Point(4, 28)
		Me.lblRepeat.Name = "lblRepeat"
		Me.lblRepeat.Size = New System.Drawing.Size(204, 20)
		Me.lblRepeat.TabIndex = 3
		Me.lblRepeat.Text = "Number of times to repeat each item:"
		Me.lblRepeat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'frmReportCriteriaAdvanced
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(544, 86)
		Me.ControlBox = False
		Me.Controls.Add(Me.lblRepeatDetail)
		Me.Controls.Add(Me.txtRepeat)
		Me.Controls.Add(Me.lblRepeat)
		Me.Controls.Add(Me.lblSkipPositionsDetail)
		Me.Controls.Add(Me.txtSkipPositions)
		Me.Controls.Add(Me.lblSkipPositions)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Name = "frmReportCriteriaAdvanced"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Advanced Printing Setup"
		Me.Controls.SetChildIndex(Me.lblSkipPositions, 0)
		Me.Controls.SetChildIndex(Me.txtSkipPositions, 0)
		Me.Controls.SetChildIndex(Me.pnlButtons, 0)
		Me.Controls.SetChildIndex(Me.lblSkipPositionsDetail, 0)
		Me.Controls.SetChildIndex(Me.lblRepeat, 0)
		Me.Controls.SetChildIndex(Me.txtRepeat, 0)
		Me.Controls.SetChildIndex(Me.lblRepeatDetail, 0)
		Me.ResumeLayout(False)

	End Sub

End Class
