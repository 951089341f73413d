Partial Class frmImport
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

    Protected WithEvents cboMethod As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Protected WithEvents lblMethod As System.Windows.Forms.Label
    Friend WithEvents chkOverwrite As System.Windows.Forms.CheckBox
    Friend WithEvents grpHI As System.Windows.Forms.GroupBox
    Friend WithEvents cboRound As GARMEREX.TPP.UI.ctlComboboxRound
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents chkApplyHI As System.Windows.Forms.CheckBox
    Friend WithEvents grpTeams As System.Windows.Forms.GroupBox
    Friend WithEvents pnlAdvanced As System.Windows.Forms.Panel
    Friend WithEvents txtTeamGroupNew As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblTeamGroupNew As System.Windows.Forms.Label
    Friend WithEvents cboTeamGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTeamGroup As System.Windows.Forms.Label
    Friend WithEvents chkUseTeams As System.Windows.Forms.CheckBox
    Friend WithEvents cmdAdvanced As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cboMethod = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblMethod = New System.Windows.Forms.Label
        Me.chkOverwrite = New System.Windows.Forms.CheckBox
        Me.grpHI = New System.Windows.Forms.GroupBox
        Me.cboRound = New GARMEREX.TPP.UI.ctlComboboxRound
        Me.lblRound = New System.Windows.Forms.Label
        Me.chkApplyHI = New System.Windows.Forms.CheckBox
        Me.grpTeams = New System.Windows.Forms.GroupBox
        Me.chkUseTeams = New System.Windows.Forms.CheckBox
        Me.pnlAdvanced = New System.Windows.Forms.Panel
        Me.txtTeamGroupNew = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.lblTeamGroupNew = New System.Windows.Forms.Label
        Me.cboTeamGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTeamGroup = New System.Windows.Forms.Label
        Me.cmdAdvanced = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.grpHI.SuspendLayout()
        Me.grpTeams.SuspendLayout()
        Me.pnlAdvanced.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdAdvanced)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 200)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(562, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdAdvanced, 0)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(269, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "Import"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(342, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        '
        'cboMethod
        '
        Me.cboMethod.AutoComplete = False
        Me.cboMethod.DisplayMember = "Text"
        Me.cboMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMethod.DropdownWidthAuto = True
        Me.cboMethod.Location = New System.Drawing.Point(116, 4)
        Me.cboMethod.Name = "cboMethod"
        Me.cboMethod.Size = New System.Drawing.Size(268, 21)
        Me.cboMethod.TabIndex = 1
        Me.cboMethod.Tag = "Skip"
        Me.cboMethod.Value = Nothing
        Me.cboMethod.ValueMember = "Key"
        '
        'lblMethod
        '
        Me.lblMethod.Location = New System.Drawing.Point(4, 4)
        Me.lblMethod.Name = "lblMethod"
        Me.lblMethod.Size = New System.Drawing.Size(112, 20)
        Me.lblMethod.TabIndex = 0
        Me.lblMethod.Text = "Player Comparisons:"
        Me.lblMethod.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkOverwrite
        '
        Me.chkOverwrite.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkOverwrite.Location = New System.Drawing.Point(40, 32)
        Me.chkOverwrite.Name = "chkOverwrite"
        Me.chkOverwrite.Size = New System.Drawing.Size(343, 16)
        Me.chkOverwrite.TabIndex = 2
        Me.chkOverwrite.Text = "Overwrite Information In Master Player Database (if applicable):"
        Me.chkOverwrite.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grpHI
        '
        Me.grpHI.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpHI.Controls.Add(Me.cboRound)
        Me.grpHI.Controls.Add(Me.lblRound)
        Me.grpHI.Controls.Add(Me.chkApplyHI)
        Me.grpHI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpHI.Location = New System.Drawing.Point(4, 56)
        Me.grpHI.Name = "grpHI"
        Me.grpHI.Size = New System.Drawing.Size(552, 48)
        Me.grpHI.TabIndex = 3
        Me.grpHI.TabStop = False
        Me.grpHI.Text = "Apply Handicap Index for Players Already in Tournament (If H.I. in Import File)"
        '
        'cboRound
        '
        Me.cboRound.AutoComplete = False
        Me.cboRound.DisplayMember = "Text"
        Me.cboRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRound.DropdownWidthAuto = True
        Me.cboRound.Enabled = False
        Me.cboRound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRound.Location = New System.Drawing.Point(404, 20)
        Me.cboRound.Name = "cboRound"
        Me.cboRound.Size = New System.Drawing.Size(144, 21)
        Me.cboRound.TabIndex = 2
        Me.cboRound.Value = Nothing
        Me.cboRound.ValueMember = "Key"
        '
        'lblRound
        '
        Me.lblRound.Enabled = False
        Me.lblRound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRound.Location = New System.Drawing.Point(320, 20)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(84, 20)
        Me.lblRound.TabIndex = 1
        Me.lblRound.Text = "Starting Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkApplyHI
        '
        Me.chkApplyHI.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkApplyHI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkApplyHI.Location = New System.Drawing.Point(4, 20)
        Me.chkApplyHI.Name = "chkApplyHI"
        Me.chkApplyHI.Size = New System.Drawing.Size(312, 20)
        Me.chkApplyHI.TabIndex = 0
        Me.chkApplyHI.Text = "Apply Handicap Index for Players Already in Tournament:"
        Me.chkApplyHI.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'grpTeams
        '
        Me.grpTeams.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpTeams.Controls.Add(Me.chkUseTeams)
        Me.grpTeams.Controls.Add(Me.pnlAdvanced)
        Me.grpTeams.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpTeams.Location = New System.Drawing.Point(4, 108)
        Me.grpTeams.Name = "grpTeams"
        Me.grpTeams.Size = New System.Drawing.Size(552, 92)
        Me.grpTeams.TabIndex = 4
        Me.grpTeams.TabStop = False
        Me.grpTeams.Text = "Team Configuration Settings (if applicable)"
        '
        'chkUseTeams
        '
        Me.chkUseTeams.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkUseTeams.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseTeams.Location = New System.Drawing.Point(4, 20)
        Me.chkUseTeams.Name = "chkUseTeams"
        Me.chkUseTeams.Size = New System.Drawing.Size(540, 16)
        Me.chkUseTeams.TabIndex = 0
        Me.chkUseTeams.Text = "Create Teams from Event download (recommended only before Team Scoring via TPP ha" & _
            "s started):"
        Me.chkUseTeams.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlAdvanced
        '
        Me.pnlAdvanced.Controls.Add(Me.txtTeamGroupNew)
        Me.pnlAdvanced.Controls.Add(Me.lblTeamGroupNew)
        Me.pnlAdvanced.Controls.Add(Me.cboTeamGroup)
        Me.pnlAdvanced.Controls.Add(Me.lblTeamGroup)
        Me.pnlAdvanced.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlAdvanced.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAdvanced.Location = New System.Drawing.Point(3, 37)
        Me.pnlAdvanced.Name = "pnlAdvanced"
        Me.pnlAdvanced.Size = New System.Drawing.Size(546, 52)
        Me.pnlAdvanced.TabIndex = 1
        '
        'txtTeamGroupNew
        '
        Me.txtTeamGroupNew.AllowSelectAll = True
        Me.txtTeamGroupNew.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTeamGroupNew.Location = New System.Drawing.Point(136, 28)
        Me.txtTeamGroupNew.Name = "txtTeamGroupNew"
        Me.txtTeamGroupNew.Size = New System.Drawing.Size(408, 20)
        Me.txtTeamGroupNew.TabIndex = 3
        Me.txtTeamGroupNew.Tag = "Skip"
        Me.txtTeamGroupNew.Text = ""
        '
        'lblTeamGroupNew
        '
        Me.lblTeamGroupNew.Location = New System.Drawing.Point(4, 28)
        Me.lblTeamGroupNew.Name = "lblTeamGroupNew"
        Me.lblTeamGroupNew.Size = New System.Drawing.Size(132, 20)
        Me.lblTeamGroupNew.TabIndex = 2
        Me.lblTeamGroupNew.Text = "New Team Group Name:"
        Me.lblTeamGroupNew.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboTeamGroup
        '
        Me.cboTeamGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTeamGroup.AutoComplete = False
        Me.cboTeamGroup.DisplayMember = "Text"
        Me.cboTeamGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTeamGroup.DropdownWidthAuto = True
        Me.cboTeamGroup.Location = New System.Drawing.Point(136, 4)
        Me.cboTeamGroup.Name = "cboTeamGroup"
        Me.cboTeamGroup.Size = New System.Drawing.Size(408, 21)
        Me.cboTeamGroup.TabIndex = 1
        Me.cboTeamGroup.Tag = "Skip"
        Me.cboTeamGroup.Value = Nothing
        Me.cboTeamGroup.ValueMember = "Key"
        '
        'lblTeamGroup
        '
        Me.lblTeamGroup.Location = New System.Drawing.Point(4, 4)
        Me.lblTeamGroup.Name = "lblTeamGroup"
        Me.lblTeamGroup.Size = New System.Drawing.Size(132, 20)
        Me.lblTeamGroup.TabIndex = 0
        Me.lblTeamGroup.Text = "Team Group:"
        Me.lblTeamGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdAdvanced
        '
        Me.cmdAdvanced.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdvanced.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAdvanced.Location = New System.Drawing.Point(161, 4)
        Me.cmdAdvanced.Name = "cmdAdvanced"
        Me.cmdAdvanced.Size = New System.Drawing.Size(100, 25)
        Me.cmdAdvanced.TabIndex = 0
        Me.cmdAdvanced.TabStop = False
        Me.cmdAdvanced.Text = "Show Advanced"
        '
        'frmImport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(562, 236)
        Me.ControlBox = False
        Me.Controls.Add(Me.grpTeams)
        Me.Controls.Add(Me.chkOverwrite)
        Me.Controls.Add(Me.grpHI)
        Me.Controls.Add(Me.cboMethod)
        Me.Controls.Add(Me.lblMethod)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmImport"
        Me.Text = "Import from eClubhouse Event"
        Me.Controls.SetChildIndex(Me.lblMethod, 0)
        Me.Controls.SetChildIndex(Me.cboMethod, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.grpHI, 0)
        Me.Controls.SetChildIndex(Me.chkOverwrite, 0)
        Me.Controls.SetChildIndex(Me.grpTeams, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.grpHI.ResumeLayout(False)
        Me.grpTeams.ResumeLayout(False)
        Me.pnlAdvanced.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
