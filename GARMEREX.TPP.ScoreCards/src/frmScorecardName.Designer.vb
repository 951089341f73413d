Option Explicit On 
Option Strict On

Partial Class frmScorecardName
	Inherits Global.GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
    Friend WithEvents pnlList As System.Windows.Forms.Panel
    Friend WithEvents lblReport As System.Windows.Forms.Label
    Friend WithEvents txtReport As Global.GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlList = New System.Windows.Forms.Panel
        Me.txtReport = New Global.GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblReport = New System.Windows.Forms.Label
        Me.pnlList.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(4, 32)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(354, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(188, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(115, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlList
        '
        Me.pnlList.Controls.Add(Me.txtReport)
        Me.pnlList.Controls.Add(Me.lblReport)
        Me.pnlList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlList.Location = New System.Drawing.Point(4, 4)
        Me.pnlList.Name = "pnlList"
        Me.pnlList.Size = New System.Drawing.Size(354, 64)
        Me.pnlList.TabIndex = 0
        '
        'txtReport
        '
        Me.txtReport.AutoSize = False
        Me.txtReport.Location = New System.Drawing.Point(92, 0)
        Me.txtReport.Name = "txtReport"
        Me.txtReport.Size = New System.Drawing.Size(260, 21)
        Me.txtReport.TabIndex = 4
        Me.txtReport.Text = ""
        '
        'lblReport
        '
        Me.lblReport.Location = New System.Drawing.Point(0, 0)
        Me.lblReport.Name = "lblReport"
        Me.lblReport.Size = New System.Drawing.Size(92, 21)
        Me.lblReport.TabIndex = 3
        Me.lblReport.Text = "Scorecard Name:"
        Me.lblReport.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmScorecardName
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(362, 72)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlList)
        Me.DockPadding.All = 4
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmScorecardName"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Please Enter a Scorecard Name..."
        Me.Controls.SetChildIndex(Me.pnlList, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.pnlList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

End Class
