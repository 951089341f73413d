<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStableford
	Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		m_objTournament = Nothing
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	Friend WithEvents cmdBack As System.Windows.Forms.Button
	Friend WithEvents gbQuota As System.Windows.Forms.GroupBox
	Friend WithEvents txtQuota As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
	Friend WithEvents lblQuota As System.Windows.Forms.Label
	Friend WithEvents gbHole As System.Windows.Forms.GroupBox
	Friend WithEvents txtBogey As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
	Friend WithEvents lblBogey As System.Windows.Forms.Label
	Friend WithEvents txtOthers As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
	Friend WithEvents lblOthers As System.Windows.Forms.Label
	Friend WithEvents txtTripleBogey As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
	Friend WithEvents lblTripleBogey As System.Windows.Forms.Label
	Friend WithEvents txtDoubleBogey As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
	Friend WithEvents lblDoubleBogey As System.Windows.Forms.Label
	Friend WithEvents txtTripleEagle As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
	Friend WithEvents lblTripleEagle As System.Windows.Forms.Label
	Friend WithEvents txtPar As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
	Friend WithEvents lblPar As System.Windows.Forms.Label
	Friend WithEvents txtBirdie As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
	Friend WithEvents lblBirdie As System.Windows.Forms.Label
	Friend WithEvents txtEagle As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
	Friend WithEvents lblEagle As System.Windows.Forms.Label
	Friend WithEvents txtDoubleEagle As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
	Friend WithEvents lblDoubleEagle As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.cmdBack = New System.Windows.Forms.Button
		Me.gbQuota = New System.Windows.Forms.GroupBox
		Me.txtQuota = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
		Me.lblQuota = New System.Windows.Forms.Label
		Me.gbHole = New System.Windows.Forms.GroupBox
		Me.txtBogey = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
		Me.lblBogey = New System.Windows.Forms.Label
		Me.txtOthers = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
		Me.lblOthers = New System.Windows.Forms.Label
		Me.txtTripleBogey = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
		Me.lblTripleBogey = New System.Windows.Forms.Label
		Me.txtDoubleBogey = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
		Me.lblDoubleBogey = New System.Windows.Forms.Label
		Me.txtTripleEagle = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
		Me.lblTripleEagle = New System.Windows.Forms.Label
		Me.txtPar = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
		Me.lblPar = New System.Windows.Forms.Label
		Me.txtBirdie = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
		Me.lblBirdie = New System.Windows.Forms.Label
		Me.txtEagle = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
		Me.lblEagle = New System.Windows.Forms.Label
		Me.txtDoubleEagle = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
		Me.lblDoubleEagle = New System.Windows.Forms.Label
		Me.pnlButtons.SuspendLayout()
		Me.gbQuota.SuspendLayout()
		Me.gbHole.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(115, 4)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.TabIndex = 3
		'
		'pnlButtons
		'
		Me.pnlButtons.Controls.Add(Me.cmdBack)
		Me.pnlButtons.DockPadding.Top = 4
		Me.pnlButtons.Location = New System.Drawing.Point(0, 200)
		Me.pnlButtons.Name = "pnlButtons"
		Me.pnlButtons.Size = New System.Drawing.Size(290, 36)
		Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
		Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
		Me.pnlButtons.Controls.SetChildIndex(Me.cmdBack, 0)
		'
		'cmdCancel
		'
		Me.cmdCancel.Location = New System.Drawing.Point(188, 4)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.TabIndex = 4
		'
		'cmdBack
		'
		Me.cmdBack.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBack.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.cmdBack.Location = New System.Drawing.Point(42, 4)
		Me.cmdBack.Name = "cmdBack"
		Me.cmdBack.Size = New System.Drawing.Size(65, 25)
		Me.cmdBack.TabIndex = 0
		Me.cmdBack.TabStop = False
		Me.cmdBack.Text = "Back"
		'
		'gbQuota
		'
		Me.gbQuota.Controls.Add(Me.txtQuota)
		Me.gbQuota.Controls.Add(Me.lblQuota)
		Me.gbQuota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.gbQuota.Location = New System.Drawing.Point(4, 4)
		Me.gbQuota.Name = "gbQuota"
		Me.gbQuota.Size = New System.Drawing.Size(284, 48)
		Me.gbQuota.TabIndex = 0
		Me.gbQuota.TabStop = False
		Me.gbQuota.Text = "Please enter the Quota Points"
		'
		'txtQuota
		'
		Me.txtQuota.AllowDecimal = False
		Me.txtQuota.AllowNegative = True
		Me.txtQuota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtQuota.Location = New System.Drawing.Point(88, 20)
		Me.txtQuota.MaxLength = 3
		Me.txtQuota.Name = "txtQuota"
		Me.txtQuota.Size = New System.Drawing.Size(48, 20)
		Me.txtQuota.TabIndex = 1
		Me.txtQuota.Text = ""
		'
		'lblQuota
		'
		Me.lblQuota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblQuota.Location = New System.Drawing.Point(8, 20)
		Me.lblQuota.Name = "lblQuota"
		Me.lblQuota.Size = New System.Drawing.Size(80, 20)
		Me.lblQuota.TabIndex = 0
		Me.lblQuota.Text = "Quota:"
		Me.lblQuota.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'gbHole
		'
		Me.gbHole.Controls.Add(Me.txtBogey)
		Me.gbHole.Controls.Add(Me.lblBogey)
		Me.gbHole.Controls.Add(Me.txtOthers)
		Me.gbHole.Controls.Add(Me.lblOthers)
		Me.gbHole.Controls.Add(Me.txtTripleBogey)
		Me.gbHole.Controls.Add(Me.lblTripleBogey)
		Me.gbHole.Controls.Add(Me.txtDoubleBogey)
		Me.gbHole.Controls.Add(Me.lblDoubleBogey)
		Me.gbHole.Controls.Add(Me.txtTripleEagle)
		Me.gbHole.Controls.Add(Me.lblTripleEagle)
		Me.gbHole.Controls.Add(Me.txtPar)
		Me.gbHole.Controls.Add(Me.lblPar)
		Me.gbHole.Controls.Add(Me.txtBirdie)
		Me.gbHole.Controls.Add(Me.lblBirdie)
		Me.gbHole.Controls.Add(Me.txtEagle)
		Me.gbHole.Controls.Add(Me.lblEagle)
		Me.gbHole.Controls.Add(Me.txtDoubleEagle)
		Me.gbHole.Controls.Add(Me.lblDoubleEagle)
		Me.gbHole.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.gbHole.Location = New System.Drawing.Point(4, 56)
		Me.gbHole.Name = "gbHole"
		Me.gbHole.Size = New System.Drawing.Size(284, 140)
		Me.gbHole.TabIndex = 1
		Me.gbHole.TabStop = False
		Me.gbHole.Text = "Please enter the Stableford Points"
		'
		'txtBogey
		'
		Me.txtBogey.AllowDecimal = False
		Me.txtBogey.AllowNegative = True
		Me.txtBogey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtBogey.Location = New System.Drawing.Point(228, 20)
		Me.txtBogey.MaxLength = 3
		Me.txtBogey.Name = "txtBogey"
		Me.txtBogey.Size = New System.Drawing.Size(48, 20)
		Me.txtBogey.TabIndex = 11
		Me.txtBogey.Tag = "1"
		Me.txtBogey.Text = ""
		'
		'lblBogey
		'
		Me.lblBogey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblBogey.Location = New System.Drawing.Point(148, 20)
		Me.lblBogey.Name = "lblBogey"
		Me.lblBogey.Size = New System.Drawing.Size(80, 20)
		Me.lblBogey.TabIndex = 10
		Me.lblBogey.Tag = ""
		Me.lblBogey.Text = "Bogey:"
		Me.lblBogey.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'txtOthers
		'
		Me.txtOthers.AllowDecimal = False
		Me.txtOthers.AllowNegative = True
		Me.txtOthers.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtOthers.Location = New System.Drawing.Point(228, 92)
		Me.txtOthers.MaxLength = 3
		Me.txtOthers.Name = "txtOthers"
		Me.txtOthers.Size = New System.Drawing.Size(48, 20)
		Me.txtOthers.TabIndex = 17
		Me.txtOthers.Tag = "4"
		Me.txtOthers.Text = ""
		'
		'lblOthers
		'
		Me.lblOthers.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOthers.Location = New System.Drawing.Point(148, 92)
		Me.lblOthers.Name = "lblOthers"
		Me.lblOthers.Size = New System.Drawing.Size(80, 20)
		Me.lblOthers.TabIndex = 16
		Me.lblOthers.Text = "Others:"
		Me.lblOthers.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'txtTripleBogey
		'
		Me.txtTripleBogey.AllowDecimal = False
		Me.txtTripleBogey.AllowNegative = True
		Me.txtTripleBogey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtTripleBogey.Location = New System.Drawing.Point(228, 68)
		Me.txtTripleBogey.MaxLength = 3
		Me.txtTripleBogey.Name = "txtTripleBogey"
		Me.txtTripleBogey.Size = New System.Drawing.Size(48, 20)
		Me.txtTripleBogey.TabIndex = 15
		Me.txtTripleBogey.Tag = "3"
		Me.txtTripleBogey.Text = ""
		'
		'lblTripleBogey
		'
		Me.lblTripleBogey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTripleBogey.Location = New System.Drawing.Point(148, 68)
		Me.lblTripleBogey.Name = "lblTripleBogey"
		Me.lblTripleBogey.Size = New System.Drawing.Size(80, 20)
		Me.lblTripleBogey.TabIndex = 14
		Me.lblTripleBogey.Text = "Triple Bogey:"
		Me.lblTripleBogey.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'txtDoubleBogey
		'
		Me.txtDoubleBogey.AllowDecimal = False
		Me.txtDoubleBogey.AllowNegative = True
		Me.txtDoubleBogey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDoubleBogey.Location = New System.Drawing.Point(228, 44)
		Me.txtDoubleBogey.MaxLength = 3
		Me.txtDoubleBogey.Name = "txtDoubleBogey"
		Me.txtDoubleBogey.Size = New System.Drawing.Size(48, 20)
		Me.txtDoubleBogey.TabIndex = 13
		Me.txtDoubleBogey.Tag = "2"
		Me.txtDoubleBogey.Text = ""
		'
		'lblDoubleBogey
		'
		Me.lblDoubleBogey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDoubleBogey.Location = New System.Drawing.Point(148, 44)
		Me.lblDoubleBogey.Name = "lblDoubleBogey"
		Me.lblDoubleBogey.Size = New System.Drawing.Size(80, 20)
		Me.lblDoubleBogey.TabIndex = 12
		Me.lblDoubleBogey.Text = "Double Bogey:"
		Me.lblDoubleBogey.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'txtTripleEagle
		'
		Me.txtTripleEagle.AllowDecimal = False
		Me.txtTripleEagle.AllowNegative = True
		Me.txtTripleEagle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtTripleEagle.Location = New System.Drawing.Point(88, 20)
		Me.txtTripleEagle.MaxLength = 3
		Me.txtTripleEagle.Name = "txtTripleEagle"
		Me.txtTripleEagle.Size = New System.Drawing.Size(48, 20)
		Me.txtTripleEagle.TabIndex = 1
		Me.txtTripleEagle.Tag = "-4"
		Me.txtTripleEagle.Text = ""
		'
		'lblTripleEagle
		'
		Me.lblTripleEagle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTripleEagle.Location = New System.Drawing.Point(8, 20)
		Me.lblTripleEagle.Name = "lblTripleEagle"
		Me.lblTripleEagle.Size = New System.Drawing.Size(80, 20)
		Me.lblTripleEagle.TabIndex = 0
		Me.lblTripleEagle.Tag = ""
		Me.lblTripleEagle.Text = "Triple Eagle:"
		Me.lblTripleEagle.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'txtPar
		'
		Me.txtPar.AllowDecimal = False
		Me.txtPar.AllowNegative = True
		Me.txtPar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPar.Location = New System.Drawing.Point(88, 116)
		Me.txtPar.MaxLength = 3
		Me.txtPar.Name = "txtPar"
		Me.txtPar.Size = New System.Drawing.Size(48, 20)
		Me.txtPar.TabIndex = 9
		Me.txtPar.Tag = "0"
		Me.txtPar.Text = ""
		'
		'lblPar
		'
		Me.lblPar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPar.Location = New System.Drawing.Point(8, 116)
		Me.lblPar.Name = "lblPar"
		Me.lblPar.Size = New System.Drawing.Size(80, 20)
		Me.lblPar.TabIndex = 8
		Me.lblPar.Text = "Par:"
		Me.lblPar.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'txtBirdie
		'
		Me.txtBirdie.AllowDecimal = False
		Me.txtBirdie.AllowNegative = True
		Me.txtBirdie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtBirdie.Location = New System.Drawing.Point(88, 92)
		Me.txtBirdie.MaxLength = 3
		Me.txtBirdie.Name = "txtBirdie"
		Me.txtBirdie.Size = New System.Drawing.Size(48, 20)
		Me.txtBirdie.TabIndex = 7
		Me.txtBirdie.Tag = "-1"
		Me.txtBirdie.Text = ""
		'
		'lblBirdie
		'
		Me.lblBirdie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblBirdie.Location = New System.Drawing.Point(8, 92)
		Me.lblBirdie.Name = "lblBirdie"
		Me.lblBirdie.Size = New System.Drawing.Size(80, 20)
		Me.lblBirdie.TabIndex = 6
		Me.lblBirdie.Text = "Birdie:"
		Me.lblBirdie.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'txtEagle
		'
		Me.txtEagle.AllowDecimal = False
		Me.txtEagle.AllowNegative = True
		Me.txtEagle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtEagle.Location = New System.Drawing.Point(88, 68)
		Me.txtEagle.MaxLength = 3
		Me.txtEagle.Name = "txtEagle"
		Me.txtEagle.Size = New System.Drawing.Size(48, 20)
		Me.txtEagle.TabIndex = 5
		Me.txtEagle.Tag = "-2"
		Me.txtEagle.Text = ""
		'
		'lblEagle
		'
		Me.lblEagle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEagle.Location = New System.Drawing.Point(8, 68)
		Me.lblEagle.Name = "lblEagle"
		Me.lblEagle.Size = New System.Drawing.Size(80, 20)
		Me.lblEagle.TabIndex = 4
		Me.lblEagle.Text = "Eagle:"
		Me.lblEagle.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'txtDoubleEagle
		'
		Me.txtDoubleEagle.AllowDecimal = False
		Me.txtDoubleEagle.AllowNegative = True
		Me.txtDoubleEagle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDoubleEagle.Location = New System.Drawing.Point(88, 44)
		Me.txtDoubleEagle.MaxLength = 3
		Me.txtDoubleEagle.Name = "txtDoubleEagle"
		Me.txtDoubleEagle.Size = New System.Drawing.Size(48, 20)
		Me.txtDoubleEagle.TabIndex = 3
		Me.txtDoubleEagle.Tag = "-3"
		Me.txtDoubleEagle.Text = ""
		'
		'lblDoubleEagle
		'
		Me.lblDoubleEagle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDoubleEagle.Location = New System.Drawing.Point(8, 44)
		Me.lblDoubleEagle.Name = "lblDoubleEagle"
		Me.lblDoubleEagle.Size = New System.Drawing.Size(80, 20)
		Me.lblDoubleEagle.TabIndex = 2
		Me.lblDoubleEagle.Text = "Double Eagle:"
		Me.lblDoubleEagle.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmStableford
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(290, 236)
		Me.Controls.Add(Me.gbHole)
		Me.Controls.Add(Me.gbQuota)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmStableford"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Points"
		Me.Controls.SetChildIndex(Me.pnlButtons, 0)
		Me.Controls.SetChildIndex(Me.gbQuota, 0)
		Me.Controls.SetChildIndex(Me.gbHole, 0)
		Me.pnlButtons.ResumeLayout(False)
		Me.gbQuota.ResumeLayout(False)
		Me.gbHole.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
