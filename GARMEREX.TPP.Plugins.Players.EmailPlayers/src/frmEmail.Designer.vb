Partial Public Class frmEmail
	Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

	Friend WithEvents pnlSelect As System.Windows.Forms.Panel
	Friend WithEvents grdPlayer As C1.Win.C1FlexGrid.C1FlexGrid
	Friend WithEvents splEmail As System.Windows.Forms.Splitter
	Friend WithEvents lblSubject As System.Windows.Forms.Label
	Friend WithEvents txtSubject As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
	Friend WithEvents pnlToCCBCC As System.Windows.Forms.Panel
	Friend WithEvents cmdFromBCC As System.Windows.Forms.Button
	Friend WithEvents cmdFromCC As System.Windows.Forms.Button
	Friend WithEvents cmdFromTo As System.Windows.Forms.Button
	Friend WithEvents grdBCC As C1.Win.C1FlexGrid.C1FlexGrid
	Friend WithEvents cmdBCC As System.Windows.Forms.Button
	Friend WithEvents grdCC As C1.Win.C1FlexGrid.C1FlexGrid
	Friend WithEvents cmdCC As System.Windows.Forms.Button
	Friend WithEvents grdTo As C1.Win.C1FlexGrid.C1FlexGrid
	Friend WithEvents cmdTo As System.Windows.Forms.Button
	Friend WithEvents pnlPlayers As System.Windows.Forms.Panel
	Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
	Friend WithEvents cmdClear As System.Windows.Forms.Button
	Private components As System.ComponentModel.IContainer

	'============================================================================
	' Sub Name:	Dispose
	' Description:	Clean up any resources being used.
	'============================================================================
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.pnlSelect = New System.Windows.Forms.Panel
		Me.pnlToCCBCC = New System.Windows.Forms.Panel
		Me.cmdFromBCC = New System.Windows.Forms.Button
		Me.cmdFromCC = New System.Windows.Forms.Button
		Me.cmdFromTo = New System.Windows.Forms.Button
		Me.grdBCC = New C1.Win.C1FlexGrid.C1FlexGrid
		Me.cmdBCC = New System.Windows.Forms.Button
		Me.grdCC = New C1.Win.C1FlexGrid.C1FlexGrid
		Me.cmdCC = New System.Windows.Forms.Button
		Me.grdTo = New C1.Win.C1FlexGrid.C1FlexGrid
		Me.cmdTo = New System.Windows.Forms.Button
		Me.splEmail = New System.Windows.Forms.Splitter
		Me.pnlPlayers = New System.Windows.Forms.Panel
		Me.cmdClear = New System.Windows.Forms.Button
		Me.cmdSelectAll = New System.Windows.Forms.Button
		Me.grdPlayer = New C1.Win.C1FlexGrid.C1FlexGrid
		Me.lblSubject = New System.Windows.Forms.Label
		Me.txtSubject = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
		Me.pnlButtons.SuspendLayout()
		Me.pnlSelect.SuspendLayout()
		Me.pnlToCCBCC.SuspendLayout()
		CType(Me.grdBCC, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.grdCC, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.grdTo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlPlayers.SuspendLayout()
		CType(Me.grdPlayer, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdOK
		'
		Me.cmdOK.Enabled = False
		Me.cmdOK.Location = New System.Drawing.Point(211, 4)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(104, 25)
		Me.cmdOK.Text = "Open Email Editor"
		'
		'pnlButtons
		'
		Me.pnlButtons.DockPadding.Top = 4
		Me.pnlButtons.Location = New System.Drawing.Point(0, 404)
		Me.pnlButtons.Name = "pnlButtons"
		Me.pnlButtons.Size = New System.Drawing.Size(594, 36)
		'
		'cmdCancel
		'
		Me.cmdCancel.Location = New System.Drawing.Point(323, 4)
		Me.cmdCancel.Name = "cmdCancel"
		'
		'pnlSelect
		'
		Me.pnlSelect.Controls.Add(Me.pnlToCCBCC)
		Me.pnlSelect.Controls.Add(Me.splEmail)
		Me.pnlSelect.Controls.Add(Me.pnlPlayers)
		Me.pnlSelect.Dock = System.Windows.Forms.DockStyle.Top
		Me.pnlSelect.DockPadding.Bottom = 4
		Me.pnlSelect.DockPadding.Left = 4
		Me.pnlSelect.DockPadding.Right = 4
		Me.pnlSelect.DockPadding.Top = 4
		Me.pnlSelect.Location = New System.Drawing.Point(0, 0)
		Me.pnlSelect.Name = "pnlSelect"
		Me.pnlSelect.Size = New System.Drawing.Size(594, 376)
		Me.pnlSelect.TabIndex = 0
		'
		'pnlToCCBCC
		'
		Me.pnlToCCBCC.Controls.Add(Me.cmdFromBCC)
		Me.pnlToCCBCC.Controls.Add(Me.cmdFromCC)
		Me.pnlToCCBCC.Controls.Add(Me.cmdFromTo)
		Me.pnlToCCBCC.Controls.Add(Me.grdBCC)
		Me.pnlToCCBCC.Controls.Add(Me.cmdBCC)
		Me.pnlToCCBCC.Controls.Add(Me.grdCC)
		Me.pnlToCCBCC.Controls.Add(Me.cmdCC)
		Me.pnlToCCBCC.Controls.Add(Me.grdTo)
		Me.pnlToCCBCC.Controls.Add(Me.cmdTo)
		Me.pnlToCCBCC.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlToCCBCC.Location = New System.Drawing.Point(243, 4)
		Me.pnlToCCBCC.Name = "pnlToCCBCC"
		Me.pnlToCCBCC.Size = New System.Drawing.Size(347, 368)
		Me.pnlToCCBCC.TabIndex = 4
		'
		'cmdFromBCC
		'
		Me.cmdFromBCC.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdFromBCC.Location = New System.Drawing.Point(3, 272)
		Me.cmdFromBCC.Name = "cmdFromBCC"
		Me.cmdFromBCC.Size = New System.Drawing.Size(64, 20)
		Me.cmdFromBCC.TabIndex = 17
		Me.cmdFromBCC.Text = "<- BCC"
		'
		'cmdFromCC
		'
		Me.cmdFromCC.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdFromCC.Location = New System.Drawing.Point(3, 148)
		Me.cmdFromCC.Name = "cmdFromCC"
		Me.cmdFromCC.Size = New System.Drawing.Size(64, 20)
		Me.cmdFromCC.TabIndex = 14
		Me.cmdFromCC.Text = "<- CC"
		'
		'cmdFromTo
		'
		Me.cmdFromTo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdFromTo.Location = New System.Drawing.Point(3, 24)
		Me.cmdFromTo.Name = "cmdFromTo"
		Me.cmdFromTo.Size = New System.Drawing.Size(64, 20)
		Me.cmdFromTo.TabIndex = 11
		Me.cmdFromTo.Text = "<- To"
		'
		'grdBCC
		'
		Me.grdBCC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.grdBCC.BackColor = System.Drawing.SystemColors.Window
		Me.grdBCC.ColumnInfo = "10,1,0,0,0,75,Columns:"
		Me.grdBCC.Location = New System.Drawing.Point(71, 248)
		Me.grdBCC.Name = "grdBCC"
		Me.grdBCC.Size = New System.Drawing.Size(272, 120)
		Me.grdBCC.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & _
		"	Highlight{BackColor:Highlight;ForeColor:HighlightText;}	Search{BackColor:High" & _
		"light;ForeColor:HighlightText;}	Frozen{BackColor:Beige;}	EmptyArea{BackColor:A" & _
		"ppWorkspace;Border:Flat,1,ControlDarkDark,Both;}	GrandTotal{BackColor:Black;Fo" & _
		"reColor:White;}	Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}	Subtotal1{" & _
		"BackColor:ControlDarkDark;ForeColor:White;}	Subtotal2{BackColor:ControlDarkD" & _
		"ark;ForeColor:White;}	Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}	Sub" & _
		"total4{BackColor:ControlDarkDark;ForeColor:White;}	Subtotal5{BackColor:ControlDa" & _
		"rkDark;ForeColor:White;}	")
		Me.grdBCC.TabIndex = 18
		'
		'cmdBCC
		'
		Me.cmdBCC.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdBCC.Location = New System.Drawing.Point(3, 248)
		Me.cmdBCC.Name = "cmdBCC"
		Me.cmdBCC.Size = New System.Drawing.Size(64, 20)
		Me.cmdBCC.TabIndex = 16
		Me.cmdBCC.Text = "BCC: ->"
		'
		'grdCC
		'
		Me.grdCC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.grdCC.BackColor = System.Drawing.SystemColors.Window
		Me.grdCC.ColumnInfo = "10,1,0,0,0,75,Columns:"
		Me.grdCC.Location = New System.Drawing.Point(71, 124)
		Me.grdCC.Name = "grdCC"
		Me.grdCC.Size = New System.Drawing.Size(272, 120)
		Me.grdCC.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & _
		"	Highlight{BackColor:Highlight;ForeColor:HighlightText;}	Search{BackColor:High" & _
		"light;ForeColor:HighlightText;}	Frozen{BackColor:Beige;}	EmptyArea{BackColor:A" & _
		"ppWorkspace;Border:Flat,1,ControlDarkDark,Both;}	GrandTotal{BackColor:Black;Fo" & _
		"reColor:White;}	Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}	Subtotal1{" & _
		"BackColor:ControlDarkDark;ForeColor:White;}	Subtotal2{BackColor:ControlDarkD" & _
		"ark;ForeColor:White;}	Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}	Sub" & _
		"total4{BackColor:ControlDarkDark;ForeColor:White;}	Subtotal5{BackColor:ControlDa" & _
		"rkDark;ForeColor:White;}	")
		Me.grdCC.TabIndex = 15
		'
		'cmdCC
		'
		Me.cmdCC.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdCC.Location = New System.Drawing.Point(3, 124)
		Me.cmdCC.Name = "cmdCC"
		Me.cmdCC.Size = New System.Drawing.Size(64, 20)
		Me.cmdCC.TabIndex = 13
		Me.cmdCC.Text = "CC: ->"
		'
		'grdTo
		'
		Me.grdTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.grdTo.BackColor = System.Drawing.SystemColors.Window
		Me.grdTo.ColumnInfo = "10,1,0,0,0,75,Columns:"
		Me.grdTo.Location = New System.Drawing.Point(71, 0)
		Me.grdTo.Name = "grdTo"
		Me.grdTo.Size = New System.Drawing.Size(272, 120)
		Me.grdTo.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & _
		"	Highlight{BackColor:Highlight;ForeColor:HighlightText;}	Search{BackColor:High" & _
		"light;ForeColor:HighlightText;}	Frozen{BackColor:Beige;}	EmptyArea{BackColor:A" & _
		"ppWorkspace;Border:Flat,1,ControlDarkDark,Both;}	GrandTotal{BackColor:Black;Fo" & _
		"reColor:White;}	Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}	Subtotal1{" & _
		"BackColor:ControlDarkDark;ForeColor:White;}	Subtotal2{BackColor:ControlDarkD" & _
		"ark;ForeColor:White;}	Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}	Sub" & _
		"total4{BackColor:ControlDarkDark;ForeColor:White;}	Subtotal5{BackColor:ControlDa" & _
		"rkDark;ForeColor:White;}	")
		Me.grdTo.TabIndex = 12
		'
		'cmdTo
		'
		Me.cmdTo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdTo.Location = New System.Drawing.Point(3, 0)
		Me.cmdTo.Name = "cmdTo"
		Me.cmdTo.Size = New System.Drawing.Size(64, 20)
		Me.cmdTo.TabIndex = 10
		Me.cmdTo.Text = "To: ->"
		'
		'splEmail
		'
		Me.splEmail.Location = New System.Drawing.Point(240, 4)
		Me.splEmail.MinExtra = 236
		Me.splEmail.MinSize = 236
		Me.splEmail.Name = "splEmail"
		Me.splEmail.Size = New System.Drawing.Size(3, 368)
		Me.splEmail.TabIndex = 3
		Me.splEmail.TabStop = False
		'
		'pnlPlayers
		'
		Me.pnlPlayers.Controls.Add(Me.cmdClear)
		Me.pnlPlayers.Controls.Add(Me.cmdSelectAll)
		Me.pnlPlayers.Controls.Add(Me.grdPlayer)
		Me.pnlPlayers.Dock = System.Windows.Forms.DockStyle.Left
		Me.pnlPlayers.Location = New System.Drawing.Point(4, 4)
		Me.pnlPlayers.Name = "pnlPlayers"
		Me.pnlPlayers.Size = New System.Drawing.Size(236, 368)
		Me.pnlPlayers.TabIndex = 5
		'
		'cmdClear
		'
		Me.cmdClear.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdClear.Location = New System.Drawing.Point(118, 344)
		Me.cmdClear.Name = "cmdClear"
		Me.cmdClear.Size = New System.Drawing.Size(114, 20)
		Me.cmdClear.TabIndex = 12
		Me.cmdClear.Text = "Clear"
		'
		'cmdSelectAll
		'
		Me.cmdSelectAll.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdSelectAll.Location = New System.Drawing.Point(4, 344)
		Me.cmdSelectAll.Name = "cmdSelectAll"
		Me.cmdSelectAll.Size = New System.Drawing.Size(114, 20)
		Me.cmdSelectAll.TabIndex = 11
		Me.cmdSelectAll.Text = "Select All"
		'
		'grdPlayer
		'
		Me.grdPlayer.BackColor = System.Drawing.SystemColors.Window
		Me.grdPlayer.ColumnInfo = "10,1,0,0,0,75,Columns:"
		Me.grdPlayer.Dock = System.Windows.Forms.DockStyle.Top
		Me.grdPlayer.Location = New System.Drawing.Point(0, 0)
		Me.grdPlayer.Name = "grdPlayer"
		Me.grdPlayer.Size = New System.Drawing.Size(236, 340)
		Me.grdPlayer.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & _
		"	Highlight{BackColor:Highlight;ForeColor:HighlightText;}	Search{BackColor:High" & _
		"light;ForeColor:HighlightText;}	Frozen{BackColor:Beige;}	EmptyArea{BackColor:A" & _
		"ppWorkspace;Border:Flat,1,ControlDarkDark,Both;}	GrandTotal{BackColor:Black;Fo" & _
		"reColor:White;}	Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}	Subtotal1{" & _
		"BackColor:ControlDarkDark;ForeColor:White;}	Subtotal2{BackColor:ControlDarkD" & _
		"ark;ForeColor:White;}	Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}	Sub" & _
		"total4{BackColor:ControlDarkDark;ForeColor:White;}	Subtotal5{BackColor:ControlDa" & _
		"rkDark;ForeColor:White;}	")
		Me.grdPlayer.TabIndex = 0
		'
		'lblSubject
		'
		Me.lblSubject.Location = New System.Drawing.Point(4, 380)
		Me.lblSubject.Name = "lblSubject"
		Me.lblSubject.Size = New System.Drawing.Size(52, 20)
		Me.lblSubject.TabIndex = 2
		Me.lblSubject.Text = "Subject:"
		Me.lblSubject.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'txtSubject
		'
		Me.txtSubject.AllowSelectAll = True
		Me.txtSubject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtSubject.Location = New System.Drawing.Point(60, 380)
		Me.txtSubject.Name = "txtSubject"
		Me.txtSubject.Size = New System.Drawing.Size(532, 20)
		Me.txtSubject.TabIndex = 3
		Me.txtSubject.Text = ""
		'
		'frmEmail
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(594, 440)
		Me.Controls.Add(Me.txtSubject)
		Me.Controls.Add(Me.lblSubject)
		Me.Controls.Add(Me.pnlSelect)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmEmail"
		Me.Text = "Send Email to Players"
		Me.Controls.SetChildIndex(Me.pnlSelect, 0)
		Me.Controls.SetChildIndex(Me.lblSubject, 0)
		Me.Controls.SetChildIndex(Me.txtSubject, 0)
		Me.Controls.SetChildIndex(Me.pnlButtons, 0)
		Me.pnlButtons.ResumeLayout(False)
		Me.pnlSelect.ResumeLayout(False)
		Me.pnlToCCBCC.ResumeLayout(False)
		CType(Me.grdBCC, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.grdCC, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.grdTo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlPlayers.ResumeLayout(False)
		CType(Me.grdPlayer, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
