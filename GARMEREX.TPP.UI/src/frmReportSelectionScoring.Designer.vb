<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportSelectionScoring
    Inherits frmReportSelectionDynamic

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

    Friend WithEvents pnlTeamGroup As System.Windows.Forms.Panel
    Friend WithEvents pnlFlightGroup As System.Windows.Forms.Panel
    Friend WithEvents cboFlightGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblFlightGroup As System.Windows.Forms.Label
    Friend WithEvents pnlInfo As System.Windows.Forms.Panel
    Friend WithEvents lblTop As System.Windows.Forms.Label
    Friend WithEvents txtLeaderboard As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents cboLeaderboard As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblLeaderboard As System.Windows.Forms.Label
    Friend WithEvents cboTieBreak As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTieBreak As System.Windows.Forms.Label
    Friend WithEvents cboHCP As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblHCP As System.Windows.Forms.Label
    Friend WithEvents cboTypeOfScore As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTypeOfScore As System.Windows.Forms.Label
    Friend WithEvents rssRound As GARMEREX.TPP.UI.ReportSelectionRound
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents cboTeamGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTeamGroup As System.Windows.Forms.Label
    Friend WithEvents chkIncludeStatus As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTeamGroup = New System.Windows.Forms.Panel
        Me.cboTeamGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTeamGroup = New System.Windows.Forms.Label
        Me.pnlFlightGroup = New System.Windows.Forms.Panel
        Me.cboFlightGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblFlightGroup = New System.Windows.Forms.Label
        Me.pnlInfo = New System.Windows.Forms.Panel
        Me.lblTop = New System.Windows.Forms.Label
        Me.txtLeaderboard = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.cboLeaderboard = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblLeaderboard = New System.Windows.Forms.Label
        Me.cboTieBreak = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTieBreak = New System.Windows.Forms.Label
        Me.cboHCP = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblHCP = New System.Windows.Forms.Label
        Me.cboTypeOfScore = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTypeOfScore = New System.Windows.Forms.Label
        Me.rssRound = New GARMEREX.TPP.UI.ReportSelectionRound
        Me.lblRound = New System.Windows.Forms.Label
        Me.chkIncludeStatus = New System.Windows.Forms.CheckBox
        Me.pnlTeamGroup.SuspendLayout()
        Me.pnlFlightGroup.SuspendLayout()
        Me.pnlInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(222, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 348)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(430, 36)
        Me.pnlButtons.TabIndex = 3
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(149, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlTeamGroup
        '
        Me.pnlTeamGroup.Controls.Add(Me.cboTeamGroup)
        Me.pnlTeamGroup.Controls.Add(Me.lblTeamGroup)
        Me.pnlTeamGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTeamGroup.Location = New System.Drawing.Point(0, 0)
        Me.pnlTeamGroup.Name = "pnlTeamGroup"
        Me.pnlTeamGroup.Size = New System.Drawing.Size(430, 28)
        Me.pnlTeamGroup.TabIndex = 0
        '
        'cboTeamGroup
        '
        Me.cboTeamGroup.AutoComplete = False
        Me.cboTeamGroup.DisplayMember = "Text"
        Me.cboTeamGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTeamGroup.DropdownWidthAuto = True
        Me.cboTeamGroup.Location = New System.Drawing.Point(124, 4)
        Me.cboTeamGroup.Name = "cboTeamGroup"
        Me.cboTeamGroup.Size = New System.Drawing.Size(300, 21)
        Me.cboTeamGroup.Sorted = True
        Me.cboTeamGroup.TabIndex = 1
        Me.cboTeamGroup.Value = Nothing
        Me.cboTeamGroup.ValueMember = "Key"
        '
        'lblTeamGroup
        '
        Me.lblTeamGroup.Location = New System.Drawing.Point(0, 4)
        Me.lblTeamGroup.Name = "lblTeamGroup"
        Me.lblTeamGroup.Size = New System.Drawing.Size(120, 20)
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
        Me.pnlFlightGroup.Size = New System.Drawing.Size(430, 28)
        Me.pnlFlightGroup.TabIndex = 1
        '
        'cboFlightGroup
        '
        Me.cboFlightGroup.AutoComplete = False
        Me.cboFlightGroup.DisplayMember = "Text"
        Me.cboFlightGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlightGroup.DropdownWidthAuto = True
        Me.cboFlightGroup.Location = New System.Drawing.Point(124, 4)
        Me.cboFlightGroup.Name = "cboFlightGroup"
        Me.cboFlightGroup.Size = New System.Drawing.Size(300, 21)
        Me.cboFlightGroup.Sorted = True
        Me.cboFlightGroup.TabIndex = 1
        Me.cboFlightGroup.Value = Nothing
        Me.cboFlightGroup.ValueMember = "Key"
        '
        'lblFlightGroup
        '
        Me.lblFlightGroup.Location = New System.Drawing.Point(0, 4)
        Me.lblFlightGroup.Name = "lblFlightGroup"
        Me.lblFlightGroup.Size = New System.Drawing.Size(120, 20)
        Me.lblFlightGroup.TabIndex = 0
        Me.lblFlightGroup.Text = "Flight Group:"
        Me.lblFlightGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlInfo
        '
        Me.pnlInfo.Controls.Add(Me.chkIncludeStatus)
        Me.pnlInfo.Controls.Add(Me.lblTop)
        Me.pnlInfo.Controls.Add(Me.txtLeaderboard)
        Me.pnlInfo.Controls.Add(Me.cboLeaderboard)
        Me.pnlInfo.Controls.Add(Me.lblLeaderboard)
        Me.pnlInfo.Controls.Add(Me.cboTieBreak)
        Me.pnlInfo.Controls.Add(Me.lblTieBreak)
        Me.pnlInfo.Controls.Add(Me.cboHCP)
        Me.pnlInfo.Controls.Add(Me.lblHCP)
        Me.pnlInfo.Controls.Add(Me.cboTypeOfScore)
        Me.pnlInfo.Controls.Add(Me.lblTypeOfScore)
        Me.pnlInfo.Controls.Add(Me.rssRound)
        Me.pnlInfo.Controls.Add(Me.lblRound)
        Me.pnlInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInfo.Location = New System.Drawing.Point(0, 56)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Size = New System.Drawing.Size(430, 292)
        Me.pnlInfo.TabIndex = 2
        '
        'lblTop
        '
        Me.lblTop.Location = New System.Drawing.Point(344, 248)
        Me.lblTop.Name = "lblTop"
        Me.lblTop.Size = New System.Drawing.Size(28, 20)
        Me.lblTop.TabIndex = 33
        Me.lblTop.Text = "Top:"
        Me.lblTop.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtLeaderboard
        '
        Me.txtLeaderboard.AllowDecimal = False
        Me.txtLeaderboard.AllowNegative = False
        Me.txtLeaderboard.Format = Nothing
        Me.txtLeaderboard.Location = New System.Drawing.Point(372, 248)
        Me.txtLeaderboard.Name = "txtLeaderboard"
        Me.txtLeaderboard.Size = New System.Drawing.Size(52, 20)
        Me.txtLeaderboard.TabIndex = 34
        Me.txtLeaderboard.Text = ""
        '
        'cboLeaderboard
        '
        Me.cboLeaderboard.AutoComplete = False
        Me.cboLeaderboard.DisplayMember = "Text"
        Me.cboLeaderboard.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLeaderboard.DropdownWidthAuto = True
        Me.cboLeaderboard.Location = New System.Drawing.Point(124, 248)
        Me.cboLeaderboard.Name = "cboLeaderboard"
        Me.cboLeaderboard.Size = New System.Drawing.Size(220, 21)
        Me.cboLeaderboard.TabIndex = 32
        Me.cboLeaderboard.Value = Nothing
        Me.cboLeaderboard.ValueMember = "Key"
        '
        'lblLeaderboard
        '
        Me.lblLeaderboard.Location = New System.Drawing.Point(0, 248)
        Me.lblLeaderboard.Name = "lblLeaderboard"
        Me.lblLeaderboard.Size = New System.Drawing.Size(120, 20)
        Me.lblLeaderboard.TabIndex = 31
        Me.lblLeaderboard.Text = "Leaderboard Options:"
        Me.lblLeaderboard.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboTieBreak
        '
        Me.cboTieBreak.AutoComplete = False
        Me.cboTieBreak.DisplayMember = "Text"
        Me.cboTieBreak.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTieBreak.DropdownWidthAuto = True
        Me.cboTieBreak.Location = New System.Drawing.Point(124, 224)
        Me.cboTieBreak.Name = "cboTieBreak"
        Me.cboTieBreak.Size = New System.Drawing.Size(300, 21)
        Me.cboTieBreak.TabIndex = 7
        Me.cboTieBreak.Value = Nothing
        Me.cboTieBreak.ValueMember = "Key"
        '
        'lblTieBreak
        '
        Me.lblTieBreak.Location = New System.Drawing.Point(0, 224)
        Me.lblTieBreak.Name = "lblTieBreak"
        Me.lblTieBreak.Size = New System.Drawing.Size(120, 20)
        Me.lblTieBreak.TabIndex = 6
        Me.lblTieBreak.Text = "Tie Break Method:"
        Me.lblTieBreak.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboHCP
        '
        Me.cboHCP.AutoComplete = False
        Me.cboHCP.DisplayMember = "Text"
        Me.cboHCP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHCP.DropdownWidthAuto = True
        Me.cboHCP.Location = New System.Drawing.Point(124, 200)
        Me.cboHCP.Name = "cboHCP"
        Me.cboHCP.Size = New System.Drawing.Size(300, 21)
        Me.cboHCP.TabIndex = 5
        Me.cboHCP.Value = Nothing
        Me.cboHCP.ValueMember = "Key"
        '
        'lblHCP
        '
        Me.lblHCP.Location = New System.Drawing.Point(0, 200)
        Me.lblHCP.Name = "lblHCP"
        Me.lblHCP.Size = New System.Drawing.Size(120, 20)
        Me.lblHCP.TabIndex = 4
        Me.lblHCP.Text = "Handicapping System:"
        Me.lblHCP.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboTypeOfScore
        '
        Me.cboTypeOfScore.AutoComplete = False
        Me.cboTypeOfScore.DisplayMember = "Text"
        Me.cboTypeOfScore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTypeOfScore.DropdownWidthAuto = True
        Me.cboTypeOfScore.Location = New System.Drawing.Point(124, 176)
        Me.cboTypeOfScore.Name = "cboTypeOfScore"
        Me.cboTypeOfScore.Size = New System.Drawing.Size(300, 21)
        Me.cboTypeOfScore.TabIndex = 3
        Me.cboTypeOfScore.Value = Nothing
        Me.cboTypeOfScore.ValueMember = "Key"
        '
        'lblTypeOfScore
        '
        Me.lblTypeOfScore.Location = New System.Drawing.Point(0, 176)
        Me.lblTypeOfScore.Name = "lblTypeOfScore"
        Me.lblTypeOfScore.Size = New System.Drawing.Size(120, 20)
        Me.lblTypeOfScore.TabIndex = 2
        Me.lblTypeOfScore.Text = "Type of Score:"
        Me.lblTypeOfScore.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'rssRound
        '
        Me.rssRound.Location = New System.Drawing.Point(124, 0)
        Me.rssRound.Name = "rssRound"
        Me.rssRound.Size = New System.Drawing.Size(300, 172)
        Me.rssRound.TabIndex = 1
        '
        'lblRound
        '
        Me.lblRound.Location = New System.Drawing.Point(0, 4)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(120, 20)
        Me.lblRound.TabIndex = 0
        Me.lblRound.Text = "Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkIncludeStatus
        '
        Me.chkIncludeStatus.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIncludeStatus.Location = New System.Drawing.Point(4, 272)
        Me.chkIncludeStatus.Name = "chkIncludeStatus"
        Me.chkIncludeStatus.Size = New System.Drawing.Size(420, 16)
        Me.chkIncludeStatus.TabIndex = 35
        Me.chkIncludeStatus.Text = "Include Players/Teams that did not participate in the last round selected above:"
        Me.chkIncludeStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmReportSelectionScoring
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(430, 384)
        Me.Controls.Add(Me.pnlInfo)
        Me.Controls.Add(Me.pnlFlightGroup)
        Me.Controls.Add(Me.pnlTeamGroup)
        Me.Name = "frmReportSelectionScoring"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlTeamGroup, 0)
        Me.Controls.SetChildIndex(Me.pnlFlightGroup, 0)
        Me.Controls.SetChildIndex(Me.pnlInfo, 0)
        Me.pnlTeamGroup.ResumeLayout(False)
        Me.pnlFlightGroup.ResumeLayout(False)
        Me.pnlInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
