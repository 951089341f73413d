<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMessagebox
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblErrorTitle As System.Windows.Forms.Label
    Friend WithEvents pnlButton As System.Windows.Forms.Panel
    Friend WithEvents lblRebootLabel As System.Windows.Forms.Label
    Friend WithEvents cmdLater As System.Windows.Forms.Button
    Friend WithEvents cmdNow As System.Windows.Forms.Button
    Friend WithEvents cmdRecheck As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstInUse As GARMEREX.Infrastructure.Controls.GARMEREXListbox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblErrorTitle = New System.Windows.Forms.Label
        Me.pnlButton = New System.Windows.Forms.Panel
        Me.cmdLater = New System.Windows.Forms.Button
        Me.cmdNow = New System.Windows.Forms.Button
        Me.cmdRecheck = New System.Windows.Forms.Button
        Me.lblRebootLabel = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lstInUse = New GARMEREX.Infrastructure.Controls.GARMEREXListbox
        Me.pnlButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblErrorTitle
        '
        Me.lblErrorTitle.Location = New System.Drawing.Point(4, 8)
        Me.lblErrorTitle.Name = "lblErrorTitle"
        Me.lblErrorTitle.Size = New System.Drawing.Size(484, 40)
        Me.lblErrorTitle.TabIndex = 1
        Me.lblErrorTitle.Text = "In order to continue processing the update, a reboot is required.  If you would l" & _
            "ike to reboot immediately, click the ""Reboot Now"" button.  If you choose to wait," & _
            " you can click ""Reboot Later.""  NOTE:  The update will not be applied until the c" & _
            "omputer is restarted."
        Me.lblErrorTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlButton
        '
        Me.pnlButton.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmdLater, Me.cmdNow, Me.cmdRecheck})
        Me.pnlButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButton.Location = New System.Drawing.Point(0, 316)
        Me.pnlButton.Name = "pnlButton"
        Me.pnlButton.Size = New System.Drawing.Size(490, 36)
        Me.pnlButton.TabIndex = 0
        Me.pnlButton.TabStop = True
        '
        'cmdLater
        '
        Me.cmdLater.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdLater.Location = New System.Drawing.Point(184, 4)
        Me.cmdLater.Name = "cmdLater"
        Me.cmdLater.Size = New System.Drawing.Size(88, 25)
        Me.cmdLater.TabIndex = 3
        Me.cmdLater.Text = "Reboot Later"
        '
        'cmdNow
        '
        Me.cmdNow.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdNow.Location = New System.Drawing.Point(88, 4)
        Me.cmdNow.Name = "cmdNow"
        Me.cmdNow.Size = New System.Drawing.Size(88, 25)
        Me.cmdNow.TabIndex = 2
        Me.cmdNow.Text = "Reboot Now"
        '
        'cmdRecheck
        '
        Me.cmdRecheck.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRecheck.Location = New System.Drawing.Point(280, 4)
        Me.cmdRecheck.Name = "cmdRecheck"
        Me.cmdRecheck.Size = New System.Drawing.Size(124, 25)
        Me.cmdRecheck.TabIndex = 0
        Me.cmdRecheck.Text = "Recheck In-Use Files"
        '
        'lblRebootLabel
        '
        Me.lblRebootLabel.Location = New System.Drawing.Point(4, 52)
        Me.lblRebootLabel.Name = "lblRebootLabel"
        Me.lblRebootLabel.Size = New System.Drawing.Size(484, 20)
        Me.lblRebootLabel.TabIndex = 12
        Me.lblRebootLabel.Text = "Automatic Reboot in:"
        Me.lblRebootLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(4, 76)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 20)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Files In-Use:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lstInUse
        '
        Me.lstInUse.DisplayMember = "Text"
        Me.lstInUse.InClause = ""
        Me.lstInUse.IntegralHeight = False
        Me.lstInUse.Location = New System.Drawing.Point(80, 76)
        Me.lstInUse.Name = "lstInUse"
        Me.lstInUse.Size = New System.Drawing.Size(408, 236)
        Me.lstInUse.TabIndex = 15
        Me.lstInUse.Value = Nothing
        Me.lstInUse.ValueMember = "Key"
        '
        'frmMessagebox
        '
        Me.AcceptButton = Me.cmdRecheck
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(490, 352)
        Me.ControlBox = False
        Me.Controls.Add(Me.lstInUse)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblRebootLabel)
        Me.Controls.Add(Me.pnlButton)
        Me.Controls.Add(Me.lblErrorTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmMessagebox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Reboot Required"
        Me.pnlButton.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
