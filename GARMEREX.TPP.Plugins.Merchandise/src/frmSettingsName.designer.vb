Imports GARMEREX.Infrastructure.Reports
Imports System.Windows.Forms


Partial Class frmSettingsName
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Private components As System.ComponentModel.IContainer

    ''NOTE: The following procedure is required by the Windows Form Designer
    ''It can be modified using the Windows Form Designer.  
    ''Do not modify it using the code editor.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents txtSetting As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblSetting As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtSetting = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblSetting = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(181, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 30)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(348, 36)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(108, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'txtSetting
        '
        Me.txtSetting.AutoSize = False
        Me.txtSetting.Location = New System.Drawing.Point(88, 4)
        Me.txtSetting.Name = "txtSetting"
        Me.txtSetting.Size = New System.Drawing.Size(256, 21)
        Me.txtSetting.TabIndex = 1
        Me.txtSetting.Text = ""
        '
        'lblSetting
        '
        Me.lblSetting.Location = New System.Drawing.Point(4, 4)
        Me.lblSetting.Name = "lblSetting"
        Me.lblSetting.Size = New System.Drawing.Size(84, 21)
        Me.lblSetting.TabIndex = 0
        Me.lblSetting.Text = "Settings Name:"
        Me.lblSetting.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmSettingsName
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(348, 66)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtSetting)
        Me.Controls.Add(Me.lblSetting)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmSettingsName"
        Me.Text = "Please enter a Season Points Setting Name"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblSetting, 0)
        Me.Controls.SetChildIndex(Me.txtSetting, 0)
        Me.ResumeLayout(False)

    End Sub


End Class
