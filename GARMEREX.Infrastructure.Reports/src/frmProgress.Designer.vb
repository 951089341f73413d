Partial Class frmProgress
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	Friend WithEvents lblMessage As System.Windows.Forms.Label
	Friend WithEvents pbFile As GARMEREX.Infrastructure.Controls.GARMEREXProgressBar
	Friend WithEvents pbBar As GARMEREX.Infrastructure.Controls.GARMEREXProgressBar
	Friend WithEvents grpItem As System.Windows.Forms.GroupBox
	Friend WithEvents grpOverall As System.Windows.Forms.GroupBox

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label
        Me.grpItem = New System.Windows.Forms.GroupBox
        Me.pbFile = New GARMEREX.Infrastructure.Controls.GARMEREXProgressBar
        Me.grpOverall = New System.Windows.Forms.GroupBox
        Me.pbBar = New GARMEREX.Infrastructure.Controls.GARMEREXProgressBar
        Me.grpItem.SuspendLayout()
        Me.grpOverall.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblMessage.Location = New System.Drawing.Point(4, 4)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(482, 32)
        Me.lblMessage.TabIndex = 1
        Me.lblMessage.Text = "The Report Database is being upgraded.  This may take several minutes on slower " & _
            "computers.  Please be patient and do not interrupt this process."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpItem
        '
        Me.grpItem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpItem.Controls.Add(Me.pbFile)
        Me.grpItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpItem.Location = New System.Drawing.Point(4, 36)
        Me.grpItem.Name = "grpItem"
        Me.grpItem.Size = New System.Drawing.Size(484, 40)
        Me.grpItem.TabIndex = 5
        Me.grpItem.TabStop = False
        Me.grpItem.Text = "Current Progress"
        '
        'pbFile
        '
        Me.pbFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbFile.BarBackColor = System.Drawing.Color.Blue
        Me.pbFile.BarForeColor = System.Drawing.Color.White
        Me.pbFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbFile.LabelWidth = 250
        Me.pbFile.Location = New System.Drawing.Point(8, 16)
        Me.pbFile.Name = "pbFile"
        Me.pbFile.ShowValue = True
        Me.pbFile.Size = New System.Drawing.Size(472, 20)
        Me.pbFile.TabIndex = 4
        Me.pbFile.Text = Nothing
        Me.pbFile.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pbFile.Value = 0
        Me.pbFile.ValueAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grpOverall
        '
        Me.grpOverall.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpOverall.Controls.Add(Me.pbBar)
        Me.grpOverall.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpOverall.Location = New System.Drawing.Point(4, 76)
        Me.grpOverall.Name = "grpOverall"
        Me.grpOverall.Size = New System.Drawing.Size(484, 40)
        Me.grpOverall.TabIndex = 6
        Me.grpOverall.TabStop = False
        Me.grpOverall.Text = "Overall Progress"
        '
        'pbBar
        '
        Me.pbBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbBar.BarBackColor = System.Drawing.Color.Blue
        Me.pbBar.BarForeColor = System.Drawing.Color.White
        Me.pbBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbBar.LabelWidth = 250
        Me.pbBar.Location = New System.Drawing.Point(8, 16)
        Me.pbBar.Name = "pbBar"
        Me.pbBar.ShowValue = True
        Me.pbBar.Size = New System.Drawing.Size(472, 20)
        Me.pbBar.TabIndex = 4
        Me.pbBar.Text = Nothing
        Me.pbBar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pbBar.Value = 0
        Me.pbBar.ValueAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmProgress
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(490, 116)
        Me.ControlBox = False
        Me.Controls.Add(Me.grpOverall)
        Me.Controls.Add(Me.grpItem)
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProgress"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Please Wait..."
        Me.TopMost = True
        Me.grpItem.ResumeLayout(False)
        Me.grpOverall.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
