Partial Public Class frmPreferencesPairings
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

    Friend WithEvents cboRoundType As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblRoundType As System.Windows.Forms.Label
    Friend WithEvents txtStartersTime As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblStartersTime As System.Windows.Forms.Label
    Friend WithEvents chkReverse As System.Windows.Forms.CheckBox
    Friend WithEvents txtInterval2 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtInterval1 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblInterval As System.Windows.Forms.Label
    Friend WithEvents cboMethod As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblMethod As System.Windows.Forms.Label
    Friend WithEvents cboTee As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTee As System.Windows.Forms.Label
    Friend WithEvents cdeTime As C1.Win.C1Input.C1DateEdit
    Friend WithEvents lblStartingTime As System.Windows.Forms.Label
    Friend WithEvents grpInfo As System.Windows.Forms.GroupBox
    Public WithEvents cmdSaveAll As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cboRoundType = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblRoundType = New System.Windows.Forms.Label
        Me.grpInfo = New System.Windows.Forms.GroupBox
        Me.txtStartersTime = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblStartersTime = New System.Windows.Forms.Label
        Me.chkReverse = New System.Windows.Forms.CheckBox
        Me.txtInterval2 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtInterval1 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblInterval = New System.Windows.Forms.Label
        Me.cboMethod = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblMethod = New System.Windows.Forms.Label
        Me.cboTee = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTee = New System.Windows.Forms.Label
        Me.cdeTime = New C1.Win.C1Input.C1DateEdit
        Me.lblStartingTime = New System.Windows.Forms.Label
        Me.cmdSaveAll = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.grpInfo.SuspendLayout()
        CType(Me.cdeTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(162, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "Save"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdSaveAll)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 172)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(306, 36)
        Me.pnlButtons.TabIndex = 3
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdSaveAll, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(235, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Close"
        '
        'cboRoundType
        '
        Me.cboRoundType.AutoComplete = False
        Me.cboRoundType.DisplayMember = "Text"
        Me.cboRoundType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRoundType.DropdownWidthAuto = True
        Me.cboRoundType.Location = New System.Drawing.Point(88, 4)
        Me.cboRoundType.Name = "cboRoundType"
        Me.cboRoundType.Size = New System.Drawing.Size(176, 21)
        Me.cboRoundType.TabIndex = 1
        Me.cboRoundType.Value = Nothing
        Me.cboRoundType.ValueMember = "Key"
        '
        'lblRoundType
        '
        Me.lblRoundType.Location = New System.Drawing.Point(5, 4)
        Me.lblRoundType.Name = "lblRoundType"
        Me.lblRoundType.Size = New System.Drawing.Size(83, 20)
        Me.lblRoundType.TabIndex = 0
        Me.lblRoundType.Text = "Round Type:"
        Me.lblRoundType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'grpInfo
        '
        Me.grpInfo.Controls.Add(Me.txtStartersTime)
        Me.grpInfo.Controls.Add(Me.lblStartersTime)
        Me.grpInfo.Controls.Add(Me.chkReverse)
        Me.grpInfo.Controls.Add(Me.txtInterval2)
        Me.grpInfo.Controls.Add(Me.txtInterval1)
        Me.grpInfo.Controls.Add(Me.lblInterval)
        Me.grpInfo.Controls.Add(Me.cboMethod)
        Me.grpInfo.Controls.Add(Me.lblMethod)
        Me.grpInfo.Controls.Add(Me.cboTee)
        Me.grpInfo.Controls.Add(Me.lblTee)
        Me.grpInfo.Controls.Add(Me.cdeTime)
        Me.grpInfo.Controls.Add(Me.lblStartingTime)
        Me.grpInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpInfo.Location = New System.Drawing.Point(4, 32)
        Me.grpInfo.Name = "grpInfo"
        Me.grpInfo.Size = New System.Drawing.Size(300, 140)
        Me.grpInfo.TabIndex = 2
        Me.grpInfo.TabStop = False
        Me.grpInfo.Text = "Starting Time Defaults"
        '
        'txtStartersTime
        '
        Me.txtStartersTime.AllowDecimal = False
        Me.txtStartersTime.AllowNegative = False
        Me.txtStartersTime.AllowSelectAll = True
        Me.txtStartersTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStartersTime.Format = Nothing
        Me.txtStartersTime.Location = New System.Drawing.Point(232, 92)
        Me.txtStartersTime.MaxLength = 2
        Me.txtStartersTime.Name = "txtStartersTime"
        Me.txtStartersTime.Size = New System.Drawing.Size(28, 20)
        Me.txtStartersTime.TabIndex = 10
        Me.txtStartersTime.Text = ""
        '
        'lblStartersTime
        '
        Me.lblStartersTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartersTime.Location = New System.Drawing.Point(156, 92)
        Me.lblStartersTime.Name = "lblStartersTime"
        Me.lblStartersTime.Size = New System.Drawing.Size(76, 20)
        Me.lblStartersTime.TabIndex = 9
        Me.lblStartersTime.Text = "Starters Time:"
        Me.lblStartersTime.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkReverse
        '
        Me.chkReverse.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkReverse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReverse.Location = New System.Drawing.Point(18, 116)
        Me.chkReverse.Name = "chkReverse"
        Me.chkReverse.Size = New System.Drawing.Size(80, 20)
        Me.chkReverse.TabIndex = 11
        Me.chkReverse.Text = "Reverse:"
        Me.chkReverse.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtInterval2
        '
        Me.txtInterval2.AllowDecimal = False
        Me.txtInterval2.AllowNegative = False
        Me.txtInterval2.AllowSelectAll = True
        Me.txtInterval2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInterval2.Format = Nothing
        Me.txtInterval2.Location = New System.Drawing.Point(116, 92)
        Me.txtInterval2.MaxLength = 2
        Me.txtInterval2.Name = "txtInterval2"
        Me.txtInterval2.Size = New System.Drawing.Size(28, 20)
        Me.txtInterval2.TabIndex = 8
        Me.txtInterval2.Text = ""
        '
        'txtInterval1
        '
        Me.txtInterval1.AllowDecimal = False
        Me.txtInterval1.AllowNegative = False
        Me.txtInterval1.AllowSelectAll = True
        Me.txtInterval1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInterval1.Format = Nothing
        Me.txtInterval1.Location = New System.Drawing.Point(84, 92)
        Me.txtInterval1.MaxLength = 2
        Me.txtInterval1.Name = "txtInterval1"
        Me.txtInterval1.Size = New System.Drawing.Size(28, 20)
        Me.txtInterval1.TabIndex = 7
        Me.txtInterval1.Text = ""
        '
        'lblInterval
        '
        Me.lblInterval.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInterval.Location = New System.Drawing.Point(8, 92)
        Me.lblInterval.Name = "lblInterval"
        Me.lblInterval.Size = New System.Drawing.Size(76, 20)
        Me.lblInterval.TabIndex = 6
        Me.lblInterval.Text = "Intervals:"
        Me.lblInterval.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboMethod
        '
        Me.cboMethod.AutoComplete = False
        Me.cboMethod.DisplayMember = "Text"
        Me.cboMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMethod.DropdownWidthAuto = True
        Me.cboMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMethod.Location = New System.Drawing.Point(84, 68)
        Me.cboMethod.Name = "cboMethod"
        Me.cboMethod.Size = New System.Drawing.Size(176, 21)
        Me.cboMethod.TabIndex = 5
        Me.cboMethod.Value = Nothing
        Me.cboMethod.ValueMember = "Key"
        '
        'lblMethod
        '
        Me.lblMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMethod.Location = New System.Drawing.Point(8, 68)
        Me.lblMethod.Name = "lblMethod"
        Me.lblMethod.Size = New System.Drawing.Size(76, 20)
        Me.lblMethod.TabIndex = 4
        Me.lblMethod.Text = "Method:"
        Me.lblMethod.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboTee
        '
        Me.cboTee.AutoComplete = False
        Me.cboTee.DisplayMember = "Text"
        Me.cboTee.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTee.DropdownWidthAuto = True
        Me.cboTee.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTee.Location = New System.Drawing.Point(84, 44)
        Me.cboTee.Name = "cboTee"
        Me.cboTee.Size = New System.Drawing.Size(176, 21)
        Me.cboTee.TabIndex = 3
        Me.cboTee.Value = Nothing
        Me.cboTee.ValueMember = "Key"
        '
        'lblTee
        '
        Me.lblTee.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTee.Location = New System.Drawing.Point(8, 44)
        Me.lblTee.Name = "lblTee"
        Me.lblTee.Size = New System.Drawing.Size(76, 20)
        Me.lblTee.TabIndex = 2
        Me.lblTee.Text = "Starting Tee:"
        Me.lblTee.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cdeTime
        '
        Me.cdeTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cdeTime.FormatType = C1.Win.C1Input.FormatTypeEnum.LongTime
        Me.cdeTime.Location = New System.Drawing.Point(84, 20)
        Me.cdeTime.Name = "cdeTime"
        Me.cdeTime.Size = New System.Drawing.Size(100, 20)
        Me.cdeTime.TabIndex = 1
        Me.cdeTime.Tag = Nothing
        Me.cdeTime.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.DropDown
        '
        'lblStartingTime
        '
        Me.lblStartingTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartingTime.Location = New System.Drawing.Point(8, 20)
        Me.lblStartingTime.Name = "lblStartingTime"
        Me.lblStartingTime.Size = New System.Drawing.Size(76, 20)
        Me.lblStartingTime.TabIndex = 0
        Me.lblStartingTime.Text = "Starting Time:"
        Me.lblStartingTime.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdSaveAll
        '
        Me.cmdSaveAll.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSaveAll.Location = New System.Drawing.Point(12, 4)
        Me.cmdSaveAll.Name = "cmdSaveAll"
        Me.cmdSaveAll.Size = New System.Drawing.Size(142, 25)
        Me.cmdSaveAll.TabIndex = 0
        Me.cmdSaveAll.Text = "Save for All Round Types"
        '
        'frmPreferencesPairings
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(306, 208)
        Me.Controls.Add(Me.grpInfo)
        Me.Controls.Add(Me.cboRoundType)
        Me.Controls.Add(Me.lblRoundType)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPreferencesPairings"
        Me.Text = "Pairings Starting Time Defaults"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblRoundType, 0)
        Me.Controls.SetChildIndex(Me.cboRoundType, 0)
        Me.Controls.SetChildIndex(Me.grpInfo, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.grpInfo.ResumeLayout(False)
        CType(Me.cdeTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
