Partial Class frmPairingSlick
    Inherits GARMEREX.Infrastructure.Reports.frmReportCriteria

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
    Friend WithEvents grp156 As System.Windows.Forms.GroupBox
    Friend WithEvents grpFirst156 As System.Windows.Forms.GroupBox
    Friend WithEvents cboFirst156Course As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblFirst156Course As System.Windows.Forms.Label
    Friend WithEvents lblFirst156Round As System.Windows.Forms.Label
    Friend WithEvents grpSecond156 As System.Windows.Forms.GroupBox
    Friend WithEvents lblSecond156Round As System.Windows.Forms.Label
    Friend WithEvents lblSecond156Course As System.Windows.Forms.Label
    Friend WithEvents cboSecond156Course As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents grp312 As System.Windows.Forms.GroupBox
    Friend WithEvents grpSecond312 As System.Windows.Forms.GroupBox
    Friend WithEvents lblSecond312Round As System.Windows.Forms.Label
    Friend WithEvents lblSecond312Course As System.Windows.Forms.Label
    Friend WithEvents cboSecond312Course As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents grpFirst312 As System.Windows.Forms.GroupBox
    Friend WithEvents lblFirst312Round As System.Windows.Forms.Label
    Friend WithEvents lblFirst312Course As System.Windows.Forms.Label
    Friend WithEvents cboFirst312Course As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblNumber As System.Windows.Forms.Label
    Friend WithEvents cboNumber As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents txtLine1 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents cboFirst156Round As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboSecond156Round As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboFirst312Round As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboSecond312Round As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents txtLine8 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtLine7 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtLine6 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtLine5 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtLine4 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtLine3 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtLine2 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents chk312 As System.Windows.Forms.CheckBox
    Friend WithEvents grpNumbering As System.Windows.Forms.GroupBox
    Friend WithEvents lblDetail As System.Windows.Forms.Label
    Friend WithEvents cboDetail As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents chkMarkAmateur As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grp156 = New System.Windows.Forms.GroupBox()
        Me.grpSecond156 = New System.Windows.Forms.GroupBox()
        Me.cboSecond156Round = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.lblSecond156Round = New System.Windows.Forms.Label()
        Me.lblSecond156Course = New System.Windows.Forms.Label()
        Me.cboSecond156Course = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.grpFirst156 = New System.Windows.Forms.GroupBox()
        Me.cboFirst156Round = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.lblFirst156Round = New System.Windows.Forms.Label()
        Me.lblFirst156Course = New System.Windows.Forms.Label()
        Me.cboFirst156Course = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.grp312 = New System.Windows.Forms.GroupBox()
        Me.chk312 = New System.Windows.Forms.CheckBox()
        Me.grpSecond312 = New System.Windows.Forms.GroupBox()
        Me.cboSecond312Round = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.lblSecond312Round = New System.Windows.Forms.Label()
        Me.lblSecond312Course = New System.Windows.Forms.Label()
        Me.cboSecond312Course = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.grpFirst312 = New System.Windows.Forms.GroupBox()
        Me.cboFirst312Round = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.lblFirst312Round = New System.Windows.Forms.Label()
        Me.lblFirst312Course = New System.Windows.Forms.Label()
        Me.cboFirst312Course = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.grpNumbering = New System.Windows.Forms.GroupBox()
        Me.lblDetail = New System.Windows.Forms.Label()
        Me.cboDetail = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.txtLine8 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.txtLine7 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.txtLine6 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.txtLine5 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.txtLine4 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.txtLine3 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.txtLine2 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.txtLine1 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.lblNumber = New System.Windows.Forms.Label()
        Me.cboNumber = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.chkMarkAmateur = New System.Windows.Forms.CheckBox()
        Me.pnlButtons.SuspendLayout()
        Me.grp156.SuspendLayout()
        Me.grpSecond156.SuspendLayout()
        Me.grpFirst156.SuspendLayout()
        Me.grp312.SuspendLayout()
        Me.grpSecond312.SuspendLayout()
        Me.grpFirst312.SuspendLayout()
        Me.grpNumbering.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdAdvancedPrinting
        '
        Me.cmdAdvancedPrinting.Location = New System.Drawing.Point(316, 4)
        Me.cmdAdvancedPrinting.Name = "cmdAdvancedPrinting"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(170, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 432)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(588, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(243, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'grp156
        '
        Me.grp156.Controls.Add(Me.grpSecond156)
        Me.grp156.Controls.Add(Me.grpFirst156)
        Me.grp156.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grp156.Location = New System.Drawing.Point(4, 4)
        Me.grp156.Name = "grp156"
        Me.grp156.Size = New System.Drawing.Size(580, 88)
        Me.grp156.TabIndex = 0
        Me.grp156.TabStop = False
        Me.grp156.Text = "Course 1 -> Course 2"
        '
        'grpSecond156
        '
        Me.grpSecond156.Controls.Add(Me.cboSecond156Round)
        Me.grpSecond156.Controls.Add(Me.lblSecond156Round)
        Me.grpSecond156.Controls.Add(Me.lblSecond156Course)
        Me.grpSecond156.Controls.Add(Me.cboSecond156Course)
        Me.grpSecond156.Location = New System.Drawing.Point(292, 16)
        Me.grpSecond156.Name = "grpSecond156"
        Me.grpSecond156.Size = New System.Drawing.Size(284, 68)
        Me.grpSecond156.TabIndex = 1
        Me.grpSecond156.TabStop = False
        Me.grpSecond156.Text = "Second Round"
        '
        'cboSecond156Round
        '
        Me.cboSecond156Round.AutoComplete = False
        Me.cboSecond156Round.DisplayMember = "Text"
        Me.cboSecond156Round.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSecond156Round.DropdownWidthAuto = True
        Me.cboSecond156Round.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSecond156Round.Location = New System.Drawing.Point(52, 44)
        Me.cboSecond156Round.Name = "cboSecond156Round"
        Me.cboSecond156Round.Size = New System.Drawing.Size(228, 21)
        Me.cboSecond156Round.TabIndex = 3
        Me.cboSecond156Round.Value = Nothing
        Me.cboSecond156Round.ValueMember = "Key"
        '
        'lblSecond156Round
        '
        Me.lblSecond156Round.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSecond156Round.Location = New System.Drawing.Point(4, 42)
        Me.lblSecond156Round.Name = "lblSecond156Round"
        Me.lblSecond156Round.Size = New System.Drawing.Size(48, 20)
        Me.lblSecond156Round.TabIndex = 2
        Me.lblSecond156Round.Text = "Round:"
        Me.lblSecond156Round.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSecond156Course
        '
        Me.lblSecond156Course.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSecond156Course.Location = New System.Drawing.Point(4, 20)
        Me.lblSecond156Course.Name = "lblSecond156Course"
        Me.lblSecond156Course.Size = New System.Drawing.Size(48, 20)
        Me.lblSecond156Course.TabIndex = 0
        Me.lblSecond156Course.Text = "Course:"
        Me.lblSecond156Course.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboSecond156Course
        '
        Me.cboSecond156Course.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSecond156Course.AutoComplete = False
        Me.cboSecond156Course.DisplayMember = "Text"
        Me.cboSecond156Course.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSecond156Course.DropdownWidthAuto = True
        Me.cboSecond156Course.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSecond156Course.Location = New System.Drawing.Point(52, 20)
        Me.cboSecond156Course.Name = "cboSecond156Course"
        Me.cboSecond156Course.Size = New System.Drawing.Size(228, 21)
        Me.cboSecond156Course.Sorted = True
        Me.cboSecond156Course.TabIndex = 1
        Me.cboSecond156Course.Value = Nothing
        Me.cboSecond156Course.ValueMember = "Key"
        '
        'grpFirst156
        '
        Me.grpFirst156.Controls.Add(Me.cboFirst156Round)
        Me.grpFirst156.Controls.Add(Me.lblFirst156Round)
        Me.grpFirst156.Controls.Add(Me.lblFirst156Course)
        Me.grpFirst156.Controls.Add(Me.cboFirst156Course)
        Me.grpFirst156.Location = New System.Drawing.Point(4, 16)
        Me.grpFirst156.Name = "grpFirst156"
        Me.grpFirst156.Size = New System.Drawing.Size(284, 68)
        Me.grpFirst156.TabIndex = 0
        Me.grpFirst156.TabStop = False
        Me.grpFirst156.Text = "First Round"
        '
        'cboFirst156Round
        '
        Me.cboFirst156Round.AutoComplete = False
        Me.cboFirst156Round.DisplayMember = "Text"
        Me.cboFirst156Round.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFirst156Round.DropdownWidthAuto = True
        Me.cboFirst156Round.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFirst156Round.Location = New System.Drawing.Point(52, 44)
        Me.cboFirst156Round.Name = "cboFirst156Round"
        Me.cboFirst156Round.Size = New System.Drawing.Size(228, 21)
        Me.cboFirst156Round.TabIndex = 3
        Me.cboFirst156Round.Value = Nothing
        Me.cboFirst156Round.ValueMember = "Key"
        '
        'lblFirst156Round
        '
        Me.lblFirst156Round.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirst156Round.Location = New System.Drawing.Point(4, 42)
        Me.lblFirst156Round.Name = "lblFirst156Round"
        Me.lblFirst156Round.Size = New System.Drawing.Size(48, 20)
        Me.lblFirst156Round.TabIndex = 2
        Me.lblFirst156Round.Text = "Round:"
        Me.lblFirst156Round.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFirst156Course
        '
        Me.lblFirst156Course.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirst156Course.Location = New System.Drawing.Point(4, 20)
        Me.lblFirst156Course.Name = "lblFirst156Course"
        Me.lblFirst156Course.Size = New System.Drawing.Size(48, 20)
        Me.lblFirst156Course.TabIndex = 0
        Me.lblFirst156Course.Text = "Course:"
        Me.lblFirst156Course.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboFirst156Course
        '
        Me.cboFirst156Course.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFirst156Course.AutoComplete = False
        Me.cboFirst156Course.DisplayMember = "Text"
        Me.cboFirst156Course.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFirst156Course.DropdownWidthAuto = True
        Me.cboFirst156Course.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFirst156Course.Location = New System.Drawing.Point(52, 20)
        Me.cboFirst156Course.Name = "cboFirst156Course"
        Me.cboFirst156Course.Size = New System.Drawing.Size(228, 21)
        Me.cboFirst156Course.Sorted = True
        Me.cboFirst156Course.TabIndex = 1
        Me.cboFirst156Course.Value = Nothing
        Me.cboFirst156Course.ValueMember = "Key"
        '
        'grp312
        '
        Me.grp312.Controls.Add(Me.chk312)
        Me.grp312.Controls.Add(Me.grpSecond312)
        Me.grp312.Controls.Add(Me.grpFirst312)
        Me.grp312.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grp312.Location = New System.Drawing.Point(4, 96)
        Me.grp312.Name = "grp312"
        Me.grp312.Size = New System.Drawing.Size(580, 108)
        Me.grp312.TabIndex = 1
        Me.grp312.TabStop = False
        Me.grp312.Text = "Course 1 -> Course 2"
        '
        'chk312
        '
        Me.chk312.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk312.Location = New System.Drawing.Point(8, 16)
        Me.chk312.Name = "chk312"
        Me.chk312.Size = New System.Drawing.Size(128, 16)
        Me.chk312.TabIndex = 0
        Me.chk312.Text = "Run 312 Player Slick"
        '
        'grpSecond312
        '
        Me.grpSecond312.Controls.Add(Me.cboSecond312Round)
        Me.grpSecond312.Controls.Add(Me.lblSecond312Round)
        Me.grpSecond312.Controls.Add(Me.lblSecond312Course)
        Me.grpSecond312.Controls.Add(Me.cboSecond312Course)
        Me.grpSecond312.Enabled = False
        Me.grpSecond312.Location = New System.Drawing.Point(292, 36)
        Me.grpSecond312.Name = "grpSecond312"
        Me.grpSecond312.Size = New System.Drawing.Size(284, 68)
        Me.grpSecond312.TabIndex = 2
        Me.grpSecond312.TabStop = False
        Me.grpSecond312.Text = "Second Round"
        '
        'cboSecond312Round
        '
        Me.cboSecond312Round.AutoComplete = False
        Me.cboSecond312Round.DisplayMember = "Text"
        Me.cboSecond312Round.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSecond312Round.DropdownWidthAuto = True
        Me.cboSecond312Round.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSecond312Round.Location = New System.Drawing.Point(52, 44)
        Me.cboSecond312Round.Name = "cboSecond312Round"
        Me.cboSecond312Round.Size = New System.Drawing.Size(228, 21)
        Me.cboSecond312Round.TabIndex = 3
        Me.cboSecond312Round.Value = Nothing
        Me.cboSecond312Round.ValueMember = "Key"
        '
        'lblSecond312Round
        '
        Me.lblSecond312Round.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSecond312Round.Location = New System.Drawing.Point(4, 42)
        Me.lblSecond312Round.Name = "lblSecond312Round"
        Me.lblSecond312Round.Size = New System.Drawing.Size(48, 20)
        Me.lblSecond312Round.TabIndex = 2
        Me.lblSecond312Round.Text = "Round:"
        Me.lblSecond312Round.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSecond312Course
        '
        Me.lblSecond312Course.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSecond312Course.Location = New System.Drawing.Point(4, 20)
        Me.lblSecond312Course.Name = "lblSecond312Course"
        Me.lblSecond312Course.Size = New System.Drawing.Size(48, 20)
        Me.lblSecond312Course.TabIndex = 0
        Me.lblSecond312Course.Text = "Course:"
        Me.lblSecond312Course.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboSecond312Course
        '
        Me.cboSecond312Course.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSecond312Course.AutoComplete = False
        Me.cboSecond312Course.DisplayMember = "Text"
        Me.cboSecond312Course.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSecond312Course.DropdownWidthAuto = True
        Me.cboSecond312Course.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSecond312Course.Location = New System.Drawing.Point(52, 20)
        Me.cboSecond312Course.Name = "cboSecond312Course"
        Me.cboSecond312Course.Size = New System.Drawing.Size(228, 21)
        Me.cboSecond312Course.Sorted = True
        Me.cboSecond312Course.TabIndex = 1
        Me.cboSecond312Course.Value = Nothing
        Me.cboSecond312Course.ValueMember = "Key"
        '
        'grpFirst312
        '
        Me.grpFirst312.Controls.Add(Me.cboFirst312Round)
        Me.grpFirst312.Controls.Add(Me.lblFirst312Round)
        Me.grpFirst312.Controls.Add(Me.lblFirst312Course)
        Me.grpFirst312.Controls.Add(Me.cboFirst312Course)
        Me.grpFirst312.Enabled = False
        Me.grpFirst312.Location = New System.Drawing.Point(4, 36)
        Me.grpFirst312.Name = "grpFirst312"
        Me.grpFirst312.Size = New System.Drawing.Size(284, 68)
        Me.grpFirst312.TabIndex = 1
        Me.grpFirst312.TabStop = False
        Me.grpFirst312.Text = "First Round"
        '
        'cboFirst312Round
        '
        Me.cboFirst312Round.AutoComplete = False
        Me.cboFirst312Round.DisplayMember = "Text"
        Me.cboFirst312Round.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFirst312Round.DropdownWidthAuto = True
        Me.cboFirst312Round.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFirst312Round.Location = New System.Drawing.Point(52, 44)
        Me.cboFirst312Round.Name = "cboFirst312Round"
        Me.cboFirst312Round.Size = New System.Drawing.Size(228, 21)
        Me.cboFirst312Round.TabIndex = 3
        Me.cboFirst312Round.Value = Nothing
        Me.cboFirst312Round.ValueMember = "Key"
        '
        'lblFirst312Round
        '
        Me.lblFirst312Round.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirst312Round.Location = New System.Drawing.Point(4, 42)
        Me.lblFirst312Round.Name = "lblFirst312Round"
        Me.lblFirst312Round.Size = New System.Drawing.Size(48, 20)
        Me.lblFirst312Round.TabIndex = 2
        Me.lblFirst312Round.Text = "Round:"
        Me.lblFirst312Round.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFirst312Course
        '
        Me.lblFirst312Course.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirst312Course.Location = New System.Drawing.Point(4, 20)
        Me.lblFirst312Course.Name = "lblFirst312Course"
        Me.lblFirst312Course.Size = New System.Drawing.Size(48, 20)
        Me.lblFirst312Course.TabIndex = 0
        Me.lblFirst312Course.Text = "Course:"
        Me.lblFirst312Course.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboFirst312Course
        '
        Me.cboFirst312Course.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFirst312Course.AutoComplete = False
        Me.cboFirst312Course.DisplayMember = "Text"
        Me.cboFirst312Course.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFirst312Course.DropdownWidthAuto = True
        Me.cboFirst312Course.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFirst312Course.Location = New System.Drawing.Point(52, 20)
        Me.cboFirst312Course.Name = "cboFirst312Course"
        Me.cboFirst312Course.Size = New System.Drawing.Size(228, 21)
        Me.cboFirst312Course.Sorted = True
        Me.cboFirst312Course.TabIndex = 1
        Me.cboFirst312Course.Value = Nothing
        Me.cboFirst312Course.ValueMember = "Key"
        '
        'grpNumbering
        '
        Me.grpNumbering.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpNumbering.Controls.Add(Me.lblDetail)
        Me.grpNumbering.Controls.Add(Me.cboDetail)
        Me.grpNumbering.Controls.Add(Me.txtLine8)
        Me.grpNumbering.Controls.Add(Me.txtLine7)
        Me.grpNumbering.Controls.Add(Me.txtLine6)
        Me.grpNumbering.Controls.Add(Me.txtLine5)
        Me.grpNumbering.Controls.Add(Me.txtLine4)
        Me.grpNumbering.Controls.Add(Me.txtLine3)
        Me.grpNumbering.Controls.Add(Me.txtLine2)
        Me.grpNumbering.Controls.Add(Me.txtLine1)
        Me.grpNumbering.Controls.Add(Me.lblNumber)
        Me.grpNumbering.Controls.Add(Me.cboNumber)
        Me.grpNumbering.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpNumbering.Location = New System.Drawing.Point(4, 204)
        Me.grpNumbering.Name = "grpNumbering"
        Me.grpNumbering.Size = New System.Drawing.Size(580, 204)
        Me.grpNumbering.TabIndex = 2
        Me.grpNumbering.TabStop = False
        Me.grpNumbering.Text = "Free Text Header / Numbering"
        '
        'lblDetail
        '
        Me.lblDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetail.Location = New System.Drawing.Point(296, 16)
        Me.lblDetail.Name = "lblDetail"
        Me.lblDetail.Size = New System.Drawing.Size(64, 20)
        Me.lblDetail.TabIndex = 2
        Me.lblDetail.Text = "Detail Field:"
        Me.lblDetail.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboDetail
        '
        Me.cboDetail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboDetail.AutoComplete = False
        Me.cboDetail.DisplayMember = "Text"
        Me.cboDetail.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDetail.DropdownWidthAuto = True
        Me.cboDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDetail.Location = New System.Drawing.Point(360, 16)
        Me.cboDetail.Name = "cboDetail"
        Me.cboDetail.Size = New System.Drawing.Size(212, 21)
        Me.cboDetail.TabIndex = 3
        Me.cboDetail.Value = Nothing
        Me.cboDetail.ValueMember = "Key"
        '
        'txtLine8
        '
        Me.txtLine8.AllowSelectAll = True
        Me.txtLine8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLine8.Location = New System.Drawing.Point(8, 180)
        Me.txtLine8.Name = "txtLine8"
        Me.txtLine8.Size = New System.Drawing.Size(564, 20)
        Me.txtLine8.TabIndex = 11
        Me.txtLine8.Text = ""
        Me.txtLine8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtLine7
        '
        Me.txtLine7.AllowSelectAll = True
        Me.txtLine7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLine7.Location = New System.Drawing.Point(8, 160)
        Me.txtLine7.Name = "txtLine7"
        Me.txtLine7.Size = New System.Drawing.Size(564, 20)
        Me.txtLine7.TabIndex = 10
        Me.txtLine7.Text = ""
        Me.txtLine7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtLine6
        '
        Me.txtLine6.AllowSelectAll = True
        Me.txtLine6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLine6.Location = New System.Drawing.Point(8, 140)
        Me.txtLine6.Name = "txtLine6"
        Me.txtLine6.Size = New System.Drawing.Size(564, 20)
        Me.txtLine6.TabIndex = 9
        Me.txtLine6.Text = ""
        Me.txtLine6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtLine5
        '
        Me.txtLine5.AllowSelectAll = True
        Me.txtLine5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLine5.Location = New System.Drawing.Point(8, 120)
        Me.txtLine5.Name = "txtLine5"
        Me.txtLine5.Size = New System.Drawing.Size(564, 20)
        Me.txtLine5.TabIndex = 8
        Me.txtLine5.Text = ""
        Me.txtLine5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtLine4
        '
        Me.txtLine4.AllowSelectAll = True
        Me.txtLine4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLine4.Location = New System.Drawing.Point(8, 100)
        Me.txtLine4.Name = "txtLine4"
        Me.txtLine4.Size = New System.Drawing.Size(564, 20)
        Me.txtLine4.TabIndex = 7
        Me.txtLine4.Text = ""
        Me.txtLine4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtLine3
        '
        Me.txtLine3.AllowSelectAll = True
        Me.txtLine3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLine3.Location = New System.Drawing.Point(8, 80)
        Me.txtLine3.Name = "txtLine3"
        Me.txtLine3.Size = New System.Drawing.Size(564, 20)
        Me.txtLine3.TabIndex = 6
        Me.txtLine3.Text = ""
        Me.txtLine3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtLine2
        '
        Me.txtLine2.AllowSelectAll = True
        Me.txtLine2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLine2.Location = New System.Drawing.Point(8, 60)
        Me.txtLine2.Name = "txtLine2"
        Me.txtLine2.Size = New System.Drawing.Size(564, 20)
        Me.txtLine2.TabIndex = 5
        Me.txtLine2.Text = ""
        Me.txtLine2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtLine1
        '
        Me.txtLine1.AllowSelectAll = True
        Me.txtLine1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLine1.Location = New System.Drawing.Point(8, 40)
        Me.txtLine1.Name = "txtLine1"
        Me.txtLine1.Size = New System.Drawing.Size(564, 20)
        Me.txtLine1.TabIndex = 4
        Me.txtLine1.Text = ""
        Me.txtLine1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblNumber
        '
        Me.lblNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumber.Location = New System.Drawing.Point(8, 16)
        Me.lblNumber.Name = "lblNumber"
        Me.lblNumber.Size = New System.Drawing.Size(48, 20)
        Me.lblNumber.TabIndex = 0
        Me.lblNumber.Text = "Number:"
        Me.lblNumber.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboNumber
        '
        Me.cboNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboNumber.AutoComplete = False
        Me.cboNumber.DisplayMember = "Text"
        Me.cboNumber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNumber.DropdownWidthAuto = True
        Me.cboNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNumber.Location = New System.Drawing.Point(56, 16)
        Me.cboNumber.Name = "cboNumber"
        Me.cboNumber.Size = New System.Drawing.Size(228, 21)
        Me.cboNumber.TabIndex = 1
        Me.cboNumber.Value = Nothing
        Me.cboNumber.ValueMember = "Key"
        '
        'chkMarkAmateur
        '
        Me.chkMarkAmateur.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMarkAmateur.Location = New System.Drawing.Point(12, 412)
        Me.chkMarkAmateur.Name = "chkMarkAmateur"
        Me.chkMarkAmateur.Size = New System.Drawing.Size(184, 16)
        Me.chkMarkAmateur.TabIndex = 1002
        Me.chkMarkAmateur.Text = "Display ""(a)"" Next to Amateurs"
        '
        'frmPairingSlick
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(588, 468)
        Me.Controls.Add(Me.chkMarkAmateur)
        Me.Controls.Add(Me.grpNumbering)
        Me.Controls.Add(Me.grp312)
        Me.Controls.Add(Me.grp156)
        Me.Name = "frmPairingSlick"
        Me.Text = "Two Round Pairings with Alphabetical Directory"
        Me.Controls.SetChildIndex(Me.grp156, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.grp312, 0)
        Me.Controls.SetChildIndex(Me.grpNumbering, 0)
        Me.Controls.SetChildIndex(Me.chkMarkAmateur, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.grp156.ResumeLayout(False)
        Me.grpSecond156.ResumeLayout(False)
        Me.grpFirst156.ResumeLayout(False)
        Me.grp312.ResumeLayout(False)
        Me.grpSecond312.ResumeLayout(False)
        Me.grpFirst312.ResumeLayout(False)
        Me.grpNumbering.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
