<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPairingReassignMatch
#Region "Windows Form Designer generated code "
	Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom


	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.psSelect = New ctlPairingSelection
        Me.wvInfo = New ctlWave
        Me.txtSize = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblMatches = New System.Windows.Forms.Label
        Me.cboTBD = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTBD = New System.Windows.Forms.Label
        Me.cboWave = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblWave = New System.Windows.Forms.Label
        Me.lblGroup = New System.Windows.Forms.Label
        Me.lblGroupLabel = New System.Windows.Forms.Label
        Me.cmdApply = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(271, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(198, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdApply)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 268)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(602, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdApply, 0)
        '
        'psSelect
        '
        Me.psSelect.Horizontal = False
        Me.psSelect.Location = New System.Drawing.Point(44, 4)
        Me.psSelect.Name = "psSelect"
        Me.psSelect.ShowWave = False
        Me.psSelect.Size = New System.Drawing.Size(500, 76)
        Me.psSelect.TabIndex = 0
        '
        'wvInfo
        '
        Me.wvInfo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.wvInfo.Final36 = True
        Me.wvInfo.Location = New System.Drawing.Point(0, 104)
        Me.wvInfo.Name = "wvInfo"
        Me.wvInfo.Size = New System.Drawing.Size(602, 164)
        Me.wvInfo.TabIndex = 7
        '
        'txtSize
        '
        Me.txtSize.AllowDecimal = False
        Me.txtSize.AllowNegative = False
        Me.txtSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSize.Format = Nothing
        Me.txtSize.Location = New System.Drawing.Point(92, 80)
        Me.txtSize.MaxLength = 2
        Me.txtSize.Name = "txtSize"
        Me.txtSize.Size = New System.Drawing.Size(36, 20)
        Me.txtSize.TabIndex = 2
        Me.txtSize.Text = ""
        '
        'lblMatches
        '
        Me.lblMatches.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMatches.Location = New System.Drawing.Point(4, 80)
        Me.lblMatches.Name = "lblMatches"
        Me.lblMatches.Size = New System.Drawing.Size(88, 20)
        Me.lblMatches.TabIndex = 1
        Me.lblMatches.Text = "Matches/Group:"
        Me.lblMatches.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboTBD
        '
        Me.cboTBD.AutoComplete = False
        Me.cboTBD.DisplayMember = "Text"
        Me.cboTBD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTBD.DropdownWidthAuto = True
        Me.cboTBD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTBD.Location = New System.Drawing.Point(304, 80)
        Me.cboTBD.Name = "cboTBD"
        Me.cboTBD.Size = New System.Drawing.Size(136, 21)
        Me.cboTBD.TabIndex = 6
        Me.cboTBD.Value = Nothing
        Me.cboTBD.ValueMember = "Key"
        '
        'lblTBD
        '
        Me.lblTBD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTBD.Location = New System.Drawing.Point(228, 80)
        Me.lblTBD.Name = "lblTBD"
        Me.lblTBD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTBD.Size = New System.Drawing.Size(76, 20)
        Me.lblTBD.TabIndex = 5
        Me.lblTBD.Text = "TBD Matches:"
        Me.lblTBD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboWave
        '
        Me.cboWave.AutoComplete = False
        Me.cboWave.DisplayMember = "Text"
        Me.cboWave.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWave.DropdownWidthAuto = True
        Me.cboWave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWave.Location = New System.Drawing.Point(176, 80)
        Me.cboWave.Name = "cboWave"
        Me.cboWave.Size = New System.Drawing.Size(48, 21)
        Me.cboWave.TabIndex = 4
        Me.cboWave.Value = Nothing
        Me.cboWave.ValueMember = "Key"
        '
        'lblWave
        '
        Me.lblWave.Location = New System.Drawing.Point(132, 80)
        Me.lblWave.Name = "lblWave"
        Me.lblWave.Size = New System.Drawing.Size(44, 20)
        Me.lblWave.TabIndex = 3
        Me.lblWave.Text = "Waves:"
        Me.lblWave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblGroup
        '
        Me.lblGroup.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(492, 80)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGroup.Size = New System.Drawing.Size(52, 20)
        Me.lblGroup.TabIndex = 1003
        '
        'lblGroupLabel
        '
        Me.lblGroupLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroupLabel.Location = New System.Drawing.Point(448, 80)
        Me.lblGroupLabel.Name = "lblGroupLabel"
        Me.lblGroupLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGroupLabel.Size = New System.Drawing.Size(44, 20)
        Me.lblGroupLabel.TabIndex = 1002
        Me.lblGroupLabel.Text = "Groups:"
        Me.lblGroupLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdApply
        '
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdApply.Location = New System.Drawing.Point(344, 4)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(65, 25)
        Me.cmdApply.TabIndex = 2
        Me.cmdApply.Text = "Apply"
        '
        'frmPairingReassignMatch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(602, 304)
        Me.Controls.Add(Me.lblGroup)
        Me.Controls.Add(Me.lblGroupLabel)
        Me.Controls.Add(Me.cboWave)
        Me.Controls.Add(Me.lblWave)
        Me.Controls.Add(Me.cboTBD)
        Me.Controls.Add(Me.lblTBD)
        Me.Controls.Add(Me.txtSize)
        Me.Controls.Add(Me.lblMatches)
        Me.Controls.Add(Me.psSelect)
        Me.Controls.Add(Me.wvInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmPairingReassignMatch"
        Me.Text = "Reassign Match Starting Times"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.wvInfo, 0)
        Me.Controls.SetChildIndex(Me.psSelect, 0)
        Me.Controls.SetChildIndex(Me.lblMatches, 0)
        Me.Controls.SetChildIndex(Me.txtSize, 0)
        Me.Controls.SetChildIndex(Me.lblTBD, 0)
        Me.Controls.SetChildIndex(Me.cboTBD, 0)
        Me.Controls.SetChildIndex(Me.lblWave, 0)
        Me.Controls.SetChildIndex(Me.cboWave, 0)
        Me.Controls.SetChildIndex(Me.lblGroupLabel, 0)
        Me.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents psSelect As ctlPairingSelection
    Friend WithEvents wvInfo As GARMEREX.TPP.UI.ctlWave
    Friend WithEvents txtSize As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblMatches As System.Windows.Forms.Label
    Friend WithEvents lblTBD As System.Windows.Forms.Label
    Friend WithEvents cboTBD As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboWave As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblWave As System.Windows.Forms.Label
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblGroupLabel As System.Windows.Forms.Label
    Public WithEvents cmdApply As System.Windows.Forms.Button
#End Region
End Class
