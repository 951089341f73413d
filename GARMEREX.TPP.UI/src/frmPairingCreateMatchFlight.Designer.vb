Partial Class frmPairingCreateMatchFlight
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

    Friend WithEvents pnlTeam As System.Windows.Forms.Panel
    Friend WithEvents cboTeamGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTeamGroup As System.Windows.Forms.Label
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents txtSize As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents cboMethod As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblMethod As System.Windows.Forms.Label
    Friend WithEvents pnlMessage As System.Windows.Forms.Panel
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents chkEmpty As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTeam = New System.Windows.Forms.Panel
        Me.cboTeamGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTeamGroup = New System.Windows.Forms.Label
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.txtSize = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblSize = New System.Windows.Forms.Label
        Me.cboMethod = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblMethod = New System.Windows.Forms.Label
        Me.pnlMessage = New System.Windows.Forms.Panel
        Me.lblInfo = New System.Windows.Forms.Label
        Me.chkEmpty = New System.Windows.Forms.CheckBox
        Me.pnlTeam.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.pnlMessage.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 158)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(428, 36)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(149, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(222, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlTeam
        '
        Me.pnlTeam.Controls.Add(Me.cboTeamGroup)
        Me.pnlTeam.Controls.Add(Me.lblTeamGroup)
        Me.pnlTeam.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTeam.Location = New System.Drawing.Point(0, 76)
        Me.pnlTeam.Name = "pnlTeam"
        Me.pnlTeam.Size = New System.Drawing.Size(428, 25)
        Me.pnlTeam.TabIndex = 0
        '
        'cboTeamGroup
        '
        Me.cboTeamGroup.AutoComplete = False
        Me.cboTeamGroup.DisplayMember = "Text"
        Me.cboTeamGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTeamGroup.DropdownWidthAuto = True
        Me.cboTeamGroup.Location = New System.Drawing.Point(136, 4)
        Me.cboTeamGroup.Name = "cboTeamGroup"
        Me.cboTeamGroup.Size = New System.Drawing.Size(260, 21)
        Me.cboTeamGroup.TabIndex = 1
        Me.cboTeamGroup.Value = Nothing
        Me.cboTeamGroup.ValueMember = "Key"
        '
        'lblTeamGroup
        '
        Me.lblTeamGroup.Location = New System.Drawing.Point(4, 4)
        Me.lblTeamGroup.Name = "lblTeamGroup"
        Me.lblTeamGroup.Size = New System.Drawing.Size(130, 20)
        Me.lblTeamGroup.TabIndex = 0
        Me.lblTeamGroup.Text = "Team Group:"
        Me.lblTeamGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.chkEmpty)
        Me.pnlMain.Controls.Add(Me.txtSize)
        Me.pnlMain.Controls.Add(Me.lblSize)
        Me.pnlMain.Controls.Add(Me.cboMethod)
        Me.pnlMain.Controls.Add(Me.lblMethod)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMain.Location = New System.Drawing.Point(0, 101)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(428, 51)
        Me.pnlMain.TabIndex = 1
        '
        'txtSize
        '
        Me.txtSize.AllowDecimal = False
        Me.txtSize.AllowNegative = False
        Me.txtSize.Format = Nothing
        Me.txtSize.Location = New System.Drawing.Point(136, 28)
        Me.txtSize.MaxLength = 2
        Me.txtSize.Name = "txtSize"
        Me.txtSize.Size = New System.Drawing.Size(48, 20)
        Me.txtSize.TabIndex = 3
        Me.txtSize.Text = ""
        '
        'lblSize
        '
        Me.lblSize.Location = New System.Drawing.Point(8, 28)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(130, 20)
        Me.lblSize.TabIndex = 2
        Me.lblSize.Text = "Flight Size:"
        Me.lblSize.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboMethod
        '
        Me.cboMethod.AutoComplete = False
        Me.cboMethod.DisplayMember = "Text"
        Me.cboMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMethod.DropdownWidthAuto = True
        Me.cboMethod.Location = New System.Drawing.Point(136, 4)
        Me.cboMethod.Name = "cboMethod"
        Me.cboMethod.Size = New System.Drawing.Size(260, 21)
        Me.cboMethod.TabIndex = 1
        Me.cboMethod.Value = Nothing
        Me.cboMethod.ValueMember = "Key"
        '
        'lblMethod
        '
        Me.lblMethod.Location = New System.Drawing.Point(8, 4)
        Me.lblMethod.Name = "lblMethod"
        Me.lblMethod.Size = New System.Drawing.Size(130, 20)
        Me.lblMethod.TabIndex = 0
        Me.lblMethod.Text = "Creation Method:"
        Me.lblMethod.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlMessage
        '
        Me.pnlMessage.Controls.Add(Me.lblInfo)
        Me.pnlMessage.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMessage.Location = New System.Drawing.Point(0, 0)
        Me.pnlMessage.Name = "pnlMessage"
        Me.pnlMessage.Size = New System.Drawing.Size(428, 76)
        Me.pnlMessage.TabIndex = 1004
        '
        'lblInfo
        '
        Me.lblInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInfo.Location = New System.Drawing.Point(0, 0)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(428, 76)
        Me.lblInfo.TabIndex = 0
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkEmpty
        '
        Me.chkEmpty.Location = New System.Drawing.Point(188, 32)
        Me.chkEmpty.Name = "chkEmpty"
        Me.chkEmpty.Size = New System.Drawing.Size(228, 16)
        Me.chkEmpty.TabIndex = 4
        Me.chkEmpty.Text = "Create Empty Flight (Blank Match Tree)"
        '
        'frmPairingCreateMatchFlight
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(428, 194)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlTeam)
        Me.Controls.Add(Me.pnlMessage)
        Me.Name = "frmPairingCreateMatchFlight"
        Me.Text = "Create Match Play Flight/Seedings"
        Me.Controls.SetChildIndex(Me.pnlMessage, 0)
        Me.Controls.SetChildIndex(Me.pnlTeam, 0)
        Me.Controls.SetChildIndex(Me.pnlMain, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.pnlTeam.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMessage.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
