Partial Class frmCustomScorecard
#Region "Windows Form Designer generated code"
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		m_objTppScoreCardEngine = Nothing
		If Disposing Then If Not (components Is Nothing) Then components.Dispose()
		MyBase.Dispose(Disposing)
	End Sub

	Private components As System.ComponentModel.IContainer

       Public WithEvents fraOptions As System.Windows.Forms.GroupBox
       Friend WithEvents cboCourse As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
       Friend WithEvents cboPlayers As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
       Friend WithEvents cmdDesign As System.Windows.Forms.Button
       Friend WithEvents cmdEdit As System.Windows.Forms.Button
       Friend WithEvents cmdPrintSelected As System.Windows.Forms.Button
       Friend WithEvents cmdDelete As System.Windows.Forms.Button
       Friend WithEvents cboFlightGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
       Friend WithEvents cboTeamGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
       Friend WithEvents cboRound As GARMEREX.TPP.UI.ctlComboboxRound
       Friend WithEvents cboHandicap As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
       Public WithEvents lblHandicap As System.Windows.Forms.Label
       Friend WithEvents cboPreviousScores As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
       Public WithEvents lblPreviousScores As System.Windows.Forms.Label
       Friend WithEvents cboPlayerNumber As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
       Public WithEvents lblPlayerNumber As System.Windows.Forms.Label
       Public WithEvents lblCourse As System.Windows.Forms.Label
       Public WithEvents lblflightGroup As System.Windows.Forms.Label
       Public WithEvents lblPlayersCard As System.Windows.Forms.Label
       Public WithEvents lblRound As System.Windows.Forms.Label
       Public WithEvents lblTeamGroup As System.Windows.Forms.Label
       Public WithEvents lblBlankCards As System.Windows.Forms.Label
       Friend WithEvents txtBlankCards As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
       Public WithEvents lblPrintOrder As System.Windows.Forms.Label
       Friend WithEvents cboPrintOrder As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
       Public WithEvents lblPlayerName As System.Windows.Forms.Label
       Friend WithEvents cboPlayerName As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
       Friend WithEvents imgReport As System.Windows.Forms.ImageList
       Friend WithEvents grdCard As C1.Win.C1FlexGrid.C1FlexGrid
       Friend WithEvents cmdSetLogo As System.Windows.Forms.Button
       Public WithEvents lblStartHoleColor As System.Windows.Forms.Label
       Friend WithEvents chkStartHole As System.Windows.Forms.CheckBox
	Friend WithEvents cboStartHoleColor As GARMEREX.Infrastructure.Controls.GARMEREXColorComboBox
	Friend WithEvents cboPacePlayOptions As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
       Public WithEvents lblPacePlayOptions As System.Windows.Forms.Label
       Public WithEvents lblDiagonal As System.Windows.Forms.Label
       Friend WithEvents chkDiagPlayer As System.Windows.Forms.CheckBox
       Friend WithEvents chkDiagBlank As System.Windows.Forms.CheckBox
       Friend WithEvents chkDiagMarker As System.Windows.Forms.CheckBox
       Friend WithEvents chkDiagTotal As System.Windows.Forms.CheckBox
       Friend WithEvents chkDiagInOut As System.Windows.Forms.CheckBox
       Friend WithEvents chkDiagHBH As System.Windows.Forms.CheckBox
       Friend WithEvents picPreview As System.Windows.Forms.PictureBox
       Friend WithEvents pnlScorecard As System.Windows.Forms.Panel
       Friend WithEvents splCard As System.Windows.Forms.Splitter
       Friend WithEvents mnuRC As System.Windows.Forms.ContextMenu
       Friend WithEvents mnuRCShowPreview As System.Windows.Forms.MenuItem
       Friend WithEvents cboTeamName As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
       Public WithEvents lblTeamName As System.Windows.Forms.Label
       Friend WithEvents cboDotTeam As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
       Public WithEvents lblDotTeam As System.Windows.Forms.Label
       Friend WithEvents cboDot As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
       Public WithEvents lblDot As System.Windows.Forms.Label
       Friend WithEvents chkDiagTeam As System.Windows.Forms.CheckBox

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCustomScorecard))
		Me.fraOptions = New System.Windows.Forms.GroupBox
		Me.cboTeamName = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
		Me.lblTeamName = New System.Windows.Forms.Label
		Me.chkDiagHBH = New System.Windows.Forms.CheckBox
		Me.chkDiagTotal = New System.Windows.Forms.CheckBox
		Me.chkDiagInOut = New System.Windows.Forms.CheckBox
		Me.chkDiagMarker = New System.Windows.Forms.CheckBox
		Me.chkDiagBlank = New System.Windows.Forms.CheckBox
		Me.chkDiagPlayer = New System.Windows.Forms.CheckBox
		Me.lblDiagonal = New System.Windows.Forms.Label
		Me.cboStartHoleColor = New GARMEREX.Infrastructure.Controls.GARMEREXColorComboBox
		Me.chkStartHole = New System.Windows.Forms.CheckBox
		Me.lblStartHoleColor = New System.Windows.Forms.Label
		Me.cboPlayerName = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
		Me.lblPlayerName = New System.Windows.Forms.Label
		Me.cboPrintOrder = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
		Me.lblPrintOrder = New System.Windows.Forms.Label
		Me.cboPlayerNumber = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
		Me.lblPlayerNumber = New System.Windows.Forms.Label
		Me.cboPreviousScores = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
		Me.lblPreviousScores = New System.Windows.Forms.Label
		Me.cboPacePlayOptions = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
		Me.lblPacePlayOptions = New System.Windows.Forms.Label
		Me.cboHandicap = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
		Me.lblHandicap = New System.Windows.Forms.Label
		Me.lblCourse = New System.Windows.Forms.Label
		Me.lblflightGroup = New System.Windows.Forms.Label
		Me.lblPlayersCard = New System.Windows.Forms.Label
		Me.lblRound = New System.Windows.Forms.Label
		Me.cboCourse = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
		Me.cboPlayers = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
		Me.cboFlightGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
		Me.cmdDesign = New System.Windows.Forms.Button
		Me.cmdEdit = New System.Windows.Forms.Button
		Me.cmdPrintSelected = New System.Windows.Forms.Button
		Me.cmdDelete = New System.Windows.Forms.Button
		Me.imgReport = New System.Windows.Forms.ImageList(Me.components)
		Me.cboTeamGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
		Me.lblTeamGroup = New System.Windows.Forms.Label
		Me.cboRound = New GARMEREX.TPP.UI.ctlComboboxRound
		Me.lblBlankCards = New System.Windows.Forms.Label
		Me.txtBlankCards = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
		Me.grdCard = New C1.Win.C1FlexGrid.C1FlexGrid
		Me.cmdSetLogo = New System.Windows.Forms.Button
		Me.picPreview = New System.Windows.Forms.PictureBox
		Me.pnlScorecard = New System.Windows.Forms.Panel
		Me.splCard = New System.Windows.Forms.Splitter
		Me.mnuRC = New System.Windows.Forms.ContextMenu
		Me.mnuRCShowPreview = New System.Windows.Forms.MenuItem
		Me.cboDotTeam = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
		Me.lblDotTeam = New System.Windows.Forms.Label
		Me.cboDot = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
		Me.lblDot = New System.Windows.Forms.Label
		Me.chkDiagTeam = New System.Windows.Forms.CheckBox
		Me.pnlButtons.SuspendLayout()
		Me.fraOptions.SuspendLayout()
		CType(Me.grdCard, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlScorecard.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(514, 6)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.TabIndex = 5
		Me.cmdOK.Text = "Print All"
		'
		'pnlButtons
		'
		Me.pnlButtons.Controls.Add(Me.cmdSetLogo)
		Me.pnlButtons.Controls.Add(Me.cmdDelete)
		Me.pnlButtons.Controls.Add(Me.cmdPrintSelected)
		Me.pnlButtons.Controls.Add(Me.cmdEdit)
		Me.pnlButtons.Controls.Add(Me.cmdDesign)
		Me.pnlButtons.DockPadding.Top = 4
		Me.pnlButtons.Location = New System.Drawing.Point(0, 390)
		Me.pnlButtons.Name = "pnlButtons"
		Me.pnlButtons.Size = New System.Drawing.Size(764, 36)
		Me.pnlButtons.TabIndex = 18
		Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
		Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
		Me.pnlButtons.Controls.SetChildIndex(Me.cmdDesign, 0)
		Me.pnlButtons.Controls.SetChildIndex(Me.cmdEdit, 0)
		Me.pnlButtons.Controls.SetChildIndex(Me.cmdPrintSelected, 0)
		Me.pnlButtons.Controls.SetChildIndex(Me.cmdDelete, 0)
		Me.pnlButtons.Controls.SetChildIndex(Me.cmdSetLogo, 0)
		'
		'cmdCancel
		'
		Me.cmdCancel.Location = New System.Drawing.Point(587, 6)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.TabIndex = 6
		Me.cmdCancel.Text = "Exit"
		'
		'fraOptions
		'
		Me.fraOptions.BackColor = System.Drawing.SystemColors.Control
		Me.fraOptions.Controls.Add(Me.chkDiagTeam)
		Me.fraOptions.Controls.Add(Me.cboTeamName)
		Me.fraOptions.Controls.Add(Me.lblTeamName)
		Me.fraOptions.Controls.Add(Me.chkDiagHBH)
		Me.fraOptions.Controls.Add(Me.chkDiagTotal)
		Me.fraOptions.Controls.Add(Me.chkDiagInOut)
		Me.fraOptions.Controls.Add(Me.chkDiagMarker)
		Me.fraOptions.Controls.Add(Me.chkDiagBlank)
		Me.fraOptions.Controls.Add(Me.chkDiagPlayer)
		Me.fraOptions.Controls.Add(Me.lblDiagonal)
		Me.fraOptions.Controls.Add(Me.cboStartHoleColor)
		Me.fraOptions.Controls.Add(Me.chkStartHole)
		Me.fraOptions.Controls.Add(Me.lblStartHoleColor)
		Me.fraOptions.Controls.Add(Me.cboPlayerName)
		Me.fraOptions.Controls.Add(Me.lblPlayerName)
		Me.fraOptions.Controls.Add(Me.cboPrintOrder)
		Me.fraOptions.Controls.Add(Me.lblPrintOrder)
		Me.fraOptions.Controls.Add(Me.cboPlayerNumber)
		Me.fraOptions.Controls.Add(Me.lblPlayerNumber)
		Me.fraOptions.Controls.Add(Me.cboPreviousScores)
		Me.fraOptions.Controls.Add(Me.lblPreviousScores)
		Me.fraOptions.Controls.Add(Me.cboPacePlayOptions)
		Me.fraOptions.Controls.Add(Me.lblPacePlayOptions)
		Me.fraOptions.Controls.Add(Me.cboHandicap)
		Me.fraOptions.Controls.Add(Me.lblHandicap)
		Me.fraOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraOptions.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraOptions.Location = New System.Drawing.Point(4, 76)
		Me.fraOptions.Name = "fraOptions"
		Me.fraOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraOptions.Size = New System.Drawing.Size(756, 120)
		Me.fraOptions.TabIndex = 14
		Me.fraOptions.TabStop = False
		Me.fraOptions.Text = "Print Options"
		'
		'cboTeamName
		'
		Me.cboTeamName.AutoComplete = False
		Me.cboTeamName.DisplayMember = "Text"
		Me.cboTeamName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboTeamName.DropdownWidthAuto = True
		Me.cboTeamName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboTeamName.Location = New System.Drawing.Point(584, 68)
		Me.cboTeamName.Name = "cboTeamName"
		Me.cboTeamName.Size = New System.Drawing.Size(168, 21)
		Me.cboTeamName.TabIndex = 13
		Me.cboTeamName.Value = Nothing
		Me.cboTeamName.ValueMember = "Key"
		'
		'lblTeamName
		'
		Me.lblTeamName.BackColor = System.Drawing.SystemColors.Control
		Me.lblTeamName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTeamName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTeamName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTeamName.Location = New System.Drawing.Point(492, 68)
		Me.lblTeamName.Name = "lblTeamName"
		Me.lblTeamName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTeamName.Size = New System.Drawing.Size(92, 20)
		Me.lblTeamName.TabIndex = 12
		Me.lblTeamName.Text = "Team Display:"
		Me.lblTeamName.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'chkDiagHBH
		'
		Me.chkDiagHBH.CheckAlign = System.Drawing.ContentAlignment.TopRight
		Me.chkDiagHBH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDiagHBH.Location = New System.Drawing.Point(76, 88)
		Me.chkDiagHBH.Name = "chkDiagHBH"
		Me.chkDiagHBH.Size = New System.Drawing.Size(60, 20)
		Me.chkDiagHBH.TabIndex = 19
		Me.chkDiagHBH.Text = "HBH:"
		Me.chkDiagHBH.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'chkDiagTotal
		'
		Me.chkDiagTotal.CheckAlign = System.Drawing.ContentAlignment.TopRight
		Me.chkDiagTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDiagTotal.Location = New System.Drawing.Point(200, 88)
		Me.chkDiagTotal.Name = "chkDiagTotal"
		Me.chkDiagTotal.Size = New System.Drawing.Size(68, 20)
		Me.chkDiagTotal.TabIndex = 21
		Me.chkDiagTotal.Text = "Total:"
		Me.chkDiagTotal.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'chkDiagInOut
		'
		Me.chkDiagInOut.CheckAlign = System.Drawing.ContentAlignment.TopRight
		Me.chkDiagInOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDiagInOut.Location = New System.Drawing.Point(136, 88)
		Me.chkDiagInOut.Name = "chkDiagInOut"
		Me.chkDiagInOut.Size = New System.Drawing.Size(60, 20)
		Me.chkDiagInOut.TabIndex = 20
		Me.chkDiagInOut.Text = "Out/In:"
		Me.chkDiagInOut.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'chkDiagMarker
		'
		Me.chkDiagMarker.CheckAlign = System.Drawing.ContentAlignment.TopRight
		Me.chkDiagMarker.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDiagMarker.Location = New System.Drawing.Point(200, 68)
		Me.chkDiagMarker.Name = "chkDiagMarker"
		Me.chkDiagMarker.Size = New System.Drawing.Size(68, 20)
		Me.chkDiagMarker.TabIndex = 17
		Me.chkDiagMarker.Text = "Markers:"
		Me.chkDiagMarker.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'chkDiagBlank
		'
		Me.chkDiagBlank.CheckAlign = System.Drawing.ContentAlignment.TopRight
		Me.chkDiagBlank.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDiagBlank.Location = New System.Drawing.Point(140, 68)
		Me.chkDiagBlank.Name = "chkDiagBlank"
		Me.chkDiagBlank.Size = New System.Drawing.Size(56, 20)
		Me.chkDiagBlank.TabIndex = 16
		Me.chkDiagBlank.Text = "Blank:"
		Me.chkDiagBlank.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'chkDiagPlayer
		'
		Me.chkDiagPlayer.CheckAlign = System.Drawing.ContentAlignment.TopRight
		Me.chkDiagPlayer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDiagPlayer.Location = New System.Drawing.Point(76, 68)
		Me.chkDiagPlayer.Name = "chkDiagPlayer"
		Me.chkDiagPlayer.Size = New System.Drawing.Size(60, 20)
		Me.chkDiagPlayer.TabIndex = 15
		Me.chkDiagPlayer.Text = "Player:"
		Me.chkDiagPlayer.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblDiagonal
		'
		Me.lblDiagonal.BackColor = System.Drawing.SystemColors.Control
		Me.lblDiagonal.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDiagonal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDiagonal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDiagonal.Location = New System.Drawing.Point(4, 68)
		Me.lblDiagonal.Name = "lblDiagonal"
		Me.lblDiagonal.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDiagonal.Size = New System.Drawing.Size(72, 20)
		Me.lblDiagonal.TabIndex = 14
		Me.lblDiagonal.Text = "Diagonals:"
		Me.lblDiagonal.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'cboStartHoleColor
		'
		Me.cboStartHoleColor.AutoComplete = False
		Me.cboStartHoleColor.ColorDepth = GARMEREX.Infrastructure.Controls.GARMEREXCustomColorInclude.Regular
		Me.cboStartHoleColor.CustomColor = System.Drawing.Color.Black
		Me.cboStartHoleColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
		Me.cboStartHoleColor.DropdownWidthAuto = True
		Me.cboStartHoleColor.Enabled = False
		Me.cboStartHoleColor.Location = New System.Drawing.Point(640, 92)
		Me.cboStartHoleColor.Name = "cboStartHoleColor"
		Me.cboStartHoleColor.Size = New System.Drawing.Size(112, 21)
		Me.cboStartHoleColor.TabIndex = 24
		Me.cboStartHoleColor.Value = System.Drawing.Color.Black
		'
		'chkStartHole
		'
		Me.chkStartHole.CheckAlign = System.Drawing.ContentAlignment.TopRight
		Me.chkStartHole.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkStartHole.Location = New System.Drawing.Point(468, 92)
		Me.chkStartHole.Name = "chkStartHole"
		Me.chkStartHole.Size = New System.Drawing.Size(130, 20)
		Me.chkStartHole.TabIndex = 22
		Me.chkStartHole.Text = "Shade Starting Hole:"
		Me.chkStartHole.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblStartHoleColor
		'
		Me.lblStartHoleColor.BackColor = System.Drawing.SystemColors.Control
		Me.lblStartHoleColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStartHoleColor.Enabled = False
		Me.lblStartHoleColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStartHoleColor.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStartHoleColor.Location = New System.Drawing.Point(604, 92)
		Me.lblStartHoleColor.Name = "lblStartHoleColor"
		Me.lblStartHoleColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStartHoleColor.Size = New System.Drawing.Size(36, 20)
		Me.lblStartHoleColor.TabIndex = 23
		Me.lblStartHoleColor.Text = "Color:"
		Me.lblStartHoleColor.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'cboPlayerName
		'
		Me.cboPlayerName.AutoComplete = False
		Me.cboPlayerName.DisplayMember = "Text"
		Me.cboPlayerName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboPlayerName.DropdownWidthAuto = True
		Me.cboPlayerName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboPlayerName.Location = New System.Drawing.Point(584, 44)
		Me.cboPlayerName.Name = "cboPlayerName"
		Me.cboPlayerName.Size = New System.Drawing.Size(168, 21)
		Me.cboPlayerName.TabIndex = 11
		Me.cboPlayerName.Value = Nothing
		Me.cboPlayerName.ValueMember = "Key"
		'
		'lblPlayerName
		'
		Me.lblPlayerName.BackColor = System.Drawing.SystemColors.Control
		Me.lblPlayerName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPlayerName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPlayerName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPlayerName.Location = New System.Drawing.Point(492, 44)
		Me.lblPlayerName.Name = "lblPlayerName"
		Me.lblPlayerName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPlayerName.Size = New System.Drawing.Size(92, 20)
		Me.lblPlayerName.TabIndex = 10
		Me.lblPlayerName.Text = "Player Display:"
		Me.lblPlayerName.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'cboPrintOrder
		'
		Me.cboPrintOrder.AutoComplete = False
		Me.cboPrintOrder.DisplayMember = "Text"
		Me.cboPrintOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboPrintOrder.DropdownWidthAuto = True
		Me.cboPrintOrder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboPrintOrder.Location = New System.Drawing.Point(76, 44)
		Me.cboPrintOrder.Name = "cboPrintOrder"
		Me.cboPrintOrder.Size = New System.Drawing.Size(168, 21)
		Me.cboPrintOrder.TabIndex = 3
		Me.cboPrintOrder.Value = Nothing
		Me.cboPrintOrder.ValueMember = "Key"
		'
		'lblPrintOrder
		'
		Me.lblPrintOrder.BackColor = System.Drawing.SystemColors.Control
		Me.lblPrintOrder.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPrintOrder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPrintOrder.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPrintOrder.Location = New System.Drawing.Point(4, 44)
		Me.lblPrintOrder.Name = "lblPrintOrder"
		Me.lblPrintOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPrintOrder.Size = New System.Drawing.Size(72, 20)
		Me.lblPrintOrder.TabIndex = 2
		Me.lblPrintOrder.Text = "Print Order:"
		Me.lblPrintOrder.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'cboPlayerNumber
		'
		Me.cboPlayerNumber.AutoComplete = False
		Me.cboPlayerNumber.DisplayMember = "Text"
		Me.cboPlayerNumber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboPlayerNumber.DropdownWidthAuto = True
		Me.cboPlayerNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboPlayerNumber.Location = New System.Drawing.Point(584, 20)
		Me.cboPlayerNumber.Name = "cboPlayerNumber"
		Me.cboPlayerNumber.Size = New System.Drawing.Size(168, 21)
		Me.cboPlayerNumber.TabIndex = 9
		Me.cboPlayerNumber.Value = Nothing
		Me.cboPlayerNumber.ValueMember = "Key"
		'
		'lblPlayerNumber
		'
		Me.lblPlayerNumber.BackColor = System.Drawing.SystemColors.Control
		Me.lblPlayerNumber.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPlayerNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPlayerNumber.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPlayerNumber.Location = New System.Drawing.Point(492, 20)
		Me.lblPlayerNumber.Name = "lblPlayerNumber"
		Me.lblPlayerNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPlayerNumber.Size = New System.Drawing.Size(92, 20)
		Me.lblPlayerNumber.TabIndex = 8
		Me.lblPlayerNumber.Text = "Player # / Tee:"
		Me.lblPlayerNumber.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'cboPreviousScores
		'
		Me.cboPreviousScores.AutoComplete = False
		Me.cboPreviousScores.DisplayMember = "Text"
		Me.cboPreviousScores.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboPreviousScores.DropdownWidthAuto = True
		Me.cboPreviousScores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboPreviousScores.Location = New System.Drawing.Point(324, 20)
		Me.cboPreviousScores.Name = "cboPreviousScores"
		Me.cboPreviousScores.Size = New System.Drawing.Size(168, 21)
		Me.cboPreviousScores.TabIndex = 5
		Me.cboPreviousScores.Value = Nothing
		Me.cboPreviousScores.ValueMember = "Key"
		'
		'lblPreviousScores
		'
		Me.lblPreviousScores.BackColor = System.Drawing.SystemColors.Control
		Me.lblPreviousScores.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPreviousScores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPreviousScores.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPreviousScores.Location = New System.Drawing.Point(248, 20)
		Me.lblPreviousScores.Name = "lblPreviousScores"
		Me.lblPreviousScores.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPreviousScores.Size = New System.Drawing.Size(76, 20)
		Me.lblPreviousScores.TabIndex = 4
		Me.lblPreviousScores.Text = "Prev. Scores:"
		Me.lblPreviousScores.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'cboPacePlayOptions
		'
		Me.cboPacePlayOptions.AutoComplete = False
		Me.cboPacePlayOptions.DisplayMember = "Text"
		Me.cboPacePlayOptions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboPacePlayOptions.DropdownWidthAuto = True
		Me.cboPacePlayOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboPacePlayOptions.Location = New System.Drawing.Point(324, 44)
		Me.cboPacePlayOptions.Name = "cboPacePlayOptions"
		Me.cboPacePlayOptions.Size = New System.Drawing.Size(168, 21)
		Me.cboPacePlayOptions.TabIndex = 7
		Me.cboPacePlayOptions.Value = Nothing
		Me.cboPacePlayOptions.ValueMember = "Key"
		'
		'lblPacePlayOptions
		'
		Me.lblPacePlayOptions.BackColor = System.Drawing.SystemColors.Control
		Me.lblPacePlayOptions.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPacePlayOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPacePlayOptions.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPacePlayOptions.Location = New System.Drawing.Point(252, 44)
		Me.lblPacePlayOptions.Name = "lblPacePlayOptions"
		Me.lblPacePlayOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPacePlayOptions.Size = New System.Drawing.Size(72, 20)
		Me.lblPacePlayOptions.TabIndex = 6
		Me.lblPacePlayOptions.Text = "Pace of Play:"
		Me.lblPacePlayOptions.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'cboHandicap
		'
		Me.cboHandicap.AutoComplete = False
		Me.cboHandicap.DisplayMember = "Text"
		Me.cboHandicap.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboHandicap.DropdownWidthAuto = True
		Me.cboHandicap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboHandicap.Location = New System.Drawing.Point(76, 20)
		Me.cboHandicap.Name = "cboHandicap"
		Me.cboHandicap.Size = New System.Drawing.Size(168, 21)
		Me.cboHandicap.TabIndex = 1
		Me.cboHandicap.Value = Nothing
		Me.cboHandicap.ValueMember = "Key"
		'
		'lblHandicap
		'
		Me.lblHandicap.BackColor = System.Drawing.SystemColors.Control
		Me.lblHandicap.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblHandicap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblHandicap.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblHandicap.Location = New System.Drawing.Point(4, 20)
		Me.lblHandicap.Name = "lblHandicap"
		Me.lblHandicap.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblHandicap.Size = New System.Drawing.Size(72, 20)
		Me.lblHandicap.TabIndex = 0
		Me.lblHandicap.Text = "Handicap:"
		Me.lblHandicap.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblCourse
		'
		Me.lblCourse.BackColor = System.Drawing.SystemColors.Control
		Me.lblCourse.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCourse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
		Me.lblCourse.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCourse.Location = New System.Drawing.Point(4, 28)
		Me.lblCourse.Name = "lblCourse"
		Me.lblCourse.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCourse.Size = New System.Drawing.Size(76, 20)
		Me.lblCourse.TabIndex = 2
		Me.lblCourse.Text = "Course:"
		Me.lblCourse.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblflightGroup
		'
		Me.lblflightGroup.BackColor = System.Drawing.SystemColors.Control
		Me.lblflightGroup.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblflightGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
		Me.lblflightGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblflightGroup.Location = New System.Drawing.Point(252, 4)
		Me.lblflightGroup.Name = "lblflightGroup"
		Me.lblflightGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblflightGroup.Size = New System.Drawing.Size(76, 20)
		Me.lblflightGroup.TabIndex = 8
		Me.lblflightGroup.Text = "Flight Group:"
		Me.lblflightGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblPlayersCard
		'
		Me.lblPlayersCard.BackColor = System.Drawing.SystemColors.Control
		Me.lblPlayersCard.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPlayersCard.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
		Me.lblPlayersCard.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPlayersCard.Location = New System.Drawing.Point(4, 52)
		Me.lblPlayersCard.Name = "lblPlayersCard"
		Me.lblPlayersCard.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPlayersCard.Size = New System.Drawing.Size(76, 20)
		Me.lblPlayersCard.TabIndex = 4
		Me.lblPlayersCard.Text = "Players/Card:"
		Me.lblPlayersCard.TextAlign = System.Drawing.ContentAlignment.TopRight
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
		Me.lblRound.Size = New System.Drawing.Size(76, 20)
		Me.lblRound.TabIndex = 0
		Me.lblRound.Text = "Round:"
		Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'cboCourse
		'
		Me.cboCourse.AutoComplete = False
		Me.cboCourse.DisplayMember = "Text"
		Me.cboCourse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboCourse.DropdownWidthAuto = True
		Me.cboCourse.Location = New System.Drawing.Point(80, 28)
		Me.cboCourse.Name = "cboCourse"
		Me.cboCourse.Size = New System.Drawing.Size(168, 21)
		Me.cboCourse.TabIndex = 3
		Me.cboCourse.Value = Nothing
		Me.cboCourse.ValueMember = "Key"
		'
		'cboPlayers
		'
		Me.cboPlayers.AutoComplete = False
		Me.cboPlayers.DisplayMember = "Text"
		Me.cboPlayers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboPlayers.DropdownWidthAuto = True
		Me.cboPlayers.Location = New System.Drawing.Point(80, 52)
		Me.cboPlayers.Name = "cboPlayers"
		Me.cboPlayers.Size = New System.Drawing.Size(168, 21)
		Me.cboPlayers.TabIndex = 5
		Me.cboPlayers.Value = Nothing
		Me.cboPlayers.ValueMember = "Key"
		'
		'cboFlightGroup
		'
		Me.cboFlightGroup.AutoComplete = False
		Me.cboFlightGroup.DisplayMember = "Text"
		Me.cboFlightGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboFlightGroup.DropdownWidthAuto = True
		Me.cboFlightGroup.Location = New System.Drawing.Point(328, 4)
		Me.cboFlightGroup.Name = "cboFlightGroup"
		Me.cboFlightGroup.Size = New System.Drawing.Size(168, 21)
		Me.cboFlightGroup.TabIndex = 9
		Me.cboFlightGroup.Value = Nothing
		Me.cboFlightGroup.ValueMember = "Key"
		'
		'cmdDesign
		'
		Me.cmdDesign.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDesign.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDesign.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdDesign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDesign.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDesign.Location = New System.Drawing.Point(203, 6)
		Me.cmdDesign.Name = "cmdDesign"
		Me.cmdDesign.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDesign.Size = New System.Drawing.Size(65, 25)
		Me.cmdDesign.TabIndex = 1
		Me.cmdDesign.Text = "Design"
		'
		'cmdEdit
		'
		Me.cmdEdit.BackColor = System.Drawing.SystemColors.Control
		Me.cmdEdit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdEdit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdEdit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdEdit.Location = New System.Drawing.Point(276, 6)
		Me.cmdEdit.Name = "cmdEdit"
		Me.cmdEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdEdit.Size = New System.Drawing.Size(65, 25)
		Me.cmdEdit.TabIndex = 2
		Me.cmdEdit.Text = "Edit"
		'
		'cmdPrintSelected
		'
		Me.cmdPrintSelected.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPrintSelected.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdPrintSelected.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdPrintSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPrintSelected.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPrintSelected.Location = New System.Drawing.Point(422, 6)
		Me.cmdPrintSelected.Name = "cmdPrintSelected"
		Me.cmdPrintSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdPrintSelected.Size = New System.Drawing.Size(84, 25)
		Me.cmdPrintSelected.TabIndex = 4
		Me.cmdPrintSelected.Text = "Print Selected"
		'
		'cmdDelete
		'
		Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDelete.Location = New System.Drawing.Point(349, 6)
		Me.cmdDelete.Name = "cmdDelete"
		Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDelete.Size = New System.Drawing.Size(65, 25)
		Me.cmdDelete.TabIndex = 3
		Me.cmdDelete.Text = "Delete"
		'
		'imgReport
		'
		Me.imgReport.ImageSize = New System.Drawing.Size(16, 16)
		Me.imgReport.ImageStream = CType(resources.GetObject("imgReport.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.imgReport.TransparentColor = System.Drawing.Color.Transparent
		'
		'cboTeamGroup
		'
		Me.cboTeamGroup.AutoComplete = False
		Me.cboTeamGroup.DisplayMember = "Text"
		Me.cboTeamGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboTeamGroup.DropdownWidthAuto = True
		Me.cboTeamGroup.Location = New System.Drawing.Point(328, 28)
		Me.cboTeamGroup.Name = "cboTeamGroup"
		Me.cboTeamGroup.Size = New System.Drawing.Size(168, 21)
		Me.cboTeamGroup.TabIndex = 11
		Me.cboTeamGroup.Value = Nothing
		Me.cboTeamGroup.ValueMember = "Key"
		'
		'lblTeamGroup
		'
		Me.lblTeamGroup.BackColor = System.Drawing.SystemColors.Control
		Me.lblTeamGroup.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTeamGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
		Me.lblTeamGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTeamGroup.Location = New System.Drawing.Point(252, 28)
		Me.lblTeamGroup.Name = "lblTeamGroup"
		Me.lblTeamGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTeamGroup.Size = New System.Drawing.Size(75, 20)
		Me.lblTeamGroup.TabIndex = 10
		Me.lblTeamGroup.Text = "Team Group:"
		Me.lblTeamGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'cboRound
		'
		Me.cboRound.AutoComplete = False
		Me.cboRound.DisplayMember = "Text"
		Me.cboRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboRound.DropdownWidthAuto = True
		Me.cboRound.Location = New System.Drawing.Point(80, 4)
		Me.cboRound.Name = "cboRound"
		Me.cboRound.Size = New System.Drawing.Size(168, 21)
		Me.cboRound.TabIndex = 1
		Me.cboRound.Value = Nothing
		Me.cboRound.ValueMember = "Key"
		'
		'lblBlankCards
		'
		Me.lblBlankCards.BackColor = System.Drawing.SystemColors.Control
		Me.lblBlankCards.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblBlankCards.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
		Me.lblBlankCards.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblBlankCards.Location = New System.Drawing.Point(248, 52)
		Me.lblBlankCards.Name = "lblBlankCards"
		Me.lblBlankCards.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblBlankCards.Size = New System.Drawing.Size(16, 20)
		Me.lblBlankCards.TabIndex = 6
		Me.lblBlankCards.Text = "#:"
		Me.lblBlankCards.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblBlankCards.Visible = False
		'
		'txtBlankCards
		'
		Me.txtBlankCards.AllowDecimal = False
		Me.txtBlankCards.AllowNegative = False
		Me.txtBlankCards.AllowSelectAll = True
		Me.txtBlankCards.Format = Nothing
		Me.txtBlankCards.Location = New System.Drawing.Point(264, 52)
		Me.txtBlankCards.Name = "txtBlankCards"
		Me.txtBlankCards.Size = New System.Drawing.Size(32, 20)
		Me.txtBlankCards.TabIndex = 7
		Me.txtBlankCards.Text = "2"
		Me.txtBlankCards.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.txtBlankCards.Visible = False
		'
		'grdCard
		'
		Me.grdCard.BackColor = System.Drawing.SystemColors.Window
		Me.grdCard.ColumnInfo = "10,1,0,0,0,85,Columns:"
		Me.grdCard.Dock = System.Windows.Forms.DockStyle.Left
		Me.grdCard.Location = New System.Drawing.Point(0, 0)
		Me.grdCard.Name = "grdCard"
		Me.grdCard.Size = New System.Drawing.Size(372, 192)
		Me.grdCard.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9))
		Me.grdCard.TabIndex = 15
		'
		'cmdSetLogo
		'
		Me.cmdSetLogo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdSetLogo.Location = New System.Drawing.Point(119, 6)
		Me.cmdSetLogo.Name = "cmdSetLogo"
		Me.cmdSetLogo.Size = New System.Drawing.Size(76, 25)
		Me.cmdSetLogo.TabIndex = 0
		Me.cmdSetLogo.Text = "Set Logo"
		'
		'picPreview
		'
		Me.picPreview.BackColor = System.Drawing.Color.White
		Me.picPreview.Dock = System.Windows.Forms.DockStyle.Fill
		Me.picPreview.Location = New System.Drawing.Point(372, 0)
		Me.picPreview.Name = "picPreview"
		Me.picPreview.Size = New System.Drawing.Size(392, 192)
		Me.picPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.picPreview.TabIndex = 19
		Me.picPreview.TabStop = False
		'
		'pnlScorecard
		'
		Me.pnlScorecard.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.pnlScorecard.Controls.Add(Me.splCard)
		Me.pnlScorecard.Controls.Add(Me.picPreview)
		Me.pnlScorecard.Controls.Add(Me.grdCard)
		Me.pnlScorecard.Location = New System.Drawing.Point(0, 200)
		Me.pnlScorecard.Name = "pnlScorecard"
		Me.pnlScorecard.Size = New System.Drawing.Size(764, 192)
		Me.pnlScorecard.TabIndex = 15
		'
		'splCard
		'
		Me.splCard.Location = New System.Drawing.Point(372, 0)
		Me.splCard.MinExtra = 240
		Me.splCard.MinSize = 200
		Me.splCard.Name = "splCard"
		Me.splCard.Size = New System.Drawing.Size(3, 192)
		Me.splCard.TabIndex = 20
		Me.splCard.TabStop = False
		'
		'mnuRC
		'
		Me.mnuRC.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRCShowPreview})
		'
		'mnuRCShowPreview
		'
		Me.mnuRCShowPreview.Index = 0
		Me.mnuRCShowPreview.Text = "Show Preview"
		'
		'cboDotTeam
		'
		Me.cboDotTeam.AutoComplete = False
		Me.cboDotTeam.DisplayMember = "Text"
		Me.cboDotTeam.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboDotTeam.DropdownWidthAuto = True
		Me.cboDotTeam.Location = New System.Drawing.Point(588, 28)
		Me.cboDotTeam.Name = "cboDotTeam"
		Me.cboDotTeam.Size = New System.Drawing.Size(168, 21)
		Me.cboDotTeam.TabIndex = 15
		Me.cboDotTeam.Value = Nothing
		Me.cboDotTeam.ValueMember = "Key"
		'
		'lblDotTeam
		'
		Me.lblDotTeam.BackColor = System.Drawing.SystemColors.Control
		Me.lblDotTeam.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDotTeam.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
		Me.lblDotTeam.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDotTeam.Location = New System.Drawing.Point(496, 28)
		Me.lblDotTeam.Name = "lblDotTeam"
		Me.lblDotTeam.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDotTeam.Size = New System.Drawing.Size(92, 20)
		Me.lblDotTeam.TabIndex = 14
		Me.lblDotTeam.Text = "Dotting (Teams):"
		Me.lblDotTeam.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'cboDot
		'
		Me.cboDot.AutoComplete = False
		Me.cboDot.DisplayMember = "Text"
		Me.cboDot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboDot.DropdownWidthAuto = True
		Me.cboDot.Location = New System.Drawing.Point(588, 4)
		Me.cboDot.Name = "cboDot"
		Me.cboDot.Size = New System.Drawing.Size(168, 21)
		Me.cboDot.TabIndex = 13
		Me.cboDot.Value = Nothing
		Me.cboDot.ValueMember = "Key"
		'
		'lblDot
		'
		Me.lblDot.BackColor = System.Drawing.SystemColors.Control
		Me.lblDot.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
		Me.lblDot.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDot.Location = New System.Drawing.Point(496, 4)
		Me.lblDot.Name = "lblDot"
		Me.lblDot.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDot.Size = New System.Drawing.Size(92, 20)
		Me.lblDot.TabIndex = 12
		Me.lblDot.Text = "Dotting (Players):"
		Me.lblDot.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'chkDiagTeam
		'
		Me.chkDiagTeam.CheckAlign = System.Drawing.ContentAlignment.TopRight
		Me.chkDiagTeam.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDiagTeam.Location = New System.Drawing.Point(272, 68)
		Me.chkDiagTeam.Name = "chkDiagTeam"
		Me.chkDiagTeam.Size = New System.Drawing.Size(60, 20)
		Me.chkDiagTeam.TabIndex = 18
		Me.chkDiagTeam.Text = "Team:"
		Me.chkDiagTeam.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmCustomScorecard
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(764, 426)
		Me.Controls.Add(Me.cboDotTeam)
		Me.Controls.Add(Me.lblDotTeam)
		Me.Controls.Add(Me.cboDot)
		Me.Controls.Add(Me.lblDot)
		Me.Controls.Add(Me.pnlScorecard)
		Me.Controls.Add(Me.lblBlankCards)
		Me.Controls.Add(Me.txtBlankCards)
		Me.Controls.Add(Me.cboRound)
		Me.Controls.Add(Me.cboTeamGroup)
		Me.Controls.Add(Me.lblTeamGroup)
		Me.Controls.Add(Me.cboFlightGroup)
		Me.Controls.Add(Me.cboPlayers)
		Me.Controls.Add(Me.cboCourse)
		Me.Controls.Add(Me.fraOptions)
		Me.Controls.Add(Me.lblCourse)
		Me.Controls.Add(Me.lblflightGroup)
		Me.Controls.Add(Me.lblPlayersCard)
		Me.Controls.Add(Me.lblRound)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Location = New System.Drawing.Point(56, 186)
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(620, 460)
		Me.Name = "frmCustomScorecard"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Print Score Cards"
		Me.Controls.SetChildIndex(Me.lblRound, 0)
		Me.Controls.SetChildIndex(Me.lblPlayersCard, 0)
		Me.Controls.SetChildIndex(Me.lblflightGroup, 0)
		Me.Controls.SetChildIndex(Me.lblCourse, 0)
		Me.Controls.SetChildIndex(Me.fraOptions, 0)
		Me.Controls.SetChildIndex(Me.cboCourse, 0)
		Me.Controls.SetChildIndex(Me.cboPlayers, 0)
		Me.Controls.SetChildIndex(Me.cboFlightGroup, 0)
		Me.Controls.SetChildIndex(Me.pnlButtons, 0)
		Me.Controls.SetChildIndex(Me.lblTeamGroup, 0)
		Me.Controls.SetChildIndex(Me.cboTeamGroup, 0)
		Me.Controls.SetChildIndex(Me.cboRound, 0)
		Me.Controls.SetChildIndex(Me.txtBlankCards, 0)
		Me.Controls.SetChildIndex(Me.lblBlankCards, 0)
		Me.Controls.SetChildIndex(Me.pnlScorecard, 0)
		Me.Controls.SetChildIndex(Me.lblDot, 0)
		Me.Controls.SetChildIndex(Me.cboDot, 0)
		Me.Controls.SetChildIndex(Me.lblDotTeam, 0)
		Me.Controls.SetChildIndex(Me.cboDotTeam, 0)
		Me.pnlButtons.ResumeLayout(False)
		Me.fraOptions.ResumeLayout(False)
		CType(Me.grdCard, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlScorecard.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
