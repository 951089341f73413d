Partial Class frmScoreEntryMethod
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.chkUsePro = New System.Windows.Forms.CheckBox
        Me.cboTeamMethod = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboOrder = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboMethod = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboHandicap = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTeamMethod = New System.Windows.Forms.Label
        Me.lblScoreEntryMethod = New System.Windows.Forms.Label
        Me.lblRound = New System.Windows.Forms.Label
        Me.lblHandicap = New System.Windows.Forms.Label
        Me.lblTeamGroup = New System.Windows.Forms.Label
        Me.cboFlightGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblScoreEntryOrder = New System.Windows.Forms.Label
        Me.cboTeamGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblFlightGroup = New System.Windows.Forms.Label
        Me.cboBalls = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblBalls = New System.Windows.Forms.Label
        Me.cboScoreType = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblScoreType = New System.Windows.Forms.Label
        Me.cboRound = New GARMEREX.TPP.UI.ctlComboboxRound
        Me.chkTeamNet = New System.Windows.Forms.CheckBox
        Me.chkIncludeUnteamedPlayers = New System.Windows.Forms.CheckBox
        Me.chkInactive = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(164, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(91, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 268)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(314, 36)
        '
        'chkUsePro
        '
        Me.chkUsePro.BackColor = System.Drawing.SystemColors.Control
        Me.chkUsePro.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkUsePro.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUsePro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkUsePro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUsePro.Location = New System.Drawing.Point(32, 220)
        Me.chkUsePro.Name = "chkUsePro"
        Me.chkUsePro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUsePro.Size = New System.Drawing.Size(118, 17)
        Me.chkUsePro.TabIndex = 18
        Me.chkUsePro.Text = "Always Count Pro:"
        '
        'cboTeamMethod
        '
        Me.cboTeamMethod.AutoComplete = False
        Me.cboTeamMethod.BackColor = System.Drawing.SystemColors.Window
        Me.cboTeamMethod.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboTeamMethod.DisplayMember = "Text"
        Me.cboTeamMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTeamMethod.DropdownWidthAuto = True
        Me.cboTeamMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboTeamMethod.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboTeamMethod.Location = New System.Drawing.Point(136, 148)
        Me.cboTeamMethod.Name = "cboTeamMethod"
        Me.cboTeamMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboTeamMethod.Size = New System.Drawing.Size(173, 21)
        Me.cboTeamMethod.TabIndex = 13
        Me.cboTeamMethod.Value = Nothing
        Me.cboTeamMethod.ValueMember = "Key"
        '
        'cboOrder
        '
        Me.cboOrder.AutoComplete = False
        Me.cboOrder.BackColor = System.Drawing.SystemColors.Window
        Me.cboOrder.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboOrder.DisplayMember = "Text"
        Me.cboOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOrder.DropdownWidthAuto = True
        Me.cboOrder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboOrder.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboOrder.Location = New System.Drawing.Point(136, 100)
        Me.cboOrder.Name = "cboOrder"
        Me.cboOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboOrder.Size = New System.Drawing.Size(173, 21)
        Me.cboOrder.TabIndex = 9
        Me.cboOrder.Value = Nothing
        Me.cboOrder.ValueMember = "Key"
        '
        'cboMethod
        '
        Me.cboMethod.AutoComplete = False
        Me.cboMethod.BackColor = System.Drawing.SystemColors.Window
        Me.cboMethod.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboMethod.DisplayMember = "Text"
        Me.cboMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMethod.DropdownWidthAuto = True
        Me.cboMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboMethod.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboMethod.Location = New System.Drawing.Point(136, 76)
        Me.cboMethod.Name = "cboMethod"
        Me.cboMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboMethod.Size = New System.Drawing.Size(173, 21)
        Me.cboMethod.TabIndex = 7
        Me.cboMethod.Value = Nothing
        Me.cboMethod.ValueMember = "Key"
        '
        'cboHandicap
        '
        Me.cboHandicap.AutoComplete = False
        Me.cboHandicap.BackColor = System.Drawing.SystemColors.Window
        Me.cboHandicap.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboHandicap.DisplayMember = "Text"
        Me.cboHandicap.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHandicap.DropdownWidthAuto = True
        Me.cboHandicap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboHandicap.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboHandicap.Location = New System.Drawing.Point(136, 28)
        Me.cboHandicap.Name = "cboHandicap"
        Me.cboHandicap.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboHandicap.Size = New System.Drawing.Size(173, 21)
        Me.cboHandicap.TabIndex = 3
        Me.cboHandicap.Value = Nothing
        Me.cboHandicap.ValueMember = "Key"
        '
        'lblTeamMethod
        '
        Me.lblTeamMethod.BackColor = System.Drawing.SystemColors.Control
        Me.lblTeamMethod.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTeamMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblTeamMethod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTeamMethod.Location = New System.Drawing.Point(4, 148)
        Me.lblTeamMethod.Name = "lblTeamMethod"
        Me.lblTeamMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTeamMethod.Size = New System.Drawing.Size(128, 20)
        Me.lblTeamMethod.TabIndex = 12
        Me.lblTeamMethod.Text = "Team Scoring Method:"
        Me.lblTeamMethod.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblScoreEntryMethod
        '
        Me.lblScoreEntryMethod.BackColor = System.Drawing.SystemColors.Control
        Me.lblScoreEntryMethod.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblScoreEntryMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblScoreEntryMethod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblScoreEntryMethod.Location = New System.Drawing.Point(4, 76)
        Me.lblScoreEntryMethod.Name = "lblScoreEntryMethod"
        Me.lblScoreEntryMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblScoreEntryMethod.Size = New System.Drawing.Size(128, 20)
        Me.lblScoreEntryMethod.TabIndex = 6
        Me.lblScoreEntryMethod.Text = "Score Entry Method:"
        Me.lblScoreEntryMethod.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRound
        '
        Me.lblRound.BackColor = System.Drawing.SystemColors.Control
        Me.lblRound.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblRound.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRound.Location = New System.Drawing.Point(4, 4)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRound.Size = New System.Drawing.Size(128, 20)
        Me.lblRound.TabIndex = 0
        Me.lblRound.Text = "Enter Scores for Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblHandicap
        '
        Me.lblHandicap.BackColor = System.Drawing.SystemColors.Control
        Me.lblHandicap.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHandicap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblHandicap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHandicap.Location = New System.Drawing.Point(4, 28)
        Me.lblHandicap.Name = "lblHandicap"
        Me.lblHandicap.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHandicap.Size = New System.Drawing.Size(128, 20)
        Me.lblHandicap.TabIndex = 2
        Me.lblHandicap.Text = "Handicaping System:"
        Me.lblHandicap.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTeamGroup
        '
        Me.lblTeamGroup.BackColor = System.Drawing.SystemColors.Control
        Me.lblTeamGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTeamGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblTeamGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTeamGroup.Location = New System.Drawing.Point(4, 124)
        Me.lblTeamGroup.Name = "lblTeamGroup"
        Me.lblTeamGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTeamGroup.Size = New System.Drawing.Size(128, 20)
        Me.lblTeamGroup.TabIndex = 10
        Me.lblTeamGroup.Text = "Team Group:"
        Me.lblTeamGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboFlightGroup
        '
        Me.cboFlightGroup.AutoComplete = False
        Me.cboFlightGroup.BackColor = System.Drawing.SystemColors.Window
        Me.cboFlightGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboFlightGroup.DisplayMember = "Text"
        Me.cboFlightGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlightGroup.DropdownWidthAuto = True
        Me.cboFlightGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboFlightGroup.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboFlightGroup.Location = New System.Drawing.Point(136, 196)
        Me.cboFlightGroup.Name = "cboFlightGroup"
        Me.cboFlightGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboFlightGroup.Size = New System.Drawing.Size(173, 21)
        Me.cboFlightGroup.TabIndex = 17
        Me.cboFlightGroup.Value = Nothing
        Me.cboFlightGroup.ValueMember = "Key"
        '
        'lblScoreEntryOrder
        '
        Me.lblScoreEntryOrder.BackColor = System.Drawing.SystemColors.Control
        Me.lblScoreEntryOrder.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblScoreEntryOrder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblScoreEntryOrder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblScoreEntryOrder.Location = New System.Drawing.Point(4, 100)
        Me.lblScoreEntryOrder.Name = "lblScoreEntryOrder"
        Me.lblScoreEntryOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblScoreEntryOrder.Size = New System.Drawing.Size(128, 20)
        Me.lblScoreEntryOrder.TabIndex = 8
        Me.lblScoreEntryOrder.Text = "Score Entry List Order:"
        Me.lblScoreEntryOrder.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboTeamGroup
        '
        Me.cboTeamGroup.AutoComplete = False
        Me.cboTeamGroup.BackColor = System.Drawing.SystemColors.Window
        Me.cboTeamGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboTeamGroup.DisplayMember = "Text"
        Me.cboTeamGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTeamGroup.DropdownWidthAuto = True
        Me.cboTeamGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboTeamGroup.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboTeamGroup.Location = New System.Drawing.Point(136, 124)
        Me.cboTeamGroup.Name = "cboTeamGroup"
        Me.cboTeamGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboTeamGroup.Size = New System.Drawing.Size(173, 21)
        Me.cboTeamGroup.TabIndex = 11
        Me.cboTeamGroup.Value = Nothing
        Me.cboTeamGroup.ValueMember = "Key"
        '
        'lblFlightGroup
        '
        Me.lblFlightGroup.BackColor = System.Drawing.SystemColors.Control
        Me.lblFlightGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFlightGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblFlightGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFlightGroup.Location = New System.Drawing.Point(4, 196)
        Me.lblFlightGroup.Name = "lblFlightGroup"
        Me.lblFlightGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFlightGroup.Size = New System.Drawing.Size(128, 20)
        Me.lblFlightGroup.TabIndex = 16
        Me.lblFlightGroup.Text = "Flight Group:"
        Me.lblFlightGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboBalls
        '
        Me.cboBalls.AutoComplete = False
        Me.cboBalls.BackColor = System.Drawing.SystemColors.Window
        Me.cboBalls.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboBalls.DisplayMember = "Text"
        Me.cboBalls.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBalls.DropdownWidthAuto = True
        Me.cboBalls.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboBalls.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboBalls.Location = New System.Drawing.Point(136, 172)
        Me.cboBalls.Name = "cboBalls"
        Me.cboBalls.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboBalls.Size = New System.Drawing.Size(173, 21)
        Me.cboBalls.TabIndex = 15
        Me.cboBalls.Value = Nothing
        Me.cboBalls.ValueMember = "Key"
        '
        'lblBalls
        '
        Me.lblBalls.BackColor = System.Drawing.SystemColors.Control
        Me.lblBalls.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBalls.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBalls.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBalls.Location = New System.Drawing.Point(4, 172)
        Me.lblBalls.Name = "lblBalls"
        Me.lblBalls.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBalls.Size = New System.Drawing.Size(128, 20)
        Me.lblBalls.TabIndex = 14
        Me.lblBalls.Text = "Balls to use:"
        Me.lblBalls.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboScoreType
        '
        Me.cboScoreType.AutoComplete = False
        Me.cboScoreType.BackColor = System.Drawing.SystemColors.Window
        Me.cboScoreType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboScoreType.DisplayMember = "Text"
        Me.cboScoreType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScoreType.DropdownWidthAuto = True
        Me.cboScoreType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboScoreType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboScoreType.Location = New System.Drawing.Point(136, 52)
        Me.cboScoreType.Name = "cboScoreType"
        Me.cboScoreType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboScoreType.Size = New System.Drawing.Size(173, 21)
        Me.cboScoreType.TabIndex = 5
        Me.cboScoreType.Value = Nothing
        Me.cboScoreType.ValueMember = "Key"
        '
        'lblScoreType
        '
        Me.lblScoreType.BackColor = System.Drawing.SystemColors.Control
        Me.lblScoreType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblScoreType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblScoreType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblScoreType.Location = New System.Drawing.Point(4, 52)
        Me.lblScoreType.Name = "lblScoreType"
        Me.lblScoreType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblScoreType.Size = New System.Drawing.Size(128, 20)
        Me.lblScoreType.TabIndex = 4
        Me.lblScoreType.Text = "Score Type:"
        Me.lblScoreType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboRound
        '
        Me.cboRound.AutoComplete = False
        Me.cboRound.DisplayMember = "Text"
        Me.cboRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRound.DropdownWidthAuto = True
        Me.cboRound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboRound.Location = New System.Drawing.Point(136, 4)
        Me.cboRound.Name = "cboRound"
        Me.cboRound.Size = New System.Drawing.Size(173, 21)
        Me.cboRound.TabIndex = 1
        Me.cboRound.Value = Nothing
        Me.cboRound.ValueMember = "Key"
        '
        'chkTeamNet
        '
        Me.chkTeamNet.BackColor = System.Drawing.SystemColors.Control
        Me.chkTeamNet.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTeamNet.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkTeamNet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkTeamNet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTeamNet.Location = New System.Drawing.Point(152, 220)
        Me.chkTeamNet.Name = "chkTeamNet"
        Me.chkTeamNet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTeamNet.Size = New System.Drawing.Size(156, 17)
        Me.chkTeamNet.TabIndex = 19
        Me.chkTeamNet.Text = "Manually Enter Team Net:"
        Me.chkTeamNet.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkIncludeUnteamedPlayers
        '
        Me.chkIncludeUnteamedPlayers.BackColor = System.Drawing.SystemColors.Control
        Me.chkIncludeUnteamedPlayers.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIncludeUnteamedPlayers.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkIncludeUnteamedPlayers.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkIncludeUnteamedPlayers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIncludeUnteamedPlayers.Location = New System.Drawing.Point(24, 268)
        Me.chkIncludeUnteamedPlayers.Name = "chkIncludeUnteamedPlayers"
        Me.chkIncludeUnteamedPlayers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkIncludeUnteamedPlayers.Size = New System.Drawing.Size(284, 17)
        Me.chkIncludeUnteamedPlayers.TabIndex = 21
        Me.chkIncludeUnteamedPlayers.Text = "Include Unteamed Players (when Teams Selected):"
        Me.chkIncludeUnteamedPlayers.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIncludeUnteamedPlayers.Visible = False
        '
        'chkInactive
        '
        Me.chkInactive.BackColor = System.Drawing.SystemColors.Control
        Me.chkInactive.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInactive.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkInactive.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkInactive.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInactive.Location = New System.Drawing.Point(24, 244)
        Me.chkInactive.Name = "chkInactive"
        Me.chkInactive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkInactive.Size = New System.Drawing.Size(284, 17)
        Me.chkInactive.TabIndex = 20
        Me.chkInactive.Text = "Include Inactive Players (for Team Events):"
        Me.chkInactive.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmScoreEntryMethod
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(314, 304)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkInactive)
        Me.Controls.Add(Me.chkIncludeUnteamedPlayers)
        Me.Controls.Add(Me.chkTeamNet)
        Me.Controls.Add(Me.cboRound)
        Me.Controls.Add(Me.cboScoreType)
        Me.Controls.Add(Me.lblScoreType)
        Me.Controls.Add(Me.cboBalls)
        Me.Controls.Add(Me.lblBalls)
        Me.Controls.Add(Me.cboTeamGroup)
        Me.Controls.Add(Me.lblFlightGroup)
        Me.Controls.Add(Me.cboFlightGroup)
        Me.Controls.Add(Me.lblScoreEntryOrder)
        Me.Controls.Add(Me.chkUsePro)
        Me.Controls.Add(Me.cboTeamMethod)
        Me.Controls.Add(Me.cboOrder)
        Me.Controls.Add(Me.cboMethod)
        Me.Controls.Add(Me.cboHandicap)
        Me.Controls.Add(Me.lblTeamMethod)
        Me.Controls.Add(Me.lblScoreEntryMethod)
        Me.Controls.Add(Me.lblRound)
        Me.Controls.Add(Me.lblHandicap)
        Me.Controls.Add(Me.lblTeamGroup)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(163, 216)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmScoreEntryMethod"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "Scoring Options"
        Me.Controls.SetChildIndex(Me.lblTeamGroup, 0)
        Me.Controls.SetChildIndex(Me.lblHandicap, 0)
        Me.Controls.SetChildIndex(Me.lblRound, 0)
        Me.Controls.SetChildIndex(Me.lblScoreEntryMethod, 0)
        Me.Controls.SetChildIndex(Me.lblTeamMethod, 0)
        Me.Controls.SetChildIndex(Me.cboHandicap, 0)
        Me.Controls.SetChildIndex(Me.cboMethod, 0)
        Me.Controls.SetChildIndex(Me.cboOrder, 0)
        Me.Controls.SetChildIndex(Me.cboTeamMethod, 0)
        Me.Controls.SetChildIndex(Me.chkUsePro, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblScoreEntryOrder, 0)
        Me.Controls.SetChildIndex(Me.cboFlightGroup, 0)
        Me.Controls.SetChildIndex(Me.lblFlightGroup, 0)
        Me.Controls.SetChildIndex(Me.cboTeamGroup, 0)
        Me.Controls.SetChildIndex(Me.lblBalls, 0)
        Me.Controls.SetChildIndex(Me.cboBalls, 0)
        Me.Controls.SetChildIndex(Me.lblScoreType, 0)
        Me.Controls.SetChildIndex(Me.cboScoreType, 0)
        Me.Controls.SetChildIndex(Me.cboRound, 0)
        Me.Controls.SetChildIndex(Me.chkTeamNet, 0)
        Me.Controls.SetChildIndex(Me.chkIncludeUnteamedPlayers, 0)
        Me.Controls.SetChildIndex(Me.chkInactive, 0)
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents cboTeamGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Public WithEvents lblFlightGroup As System.Windows.Forms.Label
    Friend WithEvents cboRound As GARMEREX.TPP.UI.ctlComboboxRound
    Public WithEvents lblRound As System.Windows.Forms.Label
    Public WithEvents lblTeamGroup As System.Windows.Forms.Label
    Public WithEvents cboFlightGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Public WithEvents chkUsePro As System.Windows.Forms.CheckBox
    Public WithEvents cboTeamMethod As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Public WithEvents cboOrder As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Public WithEvents cboMethod As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Public WithEvents lblTeamMethod As System.Windows.Forms.Label
    Public WithEvents chkInactive As System.Windows.Forms.CheckBox
    Public WithEvents cboBalls As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Public WithEvents cboScoreType As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Public WithEvents lblScoreEntryMethod As System.Windows.Forms.Label
    Public WithEvents lblBalls As System.Windows.Forms.Label
    Public WithEvents chkIncludeUnteamedPlayers As System.Windows.Forms.CheckBox
    Public WithEvents lblHandicap As System.Windows.Forms.Label
    Public WithEvents cboHandicap As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Public WithEvents lblScoreEntryOrder As System.Windows.Forms.Label
    Public WithEvents lblScoreType As System.Windows.Forms.Label
    Public WithEvents chkTeamNet As System.Windows.Forms.CheckBox

End Class
