Partial Class frmPairingCreateStroke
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

    Friend WithEvents cboRound As GARMEREX.TPP.UI.ctlComboboxRound
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents lblCourse As System.Windows.Forms.Label
    Friend WithEvents lblPairBy As System.Windows.Forms.Label
    Friend WithEvents cboCourse As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents txtSize As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Protected WithEvents cdePlayed As C1.Win.C1Input.C1DateEdit
    Protected WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents lblMethod As System.Windows.Forms.Label
    Friend WithEvents cboSubMethod As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblSubMethod As System.Windows.Forms.Label
    Friend WithEvents cboSort As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblSort As System.Windows.Forms.Label
    Friend WithEvents lblRandom As System.Windows.Forms.Label
    Friend WithEvents cboCollegeDistribution As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblCollegeDistribution As System.Windows.Forms.Label
    Friend WithEvents cboFlightOption As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblFlightOption As System.Windows.Forms.Label
    Friend WithEvents lblWave As System.Windows.Forms.Label
    Friend WithEvents lblGroupLabel As System.Windows.Forms.Label
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents cboFlightGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblFlightGroup As System.Windows.Forms.Label
    Friend WithEvents cboTeamGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents chkSmallOnTop As System.Windows.Forms.CheckBox
    Friend WithEvents cboMethod As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboCollegeSize As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboRandomization As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboWave As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTeamGroup As System.Windows.Forms.Label
    Friend WithEvents cboPairBy As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboSeed As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblSeed As System.Windows.Forms.Label
    Friend WithEvents lblCollegeSize As System.Windows.Forms.Label
    Public WithEvents cmdFlight As System.Windows.Forms.Button
    Friend WithEvents wvInfo As GARMEREX.TPP.UI.ctlWave
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cboRound = New ctlComboboxRound
        Me.lblRound = New System.Windows.Forms.Label
        Me.lblCourse = New System.Windows.Forms.Label
        Me.cboCourse = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblPairBy = New System.Windows.Forms.Label
        Me.txtSize = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblSize = New System.Windows.Forms.Label
        Me.cdePlayed = New C1.Win.C1Input.C1DateEdit
        Me.lblDate = New System.Windows.Forms.Label
        Me.cboMethod = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblMethod = New System.Windows.Forms.Label
        Me.cboSubMethod = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblSubMethod = New System.Windows.Forms.Label
        Me.cboSort = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblSort = New System.Windows.Forms.Label
        Me.lblRandom = New System.Windows.Forms.Label
        Me.cboCollegeSize = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblCollegeSize = New System.Windows.Forms.Label
        Me.cboCollegeDistribution = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblCollegeDistribution = New System.Windows.Forms.Label
        Me.cboFlightOption = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblFlightOption = New System.Windows.Forms.Label
        Me.lblWave = New System.Windows.Forms.Label
        Me.lblGroupLabel = New System.Windows.Forms.Label
        Me.lblGroup = New System.Windows.Forms.Label
        Me.cboFlightGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblFlightGroup = New System.Windows.Forms.Label
        Me.cboTeamGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.chkSmallOnTop = New System.Windows.Forms.CheckBox
        Me.cboRandomization = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboWave = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTeamGroup = New System.Windows.Forms.Label
        Me.cboPairBy = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboSeed = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblSeed = New System.Windows.Forms.Label
        Me.cmdFlight = New System.Windows.Forms.Button
        Me.wvInfo = New GARMEREX.TPP.UI.ctlWave
        Me.pnlButtons.SuspendLayout()
        CType(Me.cdePlayed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(325, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "Build"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdFlight)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 344)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(686, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdFlight, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(398, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Close"
        '
        'cboRound
        '
        Me.cboRound.AutoComplete = False
        Me.cboRound.DisplayMember = "Text"
        Me.cboRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRound.DropdownWidthAuto = True
        Me.cboRound.Location = New System.Drawing.Point(112, 4)
        Me.cboRound.Name = "cboRound"
        Me.cboRound.Size = New System.Drawing.Size(136, 21)
        Me.cboRound.TabIndex = 1
        Me.cboRound.Value = Nothing
        Me.cboRound.ValueMember = "Key"
        '
        'lblRound
        '
        Me.lblRound.Location = New System.Drawing.Point(4, 4)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(108, 20)
        Me.lblRound.TabIndex = 0
        Me.lblRound.Text = "Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCourse
        '
        Me.lblCourse.Location = New System.Drawing.Point(4, 28)
        Me.lblCourse.Name = "lblCourse"
        Me.lblCourse.Size = New System.Drawing.Size(108, 20)
        Me.lblCourse.TabIndex = 6
        Me.lblCourse.Text = "Course:"
        Me.lblCourse.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboCourse
        '
        Me.cboCourse.AutoComplete = False
        Me.cboCourse.DisplayMember = "Text"
        Me.cboCourse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCourse.DropdownWidthAuto = True
        Me.cboCourse.Location = New System.Drawing.Point(112, 28)
        Me.cboCourse.Name = "cboCourse"
        Me.cboCourse.Size = New System.Drawing.Size(352, 21)
        Me.cboCourse.TabIndex = 7
        Me.cboCourse.Value = Nothing
        Me.cboCourse.ValueMember = "Key"
        '
        'lblPairBy
        '
        Me.lblPairBy.Location = New System.Drawing.Point(248, 4)
        Me.lblPairBy.Name = "lblPairBy"
        Me.lblPairBy.Size = New System.Drawing.Size(72, 21)
        Me.lblPairBy.TabIndex = 2
        Me.lblPairBy.Text = "Pair By:"
        Me.lblPairBy.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtSize
        '
        Me.txtSize.AllowDecimal = False
        Me.txtSize.AllowNegative = False
        Me.txtSize.AllowSelectAll = True
        Me.txtSize.Format = Nothing
        Me.txtSize.Location = New System.Drawing.Point(112, 52)
        Me.txtSize.MaxLength = 2
        Me.txtSize.Name = "txtSize"
        Me.txtSize.Size = New System.Drawing.Size(48, 20)
        Me.txtSize.TabIndex = 10
        Me.txtSize.Text = ""
        '
        'lblSize
        '
        Me.lblSize.Location = New System.Drawing.Point(4, 52)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(108, 20)
        Me.lblSize.TabIndex = 9
        Me.lblSize.Text = "Members per Group:"
        Me.lblSize.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cdePlayed
        '
        Me.cdePlayed.AllowDbNull = False
        Me.cdePlayed.Calendar.ShowClearButton = False
        Me.cdePlayed.DateTimeInput = False
        Me.cdePlayed.FormatType = CType(18, C1.Win.C1Input.FormatTypeEnum)
        Me.cdePlayed.Location = New System.Drawing.Point(328, 52)
        Me.cdePlayed.Name = "cdePlayed"
        Me.cdePlayed.NullText = "<None>"
        Me.cdePlayed.Size = New System.Drawing.Size(136, 20)
        Me.cdePlayed.TabIndex = 12
        Me.cdePlayed.Tag = Nothing
        Me.cdePlayed.TrimStart = True
        Me.cdePlayed.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.DropDown
        '
        'lblDate
        '
        Me.lblDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblDate.Location = New System.Drawing.Point(248, 52)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDate.Size = New System.Drawing.Size(80, 20)
        Me.lblDate.TabIndex = 11
        Me.lblDate.Text = "Date:"
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboMethod
        '
        Me.cboMethod.AutoComplete = False
        Me.cboMethod.DisplayMember = "Text"
        Me.cboMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMethod.DropdownWidthAuto = True
        Me.cboMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMethod.Location = New System.Drawing.Point(112, 76)
        Me.cboMethod.Name = "cboMethod"
        Me.cboMethod.Size = New System.Drawing.Size(136, 21)
        Me.cboMethod.TabIndex = 16
        Me.cboMethod.Value = Nothing
        Me.cboMethod.ValueMember = "Key"
        '
        'lblMethod
        '
        Me.lblMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMethod.Location = New System.Drawing.Point(4, 76)
        Me.lblMethod.Name = "lblMethod"
        Me.lblMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMethod.Size = New System.Drawing.Size(108, 20)
        Me.lblMethod.TabIndex = 15
        Me.lblMethod.Text = "Pairing Method:"
        Me.lblMethod.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboSubMethod
        '
        Me.cboSubMethod.AutoComplete = False
        Me.cboSubMethod.DisplayMember = "Text"
        Me.cboSubMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSubMethod.DropdownWidthAuto = True
        Me.cboSubMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSubMethod.Location = New System.Drawing.Point(328, 76)
        Me.cboSubMethod.Name = "cboSubMethod"
        Me.cboSubMethod.Size = New System.Drawing.Size(136, 21)
        Me.cboSubMethod.TabIndex = 18
        Me.cboSubMethod.Value = Nothing
        Me.cboSubMethod.ValueMember = "Key"
        '
        'lblSubMethod
        '
        Me.lblSubMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubMethod.Location = New System.Drawing.Point(248, 76)
        Me.lblSubMethod.Name = "lblSubMethod"
        Me.lblSubMethod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSubMethod.Size = New System.Drawing.Size(80, 20)
        Me.lblSubMethod.TabIndex = 17
        Me.lblSubMethod.Text = "Sub Method:"
        Me.lblSubMethod.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboSort
        '
        Me.cboSort.AutoComplete = False
        Me.cboSort.DisplayMember = "Text"
        Me.cboSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSort.DropdownWidthAuto = True
        Me.cboSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSort.Location = New System.Drawing.Point(548, 52)
        Me.cboSort.Name = "cboSort"
        Me.cboSort.Size = New System.Drawing.Size(136, 21)
        Me.cboSort.TabIndex = 14
        Me.cboSort.Value = Nothing
        Me.cboSort.ValueMember = "Key"
        '
        'lblSort
        '
        Me.lblSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSort.Location = New System.Drawing.Point(464, 52)
        Me.lblSort.Name = "lblSort"
        Me.lblSort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSort.Size = New System.Drawing.Size(84, 20)
        Me.lblSort.TabIndex = 13
        Me.lblSort.Text = "Sort:"
        Me.lblSort.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRandom
        '
        Me.lblRandom.Location = New System.Drawing.Point(464, 76)
        Me.lblRandom.Name = "lblRandom"
        Me.lblRandom.Size = New System.Drawing.Size(84, 20)
        Me.lblRandom.TabIndex = 19
        Me.lblRandom.Text = "Randomization:"
        Me.lblRandom.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboCollegeSize
        '
        Me.cboCollegeSize.AutoComplete = False
        Me.cboCollegeSize.DisplayMember = "Text"
        Me.cboCollegeSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCollegeSize.DropdownWidthAuto = True
        Me.cboCollegeSize.Enabled = False
        Me.cboCollegeSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCollegeSize.Location = New System.Drawing.Point(112, 100)
        Me.cboCollegeSize.Name = "cboCollegeSize"
        Me.cboCollegeSize.Size = New System.Drawing.Size(136, 21)
        Me.cboCollegeSize.TabIndex = 22
        Me.cboCollegeSize.Value = Nothing
        Me.cboCollegeSize.ValueMember = "Key"
        '
        'lblCollegeSize
        '
        Me.lblCollegeSize.Enabled = False
        Me.lblCollegeSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCollegeSize.Location = New System.Drawing.Point(4, 100)
        Me.lblCollegeSize.Name = "lblCollegeSize"
        Me.lblCollegeSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCollegeSize.Size = New System.Drawing.Size(108, 20)
        Me.lblCollegeSize.TabIndex = 36
        Me.lblCollegeSize.Text = "Players/College:"
        Me.lblCollegeSize.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboCollegeDistribution
        '
        Me.cboCollegeDistribution.AutoComplete = False
        Me.cboCollegeDistribution.DisplayMember = "Text"
        Me.cboCollegeDistribution.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCollegeDistribution.DropdownWidthAuto = True
        Me.cboCollegeDistribution.Enabled = False
        Me.cboCollegeDistribution.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCollegeDistribution.Location = New System.Drawing.Point(328, 100)
        Me.cboCollegeDistribution.Name = "cboCollegeDistribution"
        Me.cboCollegeDistribution.Size = New System.Drawing.Size(136, 21)
        Me.cboCollegeDistribution.TabIndex = 24
        Me.cboCollegeDistribution.Value = Nothing
        Me.cboCollegeDistribution.ValueMember = "Key"
        '
        'lblCollegeDistribution
        '
        Me.lblCollegeDistribution.Enabled = False
        Me.lblCollegeDistribution.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCollegeDistribution.Location = New System.Drawing.Point(248, 100)
        Me.lblCollegeDistribution.Name = "lblCollegeDistribution"
        Me.lblCollegeDistribution.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCollegeDistribution.Size = New System.Drawing.Size(80, 20)
        Me.lblCollegeDistribution.TabIndex = 23
        Me.lblCollegeDistribution.Text = "Distribution:"
        Me.lblCollegeDistribution.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboFlightOption
        '
        Me.cboFlightOption.AutoComplete = False
        Me.cboFlightOption.DisplayMember = "Text"
        Me.cboFlightOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlightOption.DropdownWidthAuto = True
        Me.cboFlightOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFlightOption.Location = New System.Drawing.Point(328, 124)
        Me.cboFlightOption.Name = "cboFlightOption"
        Me.cboFlightOption.Size = New System.Drawing.Size(136, 21)
        Me.cboFlightOption.TabIndex = 30
        Me.cboFlightOption.Value = Nothing
        Me.cboFlightOption.ValueMember = "Key"
        '
        'lblFlightOption
        '
        Me.lblFlightOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFlightOption.Location = New System.Drawing.Point(248, 124)
        Me.lblFlightOption.Name = "lblFlightOption"
        Me.lblFlightOption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFlightOption.Size = New System.Drawing.Size(80, 20)
        Me.lblFlightOption.TabIndex = 29
        Me.lblFlightOption.Text = "Flight Options:"
        Me.lblFlightOption.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblWave
        '
        Me.lblWave.Location = New System.Drawing.Point(4, 148)
        Me.lblWave.Name = "lblWave"
        Me.lblWave.Size = New System.Drawing.Size(108, 20)
        Me.lblWave.TabIndex = 33
        Me.lblWave.Text = "Waves:"
        Me.lblWave.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblGroupLabel
        '
        Me.lblGroupLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroupLabel.Location = New System.Drawing.Point(464, 124)
        Me.lblGroupLabel.Name = "lblGroupLabel"
        Me.lblGroupLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGroupLabel.Size = New System.Drawing.Size(84, 20)
        Me.lblGroupLabel.TabIndex = 31
        Me.lblGroupLabel.Text = "Groups:"
        Me.lblGroupLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblGroup
        '
        Me.lblGroup.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(548, 124)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGroup.Size = New System.Drawing.Size(52, 20)
        Me.lblGroup.TabIndex = 32
        '
        'cboFlightGroup
        '
        Me.cboFlightGroup.AutoComplete = False
        Me.cboFlightGroup.DisplayMember = "Text"
        Me.cboFlightGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlightGroup.DropdownWidthAuto = True
        Me.cboFlightGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFlightGroup.Location = New System.Drawing.Point(112, 124)
        Me.cboFlightGroup.Name = "cboFlightGroup"
        Me.cboFlightGroup.Size = New System.Drawing.Size(136, 21)
        Me.cboFlightGroup.TabIndex = 28
        Me.cboFlightGroup.Value = Nothing
        Me.cboFlightGroup.ValueMember = "Key"
        '
        'lblFlightGroup
        '
        Me.lblFlightGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFlightGroup.Location = New System.Drawing.Point(4, 124)
        Me.lblFlightGroup.Name = "lblFlightGroup"
        Me.lblFlightGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFlightGroup.Size = New System.Drawing.Size(108, 20)
        Me.lblFlightGroup.TabIndex = 27
        Me.lblFlightGroup.Text = "Flight Group:"
        Me.lblFlightGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboTeamGroup
        '
        Me.cboTeamGroup.AutoComplete = False
        Me.cboTeamGroup.DisplayMember = "Text"
        Me.cboTeamGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTeamGroup.DropdownWidthAuto = True
        Me.cboTeamGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTeamGroup.Location = New System.Drawing.Point(548, 4)
        Me.cboTeamGroup.Name = "cboTeamGroup"
        Me.cboTeamGroup.Size = New System.Drawing.Size(136, 21)
        Me.cboTeamGroup.TabIndex = 5
        Me.cboTeamGroup.Value = Nothing
        Me.cboTeamGroup.ValueMember = "Key"
        '
        'chkSmallOnTop
        '
        Me.chkSmallOnTop.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSmallOnTop.Location = New System.Drawing.Point(464, 28)
        Me.chkSmallOnTop.Name = "chkSmallOnTop"
        Me.chkSmallOnTop.Size = New System.Drawing.Size(218, 20)
        Me.chkSmallOnTop.TabIndex = 8
        Me.chkSmallOnTop.Text = "Small Groups on Top:"
        Me.chkSmallOnTop.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboRandomization
        '
        Me.cboRandomization.AutoComplete = False
        Me.cboRandomization.DisplayMember = "Text"
        Me.cboRandomization.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRandomization.DropdownWidthAuto = True
        Me.cboRandomization.Enabled = False
        Me.cboRandomization.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRandomization.Location = New System.Drawing.Point(548, 76)
        Me.cboRandomization.Name = "cboRandomization"
        Me.cboRandomization.Size = New System.Drawing.Size(136, 21)
        Me.cboRandomization.TabIndex = 20
        Me.cboRandomization.Value = Nothing
        Me.cboRandomization.ValueMember = "Key"
        '
        'cboWave
        '
        Me.cboWave.AutoComplete = False
        Me.cboWave.DisplayMember = "Text"
        Me.cboWave.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWave.DropdownWidthAuto = True
        Me.cboWave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWave.Location = New System.Drawing.Point(112, 148)
        Me.cboWave.Name = "cboWave"
        Me.cboWave.Size = New System.Drawing.Size(136, 21)
        Me.cboWave.TabIndex = 34
        Me.cboWave.Value = Nothing
        Me.cboWave.ValueMember = "Key"
        '
        'lblTeamGroup
        '
        Me.lblTeamGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTeamGroup.Location = New System.Drawing.Point(464, 4)
        Me.lblTeamGroup.Name = "lblTeamGroup"
        Me.lblTeamGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTeamGroup.Size = New System.Drawing.Size(84, 20)
        Me.lblTeamGroup.TabIndex = 4
        Me.lblTeamGroup.Text = "Team Group:"
        Me.lblTeamGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboPairBy
        '
        Me.cboPairBy.AutoComplete = False
        Me.cboPairBy.DisplayMember = "Text"
        Me.cboPairBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPairBy.DropdownWidthAuto = True
        Me.cboPairBy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPairBy.Location = New System.Drawing.Point(320, 4)
        Me.cboPairBy.Name = "cboPairBy"
        Me.cboPairBy.Size = New System.Drawing.Size(144, 21)
        Me.cboPairBy.TabIndex = 3
        Me.cboPairBy.Value = Nothing
        Me.cboPairBy.ValueMember = "Key"
        '
        'cboSeed
        '
        Me.cboSeed.AutoComplete = False
        Me.cboSeed.DisplayMember = "Text"
        Me.cboSeed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSeed.DropdownWidthAuto = True
        Me.cboSeed.Enabled = False
        Me.cboSeed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSeed.Location = New System.Drawing.Point(548, 100)
        Me.cboSeed.Name = "cboSeed"
        Me.cboSeed.Size = New System.Drawing.Size(136, 21)
        Me.cboSeed.TabIndex = 26
        Me.cboSeed.Value = Nothing
        Me.cboSeed.ValueMember = "Key"
        '
        'lblSeed
        '
        Me.lblSeed.Enabled = False
        Me.lblSeed.Location = New System.Drawing.Point(464, 100)
        Me.lblSeed.Name = "lblSeed"
        Me.lblSeed.Size = New System.Drawing.Size(84, 20)
        Me.lblSeed.TabIndex = 25
        Me.lblSeed.Text = "College Seed:"
        Me.lblSeed.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdFlight
        '
        Me.cmdFlight.Enabled = False
        Me.cmdFlight.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdFlight.Location = New System.Drawing.Point(229, 4)
        Me.cmdFlight.Name = "cmdFlight"
        Me.cmdFlight.Size = New System.Drawing.Size(88, 25)
        Me.cmdFlight.TabIndex = 0
        Me.cmdFlight.Text = "Select Flights"
        '
        'wvInfo
        '
        Me.wvInfo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.wvInfo.Final36 = False
        Me.wvInfo.Location = New System.Drawing.Point(0, 176)
        Me.wvInfo.Name = "wvInfo"
        Me.wvInfo.Size = New System.Drawing.Size(686, 168)
        Me.wvInfo.TabIndex = 35
        '
        'frmPairingCreateStroke
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(686, 380)
        Me.Controls.Add(Me.wvInfo)
        Me.Controls.Add(Me.cboSeed)
        Me.Controls.Add(Me.lblSeed)
        Me.Controls.Add(Me.cboPairBy)
        Me.Controls.Add(Me.lblTeamGroup)
        Me.Controls.Add(Me.cboWave)
        Me.Controls.Add(Me.cboRandomization)
        Me.Controls.Add(Me.chkSmallOnTop)
        Me.Controls.Add(Me.cboTeamGroup)
        Me.Controls.Add(Me.cboFlightGroup)
        Me.Controls.Add(Me.lblFlightGroup)
        Me.Controls.Add(Me.lblGroup)
        Me.Controls.Add(Me.lblGroupLabel)
        Me.Controls.Add(Me.lblWave)
        Me.Controls.Add(Me.cboFlightOption)
        Me.Controls.Add(Me.lblFlightOption)
        Me.Controls.Add(Me.cboCollegeDistribution)
        Me.Controls.Add(Me.lblCollegeDistribution)
        Me.Controls.Add(Me.cboCollegeSize)
        Me.Controls.Add(Me.lblCollegeSize)
        Me.Controls.Add(Me.lblRandom)
        Me.Controls.Add(Me.cboSort)
        Me.Controls.Add(Me.lblSort)
        Me.Controls.Add(Me.cboSubMethod)
        Me.Controls.Add(Me.lblSubMethod)
        Me.Controls.Add(Me.cboMethod)
        Me.Controls.Add(Me.lblMethod)
        Me.Controls.Add(Me.cdePlayed)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.txtSize)
        Me.Controls.Add(Me.lblSize)
        Me.Controls.Add(Me.lblPairBy)
        Me.Controls.Add(Me.cboCourse)
        Me.Controls.Add(Me.lblCourse)
        Me.Controls.Add(Me.cboRound)
        Me.Controls.Add(Me.lblRound)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmPairingCreateStroke"
        Me.Text = "Stroke Play Pairings"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblRound, 0)
        Me.Controls.SetChildIndex(Me.cboRound, 0)
        Me.Controls.SetChildIndex(Me.lblCourse, 0)
        Me.Controls.SetChildIndex(Me.cboCourse, 0)
        Me.Controls.SetChildIndex(Me.lblPairBy, 0)
        Me.Controls.SetChildIndex(Me.lblSize, 0)
        Me.Controls.SetChildIndex(Me.txtSize, 0)
        Me.Controls.SetChildIndex(Me.lblDate, 0)
        Me.Controls.SetChildIndex(Me.cdePlayed, 0)
        Me.Controls.SetChildIndex(Me.lblMethod, 0)
        Me.Controls.SetChildIndex(Me.cboMethod, 0)
        Me.Controls.SetChildIndex(Me.lblSubMethod, 0)
        Me.Controls.SetChildIndex(Me.cboSubMethod, 0)
        Me.Controls.SetChildIndex(Me.lblSort, 0)
        Me.Controls.SetChildIndex(Me.cboSort, 0)
        Me.Controls.SetChildIndex(Me.lblRandom, 0)
        Me.Controls.SetChildIndex(Me.lblCollegeSize, 0)
        Me.Controls.SetChildIndex(Me.cboCollegeSize, 0)
        Me.Controls.SetChildIndex(Me.lblCollegeDistribution, 0)
        Me.Controls.SetChildIndex(Me.cboCollegeDistribution, 0)
        Me.Controls.SetChildIndex(Me.lblFlightOption, 0)
        Me.Controls.SetChildIndex(Me.cboFlightOption, 0)
        Me.Controls.SetChildIndex(Me.lblWave, 0)
        Me.Controls.SetChildIndex(Me.lblGroupLabel, 0)
        Me.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.Controls.SetChildIndex(Me.lblFlightGroup, 0)
        Me.Controls.SetChildIndex(Me.cboFlightGroup, 0)
        Me.Controls.SetChildIndex(Me.cboTeamGroup, 0)
        Me.Controls.SetChildIndex(Me.chkSmallOnTop, 0)
        Me.Controls.SetChildIndex(Me.cboRandomization, 0)
        Me.Controls.SetChildIndex(Me.cboWave, 0)
        Me.Controls.SetChildIndex(Me.lblTeamGroup, 0)
        Me.Controls.SetChildIndex(Me.cboPairBy, 0)
        Me.Controls.SetChildIndex(Me.lblSeed, 0)
        Me.Controls.SetChildIndex(Me.cboSeed, 0)
        Me.Controls.SetChildIndex(Me.wvInfo, 0)
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.cdePlayed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
