Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Utilities

Partial Friend Class frmScorecardRowItemEditor
    Inherits frmTemplateButtonsOnBottom

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents cboSize As GARMEREXComboBox
    Friend WithEvents grpText As System.Windows.Forms.GroupBox
    Friend WithEvents txtText As GARMEREXTextbox
    Friend WithEvents cboFont As GARMEREXComboBox
    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents chkFont As System.Windows.Forms.CheckBox
    Friend WithEvents grpDisplay As System.Windows.Forms.GroupBox
    Friend WithEvents lblFontNameLabel As System.Windows.Forms.Label
    Friend WithEvents lblFontSizeLabel As System.Windows.Forms.Label
    Friend WithEvents chkStrikeout As System.Windows.Forms.CheckBox
    Friend WithEvents cboVerticalAlignment As GARMEREXComboBox
    Friend WithEvents lblVerticalAlignment As System.Windows.Forms.Label
    Friend WithEvents cboAlignment As GARMEREXComboBox
    Friend WithEvents cboBorderColor As GARMEREXColorComboBox
    Friend WithEvents chkUnderline As System.Windows.Forms.CheckBox
    Friend WithEvents lblBorderColor As System.Windows.Forms.Label
    Friend WithEvents chkBorderColor As System.Windows.Forms.CheckBox
    Friend WithEvents cboForeColor As GARMEREXColorComboBox
    Friend WithEvents lblForeColor As System.Windows.Forms.Label
    Friend WithEvents chkItalic As System.Windows.Forms.CheckBox
    Friend WithEvents chkForeColor As System.Windows.Forms.CheckBox
    Friend WithEvents chkBold As System.Windows.Forms.CheckBox
    Friend WithEvents grpFont As System.Windows.Forms.GroupBox
    Friend WithEvents lblAlignment As System.Windows.Forms.Label
    Friend WithEvents chkVisible As System.Windows.Forms.CheckBox
    Friend WithEvents dlgFont As System.Windows.Forms.FontDialog
    Friend WithEvents chkBackColor As System.Windows.Forms.CheckBox
    Friend WithEvents lblBackColor As System.Windows.Forms.Label
    Friend WithEvents cboBackColor As GARMEREXColorComboBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grpText = New System.Windows.Forms.GroupBox()
        Me.chkFont = New System.Windows.Forms.CheckBox()
        Me.chkVisible = New System.Windows.Forms.CheckBox()
        Me.lblAlignment = New System.Windows.Forms.Label()
        Me.txtText = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.lblText = New System.Windows.Forms.Label()
        Me.cboVerticalAlignment = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.lblVerticalAlignment = New System.Windows.Forms.Label()
        Me.cboAlignment = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.grpDisplay = New System.Windows.Forms.GroupBox()
        Me.cboBorderColor = New GARMEREX.Infrastructure.Controls.GARMEREXColorComboBox()
        Me.lblBorderColor = New System.Windows.Forms.Label()
        Me.chkBorderColor = New System.Windows.Forms.CheckBox()
        Me.cboForeColor = New GARMEREX.Infrastructure.Controls.GARMEREXColorComboBox()
        Me.lblForeColor = New System.Windows.Forms.Label()
        Me.chkForeColor = New System.Windows.Forms.CheckBox()
        Me.cboBackColor = New GARMEREX.Infrastructure.Controls.GARMEREXColorComboBox()
        Me.lblBackColor = New System.Windows.Forms.Label()
        Me.chkBackColor = New System.Windows.Forms.CheckBox()
        Me.dlgFont = New System.Windows.Forms.FontDialog()
        Me.grpFont = New System.Windows.Forms.GroupBox()
        Me.cboSize = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.cboFont = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.chkBold = New System.Windows.Forms.CheckBox()
        Me.chkItalic = New System.Windows.Forms.CheckBox()
        Me.chkUnderline = New System.Windows.Forms.CheckBox()
        Me.chkStrikeout = New System.Windows.Forms.CheckBox()
        Me.lblFontSizeLabel = New System.Windows.Forms.Label()
        Me.lblFontNameLabel = New System.Windows.Forms.Label()
        Me.grpText.SuspendLayout()
        Me.grpDisplay.SuspendLayout()
        Me.grpFont.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 294)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(360, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(188, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(115, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'grpText
        '
        Me.grpText.Controls.Add(Me.chkFont)
        Me.grpText.Controls.Add(Me.chkVisible)
        Me.grpText.Controls.Add(Me.lblAlignment)
        Me.grpText.Controls.Add(Me.txtText)
        Me.grpText.Controls.Add(Me.lblText)
        Me.grpText.Controls.Add(Me.cboVerticalAlignment)
        Me.grpText.Controls.Add(Me.lblVerticalAlignment)
        Me.grpText.Controls.Add(Me.cboAlignment)
        Me.grpText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpText.Location = New System.Drawing.Point(4, 4)
        Me.grpText.Name = "grpText"
        Me.grpText.Size = New System.Drawing.Size(352, 116)
        Me.grpText.TabIndex = 0
        Me.grpText.TabStop = False
        Me.grpText.Text = "Text Properties"
        '
        'chkFont
        '
        Me.chkFont.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFont.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFont.Location = New System.Drawing.Point(2, 92)
        Me.chkFont.Name = "chkFont"
        Me.chkFont.Size = New System.Drawing.Size(116, 20)
        Me.chkFont.TabIndex = 9
        Me.chkFont.Text = "Use Row Font:"
        Me.chkFont.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkVisible
        '
        Me.chkVisible.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkVisible.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkVisible.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVisible.Location = New System.Drawing.Point(288, 20)
        Me.chkVisible.Name = "chkVisible"
        Me.chkVisible.Size = New System.Drawing.Size(60, 20)
        Me.chkVisible.TabIndex = 2
        Me.chkVisible.Text = "Visible:"
        Me.chkVisible.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAlignment
        '
        Me.lblAlignment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlignment.Location = New System.Drawing.Point(4, 44)
        Me.lblAlignment.Name = "lblAlignment"
        Me.lblAlignment.Size = New System.Drawing.Size(100, 20)
        Me.lblAlignment.TabIndex = 3
        Me.lblAlignment.Text = "Alignment:"
        Me.lblAlignment.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtText
        '
        Me.txtText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtText.Location = New System.Drawing.Point(104, 20)
        Me.txtText.Name = "txtText"
        Me.txtText.Size = New System.Drawing.Size(180, 20)
        Me.txtText.TabIndex = 1
        Me.txtText.Text = ""
        '
        'lblText
        '
        Me.lblText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblText.Location = New System.Drawing.Point(4, 20)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(100, 20)
        Me.lblText.TabIndex = 0
        Me.lblText.Text = "Text:"
        Me.lblText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboVerticalAlignment
        '
        Me.cboVerticalAlignment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboVerticalAlignment.AutoComplete = False
        Me.cboVerticalAlignment.DisplayMember = "Text"
        Me.cboVerticalAlignment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVerticalAlignment.DropdownWidthAuto = True
        Me.cboVerticalAlignment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboVerticalAlignment.Location = New System.Drawing.Point(104, 68)
        Me.cboVerticalAlignment.Name = "cboVerticalAlignment"
        Me.cboVerticalAlignment.Size = New System.Drawing.Size(244, 21)
        Me.cboVerticalAlignment.TabIndex = 6
        Me.cboVerticalAlignment.Value = Nothing
        Me.cboVerticalAlignment.ValueMember = "Key"
        '
        'lblVerticalAlignment
        '
        Me.lblVerticalAlignment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVerticalAlignment.Location = New System.Drawing.Point(4, 68)
        Me.lblVerticalAlignment.Name = "lblVerticalAlignment"
        Me.lblVerticalAlignment.Size = New System.Drawing.Size(100, 20)
        Me.lblVerticalAlignment.TabIndex = 5
        Me.lblVerticalAlignment.Text = "Vertical Alignment:"
        Me.lblVerticalAlignment.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboAlignment
        '
        Me.cboAlignment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboAlignment.AutoComplete = False
        Me.cboAlignment.DisplayMember = "Text"
        Me.cboAlignment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAlignment.DropdownWidthAuto = True
        Me.cboAlignment.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAlignment.Location = New System.Drawing.Point(104, 44)
        Me.cboAlignment.Name = "cboAlignment"
        Me.cboAlignment.Size = New System.Drawing.Size(244, 21)
        Me.cboAlignment.TabIndex = 4
        Me.cboAlignment.Value = Nothing
        Me.cboAlignment.ValueMember = "Key"
        '
        'grpDisplay
        '
        Me.grpDisplay.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpDisplay.Controls.Add(Me.cboBorderColor)
        Me.grpDisplay.Controls.Add(Me.lblBorderColor)
        Me.grpDisplay.Controls.Add(Me.chkBorderColor)
        Me.grpDisplay.Controls.Add(Me.cboForeColor)
        Me.grpDisplay.Controls.Add(Me.lblForeColor)
        Me.grpDisplay.Controls.Add(Me.chkForeColor)
        Me.grpDisplay.Controls.Add(Me.cboBackColor)
        Me.grpDisplay.Controls.Add(Me.lblBackColor)
        Me.grpDisplay.Controls.Add(Me.chkBackColor)
        Me.grpDisplay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpDisplay.Location = New System.Drawing.Point(4, 196)
        Me.grpDisplay.Name = "grpDisplay"
        Me.grpDisplay.Size = New System.Drawing.Size(352, 96)
        Me.grpDisplay.TabIndex = 2
        Me.grpDisplay.TabStop = False
        Me.grpDisplay.Text = "Display Properties"
        '
        'cboBorderColor
        '
        Me.cboBorderColor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboBorderColor.AutoComplete = False
        Me.cboBorderColor.ColorDepth = GARMEREX.Infrastructure.Controls.GARMEREXCustomColorInclude.Regular
        Me.cboBorderColor.CustomColor = System.Drawing.Color.Black
        Me.cboBorderColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboBorderColor.DropdownWidthAuto = True
        Me.cboBorderColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBorderColor.Location = New System.Drawing.Point(220, 68)
        Me.cboBorderColor.Name = "cboBorderColor"
        Me.cboBorderColor.Size = New System.Drawing.Size(128, 21)
        Me.cboBorderColor.TabIndex = 8
        Me.cboBorderColor.Value = System.Drawing.Color.Black
        '
        'lblBorderColor
        '
        Me.lblBorderColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBorderColor.Location = New System.Drawing.Point(148, 68)
        Me.lblBorderColor.Name = "lblBorderColor"
        Me.lblBorderColor.Size = New System.Drawing.Size(72, 20)
        Me.lblBorderColor.TabIndex = 7
        Me.lblBorderColor.Text = "Border Color:"
        Me.lblBorderColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkBorderColor
        '
        Me.chkBorderColor.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBorderColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBorderColor.Location = New System.Drawing.Point(4, 68)
        Me.chkBorderColor.Name = "chkBorderColor"
        Me.chkBorderColor.Size = New System.Drawing.Size(140, 20)
        Me.chkBorderColor.TabIndex = 6
        Me.chkBorderColor.Text = "Use Row Border Color:"
        Me.chkBorderColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboForeColor
        '
        Me.cboForeColor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboForeColor.AutoComplete = False
        Me.cboForeColor.ColorDepth = GARMEREX.Infrastructure.Controls.GARMEREXCustomColorInclude.Regular
        Me.cboForeColor.CustomColor = System.Drawing.Color.Black
        Me.cboForeColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboForeColor.DropdownWidthAuto = True
        Me.cboForeColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboForeColor.Location = New System.Drawing.Point(220, 44)
        Me.cboForeColor.Name = "cboForeColor"
        Me.cboForeColor.Size = New System.Drawing.Size(128, 21)
        Me.cboForeColor.TabIndex = 5
        Me.cboForeColor.Value = System.Drawing.Color.Black
        '
        'lblForeColor
        '
        Me.lblForeColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblForeColor.Location = New System.Drawing.Point(148, 44)
        Me.lblForeColor.Name = "lblForeColor"
        Me.lblForeColor.Size = New System.Drawing.Size(72, 20)
        Me.lblForeColor.TabIndex = 4
        Me.lblForeColor.Text = "Fore Color:"
        Me.lblForeColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkForeColor
        '
        Me.chkForeColor.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkForeColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkForeColor.Location = New System.Drawing.Point(4, 44)
        Me.chkForeColor.Name = "chkForeColor"
        Me.chkForeColor.Size = New System.Drawing.Size(140, 20)
        Me.chkForeColor.TabIndex = 3
        Me.chkForeColor.Text = "Use Row Fore Color:"
        Me.chkForeColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboBackColor
        '
        Me.cboBackColor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboBackColor.AutoComplete = False
        Me.cboBackColor.ColorDepth = GARMEREX.Infrastructure.Controls.GARMEREXCustomColorInclude.Regular
        Me.cboBackColor.CustomColor = System.Drawing.Color.Black
        Me.cboBackColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.cboBackColor.DropdownWidthAuto = True
        Me.cboBackColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboBackColor.Location = New System.Drawing.Point(220, 20)
        Me.cboBackColor.Name = "cboBackColor"
        Me.cboBackColor.Size = New System.Drawing.Size(128, 21)
        Me.cboBackColor.TabIndex = 2
        Me.cboBackColor.Value = System.Drawing.Color.Black
        '
        'lblBackColor
        '
        Me.lblBackColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBackColor.Location = New System.Drawing.Point(148, 20)
        Me.lblBackColor.Name = "lblBackColor"
        Me.lblBackColor.Size = New System.Drawing.Size(72, 20)
        Me.lblBackColor.TabIndex = 1
        Me.lblBackColor.Text = "BackColor:"
        Me.lblBackColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkBackColor
        '
        Me.chkBackColor.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBackColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBackColor.Location = New System.Drawing.Point(4, 20)
        Me.chkBackColor.Name = "chkBackColor"
        Me.chkBackColor.Size = New System.Drawing.Size(140, 20)
        Me.chkBackColor.TabIndex = 0
        Me.chkBackColor.Text = "Use Row Back Color:"
        Me.chkBackColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpFont
        '
        Me.grpFont.Controls.Add(Me.cboSize)
        Me.grpFont.Controls.Add(Me.cboFont)
        Me.grpFont.Controls.Add(Me.chkBold)
        Me.grpFont.Controls.Add(Me.chkItalic)
        Me.grpFont.Controls.Add(Me.chkUnderline)
        Me.grpFont.Controls.Add(Me.chkStrikeout)
        Me.grpFont.Controls.Add(Me.lblFontSizeLabel)
        Me.grpFont.Controls.Add(Me.lblFontNameLabel)
        Me.grpFont.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFont.Location = New System.Drawing.Point(4, 124)
        Me.grpFont.Name = "grpFont"
        Me.grpFont.Size = New System.Drawing.Size(352, 68)
        Me.grpFont.TabIndex = 1
        Me.grpFont.TabStop = False
        Me.grpFont.Text = "Font Properties"
        '
        'cboSize
        '
        Me.cboSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSize.AutoComplete = False
        Me.cboSize.DisplayMember = "Text"
        Me.cboSize.DropdownWidthAuto = False
        Me.cboSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSize.Location = New System.Drawing.Point(296, 20)
        Me.cboSize.Name = "cboSize"
        Me.cboSize.Size = New System.Drawing.Size(52, 21)
        Me.cboSize.TabIndex = 3
        Me.cboSize.TabStop = False
        Me.cboSize.Value = Nothing
        Me.cboSize.ValueMember = "Key"
        '
        'cboFont
        '
        Me.cboFont.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFont.AutoComplete = True
        Me.cboFont.DisplayMember = "Text"
        Me.cboFont.DropdownWidthAuto = False
        Me.cboFont.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFont.Location = New System.Drawing.Point(104, 20)
        Me.cboFont.Name = "cboFont"
        Me.cboFont.Size = New System.Drawing.Size(160, 21)
        Me.cboFont.TabIndex = 1
        Me.cboFont.TabStop = False
        Me.cboFont.Value = Nothing
        Me.cboFont.ValueMember = "Key"
        '
        'chkBold
        '
        Me.chkBold.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBold.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBold.Location = New System.Drawing.Point(46, 44)
        Me.chkBold.Name = "chkBold"
        Me.chkBold.Size = New System.Drawing.Size(72, 20)
        Me.chkBold.TabIndex = 4
        Me.chkBold.Text = "Bold:"
        Me.chkBold.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkItalic
        '
        Me.chkItalic.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkItalic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkItalic.Location = New System.Drawing.Point(124, 44)
        Me.chkItalic.Name = "chkItalic"
        Me.chkItalic.Size = New System.Drawing.Size(50, 20)
        Me.chkItalic.TabIndex = 5
        Me.chkItalic.Text = "Italic:"
        Me.chkItalic.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkUnderline
        '
        Me.chkUnderline.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkUnderline.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUnderline.Location = New System.Drawing.Point(176, 44)
        Me.chkUnderline.Name = "chkUnderline"
        Me.chkUnderline.Size = New System.Drawing.Size(76, 20)
        Me.chkUnderline.TabIndex = 6
        Me.chkUnderline.Text = "Underline:"
        Me.chkUnderline.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkStrikeout
        '
        Me.chkStrikeout.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkStrikeout.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkStrikeout.Location = New System.Drawing.Point(256, 44)
        Me.chkStrikeout.Name = "chkStrikeout"
        Me.chkStrikeout.Size = New System.Drawing.Size(72, 20)
        Me.chkStrikeout.TabIndex = 7
        Me.chkStrikeout.Text = "Strikeout:"
        Me.chkStrikeout.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFontSizeLabel
        '
        Me.lblFontSizeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFontSizeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFontSizeLabel.Location = New System.Drawing.Point(264, 20)
        Me.lblFontSizeLabel.Name = "lblFontSizeLabel"
        Me.lblFontSizeLabel.Size = New System.Drawing.Size(32, 20)
        Me.lblFontSizeLabel.TabIndex = 2
        Me.lblFontSizeLabel.Text = "Size:"
        Me.lblFontSizeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFontNameLabel
        '
        Me.lblFontNameLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFontNameLabel.Location = New System.Drawing.Point(4, 20)
        Me.lblFontNameLabel.Name = "lblFontNameLabel"
        Me.lblFontNameLabel.Size = New System.Drawing.Size(100, 20)
        Me.lblFontNameLabel.TabIndex = 0
        Me.lblFontNameLabel.Text = "Font Name:"
        Me.lblFontNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmScorecardRowItemEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(360, 330)
        Me.ControlBox = False
        Me.Controls.Add(Me.grpFont)
        Me.Controls.Add(Me.grpDisplay)
        Me.Controls.Add(Me.grpText)
        Me.Name = "frmScorecardRowItemEditor"
        Me.Text = "Scorecard Row Item Editor"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.grpText, 0)
        Me.Controls.SetChildIndex(Me.grpDisplay, 0)
        Me.Controls.SetChildIndex(Me.grpFont, 0)
        Me.grpText.ResumeLayout(False)
        Me.grpDisplay.ResumeLayout(False)
        Me.grpFont.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
