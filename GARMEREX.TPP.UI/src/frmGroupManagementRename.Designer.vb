Option Explicit On
Option Strict On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmGroupManagementRename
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
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As GARMEREX.Infrastructure.Controls.GARMEREXTextbox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(104, 4)
        Me.cmdOK.Visible = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(177, 4)
        Me.cmdCancel.Visible = True
        '
        'pnlButtons
        '
        Me.pnlButtons.Location = New System.Drawing.Point(0, 30)
        Me.pnlButtons.Size = New System.Drawing.Size(340, 36)
        Me.pnlButtons.Visible = True
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(4, 4)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(88, 20)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "Flight Name:"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(92, 4)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(244, 20)
        Me.txtName.TabIndex = 1
        Me.txtName.Text = ""
        '
        'frmGroupManagementRename
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(340, 66)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlButtons, Me.txtName, Me.lblName})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmGroupManagementRename"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Rename"
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
