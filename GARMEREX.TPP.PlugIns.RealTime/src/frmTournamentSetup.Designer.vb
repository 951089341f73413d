<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTournamentSetup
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents cboMethod As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblMethod As System.Windows.Forms.Label
    Friend WithEvents cboTieBreak As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTieBreak As System.Windows.Forms.Label
    Friend WithEvents cboHCP As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblHCP As System.Windows.Forms.Label
    Friend WithEvents cboTypeOfScore As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTypeOfScore As System.Windows.Forms.Label
    Friend WithEvents cboMatchGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblMatchGroup As System.Windows.Forms.Label
    Friend WithEvents cboFlightGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblFlightGroup As System.Windows.Forms.Label
    Friend WithEvents cboTeamGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTeamGroup As System.Windows.Forms.Label
    Friend WithEvents pnlTeamScoring As System.Windows.Forms.Panel
    Friend WithEvents lblTeamScoring As System.Windows.Forms.Label
    Friend WithEvents tsoprScoring As GARMEREX.TPP.UI.ctlTeamScoringOptionsPerRound
    Friend WithEvents chkIncludeStatus As System.Windows.Forms.CheckBox
    Friend WithEvents chkIncludeProjectedCut As System.Windows.Forms.CheckBox
    Friend WithEvents lblProjectedCutCount As System.Windows.Forms.Label
    Friend WithEvents txtProjectedCutCount As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblProjectedCutWithin As System.Windows.Forms.Label
    Friend WithEvents txtProjectedCutWithin As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents chkProjectedCutTeams As System.Windows.Forms.CheckBox
    Friend WithEvents grpCut As System.Windows.Forms.GroupBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.grpCut = New System.Windows.Forms.GroupBox
        Me.chkProjectedCutTeams = New System.Windows.Forms.CheckBox
        Me.txtProjectedCutWithin = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblProjectedCutWithin = New System.Windows.Forms.Label
        Me.txtProjectedCutCount = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblProjectedCutCount = New System.Windows.Forms.Label
        Me.chkIncludeProjectedCut = New System.Windows.Forms.CheckBox
        Me.chkIncludeStatus = New System.Windows.Forms.CheckBox
        Me.cboMatchGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblMatchGroup = New System.Windows.Forms.Label
        Me.cboFlightGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblFlightGroup = New System.Windows.Forms.Label
        Me.cboTeamGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTeamGroup = New System.Windows.Forms.Label
        Me.cboMethod = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblMethod = New System.Windows.Forms.Label
        Me.cboTieBreak = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTieBreak = New System.Windows.Forms.Label
        Me.cboHCP = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblHCP = New System.Windows.Forms.Label
        Me.cboTypeOfScore = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTypeOfScore = New System.Windows.Forms.Label
        Me.pnlTeamScoring = New System.Windows.Forms.Panel
        Me.lblTeamScoring = New System.Windows.Forms.Label
        Me.tsoprScoring = New GARMEREX.TPP.UI.ctlTeamScoringOptionsPerRound
        Me.pnlTop.SuspendLayout()
        Me.grpCut.SuspendLayout()
        Me.pnlTeamScoring.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 368)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(566, 36)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(217, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(290, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.grpCut)
        Me.pnlTop.Controls.Add(Me.chkIncludeStatus)
        Me.pnlTop.Controls.Add(Me.cboMatchGroup)
        Me.pnlTop.Controls.Add(Me.lblMatchGroup)
        Me.pnlTop.Controls.Add(Me.cboFlightGroup)
        Me.pnlTop.Controls.Add(Me.lblFlightGroup)
        Me.pnlTop.Controls.Add(Me.cboTeamGroup)
        Me.pnlTop.Controls.Add(Me.lblTeamGroup)
        Me.pnlTop.Controls.Add(Me.cboMethod)
        Me.pnlTop.Controls.Add(Me.lblMethod)
        Me.pnlTop.Controls.Add(Me.cboTieBreak)
        Me.pnlTop.Controls.Add(Me.lblTieBreak)
        Me.pnlTop.Controls.Add(Me.cboHCP)
        Me.pnlTop.Controls.Add(Me.lblHCP)
        Me.pnlTop.Controls.Add(Me.cboTypeOfScore)
        Me.pnlTop.Controls.Add(Me.lblTypeOfScore)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(566, 216)
        Me.pnlTop.TabIndex = 0
        '
        'grpCut
        '
        Me.grpCut.Controls.Add(Me.chkProjectedCutTeams)
        Me.grpCut.Controls.Add(Me.txtProjectedCutWithin)
        Me.grpCut.Controls.Add(Me.lblProjectedCutWithin)
        Me.grpCut.Controls.Add(Me.txtProjectedCutCount)
        Me.grpCut.Controls.Add(Me.lblProjectedCutCount)
        Me.grpCut.Controls.Add(Me.chkIncludeProjectedCut)
        Me.grpCut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpCut.Location = New System.Drawing.Point(4, 144)
        Me.grpCut.Name = "grpCut"
        Me.grpCut.Size = New System.Drawing.Size(556, 68)
        Me.grpCut.TabIndex = 15
        Me.grpCut.TabStop = False
        Me.grpCut.Text = "Projected Cut"
        '
        'chkProjectedCutTeams
        '
        Me.chkProjectedCutTeams.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkProjectedCutTeams.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkProjectedCutTeams.Location = New System.Drawing.Point(8, 44)
        Me.chkProjectedCutTeams.Name = "chkProjectedCutTeams"
        Me.chkProjectedCutTeams.Size = New System.Drawing.Size(196, 20)
        Me.chkProjectedCutTeams.TabIndex = 1
        Me.chkProjectedCutTeams.Text = "Use Teams for Projected Cut:"
        Me.chkProjectedCutTeams.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtProjectedCutWithin
        '
        Me.txtProjectedCutWithin.AllowDecimal = False
        Me.txtProjectedCutWithin.AllowNegative = False
        Me.txtProjectedCutWithin.Enabled = False
        Me.txtProjectedCutWithin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProjectedCutWithin.Format = Nothing
        Me.txtProjectedCutWithin.Location = New System.Drawing.Point(364, 44)
        Me.txtProjectedCutWithin.MaxLength = 3
        Me.txtProjectedCutWithin.Name = "txtProjectedCutWithin"
        Me.txtProjectedCutWithin.Size = New System.Drawing.Size(32, 20)
        Me.txtProjectedCutWithin.TabIndex = 5
        Me.txtProjectedCutWithin.Text = ""
        '
        'lblProjectedCutWithin
        '
        Me.lblProjectedCutWithin.Enabled = False
        Me.lblProjectedCutWithin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjectedCutWithin.Location = New System.Drawing.Point(208, 44)
        Me.lblProjectedCutWithin.Name = "lblProjectedCutWithin"
        Me.lblProjectedCutWithin.Size = New System.Drawing.Size(156, 20)
        Me.lblProjectedCutWithin.TabIndex = 4
        Me.lblProjectedCutWithin.Text = "Strokes Within the Lead:"
        Me.lblProjectedCutWithin.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtProjectedCutCount
        '
        Me.txtProjectedCutCount.AllowDecimal = False
        Me.txtProjectedCutCount.AllowNegative = False
        Me.txtProjectedCutCount.Enabled = False
        Me.txtProjectedCutCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProjectedCutCount.Format = Nothing
        Me.txtProjectedCutCount.Location = New System.Drawing.Point(364, 20)
        Me.txtProjectedCutCount.MaxLength = 3
        Me.txtProjectedCutCount.Name = "txtProjectedCutCount"
        Me.txtProjectedCutCount.Size = New System.Drawing.Size(32, 20)
        Me.txtProjectedCutCount.TabIndex = 3
        Me.txtProjectedCutCount.Text = ""
        '
        'lblProjectedCutCount
        '
        Me.lblProjectedCutCount.Enabled = False
        Me.lblProjectedCutCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProjectedCutCount.Location = New System.Drawing.Point(208, 20)
        Me.lblProjectedCutCount.Name = "lblProjectedCutCount"
        Me.lblProjectedCutCount.Size = New System.Drawing.Size(156, 20)
        Me.lblProjectedCutCount.TabIndex = 2
        Me.lblProjectedCutCount.Text = "# Players/Teams Making Cut:"
        Me.lblProjectedCutCount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkIncludeProjectedCut
        '
        Me.chkIncludeProjectedCut.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIncludeProjectedCut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncludeProjectedCut.Location = New System.Drawing.Point(8, 20)
        Me.chkIncludeProjectedCut.Name = "chkIncludeProjectedCut"
        Me.chkIncludeProjectedCut.Size = New System.Drawing.Size(196, 20)
        Me.chkIncludeProjectedCut.TabIndex = 0
        Me.chkIncludeProjectedCut.Text = "Include Projected Cut Information:"
        Me.chkIncludeProjectedCut.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkIncludeStatus
        '
        Me.chkIncludeStatus.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIncludeStatus.Location = New System.Drawing.Point(16, 124)
        Me.chkIncludeStatus.Name = "chkIncludeStatus"
        Me.chkIncludeStatus.Size = New System.Drawing.Size(384, 16)
        Me.chkIncludeStatus.TabIndex = 14
        Me.chkIncludeStatus.Text = "Include Players/Teams that did not participate in the last round selected:"
        Me.chkIncludeStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboMatchGroup
        '
        Me.cboMatchGroup.AutoComplete = False
        Me.cboMatchGroup.DisplayMember = "Text"
        Me.cboMatchGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMatchGroup.DropdownWidthAuto = True
        Me.cboMatchGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMatchGroup.Location = New System.Drawing.Point(116, 52)
        Me.cboMatchGroup.Name = "cboMatchGroup"
        Me.cboMatchGroup.Size = New System.Drawing.Size(448, 21)
        Me.cboMatchGroup.Sorted = True
        Me.cboMatchGroup.TabIndex = 5
        Me.cboMatchGroup.Value = Nothing
        Me.cboMatchGroup.ValueMember = "Key"
        '
        'lblMatchGroup
        '
        Me.lblMatchGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMatchGroup.Location = New System.Drawing.Point(0, 52)
        Me.lblMatchGroup.Name = "lblMatchGroup"
        Me.lblMatchGroup.Size = New System.Drawing.Size(116, 20)
        Me.lblMatchGroup.TabIndex = 4
        Me.lblMatchGroup.Text = "Match Group:"
        Me.lblMatchGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboFlightGroup
        '
        Me.cboFlightGroup.AutoComplete = False
        Me.cboFlightGroup.DisplayMember = "Text"
        Me.cboFlightGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlightGroup.DropdownWidthAuto = True
        Me.cboFlightGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFlightGroup.Location = New System.Drawing.Point(116, 28)
        Me.cboFlightGroup.Name = "cboFlightGroup"
        Me.cboFlightGroup.Size = New System.Drawing.Size(448, 21)
        Me.cboFlightGroup.Sorted = True
        Me.cboFlightGroup.TabIndex = 3
        Me.cboFlightGroup.Value = Nothing
        Me.cboFlightGroup.ValueMember = "Key"
        '
        'lblFlightGroup
        '
        Me.lblFlightGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFlightGroup.Location = New System.Drawing.Point(0, 28)
        Me.lblFlightGroup.Name = "lblFlightGroup"
        Me.lblFlightGroup.Size = New System.Drawing.Size(116, 20)
        Me.lblFlightGroup.TabIndex = 2
        Me.lblFlightGroup.Text = "Flight Group (Stroke):"
        Me.lblFlightGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboTeamGroup
        '
        Me.cboTeamGroup.AutoComplete = False
        Me.cboTeamGroup.DisplayMember = "Text"
        Me.cboTeamGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTeamGroup.DropdownWidthAuto = True
        Me.cboTeamGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTeamGroup.Location = New System.Drawing.Point(116, 4)
        Me.cboTeamGroup.Name = "cboTeamGroup"
        Me.cboTeamGroup.Size = New System.Drawing.Size(448, 21)
        Me.cboTeamGroup.TabIndex = 1
        Me.cboTeamGroup.Value = Nothing
        Me.cboTeamGroup.ValueMember = "Key"
        '
        'lblTeamGroup
        '
        Me.lblTeamGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTeamGroup.Location = New System.Drawing.Point(0, 4)
        Me.lblTeamGroup.Name = "lblTeamGroup"
        Me.lblTeamGroup.Size = New System.Drawing.Size(116, 20)
        Me.lblTeamGroup.TabIndex = 0
        Me.lblTeamGroup.Text = "Players/Team Group:"
        Me.lblTeamGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboMethod
        '
        Me.cboMethod.AutoComplete = False
        Me.cboMethod.DisplayMember = "Text"
        Me.cboMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMethod.DropdownWidthAuto = True
        Me.cboMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMethod.Location = New System.Drawing.Point(116, 76)
        Me.cboMethod.Name = "cboMethod"
        Me.cboMethod.Size = New System.Drawing.Size(176, 21)
        Me.cboMethod.TabIndex = 7
        Me.cboMethod.Value = Nothing
        Me.cboMethod.ValueMember = "Key"
        '
        'lblMethod
        '
        Me.lblMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMethod.Location = New System.Drawing.Point(0, 76)
        Me.lblMethod.Name = "lblMethod"
        Me.lblMethod.Size = New System.Drawing.Size(116, 20)
        Me.lblMethod.TabIndex = 6
        Me.lblMethod.Text = "Scoring Method:"
        Me.lblMethod.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboTieBreak
        '
        Me.cboTieBreak.AutoComplete = False
        Me.cboTieBreak.DisplayMember = "Text"
        Me.cboTieBreak.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTieBreak.DropdownWidthAuto = True
        Me.cboTieBreak.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTieBreak.Location = New System.Drawing.Point(392, 100)
        Me.cboTieBreak.Name = "cboTieBreak"
        Me.cboTieBreak.Size = New System.Drawing.Size(172, 21)
        Me.cboTieBreak.TabIndex = 13
        Me.cboTieBreak.Value = Nothing
        Me.cboTieBreak.ValueMember = "Key"
        '
        'lblTieBreak
        '
        Me.lblTieBreak.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTieBreak.Location = New System.Drawing.Point(292, 100)
        Me.lblTieBreak.Name = "lblTieBreak"
        Me.lblTieBreak.Size = New System.Drawing.Size(100, 20)
        Me.lblTieBreak.TabIndex = 12
        Me.lblTieBreak.Text = "Tie Break Method:"
        Me.lblTieBreak.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboHCP
        '
        Me.cboHCP.AutoComplete = False
        Me.cboHCP.DisplayMember = "Text"
        Me.cboHCP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHCP.DropdownWidthAuto = True
        Me.cboHCP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboHCP.Location = New System.Drawing.Point(392, 76)
        Me.cboHCP.Name = "cboHCP"
        Me.cboHCP.Size = New System.Drawing.Size(172, 21)
        Me.cboHCP.TabIndex = 9
        Me.cboHCP.Value = Nothing
        Me.cboHCP.ValueMember = "Key"
        '
        'lblHCP
        '
        Me.lblHCP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHCP.Location = New System.Drawing.Point(308, 76)
        Me.lblHCP.Name = "lblHCP"
        Me.lblHCP.Size = New System.Drawing.Size(84, 20)
        Me.lblHCP.TabIndex = 8
        Me.lblHCP.Text = "HDCP Method:"
        Me.lblHCP.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboTypeOfScore
        '
        Me.cboTypeOfScore.AutoComplete = False
        Me.cboTypeOfScore.DisplayMember = "Text"
        Me.cboTypeOfScore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTypeOfScore.DropdownWidthAuto = True
        Me.cboTypeOfScore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTypeOfScore.Location = New System.Drawing.Point(116, 100)
        Me.cboTypeOfScore.Name = "cboTypeOfScore"
        Me.cboTypeOfScore.Size = New System.Drawing.Size(176, 21)
        Me.cboTypeOfScore.TabIndex = 11
        Me.cboTypeOfScore.Value = Nothing
        Me.cboTypeOfScore.ValueMember = "Key"
        '
        'lblTypeOfScore
        '
        Me.lblTypeOfScore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTypeOfScore.Location = New System.Drawing.Point(0, 100)
        Me.lblTypeOfScore.Name = "lblTypeOfScore"
        Me.lblTypeOfScore.Size = New System.Drawing.Size(116, 20)
        Me.lblTypeOfScore.TabIndex = 10
        Me.lblTypeOfScore.Text = "Type of Score:"
        Me.lblTypeOfScore.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlTeamScoring
        '
        Me.pnlTeamScoring.Controls.Add(Me.lblTeamScoring)
        Me.pnlTeamScoring.Controls.Add(Me.tsoprScoring)
        Me.pnlTeamScoring.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTeamScoring.Location = New System.Drawing.Point(0, 216)
        Me.pnlTeamScoring.Name = "pnlTeamScoring"
        Me.pnlTeamScoring.Size = New System.Drawing.Size(566, 148)
        Me.pnlTeamScoring.TabIndex = 1
        '
        'lblTeamScoring
        '
        Me.lblTeamScoring.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTeamScoring.Location = New System.Drawing.Point(0, 0)
        Me.lblTeamScoring.Name = "lblTeamScoring"
        Me.lblTeamScoring.Size = New System.Drawing.Size(116, 23)
        Me.lblTeamScoring.TabIndex = 0
        Me.lblTeamScoring.Text = "Team Scoring:"
        Me.lblTeamScoring.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tsoprScoring
        '
        Me.tsoprScoring.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsoprScoring.Location = New System.Drawing.Point(116, 0)
        Me.tsoprScoring.Name = "tsoprScoring"
        Me.tsoprScoring.Size = New System.Drawing.Size(448, 144)
        Me.tsoprScoring.TabIndex = 1
        Me.tsoprScoring.TeamGroup = Nothing
        '
        'frmTournamentSetup
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(566, 404)
        Me.Controls.Add(Me.pnlTeamScoring)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTournamentSetup"
        Me.Text = "TPP Real Time - Setup Tournament Options"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.pnlTeamScoring, 0)
        Me.pnlTop.ResumeLayout(False)
        Me.grpCut.ResumeLayout(False)
        Me.pnlTeamScoring.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
