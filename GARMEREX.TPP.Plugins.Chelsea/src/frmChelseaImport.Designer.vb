Partial Public Class frmChelseaImport
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Protected WithEvents lblFile As System.Windows.Forms.Label
    Protected WithEvents cmdDataPath As System.Windows.Forms.Button
    Protected WithEvents txtFile As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents grpTeams As System.Windows.Forms.GroupBox
    Friend WithEvents chkUseTeams As System.Windows.Forms.CheckBox
    Friend WithEvents pnlAdvanced As System.Windows.Forms.Panel
    Friend WithEvents txtTeamGroupNew As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblTeamGroupNew As System.Windows.Forms.Label
    Friend WithEvents cboTeamGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTeamGroup As System.Windows.Forms.Label
    Friend WithEvents cmdAdvanced As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog
        Me.lblFile = New System.Windows.Forms.Label
        Me.cmdDataPath = New System.Windows.Forms.Button
        Me.txtFile = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.grpTeams = New System.Windows.Forms.GroupBox
        Me.chkUseTeams = New System.Windows.Forms.CheckBox
        Me.pnlAdvanced = New System.Windows.Forms.Panel
        Me.txtTeamGroupNew = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblTeamGroupNew = New System.Windows.Forms.Label
        Me.cboTeamGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTeamGroup = New System.Windows.Forms.Label
        Me.cmdAdvanced = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.grpTeams.SuspendLayout()
        Me.pnlAdvanced.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(277, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "Import"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdAdvanced)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 124)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(578, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdAdvanced, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(350, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Close"
        '
        'lblFile
        '
        Me.lblFile.Location = New System.Drawing.Point(4, 4)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(44, 20)
        Me.lblFile.TabIndex = 1012
        Me.lblFile.Text = "File:"
        Me.lblFile.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdDataPath
        '
        Me.cmdDataPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDataPath.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDataPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDataPath.Location = New System.Drawing.Point(544, 4)
        Me.cmdDataPath.Name = "cmdDataPath"
        Me.cmdDataPath.Size = New System.Drawing.Size(28, 20)
        Me.cmdDataPath.TabIndex = 1014
        Me.cmdDataPath.Text = "..."
        '
        'txtFile
        '
        Me.txtFile.AllowSelectAll = True
        Me.txtFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFile.Location = New System.Drawing.Point(48, 4)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.ReadOnly = True
        Me.txtFile.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtFile.Size = New System.Drawing.Size(496, 20)
        Me.txtFile.TabIndex = 1013
        Me.txtFile.Text = ""
        '
        'grpTeams
        '
        Me.grpTeams.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpTeams.Controls.Add(Me.chkUseTeams)
        Me.grpTeams.Controls.Add(Me.pnlAdvanced)
        Me.grpTeams.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpTeams.Location = New System.Drawing.Point(4, 28)
        Me.grpTeams.Name = "grpTeams"
        Me.grpTeams.Size = New System.Drawing.Size(568, mc_nGroupFullSize)
        Me.grpTeams.TabIndex = 1015
        Me.grpTeams.TabStop = False
        Me.grpTeams.Text = "Team Configuration Settings (if applicable)"
        '
        'chkUseTeams
        '
        Me.chkUseTeams.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkUseTeams.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseTeams.Location = New System.Drawing.Point(4, 20)
        Me.chkUseTeams.Name = "chkUseTeams"
        Me.chkUseTeams.Size = New System.Drawing.Size(420, 16)
        Me.chkUseTeams.TabIndex = 0
        Me.chkUseTeams.Text = "Create Teams (recommended only before Team Scoring via TPP has started):"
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
        Me.pnlAdvanced.Size = New System.Drawing.Size(562, 52)
        Me.pnlAdvanced.TabIndex = 1
        '
        'txtTeamGroupNew
        '
        Me.txtTeamGroupNew.AllowSelectAll = True
        Me.txtTeamGroupNew.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTeamGroupNew.Location = New System.Drawing.Point(136, 28)
        Me.txtTeamGroupNew.Name = "txtTeamGroupNew"
        Me.txtTeamGroupNew.Size = New System.Drawing.Size(424, 20)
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
        Me.cboTeamGroup.Size = New System.Drawing.Size(424, 21)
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
        Me.cmdAdvanced.Location = New System.Drawing.Point(169, 4)
        Me.cmdAdvanced.Name = "cmdAdvanced"
        Me.cmdAdvanced.Size = New System.Drawing.Size(100, 25)
        Me.cmdAdvanced.TabIndex = 0
        Me.cmdAdvanced.TabStop = False
        Me.cmdAdvanced.Text = "Show Advanced"
        '
        'frmChelseaImport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(578, 160)
        Me.Controls.Add(Me.grpTeams)
        Me.Controls.Add(Me.txtFile)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.cmdDataPath)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChelseaImport"
        Me.Text = "Read Chelsea Import File"
        Me.Controls.SetChildIndex(Me.cmdDataPath, 0)
        Me.Controls.SetChildIndex(Me.lblFile, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.txtFile, 0)
        Me.Controls.SetChildIndex(Me.grpTeams, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.grpTeams.ResumeLayout(False)
        Me.pnlAdvanced.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
