<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFlightManagementBreakpoints
#Region " Windows Form Designer generated code "

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblWarning = New System.Windows.Forms.Label
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.cboShow = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblShow = New System.Windows.Forms.Label
        Me.cmdApply = New System.Windows.Forms.Button
        Me.txtSize = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblSize = New System.Windows.Forms.Label
        Me.grdInfo = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pnlButtons.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        CType(Me.grdInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Location = New System.Drawing.Point(0, 282)
        Me.pnlButtons.Size = New System.Drawing.Size(448, 36)
        Me.pnlButtons.Visible = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(232, 4)
        Me.cmdCancel.Visible = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(159, 4)
        Me.cmdOK.Visible = True
        '
        'lblWarning
        '
        Me.lblWarning.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblWarning.Location = New System.Drawing.Point(0, 262)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(448, 20)
        Me.lblWarning.TabIndex = 1002
        Me.lblWarning.Text = "Warning: Using this option will overwrite any work you have done!"
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlTop
        '
        Me.pnlTop.Controls.AddRange(New System.Windows.Forms.Control() {Me.cboShow, Me.lblShow, Me.cmdApply, Me.txtSize, Me.lblSize})
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(448, 28)
        Me.pnlTop.TabIndex = 1003
        '
        'cboShow
        '
        Me.cboShow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboShow.AutoComplete = False
        Me.cboShow.DisplayMember = "Text"
        Me.cboShow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboShow.Location = New System.Drawing.Point(264, 4)
        Me.cboShow.Name = "cboShow"
        Me.cboShow.Size = New System.Drawing.Size(180, 21)
        Me.cboShow.TabIndex = 9
        Me.cboShow.Value = Nothing
        Me.cboShow.ValueMember = "Key"
        '
        'lblShow
        '
        Me.lblShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShow.Location = New System.Drawing.Point(224, 4)
        Me.lblShow.Name = "lblShow"
        Me.lblShow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblShow.Size = New System.Drawing.Size(40, 20)
        Me.lblShow.TabIndex = 8
        Me.lblShow.Text = "Show:"
        Me.lblShow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdApply
        '
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdApply.Location = New System.Drawing.Point(152, 4)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(63, 20)
        Me.cmdApply.TabIndex = 7
        Me.cmdApply.Tag = "44"
        Me.cmdApply.Text = "Apply"
        '
        'txtSize
        '
        Me.txtSize.AllowDecimal = False
        Me.txtSize.AllowNegative = False
        Me.txtSize.Location = New System.Drawing.Point(104, 4)
        Me.txtSize.MaxLength = 2
        Me.txtSize.Name = "txtSize"
        Me.txtSize.Size = New System.Drawing.Size(48, 20)
        Me.txtSize.TabIndex = 3
        Me.txtSize.Text = ""
        '
        'lblSize
        '
        Me.lblSize.Location = New System.Drawing.Point(4, 4)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(100, 20)
        Me.lblSize.TabIndex = 2
        Me.lblSize.Text = "Number of Flights:"
        Me.lblSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grdInfo
        '
        Me.grdInfo.BackColor = System.Drawing.SystemColors.Window
        Me.grdInfo.ColumnInfo = "10,1,0,0,0,75,Columns:"
        Me.grdInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdInfo.Location = New System.Drawing.Point(0, 28)
        Me.grdInfo.Name = "grdInfo"
        Me.grdInfo.Size = New System.Drawing.Size(448, 234)
        Me.grdInfo.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Bo" & _
                "th;}" & Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeCol" & _
                "or:HighlightText;}" & Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Fl" & _
		 "at,1,ControlDarkDark,Both;}" & Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:Cont" & _
		 "rolDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal2{B" & _
		 "ackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subt" & _
		 "otal4{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9))
        Me.grdInfo.TabIndex = 1004
        '
        'frmFlightManagementBreakpoints
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(448, 318)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grdInfo, Me.pnlTop, Me.lblWarning, Me.pnlButtons})
        Me.Name = "frmFlightManagementBreakpoints"
        Me.Text = "Flight Breakpoints"
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        CType(Me.grdInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

    Private components As System.ComponentModel.IContainer


	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents txtSize As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents cboShow As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblShow As System.Windows.Forms.Label
    Friend WithEvents grdInfo As C1.Win.C1FlexGrid.C1FlexGrid

End Class
