Partial Class frmPlaySuspended
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    'Form overrides dispose to clean up the component list.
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

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents txtMessage As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents chkSuspended As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.chkSuspended = New System.Windows.Forms.CheckBox
        Me.lblMessage = New System.Windows.Forms.Label
        Me.txtMessage = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 54)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(320, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(168, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(95, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'chkSuspended
        '
        Me.chkSuspended.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSuspended.Location = New System.Drawing.Point(4, 4)
        Me.chkSuspended.Name = "chkSuspended"
        Me.chkSuspended.Size = New System.Drawing.Size(112, 20)
        Me.chkSuspended.TabIndex = 0
        Me.chkSuspended.Text = "Play Suspended:"
        Me.chkSuspended.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMessage
        '
        Me.lblMessage.Enabled = False
        Me.lblMessage.Location = New System.Drawing.Point(4, 28)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(96, 20)
        Me.lblMessage.TabIndex = 1
        Me.lblMessage.Text = "Message:"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMessage
        '
        Me.txtMessage.Enabled = False
        Me.txtMessage.Location = New System.Drawing.Point(102, 28)
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.Size = New System.Drawing.Size(214, 20)
        Me.txtMessage.TabIndex = 2
        Me.txtMessage.Text = ""
        '
        'frmPlaySuspended
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(320, 90)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.chkSuspended)
        Me.Name = "frmPlaySuspended"
        Me.Text = "Suspended Play Message"
        Me.Controls.SetChildIndex(Me.chkSuspended, 0)
        Me.Controls.SetChildIndex(Me.lblMessage, 0)
        Me.Controls.SetChildIndex(Me.txtMessage, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
