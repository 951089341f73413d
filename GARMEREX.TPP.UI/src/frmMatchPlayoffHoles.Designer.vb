Partial Class frmMatchPlayoffHoles
#Region " Windows Form Designer generated code "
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

	' NOTE: The following procedure is required by the Windows Form Designer
	' It can be modified using the Windows Form Designer.
	' Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblMatchGroup = New System.Windows.Forms.Label
        Me.cboMatchGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboRound = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblRound = New System.Windows.Forms.Label
        Me.lblExtra1 = New System.Windows.Forms.Label
        Me.lblExtra2 = New System.Windows.Forms.Label
        Me.lblExtra3 = New System.Windows.Forms.Label
        Me.lblExtra4 = New System.Windows.Forms.Label
        Me.lblExtra5 = New System.Windows.Forms.Label
        Me.lblExtra6 = New System.Windows.Forms.Label
        Me.lblExtra7 = New System.Windows.Forms.Label
        Me.lblExtra8 = New System.Windows.Forms.Label
        Me.lblExtra9 = New System.Windows.Forms.Label
        Me.lblExtra13 = New System.Windows.Forms.Label
        Me.lblExtra12 = New System.Windows.Forms.Label
        Me.lblExtra11 = New System.Windows.Forms.Label
        Me.lblExtra10 = New System.Windows.Forms.Label
        Me.lblExtra18 = New System.Windows.Forms.Label
        Me.lblExtra17 = New System.Windows.Forms.Label
        Me.lblExtra16 = New System.Windows.Forms.Label
        Me.lblExtra15 = New System.Windows.Forms.Label
        Me.lblExtra14 = New System.Windows.Forms.Label
        Me.cmdUndo = New System.Windows.Forms.Button
        Me.cmdClear = New System.Windows.Forms.Button
        Me.cboExtra1 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboExtra2 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboExtra3 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboExtra4 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboExtra5 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboExtra8 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboExtra6 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboExtra7 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboExtra9 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboExtra18 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboExtra16 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboExtra17 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboExtra14 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboExtra13 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboExtra12 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboExtra11 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboExtra10 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboExtra15 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(158, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "Save"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdClear)
        Me.pnlButtons.Controls.Add(Me.cmdUndo)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 268)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(302, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdUndo, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdClear, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(231, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Close"
        '
        'lblMatchGroup
        '
        Me.lblMatchGroup.Location = New System.Drawing.Point(4, 4)
        Me.lblMatchGroup.Name = "lblMatchGroup"
        Me.lblMatchGroup.Size = New System.Drawing.Size(80, 20)
        Me.lblMatchGroup.TabIndex = 0
        Me.lblMatchGroup.Text = "Match Group:"
        Me.lblMatchGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboMatchGroup
        '
        Me.cboMatchGroup.AutoComplete = False
        Me.cboMatchGroup.DisplayMember = "Text"
        Me.cboMatchGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMatchGroup.DropdownWidthAuto = True
        Me.cboMatchGroup.Location = New System.Drawing.Point(84, 4)
        Me.cboMatchGroup.Name = "cboMatchGroup"
        Me.cboMatchGroup.Size = New System.Drawing.Size(216, 21)
        Me.cboMatchGroup.TabIndex = 1
        Me.cboMatchGroup.Value = Nothing
        Me.cboMatchGroup.ValueMember = "Key"
        '
        'cboRound
        '
        Me.cboRound.AutoComplete = False
        Me.cboRound.DisplayMember = "Text"
        Me.cboRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRound.DropdownWidthAuto = True
        Me.cboRound.Location = New System.Drawing.Point(84, 28)
        Me.cboRound.Name = "cboRound"
        Me.cboRound.Size = New System.Drawing.Size(216, 21)
        Me.cboRound.TabIndex = 3
        Me.cboRound.Value = Nothing
        Me.cboRound.ValueMember = "Key"
        '
        'lblRound
        '
        Me.lblRound.Location = New System.Drawing.Point(4, 28)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(80, 20)
        Me.lblRound.TabIndex = 2
        Me.lblRound.Text = "Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExtra1
        '
        Me.lblExtra1.Location = New System.Drawing.Point(4, 52)
        Me.lblExtra1.Name = "lblExtra1"
        Me.lblExtra1.Size = New System.Drawing.Size(80, 20)
        Me.lblExtra1.TabIndex = 4
        Me.lblExtra1.Text = "1st Extra Hole:"
        Me.lblExtra1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExtra2
        '
        Me.lblExtra2.Location = New System.Drawing.Point(4, 76)
        Me.lblExtra2.Name = "lblExtra2"
        Me.lblExtra2.Size = New System.Drawing.Size(80, 20)
        Me.lblExtra2.TabIndex = 6
        Me.lblExtra2.Text = "2nd:"
        Me.lblExtra2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExtra3
        '
        Me.lblExtra3.Location = New System.Drawing.Point(4, 100)
        Me.lblExtra3.Name = "lblExtra3"
        Me.lblExtra3.Size = New System.Drawing.Size(80, 20)
        Me.lblExtra3.TabIndex = 8
        Me.lblExtra3.Text = "3rd:"
        Me.lblExtra3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExtra4
        '
        Me.lblExtra4.Location = New System.Drawing.Point(4, 124)
        Me.lblExtra4.Name = "lblExtra4"
        Me.lblExtra4.Size = New System.Drawing.Size(80, 20)
        Me.lblExtra4.TabIndex = 10
        Me.lblExtra4.Text = "4th:"
        Me.lblExtra4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExtra5
        '
        Me.lblExtra5.Location = New System.Drawing.Point(4, 148)
        Me.lblExtra5.Name = "lblExtra5"
        Me.lblExtra5.Size = New System.Drawing.Size(80, 20)
        Me.lblExtra5.TabIndex = 12
        Me.lblExtra5.Text = "5th:"
        Me.lblExtra5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExtra6
        '
        Me.lblExtra6.Location = New System.Drawing.Point(4, 172)
        Me.lblExtra6.Name = "lblExtra6"
        Me.lblExtra6.Size = New System.Drawing.Size(80, 20)
        Me.lblExtra6.TabIndex = 14
        Me.lblExtra6.Text = "6th:"
        Me.lblExtra6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExtra7
        '
        Me.lblExtra7.Location = New System.Drawing.Point(4, 196)
        Me.lblExtra7.Name = "lblExtra7"
        Me.lblExtra7.Size = New System.Drawing.Size(80, 20)
        Me.lblExtra7.TabIndex = 16
        Me.lblExtra7.Text = "7th:"
        Me.lblExtra7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExtra8
        '
        Me.lblExtra8.Location = New System.Drawing.Point(4, 220)
        Me.lblExtra8.Name = "lblExtra8"
        Me.lblExtra8.Size = New System.Drawing.Size(80, 20)
        Me.lblExtra8.TabIndex = 18
        Me.lblExtra8.Text = "8th:"
        Me.lblExtra8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExtra9
        '
        Me.lblExtra9.Location = New System.Drawing.Point(4, 244)
        Me.lblExtra9.Name = "lblExtra9"
        Me.lblExtra9.Size = New System.Drawing.Size(80, 20)
        Me.lblExtra9.TabIndex = 20
        Me.lblExtra9.Text = "9th:"
        Me.lblExtra9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExtra13
        '
        Me.lblExtra13.Location = New System.Drawing.Point(160, 124)
        Me.lblExtra13.Name = "lblExtra13"
        Me.lblExtra13.Size = New System.Drawing.Size(36, 20)
        Me.lblExtra13.TabIndex = 28
        Me.lblExtra13.Text = "13th:"
        Me.lblExtra13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExtra12
        '
        Me.lblExtra12.Location = New System.Drawing.Point(160, 100)
        Me.lblExtra12.Name = "lblExtra12"
        Me.lblExtra12.Size = New System.Drawing.Size(36, 20)
        Me.lblExtra12.TabIndex = 26
        Me.lblExtra12.Text = "12th:"
        Me.lblExtra12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExtra11
        '
        Me.lblExtra11.Location = New System.Drawing.Point(160, 76)
        Me.lblExtra11.Name = "lblExtra11"
        Me.lblExtra11.Size = New System.Drawing.Size(36, 20)
        Me.lblExtra11.TabIndex = 24
        Me.lblExtra11.Text = "11th:"
        Me.lblExtra11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExtra10
        '
        Me.lblExtra10.Location = New System.Drawing.Point(160, 52)
        Me.lblExtra10.Name = "lblExtra10"
        Me.lblExtra10.Size = New System.Drawing.Size(36, 20)
        Me.lblExtra10.TabIndex = 22
        Me.lblExtra10.Text = "10th:"
        Me.lblExtra10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExtra18
        '
        Me.lblExtra18.Location = New System.Drawing.Point(160, 244)
        Me.lblExtra18.Name = "lblExtra18"
        Me.lblExtra18.Size = New System.Drawing.Size(36, 20)
        Me.lblExtra18.TabIndex = 38
        Me.lblExtra18.Text = "18th:"
        Me.lblExtra18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExtra17
        '
        Me.lblExtra17.Location = New System.Drawing.Point(160, 220)
        Me.lblExtra17.Name = "lblExtra17"
        Me.lblExtra17.Size = New System.Drawing.Size(36, 20)
        Me.lblExtra17.TabIndex = 36
        Me.lblExtra17.Text = "17th:"
        Me.lblExtra17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExtra16
        '
        Me.lblExtra16.Location = New System.Drawing.Point(160, 196)
        Me.lblExtra16.Name = "lblExtra16"
        Me.lblExtra16.Size = New System.Drawing.Size(36, 20)
        Me.lblExtra16.TabIndex = 34
        Me.lblExtra16.Text = "16th:"
        Me.lblExtra16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExtra15
        '
        Me.lblExtra15.Location = New System.Drawing.Point(160, 172)
        Me.lblExtra15.Name = "lblExtra15"
        Me.lblExtra15.Size = New System.Drawing.Size(36, 20)
        Me.lblExtra15.TabIndex = 32
        Me.lblExtra15.Text = "15th:"
        Me.lblExtra15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExtra14
        '
        Me.lblExtra14.Location = New System.Drawing.Point(160, 148)
        Me.lblExtra14.Name = "lblExtra14"
        Me.lblExtra14.Size = New System.Drawing.Size(36, 20)
        Me.lblExtra14.TabIndex = 30
        Me.lblExtra14.Text = "14th:"
        Me.lblExtra14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdUndo
        '
        Me.cmdUndo.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdUndo.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUndo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdUndo.Location = New System.Drawing.Point(85, 4)
        Me.cmdUndo.Name = "cmdUndo"
        Me.cmdUndo.Size = New System.Drawing.Size(65, 25)
        Me.cmdUndo.TabIndex = 1
        Me.cmdUndo.TabStop = False
        Me.cmdUndo.Text = "Undo"
        '
        'cmdClear
        '
        Me.cmdClear.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdClear.Location = New System.Drawing.Point(12, 4)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(65, 25)
        Me.cmdClear.TabIndex = 0
        Me.cmdClear.TabStop = False
        Me.cmdClear.Text = "Clear"
        '
        'cboExtra1
        '
        Me.cboExtra1.AutoComplete = False
        Me.cboExtra1.DisplayMember = "Text"
        Me.cboExtra1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExtra1.DropdownWidthAuto = True
        Me.cboExtra1.Location = New System.Drawing.Point(84, 52)
        Me.cboExtra1.Name = "cboExtra1"
        Me.cboExtra1.Size = New System.Drawing.Size(72, 21)
        Me.cboExtra1.TabIndex = 5
        Me.cboExtra1.Value = Nothing
        Me.cboExtra1.ValueMember = "Key"
        '
        'cboExtra2
        '
        Me.cboExtra2.AutoComplete = False
        Me.cboExtra2.DisplayMember = "Text"
        Me.cboExtra2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExtra2.DropdownWidthAuto = True
        Me.cboExtra2.Location = New System.Drawing.Point(84, 76)
        Me.cboExtra2.Name = "cboExtra2"
        Me.cboExtra2.Size = New System.Drawing.Size(72, 21)
        Me.cboExtra2.TabIndex = 7
        Me.cboExtra2.Value = Nothing
        Me.cboExtra2.ValueMember = "Key"
        '
        'cboExtra3
        '
        Me.cboExtra3.AutoComplete = False
        Me.cboExtra3.DisplayMember = "Text"
        Me.cboExtra3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExtra3.DropdownWidthAuto = True
        Me.cboExtra3.Location = New System.Drawing.Point(84, 100)
        Me.cboExtra3.Name = "cboExtra3"
        Me.cboExtra3.Size = New System.Drawing.Size(72, 21)
        Me.cboExtra3.TabIndex = 9
        Me.cboExtra3.Value = Nothing
        Me.cboExtra3.ValueMember = "Key"
        '
        'cboExtra4
        '
        Me.cboExtra4.AutoComplete = False
        Me.cboExtra4.DisplayMember = "Text"
        Me.cboExtra4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExtra4.DropdownWidthAuto = True
        Me.cboExtra4.Location = New System.Drawing.Point(84, 124)
        Me.cboExtra4.Name = "cboExtra4"
        Me.cboExtra4.Size = New System.Drawing.Size(72, 21)
        Me.cboExtra4.TabIndex = 11
        Me.cboExtra4.Value = Nothing
        Me.cboExtra4.ValueMember = "Key"
        '
        'cboExtra5
        '
        Me.cboExtra5.AutoComplete = False
        Me.cboExtra5.DisplayMember = "Text"
        Me.cboExtra5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExtra5.DropdownWidthAuto = True
        Me.cboExtra5.Location = New System.Drawing.Point(84, 148)
        Me.cboExtra5.Name = "cboExtra5"
        Me.cboExtra5.Size = New System.Drawing.Size(72, 21)
        Me.cboExtra5.TabIndex = 13
        Me.cboExtra5.Value = Nothing
        Me.cboExtra5.ValueMember = "Key"
        '
        'cboExtra8
        '
        Me.cboExtra8.AutoComplete = False
        Me.cboExtra8.DisplayMember = "Text"
        Me.cboExtra8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExtra8.DropdownWidthAuto = True
        Me.cboExtra8.Location = New System.Drawing.Point(84, 220)
        Me.cboExtra8.Name = "cboExtra8"
        Me.cboExtra8.Size = New System.Drawing.Size(72, 21)
        Me.cboExtra8.TabIndex = 19
        Me.cboExtra8.Value = Nothing
        Me.cboExtra8.ValueMember = "Key"
        '
        'cboExtra6
        '
        Me.cboExtra6.AutoComplete = False
        Me.cboExtra6.DisplayMember = "Text"
        Me.cboExtra6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExtra6.DropdownWidthAuto = True
        Me.cboExtra6.Location = New System.Drawing.Point(84, 172)
        Me.cboExtra6.Name = "cboExtra6"
        Me.cboExtra6.Size = New System.Drawing.Size(72, 21)
        Me.cboExtra6.TabIndex = 15
        Me.cboExtra6.Value = Nothing
        Me.cboExtra6.ValueMember = "Key"
        '
        'cboExtra7
        '
        Me.cboExtra7.AutoComplete = False
        Me.cboExtra7.DisplayMember = "Text"
        Me.cboExtra7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExtra7.DropdownWidthAuto = True
        Me.cboExtra7.Location = New System.Drawing.Point(84, 196)
        Me.cboExtra7.Name = "cboExtra7"
        Me.cboExtra7.Size = New System.Drawing.Size(72, 21)
        Me.cboExtra7.TabIndex = 17
        Me.cboExtra7.Value = Nothing
        Me.cboExtra7.ValueMember = "Key"
        '
        'cboExtra9
        '
        Me.cboExtra9.AutoComplete = False
        Me.cboExtra9.DisplayMember = "Text"
        Me.cboExtra9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExtra9.DropdownWidthAuto = True
        Me.cboExtra9.Location = New System.Drawing.Point(84, 244)
        Me.cboExtra9.Name = "cboExtra9"
        Me.cboExtra9.Size = New System.Drawing.Size(72, 21)
        Me.cboExtra9.TabIndex = 21
        Me.cboExtra9.Value = Nothing
        Me.cboExtra9.ValueMember = "Key"
        '
        'cboExtra18
        '
        Me.cboExtra18.AutoComplete = False
        Me.cboExtra18.DisplayMember = "Text"
        Me.cboExtra18.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExtra18.DropdownWidthAuto = True
        Me.cboExtra18.Location = New System.Drawing.Point(196, 244)
        Me.cboExtra18.Name = "cboExtra18"
        Me.cboExtra18.Size = New System.Drawing.Size(72, 21)
        Me.cboExtra18.TabIndex = 39
        Me.cboExtra18.Value = Nothing
        Me.cboExtra18.ValueMember = "Key"
        '
        'cboExtra16
        '
        Me.cboExtra16.AutoComplete = False
        Me.cboExtra16.DisplayMember = "Text"
        Me.cboExtra16.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExtra16.DropdownWidthAuto = True
        Me.cboExtra16.Location = New System.Drawing.Point(196, 196)
        Me.cboExtra16.Name = "cboExtra16"
        Me.cboExtra16.Size = New System.Drawing.Size(72, 21)
        Me.cboExtra16.TabIndex = 35
        Me.cboExtra16.Value = Nothing
        Me.cboExtra16.ValueMember = "Key"
        '
        'cboExtra17
        '
        Me.cboExtra17.AutoComplete = False
        Me.cboExtra17.DisplayMember = "Text"
        Me.cboExtra17.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExtra17.DropdownWidthAuto = True
        Me.cboExtra17.Location = New System.Drawing.Point(196, 220)
        Me.cboExtra17.Name = "cboExtra17"
        Me.cboExtra17.Size = New System.Drawing.Size(72, 21)
        Me.cboExtra17.TabIndex = 37
        Me.cboExtra17.Value = Nothing
        Me.cboExtra17.ValueMember = "Key"
        '
        'cboExtra14
        '
        Me.cboExtra14.AutoComplete = False
        Me.cboExtra14.DisplayMember = "Text"
        Me.cboExtra14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExtra14.DropdownWidthAuto = True
        Me.cboExtra14.Location = New System.Drawing.Point(196, 148)
        Me.cboExtra14.Name = "cboExtra14"
        Me.cboExtra14.Size = New System.Drawing.Size(72, 21)
        Me.cboExtra14.TabIndex = 31
        Me.cboExtra14.Value = Nothing
        Me.cboExtra14.ValueMember = "Key"
        '
        'cboExtra13
        '
        Me.cboExtra13.AutoComplete = False
        Me.cboExtra13.DisplayMember = "Text"
        Me.cboExtra13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExtra13.DropdownWidthAuto = True
        Me.cboExtra13.Location = New System.Drawing.Point(196, 124)
        Me.cboExtra13.Name = "cboExtra13"
        Me.cboExtra13.Size = New System.Drawing.Size(72, 21)
        Me.cboExtra13.TabIndex = 29
        Me.cboExtra13.Value = Nothing
        Me.cboExtra13.ValueMember = "Key"
        '
        'cboExtra12
        '
        Me.cboExtra12.AutoComplete = False
        Me.cboExtra12.DisplayMember = "Text"
        Me.cboExtra12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExtra12.DropdownWidthAuto = True
        Me.cboExtra12.Location = New System.Drawing.Point(196, 100)
        Me.cboExtra12.Name = "cboExtra12"
        Me.cboExtra12.Size = New System.Drawing.Size(72, 21)
        Me.cboExtra12.TabIndex = 27
        Me.cboExtra12.Value = Nothing
        Me.cboExtra12.ValueMember = "Key"
        '
        'cboExtra11
        '
        Me.cboExtra11.AutoComplete = False
        Me.cboExtra11.DisplayMember = "Text"
        Me.cboExtra11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExtra11.DropdownWidthAuto = True
        Me.cboExtra11.Location = New System.Drawing.Point(196, 76)
        Me.cboExtra11.Name = "cboExtra11"
        Me.cboExtra11.Size = New System.Drawing.Size(72, 21)
        Me.cboExtra11.TabIndex = 25
        Me.cboExtra11.Value = Nothing
        Me.cboExtra11.ValueMember = "Key"
        '
        'cboExtra10
        '
        Me.cboExtra10.AutoComplete = False
        Me.cboExtra10.DisplayMember = "Text"
        Me.cboExtra10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExtra10.DropdownWidthAuto = True
        Me.cboExtra10.Location = New System.Drawing.Point(196, 52)
        Me.cboExtra10.Name = "cboExtra10"
        Me.cboExtra10.Size = New System.Drawing.Size(72, 21)
        Me.cboExtra10.TabIndex = 23
        Me.cboExtra10.Value = Nothing
        Me.cboExtra10.ValueMember = "Key"
        '
        'cboExtra15
        '
        Me.cboExtra15.AutoComplete = False
        Me.cboExtra15.DisplayMember = "Text"
        Me.cboExtra15.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExtra15.DropdownWidthAuto = True
        Me.cboExtra15.Location = New System.Drawing.Point(196, 172)
        Me.cboExtra15.Name = "cboExtra15"
        Me.cboExtra15.Size = New System.Drawing.Size(72, 21)
        Me.cboExtra15.TabIndex = 33
        Me.cboExtra15.Value = Nothing
        Me.cboExtra15.ValueMember = "Key"
        '
        'frmMatchPlayoffHoles
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(302, 304)
        Me.Controls.Add(Me.cboExtra18)
        Me.Controls.Add(Me.cboExtra16)
        Me.Controls.Add(Me.cboExtra17)
        Me.Controls.Add(Me.cboExtra14)
        Me.Controls.Add(Me.cboExtra13)
        Me.Controls.Add(Me.cboExtra12)
        Me.Controls.Add(Me.cboExtra11)
        Me.Controls.Add(Me.cboExtra10)
        Me.Controls.Add(Me.cboExtra15)
        Me.Controls.Add(Me.cboExtra9)
        Me.Controls.Add(Me.cboExtra7)
        Me.Controls.Add(Me.cboExtra8)
        Me.Controls.Add(Me.cboExtra5)
        Me.Controls.Add(Me.cboExtra4)
        Me.Controls.Add(Me.cboExtra3)
        Me.Controls.Add(Me.cboExtra2)
        Me.Controls.Add(Me.cboExtra1)
        Me.Controls.Add(Me.lblExtra13)
        Me.Controls.Add(Me.lblExtra12)
        Me.Controls.Add(Me.lblExtra11)
        Me.Controls.Add(Me.lblExtra10)
        Me.Controls.Add(Me.lblExtra18)
        Me.Controls.Add(Me.lblExtra17)
        Me.Controls.Add(Me.lblExtra16)
        Me.Controls.Add(Me.lblExtra15)
        Me.Controls.Add(Me.lblExtra14)
        Me.Controls.Add(Me.lblExtra4)
        Me.Controls.Add(Me.lblExtra3)
        Me.Controls.Add(Me.lblExtra2)
        Me.Controls.Add(Me.lblExtra1)
        Me.Controls.Add(Me.cboRound)
        Me.Controls.Add(Me.lblRound)
        Me.Controls.Add(Me.cboMatchGroup)
        Me.Controls.Add(Me.lblMatchGroup)
        Me.Controls.Add(Me.lblExtra9)
        Me.Controls.Add(Me.lblExtra8)
        Me.Controls.Add(Me.lblExtra7)
        Me.Controls.Add(Me.lblExtra6)
        Me.Controls.Add(Me.lblExtra5)
        Me.Controls.Add(Me.cboExtra6)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMatchPlayoffHoles"
        Me.Text = "Select Match Play Extra Holes"
        Me.Controls.SetChildIndex(Me.cboExtra6, 0)
        Me.Controls.SetChildIndex(Me.lblExtra5, 0)
        Me.Controls.SetChildIndex(Me.lblExtra6, 0)
        Me.Controls.SetChildIndex(Me.lblExtra7, 0)
        Me.Controls.SetChildIndex(Me.lblExtra8, 0)
        Me.Controls.SetChildIndex(Me.lblExtra9, 0)
        Me.Controls.SetChildIndex(Me.lblMatchGroup, 0)
        Me.Controls.SetChildIndex(Me.cboMatchGroup, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblRound, 0)
        Me.Controls.SetChildIndex(Me.cboRound, 0)
        Me.Controls.SetChildIndex(Me.lblExtra1, 0)
        Me.Controls.SetChildIndex(Me.lblExtra2, 0)
        Me.Controls.SetChildIndex(Me.lblExtra3, 0)
        Me.Controls.SetChildIndex(Me.lblExtra4, 0)
        Me.Controls.SetChildIndex(Me.lblExtra14, 0)
        Me.Controls.SetChildIndex(Me.lblExtra15, 0)
        Me.Controls.SetChildIndex(Me.lblExtra16, 0)
        Me.Controls.SetChildIndex(Me.lblExtra17, 0)
        Me.Controls.SetChildIndex(Me.lblExtra18, 0)
        Me.Controls.SetChildIndex(Me.lblExtra10, 0)
        Me.Controls.SetChildIndex(Me.lblExtra11, 0)
        Me.Controls.SetChildIndex(Me.lblExtra12, 0)
        Me.Controls.SetChildIndex(Me.lblExtra13, 0)
        Me.Controls.SetChildIndex(Me.cboExtra1, 0)
        Me.Controls.SetChildIndex(Me.cboExtra2, 0)
        Me.Controls.SetChildIndex(Me.cboExtra3, 0)
        Me.Controls.SetChildIndex(Me.cboExtra4, 0)
        Me.Controls.SetChildIndex(Me.cboExtra5, 0)
        Me.Controls.SetChildIndex(Me.cboExtra8, 0)
        Me.Controls.SetChildIndex(Me.cboExtra7, 0)
        Me.Controls.SetChildIndex(Me.cboExtra9, 0)
        Me.Controls.SetChildIndex(Me.cboExtra15, 0)
        Me.Controls.SetChildIndex(Me.cboExtra10, 0)
        Me.Controls.SetChildIndex(Me.cboExtra11, 0)
        Me.Controls.SetChildIndex(Me.cboExtra12, 0)
        Me.Controls.SetChildIndex(Me.cboExtra13, 0)
        Me.Controls.SetChildIndex(Me.cboExtra14, 0)
        Me.Controls.SetChildIndex(Me.cboExtra17, 0)
        Me.Controls.SetChildIndex(Me.cboExtra16, 0)
        Me.Controls.SetChildIndex(Me.cboExtra18, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

    Friend WithEvents lblMatchGroup As System.Windows.Forms.Label
    Friend WithEvents cboMatchGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboRound As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents lblExtra1 As System.Windows.Forms.Label
    Friend WithEvents lblExtra2 As System.Windows.Forms.Label
    Friend WithEvents lblExtra3 As System.Windows.Forms.Label
    Friend WithEvents lblExtra4 As System.Windows.Forms.Label
    Friend WithEvents lblExtra5 As System.Windows.Forms.Label
    Friend WithEvents lblExtra6 As System.Windows.Forms.Label
    Friend WithEvents lblExtra7 As System.Windows.Forms.Label
    Friend WithEvents lblExtra8 As System.Windows.Forms.Label
    Friend WithEvents lblExtra9 As System.Windows.Forms.Label
    Friend WithEvents lblExtra13 As System.Windows.Forms.Label
    Friend WithEvents lblExtra12 As System.Windows.Forms.Label
    Friend WithEvents lblExtra11 As System.Windows.Forms.Label
    Friend WithEvents lblExtra10 As System.Windows.Forms.Label
    Friend WithEvents lblExtra18 As System.Windows.Forms.Label
    Friend WithEvents lblExtra17 As System.Windows.Forms.Label
    Friend WithEvents lblExtra16 As System.Windows.Forms.Label
    Friend WithEvents lblExtra15 As System.Windows.Forms.Label
    Friend WithEvents lblExtra14 As System.Windows.Forms.Label
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents cmdUndo As System.Windows.Forms.Button
    Friend WithEvents cboExtra1 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboExtra2 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboExtra3 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboExtra4 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboExtra5 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboExtra8 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboExtra6 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboExtra7 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboExtra9 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboExtra12 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboExtra11 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboExtra10 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboExtra18 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboExtra16 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboExtra17 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboExtra14 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboExtra13 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboExtra15 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
End Class
