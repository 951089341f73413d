Option Strict Off
Option Explicit On 

Partial Friend Class frmReportName
	Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom
	
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents pnlList As System.Windows.Forms.Panel
	Friend WithEvents txtReport As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
	Friend WithEvents lblReport As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlList = New System.Windows.Forms.Panel
        Me.txtReport = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblReport = New System.Windows.Forms.Label
        Me.pnlList.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(4, 44)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(354, 36)
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(115, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(188, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlList
        '
        Me.pnlList.Controls.Add(Me.txtReport)
        Me.pnlList.Controls.Add(Me.lblReport)
        Me.pnlList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlList.Location = New System.Drawing.Point(4, 4)
        Me.pnlList.Name = "pnlList"
        Me.pnlList.Size = New System.Drawing.Size(354, 76)
        Me.pnlList.TabIndex = 0
        '
        'txtReport
        '
        Me.txtReport.AutoSize = False
        Me.txtReport.Location = New System.Drawing.Point(84, 8)
        Me.txtReport.Name = "txtReport"
        Me.txtReport.Size = New System.Drawing.Size(264, 21)
        Me.txtReport.TabIndex = 4
        Me.txtReport.Text = ""
        '
        'lblReport
        '
        Me.lblReport.Location = New System.Drawing.Point(8, 8)
        Me.lblReport.Name = "lblReport"
        Me.lblReport.Size = New System.Drawing.Size(76, 21)
        Me.lblReport.TabIndex = 3
        Me.lblReport.Text = "Report Name:"
        Me.lblReport.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmReportName
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(362, 84)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlList)
        Me.DockPadding.All = 4
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReportName"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Please Enter a Report Name..."
        Me.Controls.SetChildIndex(Me.pnlList, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.pnlList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
