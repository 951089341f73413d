Partial Public Class frmSelectRounds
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

	Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
	Friend WithEvents cmdClear As System.Windows.Forms.Button
	Friend WithEvents grdRound As C1.Win.C1FlexGrid.C1FlexGrid

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.cmdSelectAll = New System.Windows.Forms.Button
		Me.cmdClear = New System.Windows.Forms.Button
		Me.grdRound = New C1.Win.C1FlexGrid.C1FlexGrid
		Me.pnlButtons.SuspendLayout()
		CType(Me.grdRound, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdCancel
		'
		Me.cmdCancel.Location = New System.Drawing.Point(321, 4)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.TabIndex = 3
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(248, 4)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.TabIndex = 2
		'
		'pnlButtons
		'
		Me.pnlButtons.Controls.Add(Me.cmdClear)
		Me.pnlButtons.Controls.Add(Me.cmdSelectAll)
		Me.pnlButtons.DockPadding.Top = 4
		Me.pnlButtons.Location = New System.Drawing.Point(0, 228)
		Me.pnlButtons.Name = "pnlButtons"
		Me.pnlButtons.Size = New System.Drawing.Size(482, 36)
		Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
		Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
		Me.pnlButtons.Controls.SetChildIndex(Me.cmdSelectAll, 0)
		Me.pnlButtons.Controls.SetChildIndex(Me.cmdClear, 0)
		'
		'cmdSelectAll
		'
		Me.cmdSelectAll.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.cmdSelectAll.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelectAll.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdSelectAll.Location = New System.Drawing.Point(102, 4)
		Me.cmdSelectAll.Name = "cmdSelectAll"
		Me.cmdSelectAll.Size = New System.Drawing.Size(65, 25)
		Me.cmdSelectAll.TabIndex = 0
		Me.cmdSelectAll.TabStop = False
		Me.cmdSelectAll.Text = "Select All"
		'
		'cmdClear
		'
		Me.cmdClear.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClear.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdClear.Location = New System.Drawing.Point(175, 4)
		Me.cmdClear.Name = "cmdClear"
		Me.cmdClear.Size = New System.Drawing.Size(65, 25)
		Me.cmdClear.TabIndex = 1
		Me.cmdClear.TabStop = False
		Me.cmdClear.Text = "Clear"
		'
		'grdRound
		'
		Me.grdRound.BackColor = System.Drawing.SystemColors.Window
		Me.grdRound.ColumnInfo = "10,1,0,0,0,85,Columns:"
		Me.grdRound.Dock = System.Windows.Forms.DockStyle.Fill
		Me.grdRound.Location = New System.Drawing.Point(0, 0)
		Me.grdRound.Name = "grdRound"
		Me.grdRound.Size = New System.Drawing.Size(482, 228)
		Me.grdRound.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;" & _
		"}" & Chr(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Chr(9) & "Search{BackColor:High" & _
		"light;ForeColor:HighlightText;}" & Chr(9) & "Frozen{BackColor:Beige;}" & Chr(9) & "EmptyArea{" & _
		"BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Chr(9) & "GrandTotal{BackC" & _
		"olor:Black;ForeColor:White;}" & Chr(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:" & _
		"White;}" & Chr(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Chr(9) & "Subtotal2{B" & _
		"ackColor:ControlDarkDark;ForeColor:White;}" & Chr(9) & "Subtotal3{BackColor:ControlDarkDark;" & _
		"ForeColor:White;}" & Chr(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Chr(9) & "Subtotal5{Ba" & _
		"ckColor:ControlDarkDark;ForeColor:White;}" & Chr(9) & "")
		Me.grdRound.TabIndex = 0
		'
		'frmSelectRounds
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(482, 264)
		Me.Controls.Add(Me.grdRound)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSelectRounds"
		Me.Text = "TPP Real Time - Select Rounds to Transmit"
		Me.Controls.SetChildIndex(Me.pnlButtons, 0)
		Me.Controls.SetChildIndex(Me.grdRound, 0)
		Me.pnlButtons.ResumeLayout(False)
		CType(Me.grdRound, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
