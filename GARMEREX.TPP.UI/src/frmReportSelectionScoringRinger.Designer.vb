<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportSelectionScoringRinger
   Inherits GARMEREX.TPP.UI.frmReportSelectionDynamic

   'Form overrides dispose to clean up the component list.
   Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing Then
         If Not (components Is Nothing) Then
            components.Dispose()
         End If
      End If
      MyBase.Dispose(disposing)
   End Sub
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
   Friend WithEvents cboSide As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
   Friend WithEvents cboScoring As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
   Friend WithEvents rssRound As GARMEREX.TPP.UI.ReportSelectionRound
   Friend WithEvents lblRound As System.Windows.Forms.Label
   Friend WithEvents lblSide As System.Windows.Forms.Label
   Friend WithEvents lblScoring As System.Windows.Forms.Label
   Friend WithEvents lblBalls As System.Windows.Forms.Label
   Friend WithEvents txtBalls As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   'NOTE: The following procedure is required by the Windows Form Designer
   'It can be modified using the Windows Form Designer.  
   'Do not modify it using the code editor.
   <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
      Me.pnlFlightGroup = New System.Windows.Forms.Panel
      Me.cboFlightGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
      Me.lblFlightGroup = New System.Windows.Forms.Label
      Me.pnlInfo = New System.Windows.Forms.Panel
      Me.lblBalls = New System.Windows.Forms.Label
      Me.txtBalls = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
      Me.lblTop = New System.Windows.Forms.Label
      Me.txtLeaderboard = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
      Me.cboLeaderboard = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
      Me.lblLeaderboard = New System.Windows.Forms.Label
      Me.cboTieBreak = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
      Me.lblTieBreak = New System.Windows.Forms.Label
      Me.cboSide = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
      Me.lblSide = New System.Windows.Forms.Label
      Me.cboScoring = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
      Me.lblScoring = New System.Windows.Forms.Label
      Me.rssRound = New GARMEREX.TPP.UI.ReportSelectionRound
      Me.lblRound = New System.Windows.Forms.Label
      Me.pnlFlightGroup.SuspendLayout()
      Me.pnlInfo.SuspendLayout()
      Me.SuspendLayout()
      '
      'cmdOK
      '
      Me.cmdOK.Location = New System.Drawing.Point(149, 4)
      Me.cmdOK.Name = "cmdOK"
      '
      'pnlButtons
      '
      Me.pnlButtons.DockPadding.Top = 4
      Me.pnlButtons.Location = New System.Drawing.Point(0, 300)
      Me.pnlButtons.Name = "pnlButtons"
      Me.pnlButtons.Size = New System.Drawing.Size(430, 36)
      Me.pnlButtons.TabIndex = 3
      '
      'cmdCancel
      '
      Me.cmdCancel.Location = New System.Drawing.Point(222, 4)
      Me.cmdCancel.Name = "cmdCancel"
      '
      'pnlFlightGroup
      '
      Me.pnlFlightGroup.Controls.Add(Me.cboFlightGroup)
      Me.pnlFlightGroup.Controls.Add(Me.lblFlightGroup)
      Me.pnlFlightGroup.Dock = System.Windows.Forms.DockStyle.Top
      Me.pnlFlightGroup.Location = New System.Drawing.Point(0, 0)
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
      Me.pnlInfo.Controls.Add(Me.lblBalls)
      Me.pnlInfo.Controls.Add(Me.txtBalls)
      Me.pnlInfo.Controls.Add(Me.lblTop)
      Me.pnlInfo.Controls.Add(Me.txtLeaderboard)
      Me.pnlInfo.Controls.Add(Me.cboLeaderboard)
      Me.pnlInfo.Controls.Add(Me.lblLeaderboard)
      Me.pnlInfo.Controls.Add(Me.cboTieBreak)
      Me.pnlInfo.Controls.Add(Me.lblTieBreak)
      Me.pnlInfo.Controls.Add(Me.cboSide)
      Me.pnlInfo.Controls.Add(Me.lblSide)
      Me.pnlInfo.Controls.Add(Me.cboScoring)
      Me.pnlInfo.Controls.Add(Me.lblScoring)
      Me.pnlInfo.Controls.Add(Me.rssRound)
      Me.pnlInfo.Controls.Add(Me.lblRound)
      Me.pnlInfo.Dock = System.Windows.Forms.DockStyle.Fill
      Me.pnlInfo.Location = New System.Drawing.Point(0, 28)
      Me.pnlInfo.Name = "pnlInfo"
      Me.pnlInfo.Size = New System.Drawing.Size(430, 272)
      Me.pnlInfo.TabIndex = 2
      '
      'lblBalls
      '
      Me.lblBalls.Location = New System.Drawing.Point(336, 176)
      Me.lblBalls.Name = "lblBalls"
      Me.lblBalls.Size = New System.Drawing.Size(36, 20)
      Me.lblBalls.TabIndex = 4
      Me.lblBalls.Text = "Balls:"
      Me.lblBalls.TextAlign = System.Drawing.ContentAlignment.TopRight
      '
      'txtBalls
      '
      Me.txtBalls.AllowDecimal = False
      Me.txtBalls.AllowNegative = False
      Me.txtBalls.AllowSelectAll = True
      Me.txtBalls.Format = Nothing
      Me.txtBalls.Location = New System.Drawing.Point(372, 176)
      Me.txtBalls.Name = "txtBalls"
      Me.txtBalls.Size = New System.Drawing.Size(52, 20)
      Me.txtBalls.TabIndex = 5
      Me.txtBalls.Text = ""
      '
      'lblTop
      '
      Me.lblTop.Location = New System.Drawing.Point(344, 248)
      Me.lblTop.Name = "lblTop"
      Me.lblTop.Size = New System.Drawing.Size(28, 20)
      Me.lblTop.TabIndex = 12
      Me.lblTop.Text = "Top:"
      Me.lblTop.TextAlign = System.Drawing.ContentAlignment.TopRight
      '
      'txtLeaderboard
      '
      Me.txtLeaderboard.AllowDecimal = False
      Me.txtLeaderboard.AllowNegative = False
      Me.txtLeaderboard.AllowSelectAll = True
      Me.txtLeaderboard.Format = Nothing
      Me.txtLeaderboard.Location = New System.Drawing.Point(372, 248)
      Me.txtLeaderboard.Name = "txtLeaderboard"
      Me.txtLeaderboard.Size = New System.Drawing.Size(52, 20)
      Me.txtLeaderboard.TabIndex = 13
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
      Me.cboLeaderboard.Size = New System.Drawing.Size(212, 21)
      Me.cboLeaderboard.TabIndex = 11
      Me.cboLeaderboard.Value = Nothing
      Me.cboLeaderboard.ValueMember = "Key"
      '
      'lblLeaderboard
      '
      Me.lblLeaderboard.Location = New System.Drawing.Point(0, 248)
      Me.lblLeaderboard.Name = "lblLeaderboard"
      Me.lblLeaderboard.Size = New System.Drawing.Size(120, 20)
      Me.lblLeaderboard.TabIndex = 10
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
      Me.cboTieBreak.TabIndex = 9
      Me.cboTieBreak.Value = Nothing
      Me.cboTieBreak.ValueMember = "Key"
      '
      'lblTieBreak
      '
      Me.lblTieBreak.Location = New System.Drawing.Point(0, 224)
      Me.lblTieBreak.Name = "lblTieBreak"
      Me.lblTieBreak.Size = New System.Drawing.Size(120, 20)
      Me.lblTieBreak.TabIndex = 8
      Me.lblTieBreak.Text = "Tie Break Method:"
      Me.lblTieBreak.TextAlign = System.Drawing.ContentAlignment.TopRight
      '
      'cboSide
      '
      Me.cboSide.AutoComplete = False
      Me.cboSide.DisplayMember = "Text"
      Me.cboSide.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
      Me.cboSide.DropdownWidthAuto = True
      Me.cboSide.Location = New System.Drawing.Point(124, 200)
      Me.cboSide.Name = "cboSide"
      Me.cboSide.Size = New System.Drawing.Size(300, 21)
      Me.cboSide.TabIndex = 7
      Me.cboSide.Value = Nothing
      Me.cboSide.ValueMember = "Key"
      '
      'lblSide
      '
      Me.lblSide.Location = New System.Drawing.Point(0, 200)
      Me.lblSide.Name = "lblSide"
      Me.lblSide.Size = New System.Drawing.Size(120, 20)
      Me.lblSide.TabIndex = 6
      Me.lblSide.Text = "Side:"
      Me.lblSide.TextAlign = System.Drawing.ContentAlignment.TopRight
      '
      'cboScoring
      '
      Me.cboScoring.AutoComplete = False
      Me.cboScoring.DisplayMember = "Text"
      Me.cboScoring.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
      Me.cboScoring.DropdownWidthAuto = True
      Me.cboScoring.Location = New System.Drawing.Point(124, 176)
      Me.cboScoring.Name = "cboScoring"
      Me.cboScoring.Size = New System.Drawing.Size(212, 21)
      Me.cboScoring.TabIndex = 3
      Me.cboScoring.Value = Nothing
      Me.cboScoring.ValueMember = "Key"
      '
      'lblScoring
      '
      Me.lblScoring.Location = New System.Drawing.Point(0, 176)
      Me.lblScoring.Name = "lblScoring"
      Me.lblScoring.Size = New System.Drawing.Size(120, 20)
      Me.lblScoring.TabIndex = 2
      Me.lblScoring.Text = "Scoring Method:"
      Me.lblScoring.TextAlign = System.Drawing.ContentAlignment.TopRight
      '
      'rssRound
      '
      Me.rssRound.InClause = ""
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
      'frmReportSelectionScoringRinger
      '
      Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
      Me.ClientSize = New System.Drawing.Size(430, 336)
      Me.Controls.Add(Me.pnlInfo)
      Me.Controls.Add(Me.pnlFlightGroup)
      Me.Name = "frmReportSelectionScoringRinger"
      Me.Controls.SetChildIndex(Me.pnlButtons, 0)
      Me.Controls.SetChildIndex(Me.pnlFlightGroup, 0)
      Me.Controls.SetChildIndex(Me.pnlInfo, 0)
      Me.pnlFlightGroup.ResumeLayout(False)
      Me.pnlInfo.ResumeLayout(False)
      Me.ResumeLayout(False)

   End Sub

End Class
