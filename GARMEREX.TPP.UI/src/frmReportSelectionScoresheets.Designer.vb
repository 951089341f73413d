Partial Class frmReportSelectionScoresheets
#Region "Windows Form Designer generated code "
	Inherits frmReportSelectionDynamic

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
	Friend WithEvents pnlTeamGroup As System.Windows.Forms.Panel
	Friend WithEvents pnlFlightGroup As System.Windows.Forms.Panel
	Friend WithEvents cboFlightGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
	Friend WithEvents lblFlightGroup As System.Windows.Forms.Label
	Friend WithEvents pnlInfo As System.Windows.Forms.Panel
	Friend WithEvents cboTeamGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
	Friend WithEvents lblTeamGroup As System.Windows.Forms.Label
	Friend WithEvents lblRounds As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.pnlTeamGroup = New System.Windows.Forms.Panel
		Me.cboTeamGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
		Me.lblTeamGroup = New System.Windows.Forms.Label
		Me.pnlFlightGroup = New System.Windows.Forms.Panel
		Me.cboFlightGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
		Me.lblFlightGroup = New System.Windows.Forms.Label
		Me.pnlInfo = New System.Windows.Forms.Panel
		Me.lblRounds = New System.Windows.Forms.Label
		Me.pnlButtons.SuspendLayout()
		Me.pnlTeamGroup.SuspendLayout()
		Me.pnlFlightGroup.SuspendLayout()
		Me.pnlInfo.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdAdvancedPrinting
		'
		Me.cmdAdvancedPrinting.Location = New System.Drawing.Point(209, 4)
		Me.cmdAdvancedPrinting.Name = "cmdAdvancedPrinting"
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(63, 4)
		Me.cmdOK.Name = "cmdOK"
		'
		'pnlButtons
		'
		Me.pnlButtons.DockPadding.Top = 4
		Me.pnlButtons.Location = New System.Drawing.Point(0, 64)
		Me.pnlButtons.Name = "pnlButtons"
		Me.pnlButtons.Size = New System.Drawing.Size(374, 36)
		Me.pnlButtons.TabIndex = 3
		'
		'cmdCancel
		'
		Me.cmdCancel.Location = New System.Drawing.Point(136, 4)
		Me.cmdCancel.Name = "cmdCancel"
		'
		'pnlTeamGroup
		'
		Me.pnlTeamGroup.Controls.Add(Me.cboTeamGroup)
		Me.pnlTeamGroup.Controls.Add(Me.lblTeamGroup)
		Me.pnlTeamGroup.Dock = System.Windows.Forms.DockStyle.Top
		Me.pnlTeamGroup.Location = New System.Drawing.Point(0, 0)
		Me.pnlTeamGroup.Name = "pnlTeamGroup"
		Me.pnlTeamGroup.Size = New System.Drawing.Size(374, 28)
		Me.pnlTeamGroup.TabIndex = 0
		'
		'cboTeamGroup
		'
		Me.cboTeamGroup.AutoComplete = False
		Me.cboTeamGroup.DisplayMember = "Text"
		Me.cboTeamGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboTeamGroup.DropdownWidthAuto = True
		Me.cboTeamGroup.Location = New System.Drawing.Point(76, 4)
		Me.cboTeamGroup.Name = "cboTeamGroup"
		Me.cboTeamGroup.Size = New System.Drawing.Size(296, 21)
		Me.cboTeamGroup.Sorted = True
		Me.cboTeamGroup.TabIndex = 1
		Me.cboTeamGroup.Value = Nothing
		Me.cboTeamGroup.ValueMember = "Key"
		'
		'lblTeamGroup
		'
		Me.lblTeamGroup.Location = New System.Drawing.Point(0, 4)
		Me.lblTeamGroup.Name = "lblTeamGroup"
		Me.lblTeamGroup.Size = New System.Drawing.Size(76, 20)
		Me.lblTeamGroup.TabIndex = 0
		Me.lblTeamGroup.Text = "Team Group:"
		Me.lblTeamGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'pnlFlightGroup
		'
		Me.pnlFlightGroup.Controls.Add(Me.cboFlightGroup)
		Me.pnlFlightGroup.Controls.Add(Me.lblFlightGroup)
		Me.pnlFlightGroup.Dock = System.Windows.Forms.DockStyle.Top
		Me.pnlFlightGroup.Location = New System.Drawing.Point(0, 28)
		Me.pnlFlightGroup.Name = "pnlFlightGroup"
		Me.pnlFlightGroup.Size = New System.Drawing.Size(374, 28)
		Me.pnlFlightGroup.TabIndex = 1
		'
		'cboFlightGroup
		'
		Me.cboFlightGroup.AutoComplete = False
		Me.cboFlightGroup.DisplayMember = "Text"
		Me.cboFlightGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboFlightGroup.DropdownWidthAuto = True
		Me.cboFlightGroup.Location = New System.Drawing.Point(76, 4)
		Me.cboFlightGroup.Name = "cboFlightGroup"
		Me.cboFlightGroup.Size = New System.Drawing.Size(296, 21)
		Me.cboFlightGroup.Sorted = True
		Me.cboFlightGroup.TabIndex = 1
		Me.cboFlightGroup.Value = Nothing
		Me.cboFlightGroup.ValueMember = "Key"
		'
		'lblFlightGroup
		'
		Me.lblFlightGroup.Location = New System.Drawing.Point(0, 4)
		Me.lblFlightGroup.Name = "lblFlightGroup"
		Me.lblFlightGroup.Size = New System.Drawing.Size(76, 20)
		Me.lblFlightGroup.TabIndex = 0
		Me.lblFlightGroup.Text = "Flight Group:"
		Me.lblFlightGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'pnlInfo
		'
		Me.pnlInfo.Controls.Add(Me.lblRounds)
		Me.pnlInfo.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlInfo.Location = New System.Drawing.Point(0, 56)
		Me.pnlInfo.Name = "pnlInfo"
		Me.pnlInfo.Size = New System.Drawing.Size(374, 8)
		Me.pnlInfo.TabIndex = 2
		'
		'lblRounds
		'
		Me.lblRounds.Location = New System.Drawing.Point(0, 4)
		Me.lblRounds.Name = "lblRounds"
		Me.lblRounds.Size = New System.Drawing.Size(76, 20)
		Me.lblRounds.TabIndex = 1
		Me.lblRounds.Text = "Rounds:"
		Me.lblRounds.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmReportSelectionScoresheets
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(374, 100)
		Me.Controls.Add(Me.pnlInfo)
		Me.Controls.Add(Me.pnlFlightGroup)
		Me.Controls.Add(Me.pnlTeamGroup)
		Me.Name = "frmReportSelectionScoresheets"
		Me.Controls.SetChildIndex(Me.pnlButtons, 0)
		Me.Controls.SetChildIndex(Me.pnlTeamGroup, 0)
		Me.Controls.SetChildIndex(Me.pnlFlightGroup, 0)
		Me.Controls.SetChildIndex(Me.pnlInfo, 0)
		Me.pnlButtons.ResumeLayout(False)
		Me.pnlTeamGroup.ResumeLayout(False)
		Me.pnlFlightGroup.ResumeLayout(False)
		Me.pnlInfo.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class
