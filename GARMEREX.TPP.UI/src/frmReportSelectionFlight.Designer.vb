<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmReportSelectionFlight
    Inherits frmReportSelectionDynamic

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
	Friend WithEvents lblFlightGroup As System.Windows.Forms.Label
	Friend WithEvents grdFlightGroup As C1.Win.C1FlexGrid.C1FlexGrid

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.lblFlightGroup = New System.Windows.Forms.Label
		Me.grdFlightGroup = New C1.Win.C1FlexGrid.C1FlexGrid
		Me.pnlButtons.SuspendLayout()
		CType(Me.grdFlightGroup, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(159, 4)
		Me.cmdOK.Visible = True
		'
		'pnlButtons
		'
		Me.pnlButtons.Location = New System.Drawing.Point(0, 282)
		Me.pnlButtons.Size = New System.Drawing.Size(450, 36)
		Me.pnlButtons.Visible = True
		'
		'cmdCancel
		'
		Me.cmdCancel.Location = New System.Drawing.Point(232, 4)
		Me.cmdCancel.Visible = True
		'
		'lblFlightGroup
		'
		Me.lblFlightGroup.Location = New System.Drawing.Point(4, 8)
		Me.lblFlightGroup.Name = "lblFlightGroup"
		Me.lblFlightGroup.Size = New System.Drawing.Size(72, 20)
		Me.lblFlightGroup.TabIndex = 1001
		Me.lblFlightGroup.Text = "Flight Group:"
		Me.lblFlightGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'grdFlightGroup
		'
		Me.grdFlightGroup.BackColor = System.Drawing.SystemColors.Window
		Me.grdFlightGroup.ColumnInfo = "4,0,0,0,0,75,Columns:"
		Me.grdFlightGroup.Location = New System.Drawing.Point(76, 8)
		Me.grdFlightGroup.Name = "grdFlightGroup"
		Me.grdFlightGroup.Rows.Count = 1
		Me.grdFlightGroup.Size = New System.Drawing.Size(372, 268)
		Me.grdFlightGroup.Styles = New C1.Win.C1FlexGrid.CellStyleCollection( _
			"Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & vbTab & _
			"Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
			"Search{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
			"Frozen{BackColor:Beige;}" & vbTab & _
			"EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & vbTab & _
			"GrandTotal{BackColor:Black;ForeColor:White;}" & vbTab & _
			"Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
			"Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
			"Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
			"Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
			"Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
			"Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab)
		Me.grdFlightGroup.TabIndex = 0
		'
		'frmReportSelectionFlight
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(450, 318)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlButtons, Me.grdFlightGroup, Me.lblFlightGroup})
		Me.Name = "frmReportSelectionFlight"
		Me.pnlButtons.ResumeLayout(False)
		CType(Me.grdFlightGroup, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
