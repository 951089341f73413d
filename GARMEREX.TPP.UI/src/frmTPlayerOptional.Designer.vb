Partial Class frmTPlayerOptional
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

  Private WithEvents poPreference As ctlPlayerOptional
  Friend WithEvents poOptional As ctlPlayerOptional
  Friend WithEvents lblOptionalFields As System.Windows.Forms.Label
  Friend WithEvents lblPreferences As System.Windows.Forms.Label
  Friend WithEvents lblNameLabel As System.Windows.Forms.Label
  Friend WithEvents lblName As System.Windows.Forms.Label
  Friend WithEvents lblGARMEREX As System.Windows.Forms.Label
  Friend WithEvents lblGARMEREXLabel As System.Windows.Forms.Label

	'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
    Me.poPreference = New ctlPlayerOptional
    Me.poOptional = New ctlPlayerOptional
    Me.lblOptionalFields = New System.Windows.Forms.Label
    Me.lblPreferences = New System.Windows.Forms.Label
    Me.lblNameLabel = New System.Windows.Forms.Label
    Me.lblName = New System.Windows.Forms.Label
    Me.lblGARMEREX = New System.Windows.Forms.Label
    Me.lblGARMEREXLabel = New System.Windows.Forms.Label
    Me.pnlButtons.SuspendLayout()
    Me.SuspendLayout()
    '
    'cmdOK
    '
    Me.cmdOK.Location = New System.Drawing.Point(154, 4)
    Me.cmdOK.Visible = True
    '
    'cmdCancel
    '
    Me.cmdCancel.Location = New System.Drawing.Point(227, 4)
    Me.cmdCancel.Visible = True
    '
    'pnlButtons
    '
    Me.pnlButtons.Location = New System.Drawing.Point(0, 126)
    Me.pnlButtons.Size = New System.Drawing.Size(440, 36)
    Me.pnlButtons.Visible = True
    '
    'poPreference
    '
    Me.poPreference.LabelField1 = "Team:"
    Me.poPreference.LabelField2 = "Flight:"
    Me.poPreference.LabelField3 = "Pairing:"
    Me.poPreference.LabelField4 = "Tee Time:"
    Me.poPreference.LabelWidth = 72
    Me.poPreference.Location = New System.Drawing.Point(4, 44)
    Me.poPreference.Name = "poPreference"
    Me.poPreference.Size = New System.Drawing.Size(200, 80)
    Me.poPreference.TabIndex = 5
    Me.poPreference.TextField1 = ""
    Me.poPreference.TextField2 = ""
    Me.poPreference.TextField3 = ""
    Me.poPreference.TextField4 = ""
    '
    'poOptional
    '
    Me.poOptional.LabelField1 = ""
    Me.poOptional.LabelField2 = ""
    Me.poOptional.LabelField3 = ""
    Me.poOptional.LabelField4 = ""
    Me.poOptional.LabelWidth = 100
    Me.poOptional.Location = New System.Drawing.Point(208, 44)
    Me.poOptional.Name = "poOptional"
    Me.poOptional.Size = New System.Drawing.Size(228, 80)
    Me.poOptional.TabIndex = 7
    Me.poOptional.TextField1 = ""
    Me.poOptional.TextField2 = ""
    Me.poOptional.TextField3 = ""
    Me.poOptional.TextField4 = ""
    '
    'lblOptionalFields
    '
    Me.lblOptionalFields.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblOptionalFields.Location = New System.Drawing.Point(208, 28)
    Me.lblOptionalFields.Name = "lblOptionalFields"
    Me.lblOptionalFields.Size = New System.Drawing.Size(100, 16)
    Me.lblOptionalFields.TabIndex = 6
    Me.lblOptionalFields.Text = "Optional Fields"
    Me.lblOptionalFields.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblPreferences
    '
    Me.lblPreferences.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblPreferences.Location = New System.Drawing.Point(4, 28)
    Me.lblPreferences.Name = "lblPreferences"
    Me.lblPreferences.Size = New System.Drawing.Size(72, 16)
    Me.lblPreferences.TabIndex = 4
    Me.lblPreferences.Text = "Preferences"
    Me.lblPreferences.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblNameLabel
    '
    Me.lblNameLabel.Location = New System.Drawing.Point(4, 4)
    Me.lblNameLabel.Name = "lblNameLabel"
    Me.lblNameLabel.Size = New System.Drawing.Size(72, 20)
    Me.lblNameLabel.TabIndex = 0
    Me.lblNameLabel.Text = "Name:"
    Me.lblNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblName
    '
    Me.lblName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblName.Location = New System.Drawing.Point(76, 4)
    Me.lblName.Name = "lblName"
    Me.lblName.Size = New System.Drawing.Size(224, 20)
    Me.lblName.TabIndex = 1
    '
    'lblGARMEREX
    '
    Me.lblGARMEREX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.lblGARMEREX.Location = New System.Drawing.Point(384, 4)
    Me.lblGARMEREX.Name = "lblGARMEREX"
    Me.lblGARMEREX.Size = New System.Drawing.Size(52, 20)
    Me.lblGARMEREX.TabIndex = 3
    '
    'lblGARMEREXLabel
    '
    Me.lblGARMEREXLabel.Location = New System.Drawing.Point(304, 4)
    Me.lblGARMEREXLabel.Name = "lblGARMEREXLabel"
    Me.lblGARMEREXLabel.Size = New System.Drawing.Size(80, 20)
    Me.lblGARMEREXLabel.TabIndex = 2
    Me.lblGARMEREXLabel.Text = "GARMEREX Number:"
    Me.lblGARMEREXLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'frmTPlayerOptional
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(440, 162)
    Me.ControlBox = False
    Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblGARMEREX, Me.lblGARMEREXLabel, Me.lblName, Me.lblNameLabel, Me.lblOptionalFields, Me.lblPreferences, Me.poOptional, Me.pnlButtons, Me.poPreference})
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Name = "frmTPlayerOptional"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Preferences / Optional Fields"
    Me.pnlButtons.ResumeLayout(False)
    Me.ResumeLayout(False)

	End Sub

End Class
