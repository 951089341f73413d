Partial Class frmPairingRRDistribution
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

    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblSizeLabel As System.Windows.Forms.Label
    Friend WithEvents txtSize As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtName As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents rrdSetup As ctlRRDistribution
    Public WithEvents cmdBuild As System.Windows.Forms.Button
    Public WithEvents cmdUp As System.Windows.Forms.Button
    Public WithEvents cmdDown As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.txtSize = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblSizeLabel = New System.Windows.Forms.Label
        Me.txtName = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblName = New System.Windows.Forms.Label
        Me.rrdSetup = New GARMEREX.TPP.UI.ctlRRDistribution
        Me.cmdBuild = New System.Windows.Forms.Button
        Me.cmdUp = New System.Windows.Forms.Button
        Me.cmdDown = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(363, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 3
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(436, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 4
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdDown)
        Me.pnlButtons.Controls.Add(Me.cmdUp)
        Me.pnlButtons.Controls.Add(Me.cmdBuild)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 218)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(512, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdBuild, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdUp, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDown, 0)
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.txtSize)
        Me.pnlTop.Controls.Add(Me.lblSizeLabel)
        Me.pnlTop.Controls.Add(Me.txtName)
        Me.pnlTop.Controls.Add(Me.lblName)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(512, 28)
        Me.pnlTop.TabIndex = 0
        '
        'txtSize
        '
        Me.txtSize.AllowDecimal = False
        Me.txtSize.AllowNegative = False
        Me.txtSize.AllowSelectAll = True
        Me.txtSize.Format = Nothing
        Me.txtSize.Location = New System.Drawing.Point(364, 4)
        Me.txtSize.Name = "txtSize"
        Me.txtSize.ReadOnly = True
        Me.txtSize.Size = New System.Drawing.Size(60, 20)
        Me.txtSize.TabIndex = 3
        Me.txtSize.Text = ""
        '
        'lblSizeLabel
        '
        Me.lblSizeLabel.Location = New System.Drawing.Point(324, 4)
        Me.lblSizeLabel.Name = "lblSizeLabel"
        Me.lblSizeLabel.Size = New System.Drawing.Size(40, 20)
        Me.lblSizeLabel.TabIndex = 2
        Me.lblSizeLabel.Text = "Size:"
        Me.lblSizeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtName
        '
        Me.txtName.AllowSelectAll = True
        Me.txtName.Location = New System.Drawing.Point(44, 4)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(272, 20)
        Me.txtName.TabIndex = 1
        Me.txtName.Text = ""
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(4, 4)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(40, 20)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "Name:"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'rrdSetup
        '
        Me.rrdSetup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rrdSetup.Location = New System.Drawing.Point(0, 28)
        Me.rrdSetup.Name = "rrdSetup"
        Me.rrdSetup.Size = New System.Drawing.Size(512, 190)
        Me.rrdSetup.TabIndex = 1
        '
        'cmdBuild
        '
        Me.cmdBuild.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmdBuild.Location = New System.Drawing.Point(19, 4)
        Me.cmdBuild.Name = "cmdBuild"
        Me.cmdBuild.Size = New System.Drawing.Size(176, 25)
        Me.cmdBuild.TabIndex = 0
        Me.cmdBuild.Text = "Build Rounds based on Round 1"
        '
        'cmdUp
        '
        Me.cmdUp.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmdUp.Location = New System.Drawing.Point(203, 4)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.Size = New System.Drawing.Size(68, 25)
        Me.cmdUp.TabIndex = 1
        Me.cmdUp.Text = "Move Up"
        '
        'cmdDown
        '
        Me.cmdDown.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmdDown.Location = New System.Drawing.Point(279, 4)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.Size = New System.Drawing.Size(76, 25)
        Me.cmdDown.TabIndex = 2
        Me.cmdDown.Text = "Move Down"
        '
        'frmPairingRRDistribution
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(512, 254)
        Me.ControlBox = False
        Me.Controls.Add(Me.rrdSetup)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "frmPairingRRDistribution"
        Me.Text = "Add New Round Robin Distribution"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.rrdSetup, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
