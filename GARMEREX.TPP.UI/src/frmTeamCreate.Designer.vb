Partial Class frmTeamCreate
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Windows Form Designer generated code "

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblTeamGroup As System.Windows.Forms.Label
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents txtSize As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents cboMethod As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblMethod As System.Windows.Forms.Label
    Friend WithEvents chkGroupByGender As System.Windows.Forms.CheckBox
    Friend WithEvents chkMixedTeams As System.Windows.Forms.CheckBox
    Friend WithEvents chkTeamName As System.Windows.Forms.CheckBox
    Friend WithEvents chkEntryNumber As System.Windows.Forms.CheckBox
    Friend WithEvents chkOnlyPopulated As System.Windows.Forms.CheckBox
    Friend WithEvents cboTeamGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboFlightGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents txtABCDRandomization As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblABCDRandomization As System.Windows.Forms.Label
    Friend WithEvents lblSubMethod As System.Windows.Forms.Label
    Friend WithEvents cboSubMethod As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTeamGroupNew As System.Windows.Forms.Label
    Friend WithEvents txtTeamGroupNew As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblFlightGroup As System.Windows.Forms.Label
    Friend WithEvents chkTeamSeparately As System.Windows.Forms.CheckBox
    Friend WithEvents cmdAdvanced As System.Windows.Forms.Button
    Friend WithEvents pnlAdvanced As System.Windows.Forms.Panel
    Friend WithEvents pnlDetail As System.Windows.Forms.Panel
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents pnlFlightGroup As System.Windows.Forms.Panel
    Friend WithEvents pnlCheckbox As System.Windows.Forms.Panel
    Friend WithEvents cmdRename As System.Windows.Forms.Button
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents cboRound As ctlComboboxRound
    Friend WithEvents pnlRound As System.Windows.Forms.Panel
    Friend WithEvents cboTeamMemberSort As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTeamMember As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblTeamGroup = New System.Windows.Forms.Label()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.txtSize = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric()
        Me.cboMethod = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.lblMethod = New System.Windows.Forms.Label()
        Me.lblSubMethod = New System.Windows.Forms.Label()
        Me.cboSubMethod = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.chkGroupByGender = New System.Windows.Forms.CheckBox()
        Me.chkMixedTeams = New System.Windows.Forms.CheckBox()
        Me.chkTeamName = New System.Windows.Forms.CheckBox()
        Me.chkEntryNumber = New System.Windows.Forms.CheckBox()
        Me.chkOnlyPopulated = New System.Windows.Forms.CheckBox()
        Me.cboFlightGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.lblFlightGroup = New System.Windows.Forms.Label()
        Me.cboTeamGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.txtABCDRandomization = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric()
        Me.lblABCDRandomization = New System.Windows.Forms.Label()
        Me.lblTeamGroupNew = New System.Windows.Forms.Label()
        Me.txtTeamGroupNew = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.chkTeamSeparately = New System.Windows.Forms.CheckBox()
        Me.cmdAdvanced = New System.Windows.Forms.Button()
        Me.pnlAdvanced = New System.Windows.Forms.Panel()
        Me.pnlDetail = New System.Windows.Forms.Panel()
        Me.cboTeamMemberSort = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.lblTeamMember = New System.Windows.Forms.Label()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.pnlFlightGroup = New System.Windows.Forms.Panel()
        Me.pnlCheckbox = New System.Windows.Forms.Panel()
        Me.cmdRename = New System.Windows.Forms.Button()
        Me.pnlRound = New System.Windows.Forms.Panel()
        Me.cboRound = New GARMEREX.TPP.UI.ctlComboboxRound()
        Me.lblRound = New System.Windows.Forms.Label()
        Me.pnlButtons.SuspendLayout()
        Me.pnlAdvanced.SuspendLayout()
        Me.pnlDetail.SuspendLayout()
        Me.pnlFlightGroup.SuspendLayout()
        Me.pnlCheckbox.SuspendLayout()
        Me.pnlRound.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(319, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "Build"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdRename)
        Me.pnlButtons.Controls.Add(Me.cmdDelete)
        Me.pnlButtons.Controls.Add(Me.cmdAdvanced)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 252)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(462, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdAdvanced, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDelete, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdRename, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(392, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Close"
        '
        'lblTeamGroup
        '
        Me.lblTeamGroup.Location = New System.Drawing.Point(4, 4)
        Me.lblTeamGroup.Name = "lblTeamGroup"
        Me.lblTeamGroup.Size = New System.Drawing.Size(132, 20)
        Me.lblTeamGroup.TabIndex = 0
        Me.lblTeamGroup.Text = "Team Group:"
        Me.lblTeamGroup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSize
        '
        Me.lblSize.Location = New System.Drawing.Point(4, 4)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(132, 20)
        Me.lblSize.TabIndex = 0
        Me.lblSize.Text = "Players per Team:"
        Me.lblSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSize
        '
        Me.txtSize.AllowDecimal = False
        Me.txtSize.AllowNegative = False
        Me.txtSize.AllowSelectAll = True
        Me.txtSize.Format = Nothing
        Me.txtSize.Location = New System.Drawing.Point(136, 4)
        Me.txtSize.MaxLength = 2
        Me.txtSize.Name = "txtSize"
        Me.txtSize.Size = New System.Drawing.Size(48, 20)
        Me.txtSize.TabIndex = 1
        Me.txtSize.Text = "2"
        '
        'cboMethod
        '
        Me.cboMethod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMethod.AutoComplete = False
        Me.cboMethod.DisplayMember = "Text"
        Me.cboMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMethod.DropdownWidthAuto = True
        Me.cboMethod.Location = New System.Drawing.Point(136, 28)
        Me.cboMethod.Name = "cboMethod"
        Me.cboMethod.Size = New System.Drawing.Size(320, 21)
        Me.cboMethod.TabIndex = 3
        Me.cboMethod.Value = Nothing
        Me.cboMethod.ValueMember = "Key"
        '
        'lblMethod
        '
        Me.lblMethod.Location = New System.Drawing.Point(4, 28)
        Me.lblMethod.Name = "lblMethod"
        Me.lblMethod.Size = New System.Drawing.Size(132, 20)
        Me.lblMethod.TabIndex = 2
        Me.lblMethod.Text = "Creation Method:"
        Me.lblMethod.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSubMethod
        '
        Me.lblSubMethod.Location = New System.Drawing.Point(0, 52)
        Me.lblSubMethod.Name = "lblSubMethod"
        Me.lblSubMethod.Size = New System.Drawing.Size(136, 20)
        Me.lblSubMethod.TabIndex = 4
        Me.lblSubMethod.Text = "Secondary Method:"
        Me.lblSubMethod.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboSubMethod
        '
        Me.cboSubMethod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSubMethod.AutoComplete = False
        Me.cboSubMethod.DisplayMember = "Text"
        Me.cboSubMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSubMethod.DropdownWidthAuto = True
        Me.cboSubMethod.Location = New System.Drawing.Point(136, 52)
        Me.cboSubMethod.Name = "cboSubMethod"
        Me.cboSubMethod.Size = New System.Drawing.Size(320, 21)
        Me.cboSubMethod.TabIndex = 5
        Me.cboSubMethod.Value = Nothing
        Me.cboSubMethod.ValueMember = "Key"
        '
        'chkGroupByGender
        '
        Me.chkGroupByGender.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGroupByGender.Location = New System.Drawing.Point(2, 4)
        Me.chkGroupByGender.Name = "chkGroupByGender"
        Me.chkGroupByGender.Size = New System.Drawing.Size(148, 20)
        Me.chkGroupByGender.TabIndex = 15
        Me.chkGroupByGender.Text = "Group By Gender:"
        Me.chkGroupByGender.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkMixedTeams
        '
        Me.chkMixedTeams.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkMixedTeams.Location = New System.Drawing.Point(2, 28)
        Me.chkMixedTeams.Name = "chkMixedTeams"
        Me.chkMixedTeams.Size = New System.Drawing.Size(148, 20)
        Me.chkMixedTeams.TabIndex = 17
        Me.chkMixedTeams.Text = "Create Mixed Teams:"
        Me.chkMixedTeams.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkTeamName
        '
        Me.chkTeamName.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTeamName.Location = New System.Drawing.Point(2, 52)
        Me.chkTeamName.Name = "chkTeamName"
        Me.chkTeamName.Size = New System.Drawing.Size(148, 20)
        Me.chkTeamName.TabIndex = 19
        Me.chkTeamName.Text = "Method as Team Name:"
        Me.chkTeamName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkEntryNumber
        '
        Me.chkEntryNumber.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEntryNumber.Location = New System.Drawing.Point(216, 4)
        Me.chkEntryNumber.Name = "chkEntryNumber"
        Me.chkEntryNumber.Size = New System.Drawing.Size(238, 20)
        Me.chkEntryNumber.TabIndex = 16
        Me.chkEntryNumber.Text = "Use Player Entry Number to Order Teams:"
        Me.chkEntryNumber.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkOnlyPopulated
        '
        Me.chkOnlyPopulated.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkOnlyPopulated.Location = New System.Drawing.Point(216, 28)
        Me.chkOnlyPopulated.Name = "chkOnlyPopulated"
        Me.chkOnlyPopulated.Size = New System.Drawing.Size(238, 20)
        Me.chkOnlyPopulated.TabIndex = 18
        Me.chkOnlyPopulated.Text = "Only Used Players with Method Populated:"
        Me.chkOnlyPopulated.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboFlightGroup
        '
        Me.cboFlightGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFlightGroup.AutoComplete = False
        Me.cboFlightGroup.DisplayMember = "Text"
        Me.cboFlightGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlightGroup.DropdownWidthAuto = True
        Me.cboFlightGroup.Location = New System.Drawing.Point(136, 4)
        Me.cboFlightGroup.Name = "cboFlightGroup"
        Me.cboFlightGroup.Size = New System.Drawing.Size(320, 21)
        Me.cboFlightGroup.TabIndex = 14
        Me.cboFlightGroup.Value = Nothing
        Me.cboFlightGroup.ValueMember = "Key"
        '
        'lblFlightGroup
        '
        Me.lblFlightGroup.Location = New System.Drawing.Point(4, 4)
        Me.lblFlightGroup.Name = "lblFlightGroup"
        Me.lblFlightGroup.Size = New System.Drawing.Size(132, 20)
        Me.lblFlightGroup.TabIndex = 1
        Me.lblFlightGroup.Text = "Flight Group:"
        Me.lblFlightGroup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboTeamGroup
        '
        Me.cboTeamGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTeamGroup.AutoComplete = False
        Me.cboTeamGroup.DisplayMember = "Text"
        Me.cboTeamGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTeamGroup.DropdownWidthAuto = True
        Me.cboTeamGroup.Location = New System.Drawing.Point(136, 4)
        Me.cboTeamGroup.Name = "cboTeamGroup"
        Me.cboTeamGroup.Size = New System.Drawing.Size(320, 21)
        Me.cboTeamGroup.TabIndex = 1
        Me.cboTeamGroup.Value = Nothing
        Me.cboTeamGroup.ValueMember = "Key"
        '
        'txtABCDRandomization
        '
        Me.txtABCDRandomization.AllowDecimal = False
        Me.txtABCDRandomization.AllowNegative = False
        Me.txtABCDRandomization.AllowSelectAll = True
        Me.txtABCDRandomization.Format = Nothing
        Me.txtABCDRandomization.Location = New System.Drawing.Point(408, 4)
        Me.txtABCDRandomization.MaxLength = 2
        Me.txtABCDRandomization.Name = "txtABCDRandomization"
        Me.txtABCDRandomization.Size = New System.Drawing.Size(48, 20)
        Me.txtABCDRandomization.TabIndex = 9
        Me.txtABCDRandomization.Text = "0"
        '
        'lblABCDRandomization
        '
        Me.lblABCDRandomization.Location = New System.Drawing.Point(256, 4)
        Me.lblABCDRandomization.Name = "lblABCDRandomization"
        Me.lblABCDRandomization.Size = New System.Drawing.Size(152, 20)
        Me.lblABCDRandomization.TabIndex = 8
        Me.lblABCDRandomization.Text = "ABCD Randomization:"
        Me.lblABCDRandomization.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTeamGroupNew
        '
        Me.lblTeamGroupNew.Location = New System.Drawing.Point(4, 28)
        Me.lblTeamGroupNew.Name = "lblTeamGroupNew"
        Me.lblTeamGroupNew.Size = New System.Drawing.Size(132, 20)
        Me.lblTeamGroupNew.TabIndex = 2
        Me.lblTeamGroupNew.Text = "New Team Group Name:"
        Me.lblTeamGroupNew.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTeamGroupNew
        '
        Me.txtTeamGroupNew.AllowSelectAll = True
        Me.txtTeamGroupNew.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTeamGroupNew.Location = New System.Drawing.Point(136, 28)
        Me.txtTeamGroupNew.Name = "txtTeamGroupNew"
        Me.txtTeamGroupNew.Size = New System.Drawing.Size(320, 20)
        Me.txtTeamGroupNew.TabIndex = 3
        Me.txtTeamGroupNew.Text = ""
        '
        'chkTeamSeparately
        '
        Me.chkTeamSeparately.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTeamSeparately.Location = New System.Drawing.Point(216, 52)
        Me.chkTeamSeparately.Name = "chkTeamSeparately"
        Me.chkTeamSeparately.Size = New System.Drawing.Size(238, 20)
        Me.chkTeamSeparately.TabIndex = 20
        Me.chkTeamSeparately.Text = "Team Flights Separately:"
        Me.chkTeamSeparately.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdAdvanced
        '
        Me.cmdAdvanced.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdvanced.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAdvanced.Location = New System.Drawing.Point(11, 4)
        Me.cmdAdvanced.Name = "cmdAdvanced"
        Me.cmdAdvanced.Size = New System.Drawing.Size(100, 25)
        Me.cmdAdvanced.TabIndex = 0
        Me.cmdAdvanced.TabStop = False
        Me.cmdAdvanced.Text = "Show Advanced"
        '
        'pnlAdvanced
        '
        Me.pnlAdvanced.Controls.Add(Me.txtTeamGroupNew)
        Me.pnlAdvanced.Controls.Add(Me.lblTeamGroupNew)
        Me.pnlAdvanced.Controls.Add(Me.cboTeamGroup)
        Me.pnlAdvanced.Controls.Add(Me.lblTeamGroup)
        Me.pnlAdvanced.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAdvanced.Location = New System.Drawing.Point(0, 0)
        Me.pnlAdvanced.Name = "pnlAdvanced"
        Me.pnlAdvanced.Size = New System.Drawing.Size(462, 48)
        Me.pnlAdvanced.TabIndex = 0
        '
        'pnlDetail
        '
        Me.pnlDetail.Controls.Add(Me.cboTeamMemberSort)
        Me.pnlDetail.Controls.Add(Me.lblTeamMember)
        Me.pnlDetail.Controls.Add(Me.txtABCDRandomization)
        Me.pnlDetail.Controls.Add(Me.lblABCDRandomization)
        Me.pnlDetail.Controls.Add(Me.cboSubMethod)
        Me.pnlDetail.Controls.Add(Me.lblSubMethod)
        Me.pnlDetail.Controls.Add(Me.lblMethod)
        Me.pnlDetail.Controls.Add(Me.cboMethod)
        Me.pnlDetail.Controls.Add(Me.txtSize)
        Me.pnlDetail.Controls.Add(Me.lblSize)
        Me.pnlDetail.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDetail.Location = New System.Drawing.Point(0, 48)
        Me.pnlDetail.Name = "pnlDetail"
        Me.pnlDetail.Size = New System.Drawing.Size(462, 76)
        Me.pnlDetail.TabIndex = 1
        '
        'cboTeamMemberSort
        '
        Me.cboTeamMemberSort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTeamMemberSort.AutoComplete = False
        Me.cboTeamMemberSort.DisplayMember = "Text"
        Me.cboTeamMemberSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTeamMemberSort.DropdownWidthAuto = True
        Me.cboTeamMemberSort.Location = New System.Drawing.Point(136, 76)
        Me.cboTeamMemberSort.Name = "cboTeamMemberSort"
        Me.cboTeamMemberSort.Size = New System.Drawing.Size(320, 21)
        Me.cboTeamMemberSort.TabIndex = 7
        Me.cboTeamMemberSort.Value = Nothing
        Me.cboTeamMemberSort.ValueMember = "Key"
        '
        'lblTeamMember
        '
        Me.lblTeamMember.Location = New System.Drawing.Point(0, 76)
        Me.lblTeamMember.Name = "lblTeamMember"
        Me.lblTeamMember.Size = New System.Drawing.Size(136, 20)
        Me.lblTeamMember.TabIndex = 6
        Me.lblTeamMember.Text = "Sort Team Members By:"
        Me.lblTeamMember.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDelete.Location = New System.Drawing.Point(119, 4)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(92, 25)
        Me.cmdDelete.TabIndex = 1
        Me.cmdDelete.TabStop = False
        Me.cmdDelete.Text = "Remove Teams"
        '
        'pnlFlightGroup
        '
        Me.pnlFlightGroup.Controls.Add(Me.cboFlightGroup)
        Me.pnlFlightGroup.Controls.Add(Me.lblFlightGroup)
        Me.pnlFlightGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFlightGroup.Location = New System.Drawing.Point(0, 124)
        Me.pnlFlightGroup.Name = "pnlFlightGroup"
        Me.pnlFlightGroup.Size = New System.Drawing.Size(462, 25)
        Me.pnlFlightGroup.TabIndex = 2
        '
        'pnlCheckbox
        '
        Me.pnlCheckbox.Controls.Add(Me.chkTeamSeparately)
        Me.pnlCheckbox.Controls.Add(Me.chkOnlyPopulated)
        Me.pnlCheckbox.Controls.Add(Me.chkEntryNumber)
        Me.pnlCheckbox.Controls.Add(Me.chkTeamName)
        Me.pnlCheckbox.Controls.Add(Me.chkMixedTeams)
        Me.pnlCheckbox.Controls.Add(Me.chkGroupByGender)
        Me.pnlCheckbox.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCheckbox.Location = New System.Drawing.Point(0, 174)
        Me.pnlCheckbox.Name = "pnlCheckbox"
        Me.pnlCheckbox.Size = New System.Drawing.Size(462, 74)
        Me.pnlCheckbox.TabIndex = 4
        '
        'cmdRename
        '
        Me.cmdRename.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRename.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRename.Location = New System.Drawing.Point(219, 4)
        Me.cmdRename.Name = "cmdRename"
        Me.cmdRename.Size = New System.Drawing.Size(92, 25)
        Me.cmdRename.TabIndex = 2
        Me.cmdRename.TabStop = False
        Me.cmdRename.Text = "Rename Group"
        '
        'pnlRound
        '
        Me.pnlRound.Controls.Add(Me.cboRound)
        Me.pnlRound.Controls.Add(Me.lblRound)
        Me.pnlRound.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlRound.Location = New System.Drawing.Point(0, 149)
        Me.pnlRound.Name = "pnlRound"
        Me.pnlRound.Size = New System.Drawing.Size(462, 25)
        Me.pnlRound.TabIndex = 3
        '
        'cboRound
        '
        Me.cboRound.AutoComplete = False
        Me.cboRound.DisplayMember = "Text"
        Me.cboRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRound.DropdownWidthAuto = True
        Me.cboRound.Location = New System.Drawing.Point(136, 4)
        Me.cboRound.Name = "cboRound"
        Me.cboRound.Size = New System.Drawing.Size(320, 21)
        Me.cboRound.TabIndex = 22
        Me.cboRound.Value = Nothing
        Me.cboRound.ValueMember = "Key"
        '
        'lblRound
        '
        Me.lblRound.Location = New System.Drawing.Point(4, 4)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(132, 20)
        Me.lblRound.TabIndex = 13
        Me.lblRound.Text = "Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmTeamCreate
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(462, 288)
        Me.Controls.Add(Me.pnlCheckbox)
        Me.Controls.Add(Me.pnlRound)
        Me.Controls.Add(Me.pnlFlightGroup)
        Me.Controls.Add(Me.pnlDetail)
        Me.Controls.Add(Me.pnlAdvanced)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmTeamCreate"
        Me.Text = "Create Teams"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlAdvanced, 0)
        Me.Controls.SetChildIndex(Me.pnlDetail, 0)
        Me.Controls.SetChildIndex(Me.pnlFlightGroup, 0)
        Me.Controls.SetChildIndex(Me.pnlRound, 0)
        Me.Controls.SetChildIndex(Me.pnlCheckbox, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlAdvanced.ResumeLayout(False)
        Me.pnlDetail.ResumeLayout(False)
        Me.pnlFlightGroup.ResumeLayout(False)
        Me.pnlCheckbox.ResumeLayout(False)
        Me.pnlRound.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
