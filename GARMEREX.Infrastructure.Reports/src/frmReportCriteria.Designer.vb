Partial Public Class frmReportCriteria
	Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	Public WithEvents cmdAdvancedPrinting As System.Windows.Forms.Button
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.cmdAdvancedPrinting = New System.Windows.Forms.Button
		Me.pnlButtons.SuspendLayout()
		'
		'cmdCancel
		'
		Me.cmdCancel.Location = New System.Drawing.Point(294, 4)
		Me.cmdCancel.Name = "cmdCancel"
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(221, 4)
		Me.cmdOK.Name = "cmdOK"
		'
		'pnlButtons
		'
		Me.pnlButtons.Controls.Add(Me.cmdAdvancedPrinting)
		Me.pnlButtons.DockPadding.Top = 4
		Me.pnlButtons.Location = New System.Drawing.Point(0, 280)
		Me.pnlButtons.Name = "pnlButtons"
		Me.pnlButtons.Size = New System.Drawing.Size(690, 36)
		Me.pnlButtons.Controls.SetChildIndex(Me.cmdAdvancedPrinting, 0)
		Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
		Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
		'
		'cmdAdvancedPrinting
		'
		Me.cmdAdvancedPrinting.FlatStyle = System.Windows.Forms.FlatStyle.Standard
		Me.cmdAdvancedPrinting.Location = New System.Drawing.Point(367, 4)
		Me.cmdAdvancedPrinting.Name = "cmdAdvancedPrinting"
		Me.cmdAdvancedPrinting.Size = New System.Drawing.Size(108, 25)
		Me.cmdAdvancedPrinting.TabIndex = 999
		Me.cmdAdvancedPrinting.Text = "Advanced Options"
		'
		'frmReportCriteria
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(690, 316)
		Me.ControlBox = False
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Name = "frmReportCriteria"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Report Name"
		Me.pnlButtons.ResumeLayout(False)

	End Sub

End Class
