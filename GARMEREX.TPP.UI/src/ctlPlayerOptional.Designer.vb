Partial Class ctlPlayerOptional
#Region "Windows Form Designer generated code "
	'UserControl overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
    Friend WithEvents txtOptional4 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblOptional4 As System.Windows.Forms.Label
	Friend WithEvents txtOptional3 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
	Friend WithEvents lblOptional2 As System.Windows.Forms.Label
	Friend WithEvents lblOptional3 As System.Windows.Forms.Label
	Friend WithEvents txtOptional2 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
	Friend WithEvents txtOptional1 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
	Friend WithEvents lblOptional1 As System.Windows.Forms.Label
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtOptional4 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblOptional4 = New System.Windows.Forms.Label
        Me.txtOptional3 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblOptional3 = New System.Windows.Forms.Label
        Me.txtOptional2 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblOptional2 = New System.Windows.Forms.Label
        Me.txtOptional1 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblOptional1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'txtOptional4
        '
        Me.txtOptional4.AutoSize = False
        Me.txtOptional4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOptional4.Location = New System.Drawing.Point(100, 60)
        Me.txtOptional4.MaxLength = 255
        Me.txtOptional4.Name = "txtOptional4"
        Me.txtOptional4.Size = New System.Drawing.Size(128, 20)
        Me.txtOptional4.TabIndex = 7
        Me.txtOptional4.Text = ""
        '
        'lblOptional4
        '
        Me.lblOptional4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblOptional4.Location = New System.Drawing.Point(0, 60)
        Me.lblOptional4.Name = "lblOptional4"
        Me.lblOptional4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOptional4.Size = New System.Drawing.Size(100, 20)
        Me.lblOptional4.TabIndex = 6
        Me.lblOptional4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtOptional3
        '
        Me.txtOptional3.AutoSize = False
        Me.txtOptional3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOptional3.Location = New System.Drawing.Point(100, 40)
        Me.txtOptional3.MaxLength = 255
        Me.txtOptional3.Name = "txtOptional3"
        Me.txtOptional3.Size = New System.Drawing.Size(128, 20)
        Me.txtOptional3.TabIndex = 5
        Me.txtOptional3.Text = ""
        '
        'lblOptional3
        '
        Me.lblOptional3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblOptional3.Location = New System.Drawing.Point(0, 40)
        Me.lblOptional3.Name = "lblOptional3"
        Me.lblOptional3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOptional3.Size = New System.Drawing.Size(100, 20)
        Me.lblOptional3.TabIndex = 4
        Me.lblOptional3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtOptional2
        '
        Me.txtOptional2.AutoSize = False
        Me.txtOptional2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOptional2.Location = New System.Drawing.Point(100, 20)
        Me.txtOptional2.MaxLength = 255
        Me.txtOptional2.Name = "txtOptional2"
        Me.txtOptional2.Size = New System.Drawing.Size(128, 20)
        Me.txtOptional2.TabIndex = 3
        Me.txtOptional2.Text = ""
        '
        'lblOptional2
        '
        Me.lblOptional2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblOptional2.Location = New System.Drawing.Point(0, 20)
        Me.lblOptional2.Name = "lblOptional2"
        Me.lblOptional2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOptional2.Size = New System.Drawing.Size(100, 20)
        Me.lblOptional2.TabIndex = 2
        Me.lblOptional2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtOptional1
        '
        Me.txtOptional1.AutoSize = False
        Me.txtOptional1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOptional1.Location = New System.Drawing.Point(100, 0)
        Me.txtOptional1.MaxLength = 255
        Me.txtOptional1.Name = "txtOptional1"
        Me.txtOptional1.Size = New System.Drawing.Size(128, 20)
        Me.txtOptional1.TabIndex = 1
        Me.txtOptional1.Text = ""
        '
        'lblOptional1
        '
        Me.lblOptional1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblOptional1.Name = "lblOptional1"
        Me.lblOptional1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOptional1.Size = New System.Drawing.Size(100, 20)
        Me.lblOptional1.TabIndex = 0
        Me.lblOptional1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ctlPlayerOptional
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtOptional4, Me.lblOptional4, Me.txtOptional3, Me.lblOptional3, Me.txtOptional2, Me.lblOptional2, Me.txtOptional1, Me.lblOptional1})
        Me.Name = "ctlPlayerOptional"
        Me.Size = New System.Drawing.Size(232, 84)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
