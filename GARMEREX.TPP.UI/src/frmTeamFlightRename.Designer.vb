Option Explicit On 
Option Strict On

Imports GARMEREX.Infrastructure.Controls

Partial Friend Class frmTeamFlightRename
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

    Friend WithEvents pnlList As System.Windows.Forms.Panel
    Friend WithEvents lblReport As System.Windows.Forms.Label
    Friend WithEvents txtNewName As GARMEREXTextbox
    Friend WithEvents lblOldNameLabel As System.Windows.Forms.Label
    Friend WithEvents lblOldName As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlList = New System.Windows.Forms.Panel
        Me.lblOldName = New System.Windows.Forms.Label
        Me.lblOldNameLabel = New System.Windows.Forms.Label
        Me.txtNewName = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblReport = New System.Windows.Forms.Label
        Me.pnlList.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(188, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(4, 60)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(354, 36)
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(115, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlList
        '
        Me.pnlList.Controls.Add(Me.lblOldName)
        Me.pnlList.Controls.Add(Me.lblOldNameLabel)
        Me.pnlList.Controls.Add(Me.txtNewName)
        Me.pnlList.Controls.Add(Me.lblReport)
        Me.pnlList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlList.Location = New System.Drawing.Point(4, 4)
        Me.pnlList.Name = "pnlList"
        Me.pnlList.Size = New System.Drawing.Size(354, 92)
        Me.pnlList.TabIndex = 0
        '
        'lblOldName
        '
        Me.lblOldName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOldName.Location = New System.Drawing.Point(104, 4)
        Me.lblOldName.Name = "lblOldName"
        Me.lblOldName.Size = New System.Drawing.Size(248, 20)
        Me.lblOldName.TabIndex = 6
        '
        'lblOldNameLabel
        '
        Me.lblOldNameLabel.Location = New System.Drawing.Point(0, 4)
        Me.lblOldNameLabel.Name = "lblOldNameLabel"
        Me.lblOldNameLabel.Size = New System.Drawing.Size(104, 21)
        Me.lblOldNameLabel.TabIndex = 5
        Me.lblOldNameLabel.Text = "Old Group Name:"
        Me.lblOldNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtNewName
        '
        Me.txtNewName.AutoSize = False
        Me.txtNewName.Location = New System.Drawing.Point(104, 28)
        Me.txtNewName.Name = "txtNewName"
        Me.txtNewName.Size = New System.Drawing.Size(248, 21)
        Me.txtNewName.TabIndex = 4
        Me.txtNewName.Text = ""
        '
        'lblReport
        '
        Me.lblReport.Location = New System.Drawing.Point(0, 28)
        Me.lblReport.Name = "lblReport"
        Me.lblReport.Size = New System.Drawing.Size(104, 21)
        Me.lblReport.TabIndex = 3
        Me.lblReport.Text = "New Group Name:"
        Me.lblReport.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmTeamFlightRename
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(362, 100)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlList)
        Me.DockPadding.All = 4
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTeamFlightRename"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Rename"
        Me.Controls.SetChildIndex(Me.pnlList, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.pnlList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
