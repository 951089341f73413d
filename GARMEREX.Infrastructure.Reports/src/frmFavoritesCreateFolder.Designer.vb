Partial Class frmFavoritesCreateFolder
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

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.txtName = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
		Me.lblName = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'pnlButtons
		'
		Me.pnlButtons.DockPadding.Top = 4
		Me.pnlButtons.Location = New System.Drawing.Point(0, 26)
		Me.pnlButtons.Name = "pnlButtons"
		Me.pnlButtons.Size = New System.Drawing.Size(318, 36)
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(93, 4)
		Me.cmdOK.Name = "cmdOK"
		'
		'cmdCancel
		'
		Me.cmdCancel.Location = New System.Drawing.Point(166, 4)
		Me.cmdCancel.Name = "cmdCancel"
		'
		'txtName
		'
		Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
						Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtName.Location = New System.Drawing.Point(84, 4)
		Me.txtName.Name = "txtName"
		Me.txtName.Size = New System.Drawing.Size(230, 20)
		Me.txtName.TabIndex = 1
		Me.txtName.Text = ""
		'
		'lblName
		'
		Me.lblName.Location = New System.Drawing.Point(4, 4)
		Me.lblName.Name = "lblName"
		Me.lblName.Size = New System.Drawing.Size(80, 20)
		Me.lblName.TabIndex = 0
		Me.lblName.Text = "Folder Name:"
		Me.lblName.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmFavoritesCreateFolder
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(318, 62)
		Me.ControlBox = False
           Me.Controls.Add(Me.txtName)
           Me.Controls.Add(Me.lblName)
           Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Name = "frmFavoritesCreateFolder"
		Me.Text = "Create New Folder"
           Me.Controls.SetChildIndex(Me.pnlButtons, 0)
           Me.Controls.SetChildIndex(Me.lblName, 0)
           Me.Controls.SetChildIndex(Me.txtName, 0)
           Me.ResumeLayout(False)

	End Sub
	Friend WithEvents txtName As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
       Friend WithEvents lblName As System.Windows.Forms.Label
End Class
