<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScoringOptions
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

    Friend WithEvents pnlTeamGroup As System.Windows.Forms.Panel
    Friend WithEvents pnlFlightGroup As System.Windows.Forms.Panel
    Friend WithEvents pnlInfo As System.Windows.Forms.Panel
    Friend WithEvents cboTieBreak As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTieBreak As System.Windows.Forms.Label
    Friend WithEvents cboTypeOfScore As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTypeOfScore As System.Windows.Forms.Label
    Friend WithEvents rssRound As GARMEREX.TPP.UI.ReportSelectionRound
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents lblTeamGroupLabel As System.Windows.Forms.Label
    Friend WithEvents lblFlightGroupLabel As System.Windows.Forms.Label
    Friend WithEvents lblTeamGroup As System.Windows.Forms.Label
    Friend WithEvents lblFlightGroup As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlTeamGroup = New System.Windows.Forms.Panel
        Me.lblTeamGroup = New System.Windows.Forms.Label
        Me.lblTeamGroupLabel = New System.Windows.Forms.Label
        Me.pnlFlightGroup = New System.Windows.Forms.Panel
        Me.lblFlightGroup = New System.Windows.Forms.Label
        Me.lblFlightGroupLabel = New System.Windows.Forms.Label
        Me.pnlInfo = New System.Windows.Forms.Panel
        Me.cboTieBreak = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTieBreak = New System.Windows.Forms.Label
        Me.cboTypeOfScore = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTypeOfScore = New System.Windows.Forms.Label
        Me.rssRound = New GARMEREX.TPP.UI.ReportSelectionRound
        Me.lblRound = New System.Windows.Forms.Label
        Me.pnlTeamGroup.SuspendLayout()
        Me.pnlFlightGroup.SuspendLayout()
        Me.pnlInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(210, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 286)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(404, 36)
        Me.pnlButtons.TabIndex = 3
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(137, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlTeamGroup
        '
        Me.pnlTeamGroup.Controls.Add(Me.lblTeamGroup)
        Me.pnlTeamGroup.Controls.Add(Me.lblTeamGroupLabel)
        Me.pnlTeamGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTeamGroup.Location = New System.Drawing.Point(0, 0)
        Me.pnlTeamGroup.Name = "pnlTeamGroup"
        Me.pnlTeamGroup.Size = New System.Drawing.Size(404, 28)
        Me.pnlTeamGroup.TabIndex = 0
        '
        'lblTeamGroup
        '
        Me.lblTeamGroup.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTeamGroup.Location = New System.Drawing.Point(100, 4)
        Me.lblTeamGroup.Name = "lblTeamGroup"
        Me.lblTeamGroup.Size = New System.Drawing.Size(300, 20)
        Me.lblTeamGroup.TabIndex = 1
        '
        'lblTeamGroupLabel
        '
        Me.lblTeamGroupLabel.Location = New System.Drawing.Point(0, 4)
        Me.lblTeamGroupLabel.Name = "lblTeamGroupLabel"
        Me.lblTeamGroupLabel.Size = New System.Drawing.Size(100, 20)
        Me.lblTeamGroupLabel.TabIndex = 0
        Me.lblTeamGroupLabel.Text = "Team Group:"
        Me.lblTeamGroupLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlFlightGroup
        '
        Me.pnlFlightGroup.Controls.Add(Me.lblFlightGroup)
        Me.pnlFlightGroup.Controls.Add(Me.lblFlightGroupLabel)
        Me.pnlFlightGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFlightGroup.Location = New System.Drawing.Point(0, 28)
        Me.pnlFlightGroup.Name = "pnlFlightGroup"
        Me.pnlFlightGroup.Size = New System.Drawing.Size(404, 28)
        Me.pnlFlightGroup.TabIndex = 1
        '
        'lblFlightGroup
        '
        Me.lblFlightGroup.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFlightGroup.Location = New System.Drawing.Point(100, 4)
        Me.lblFlightGroup.Name = "lblFlightGroup"
        Me.lblFlightGroup.Size = New System.Drawing.Size(300, 20)
        Me.lblFlightGroup.TabIndex = 2
        '
        'lblFlightGroupLabel
        '
        Me.lblFlightGroupLabel.Location = New System.Drawing.Point(0, 4)
        Me.lblFlightGroupLabel.Name = "lblFlightGroupLabel"
        Me.lblFlightGroupLabel.Size = New System.Drawing.Size(100, 20)
        Me.lblFlightGroupLabel.TabIndex = 0
        Me.lblFlightGroupLabel.Text = "Flight Group:"
        Me.lblFlightGroupLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlInfo
        '
        Me.pnlInfo.Controls.Add(Me.cboTieBreak)
        Me.pnlInfo.Controls.Add(Me.lblTieBreak)
        Me.pnlInfo.Controls.Add(Me.cboTypeOfScore)
        Me.pnlInfo.Controls.Add(Me.lblTypeOfScore)
        Me.pnlInfo.Controls.Add(Me.rssRound)
        Me.pnlInfo.Controls.Add(Me.lblRound)
        Me.pnlInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInfo.Location = New System.Drawing.Point(0, 56)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Size = New System.Drawing.Size(404, 230)
        Me.pnlInfo.TabIndex = 2
        '
        'cboTieBreak
        '
        Me.cboTieBreak.AutoComplete = False
        Me.cboTieBreak.DisplayMember = "Text"
        Me.cboTieBreak.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTieBreak.DropdownWidthAuto = True
        Me.cboTieBreak.Location = New System.Drawing.Point(100, 200)
        Me.cboTieBreak.Name = "cboTieBreak"
        Me.cboTieBreak.Size = New System.Drawing.Size(300, 21)
        Me.cboTieBreak.TabIndex = 7
        Me.cboTieBreak.Value = Nothing
        Me.cboTieBreak.ValueMember = "Key"
        '
        'lblTieBreak
        '
        Me.lblTieBreak.Location = New System.Drawing.Point(0, 200)
        Me.lblTieBreak.Name = "lblTieBreak"
        Me.lblTieBreak.Size = New System.Drawing.Size(100, 20)
        Me.lblTieBreak.TabIndex = 6
        Me.lblTieBreak.Text = "Tie Break Method:"
        Me.lblTieBreak.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboTypeOfScore
        '
        Me.cboTypeOfScore.AutoComplete = False
        Me.cboTypeOfScore.DisplayMember = "Text"
        Me.cboTypeOfScore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTypeOfScore.DropdownWidthAuto = True
        Me.cboTypeOfScore.Location = New System.Drawing.Point(100, 176)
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
        Me.lblTypeOfScore.Size = New System.Drawing.Size(100, 20)
        Me.lblTypeOfScore.TabIndex = 2
        Me.lblTypeOfScore.Text = "Type of Score:"
        Me.lblTypeOfScore.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'rssRound
        '
        Me.rssRound.Location = New System.Drawing.Point(100, 0)
        Me.rssRound.Name = "rssRound"
        Me.rssRound.Size = New System.Drawing.Size(300, 172)
        Me.rssRound.TabIndex = 1
        '
        'lblRound
        '
        Me.lblRound.Location = New System.Drawing.Point(0, 4)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(100, 20)
        Me.lblRound.TabIndex = 0
        Me.lblRound.Text = "Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmScoringOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(404, 322)
        Me.Controls.Add(Me.pnlInfo)
        Me.Controls.Add(Me.pnlFlightGroup)
        Me.Controls.Add(Me.pnlTeamGroup)
        Me.Name = "frmGroupScoring"
        Me.Text = "Select Scoring Rounds"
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
