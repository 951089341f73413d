Partial Class frmPairingManagementTimeTee
#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblCurrentTeeLabel = New System.Windows.Forms.Label
        Me.lblCurrentTimeLabel = New System.Windows.Forms.Label
        Me.lblCurrentTime = New System.Windows.Forms.Label
        Me.lblCurrentTee = New System.Windows.Forms.Label
        Me.lblNewTimeLabel = New System.Windows.Forms.Label
        Me.lblNewTeeLabel = New System.Windows.Forms.Label
        Me.txtSubTee = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.cdeTime = New C1.Win.C1Input.C1DateEdit
        Me.cboTee = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.pnlButtons.SuspendLayout()
        CType(Me.cdeTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(129, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 54)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(388, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(202, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'lblCurrentTeeLabel
        '
        Me.lblCurrentTeeLabel.Location = New System.Drawing.Point(188, 4)
        Me.lblCurrentTeeLabel.Name = "lblCurrentTeeLabel"
        Me.lblCurrentTeeLabel.Size = New System.Drawing.Size(68, 20)
        Me.lblCurrentTeeLabel.TabIndex = 2
        Me.lblCurrentTeeLabel.Text = "Current Tee:"
        Me.lblCurrentTeeLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCurrentTimeLabel
        '
        Me.lblCurrentTimeLabel.Location = New System.Drawing.Point(4, 4)
        Me.lblCurrentTimeLabel.Name = "lblCurrentTimeLabel"
        Me.lblCurrentTimeLabel.Size = New System.Drawing.Size(76, 20)
        Me.lblCurrentTimeLabel.TabIndex = 0
        Me.lblCurrentTimeLabel.Text = "Current Time:"
        Me.lblCurrentTimeLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCurrentTime
        '
        Me.lblCurrentTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCurrentTime.Location = New System.Drawing.Point(80, 4)
        Me.lblCurrentTime.Name = "lblCurrentTime"
        Me.lblCurrentTime.Size = New System.Drawing.Size(100, 20)
        Me.lblCurrentTime.TabIndex = 1
        '
        'lblCurrentTee
        '
        Me.lblCurrentTee.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCurrentTee.Location = New System.Drawing.Point(256, 4)
        Me.lblCurrentTee.Name = "lblCurrentTee"
        Me.lblCurrentTee.Size = New System.Drawing.Size(128, 20)
        Me.lblCurrentTee.TabIndex = 3
        '
        'lblNewTimeLabel
        '
        Me.lblNewTimeLabel.Location = New System.Drawing.Point(4, 28)
        Me.lblNewTimeLabel.Name = "lblNewTimeLabel"
        Me.lblNewTimeLabel.Size = New System.Drawing.Size(76, 20)
        Me.lblNewTimeLabel.TabIndex = 4
        Me.lblNewTimeLabel.Text = "New Time:"
        Me.lblNewTimeLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNewTeeLabel
        '
        Me.lblNewTeeLabel.Location = New System.Drawing.Point(188, 28)
        Me.lblNewTeeLabel.Name = "lblNewTeeLabel"
        Me.lblNewTeeLabel.Size = New System.Drawing.Size(68, 20)
        Me.lblNewTeeLabel.TabIndex = 6
        Me.lblNewTeeLabel.Text = "New Tee:"
        Me.lblNewTeeLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtSubTee
        '
        Me.txtSubTee.AllowSelectAll = True
        Me.txtSubTee.Location = New System.Drawing.Point(332, 28)
        Me.txtSubTee.MaxLength = 50
        Me.txtSubTee.Name = "txtSubTee"
        Me.txtSubTee.Size = New System.Drawing.Size(52, 20)
        Me.txtSubTee.TabIndex = 8
        Me.txtSubTee.Text = ""
        '
        'cdeTime
        '
        Me.cdeTime.FormatType = C1.Win.C1Input.FormatTypeEnum.ShortTime
        Me.cdeTime.Location = New System.Drawing.Point(80, 28)
        Me.cdeTime.Name = "cdeTime"
        Me.cdeTime.Size = New System.Drawing.Size(100, 20)
        Me.cdeTime.TabIndex = 5
        Me.cdeTime.Tag = Nothing
        Me.cdeTime.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.UpDown
        '
        'cboTee
        '
        Me.cboTee.AutoComplete = False
        Me.cboTee.DisplayMember = "Text"
        Me.cboTee.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTee.DropdownWidthAuto = True
        Me.cboTee.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTee.Location = New System.Drawing.Point(256, 28)
        Me.cboTee.Name = "cboTee"
        Me.cboTee.Size = New System.Drawing.Size(76, 21)
        Me.cboTee.Sorted = True
        Me.cboTee.TabIndex = 7
        Me.cboTee.Value = Nothing
        Me.cboTee.ValueMember = "Key"
        '
        'frmPairingManagementTimeTee
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(388, 90)
        Me.ControlBox = False
        Me.Controls.Add(Me.cboTee)
        Me.Controls.Add(Me.cdeTime)
        Me.Controls.Add(Me.txtSubTee)
        Me.Controls.Add(Me.lblNewTeeLabel)
        Me.Controls.Add(Me.lblNewTimeLabel)
        Me.Controls.Add(Me.lblCurrentTee)
        Me.Controls.Add(Me.lblCurrentTime)
        Me.Controls.Add(Me.lblCurrentTimeLabel)
        Me.Controls.Add(Me.lblCurrentTeeLabel)
        Me.Name = "frmPairingManagementTimeTee"
        Me.Text = "Reassign Pairing Group Time/Tee"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblCurrentTeeLabel, 0)
        Me.Controls.SetChildIndex(Me.lblCurrentTimeLabel, 0)
        Me.Controls.SetChildIndex(Me.lblCurrentTime, 0)
        Me.Controls.SetChildIndex(Me.lblCurrentTee, 0)
        Me.Controls.SetChildIndex(Me.lblNewTimeLabel, 0)
        Me.Controls.SetChildIndex(Me.lblNewTeeLabel, 0)
        Me.Controls.SetChildIndex(Me.txtSubTee, 0)
        Me.Controls.SetChildIndex(Me.cdeTime, 0)
        Me.Controls.SetChildIndex(Me.cboTee, 0)
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.cdeTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblCurrentTeeLabel As System.Windows.Forms.Label
    Friend WithEvents lblCurrentTimeLabel As System.Windows.Forms.Label
    Friend WithEvents lblCurrentTime As System.Windows.Forms.Label
    Friend WithEvents lblCurrentTee As System.Windows.Forms.Label
    Friend WithEvents lblNewTimeLabel As System.Windows.Forms.Label
    Friend WithEvents lblNewTeeLabel As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents cdeTime As C1.Win.C1Input.C1DateEdit
    Friend WithEvents txtSubTee As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents cboTee As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
End Class
