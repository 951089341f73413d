Partial Class frmCutCreate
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

    Protected Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Protected Friend WithEvents cboFlight As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Protected Friend WithEvents lblFlight As System.Windows.Forms.Label
    Protected Friend WithEvents cboFG As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Protected Friend WithEvents lblFlightGroup As System.Windows.Forms.Label
    Protected Friend WithEvents cboRound As ctlComboboxRound
    Protected Friend WithEvents lblRound As System.Windows.Forms.Label
    Protected Friend WithEvents lblTeamGroup As System.Windows.Forms.Label
    Protected Friend WithEvents cboTG As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Protected Friend WithEvents lblActiveLabel As System.Windows.Forms.Label
    Protected Friend WithEvents lblCutLabel As System.Windows.Forms.Label
    Friend WithEvents lblActive As System.Windows.Forms.Label
    Friend WithEvents lblCut As System.Windows.Forms.Label
    Friend WithEvents pnlCut As System.Windows.Forms.Panel
    Friend WithEvents gsCut As GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection
    Friend WithEvents cboCutOption As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblCutOption As System.Windows.Forms.Label
    Friend WithEvents lblValue As System.Windows.Forms.Label
    Friend WithEvents txtValue As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents chkIncludeLead As System.Windows.Forms.CheckBox
    Friend WithEvents txtIncludeLeadValue As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Public WithEvents cmdApplyCutOptions As System.Windows.Forms.Button
    Public WithEvents cmdApply As System.Windows.Forms.Button
    Public WithEvents cmdScoring As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblCut = New System.Windows.Forms.Label
        Me.lblActive = New System.Windows.Forms.Label
        Me.lblCutLabel = New System.Windows.Forms.Label
        Me.lblActiveLabel = New System.Windows.Forms.Label
        Me.cboTG = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTeamGroup = New System.Windows.Forms.Label
        Me.cboRound = New ctlComboboxRound
        Me.lblRound = New System.Windows.Forms.Label
        Me.cboFlight = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblFlight = New System.Windows.Forms.Label
        Me.cboFG = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblFlightGroup = New System.Windows.Forms.Label
        Me.pnlCut = New System.Windows.Forms.Panel
        Me.txtIncludeLeadValue = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.chkIncludeLead = New System.Windows.Forms.CheckBox
        Me.txtValue = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblValue = New System.Windows.Forms.Label
        Me.lblCutOption = New System.Windows.Forms.Label
        Me.cboCutOption = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.gsCut = New GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection
        Me.cmdApplyCutOptions = New System.Windows.Forms.Button
        Me.cmdApply = New System.Windows.Forms.Button
        Me.cmdScoring = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlCut.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(437, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 3
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(364, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 2
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdScoring)
        Me.pnlButtons.Controls.Add(Me.cmdApply)
        Me.pnlButtons.Controls.Add(Me.cmdApplyCutOptions)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 302)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(668, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdApplyCutOptions, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdApply, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdScoring, 0)
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblCut)
        Me.pnlTop.Controls.Add(Me.lblActive)
        Me.pnlTop.Controls.Add(Me.lblCutLabel)
        Me.pnlTop.Controls.Add(Me.lblActiveLabel)
        Me.pnlTop.Controls.Add(Me.cboTG)
        Me.pnlTop.Controls.Add(Me.lblTeamGroup)
        Me.pnlTop.Controls.Add(Me.cboRound)
        Me.pnlTop.Controls.Add(Me.lblRound)
        Me.pnlTop.Controls.Add(Me.cboFlight)
        Me.pnlTop.Controls.Add(Me.lblFlight)
        Me.pnlTop.Controls.Add(Me.cboFG)
        Me.pnlTop.Controls.Add(Me.lblFlightGroup)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(668, 52)
        Me.pnlTop.TabIndex = 0
        '
        'lblCut
        '
        Me.lblCut.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCut.Location = New System.Drawing.Point(576, 28)
        Me.lblCut.Name = "lblCut"
        Me.lblCut.Size = New System.Drawing.Size(56, 20)
        Me.lblCut.TabIndex = 11
        '
        'lblActive
        '
        Me.lblActive.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblActive.Location = New System.Drawing.Point(576, 4)
        Me.lblActive.Name = "lblActive"
        Me.lblActive.Size = New System.Drawing.Size(56, 20)
        Me.lblActive.TabIndex = 10
        '
        'lblCutLabel
        '
        Me.lblCutLabel.Location = New System.Drawing.Point(528, 28)
        Me.lblCutLabel.Name = "lblCutLabel"
        Me.lblCutLabel.Size = New System.Drawing.Size(44, 20)
        Me.lblCutLabel.TabIndex = 9
        Me.lblCutLabel.Text = "Cut:"
        Me.lblCutLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblActiveLabel
        '
        Me.lblActiveLabel.Location = New System.Drawing.Point(528, 4)
        Me.lblActiveLabel.Name = "lblActiveLabel"
        Me.lblActiveLabel.Size = New System.Drawing.Size(44, 20)
        Me.lblActiveLabel.TabIndex = 8
        Me.lblActiveLabel.Text = "Active:"
        Me.lblActiveLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboTG
        '
        Me.cboTG.AutoComplete = False
        Me.cboTG.DisplayMember = "Text"
        Me.cboTG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTG.DropdownWidthAuto = True
        Me.cboTG.Location = New System.Drawing.Point(344, 4)
        Me.cboTG.Name = "cboTG"
        Me.cboTG.Size = New System.Drawing.Size(180, 21)
        Me.cboTG.TabIndex = 7
        Me.cboTG.Value = Nothing
        Me.cboTG.ValueMember = "Key"
        '
        'lblTeamGroup
        '
        Me.lblTeamGroup.Location = New System.Drawing.Point(268, 4)
        Me.lblTeamGroup.Name = "lblTeamGroup"
        Me.lblTeamGroup.Size = New System.Drawing.Size(72, 20)
        Me.lblTeamGroup.TabIndex = 6
        Me.lblTeamGroup.Text = "Team Group:"
        Me.lblTeamGroup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboRound
        '
        Me.cboRound.AutoComplete = False
        Me.cboRound.DisplayMember = "Text"
        Me.cboRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRound.DropdownWidthAuto = True
        Me.cboRound.Location = New System.Drawing.Point(80, 4)
        Me.cboRound.Name = "cboRound"
        Me.cboRound.Size = New System.Drawing.Size(180, 21)
        Me.cboRound.TabIndex = 1
        Me.cboRound.Value = Nothing
        Me.cboRound.ValueMember = "Key"
        '
        'lblRound
        '
        Me.lblRound.Location = New System.Drawing.Point(32, 4)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(44, 20)
        Me.lblRound.TabIndex = 0
        Me.lblRound.Text = "Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboFlight
        '
        Me.cboFlight.AutoComplete = False
        Me.cboFlight.DisplayMember = "Text"
        Me.cboFlight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlight.DropdownWidthAuto = True
        Me.cboFlight.Location = New System.Drawing.Point(344, 28)
        Me.cboFlight.Name = "cboFlight"
        Me.cboFlight.Size = New System.Drawing.Size(180, 21)
        Me.cboFlight.TabIndex = 5
        Me.cboFlight.Value = Nothing
        Me.cboFlight.ValueMember = "Key"
        '
        'lblFlight
        '
        Me.lblFlight.Location = New System.Drawing.Point(304, 28)
        Me.lblFlight.Name = "lblFlight"
        Me.lblFlight.Size = New System.Drawing.Size(36, 20)
        Me.lblFlight.TabIndex = 4
        Me.lblFlight.Text = "Flight:"
        Me.lblFlight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboFG
        '
        Me.cboFG.AutoComplete = False
        Me.cboFG.DisplayMember = "Text"
        Me.cboFG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFG.DropdownWidthAuto = True
        Me.cboFG.Location = New System.Drawing.Point(80, 28)
        Me.cboFG.Name = "cboFG"
        Me.cboFG.Size = New System.Drawing.Size(180, 21)
        Me.cboFG.TabIndex = 3
        Me.cboFG.Value = Nothing
        Me.cboFG.ValueMember = "Key"
        '
        'lblFlightGroup
        '
        Me.lblFlightGroup.Location = New System.Drawing.Point(4, 28)
        Me.lblFlightGroup.Name = "lblFlightGroup"
        Me.lblFlightGroup.Size = New System.Drawing.Size(72, 20)
        Me.lblFlightGroup.TabIndex = 2
        Me.lblFlightGroup.Text = "Flight Group:"
        Me.lblFlightGroup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlCut
        '
        Me.pnlCut.Controls.Add(Me.txtIncludeLeadValue)
        Me.pnlCut.Controls.Add(Me.chkIncludeLead)
        Me.pnlCut.Controls.Add(Me.txtValue)
        Me.pnlCut.Controls.Add(Me.lblValue)
        Me.pnlCut.Controls.Add(Me.lblCutOption)
        Me.pnlCut.Controls.Add(Me.cboCutOption)
        Me.pnlCut.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlCut.DockPadding.All = 4
        Me.pnlCut.Location = New System.Drawing.Point(0, 272)
        Me.pnlCut.Name = "pnlCut"
        Me.pnlCut.Size = New System.Drawing.Size(668, 30)
        Me.pnlCut.TabIndex = 3
        '
        'txtIncludeLeadValue
        '
        Me.txtIncludeLeadValue.AllowDecimal = False
        Me.txtIncludeLeadValue.AllowNegative = False
        Me.txtIncludeLeadValue.Enabled = False
        Me.txtIncludeLeadValue.Format = Nothing
        Me.txtIncludeLeadValue.Location = New System.Drawing.Point(468, 4)
        Me.txtIncludeLeadValue.Name = "txtIncludeLeadValue"
        Me.txtIncludeLeadValue.Size = New System.Drawing.Size(44, 20)
        Me.txtIncludeLeadValue.TabIndex = 6
        Me.txtIncludeLeadValue.Text = ""
        '
        'chkIncludeLead
        '
        Me.chkIncludeLead.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIncludeLead.Location = New System.Drawing.Point(356, 4)
        Me.chkIncludeLead.Name = "chkIncludeLead"
        Me.chkIncludeLead.Size = New System.Drawing.Size(106, 20)
        Me.chkIncludeLead.TabIndex = 5
        Me.chkIncludeLead.Text = "Include Lead +:"
        Me.chkIncludeLead.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtValue
        '
        Me.txtValue.AllowDecimal = False
        Me.txtValue.AllowNegative = False
        Me.txtValue.Format = Nothing
        Me.txtValue.Location = New System.Drawing.Point(304, 4)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(44, 20)
        Me.txtValue.TabIndex = 3
        Me.txtValue.Text = ""
        '
        'lblValue
        '
        Me.lblValue.Location = New System.Drawing.Point(248, 4)
        Me.lblValue.Name = "lblValue"
        Me.lblValue.Size = New System.Drawing.Size(52, 20)
        Me.lblValue.TabIndex = 2
        Me.lblValue.Text = "Value:"
        Me.lblValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCutOption
        '
        Me.lblCutOption.Location = New System.Drawing.Point(4, 4)
        Me.lblCutOption.Name = "lblCutOption"
        Me.lblCutOption.Size = New System.Drawing.Size(68, 20)
        Me.lblCutOption.TabIndex = 0
        Me.lblCutOption.Text = "Cut Method:"
        Me.lblCutOption.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboCutOption
        '
        Me.cboCutOption.AutoComplete = False
        Me.cboCutOption.DisplayMember = "Text"
        Me.cboCutOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCutOption.DropdownWidthAuto = True
        Me.cboCutOption.Location = New System.Drawing.Point(76, 4)
        Me.cboCutOption.Name = "cboCutOption"
        Me.cboCutOption.Size = New System.Drawing.Size(168, 21)
        Me.cboCutOption.TabIndex = 1
        Me.cboCutOption.Value = Nothing
        Me.cboCutOption.ValueMember = "Key"
        '
        'gsCut
        '
        Me.gsCut.AllowSorting = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionAllowSort.MultiColumn
        Me.gsCut.AutoResize = True
        Me.gsCut.ButtonStyle = System.Windows.Forms.FlatStyle.Flat
        Me.gsCut.CaptionAvailable = "Active"
        Me.gsCut.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gsCut.CaptionHeight = 16
        Me.gsCut.CaptionSelected = "Cut"
        Me.gsCut.CaptionShow = True
        Me.gsCut.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gsCut.KeyActionEnter = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionKeyActionEnter.MoveToSelected
        Me.gsCut.Location = New System.Drawing.Point(0, 52)
        Me.gsCut.Name = "gsCut"
        Me.gsCut.Redraw = True
        Me.gsCut.SelectionLimit = 0
        Me.gsCut.ShowMoveAllButtons = False
        Me.gsCut.ShowMoveButtons = True
        Me.gsCut.ShowUpDownButtons = False
        Me.gsCut.Size = New System.Drawing.Size(668, 220)
        Me.gsCut.TabIndex = 2
        '
        'cmdApplyCutOptions
        '
        Me.cmdApplyCutOptions.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdApplyCutOptions.Location = New System.Drawing.Point(244, 4)
        Me.cmdApplyCutOptions.Name = "cmdApplyCutOptions"
        Me.cmdApplyCutOptions.Size = New System.Drawing.Size(112, 25)
        Me.cmdApplyCutOptions.TabIndex = 1
        Me.cmdApplyCutOptions.Text = "Apply Cut Method"
        '
        'cmdApply
        '
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdApply.Location = New System.Drawing.Point(510, 4)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(65, 25)
        Me.cmdApply.TabIndex = 4
        Me.cmdApply.Text = "Apply"
        '
        'cmdScoring
        '
        Me.cmdScoring.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdScoring.Location = New System.Drawing.Point(100, 4)
        Me.cmdScoring.Name = "cmdScoring"
        Me.cmdScoring.Size = New System.Drawing.Size(136, 25)
        Me.cmdScoring.TabIndex = 0
        Me.cmdScoring.Text = "Change Scoring Method"
        '
        'frmCutCreate
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(668, 338)
        Me.Controls.Add(Me.gsCut)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlCut)
        Me.MinimumSize = New System.Drawing.Size(676, 372)
        Me.Name = "frmCutCreate"
        Me.Text = "Stroke Play Cut"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlCut, 0)
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.gsCut, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlCut.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
