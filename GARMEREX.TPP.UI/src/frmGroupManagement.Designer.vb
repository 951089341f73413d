Partial Class frmGroupManagement
	Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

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

	Friend WithEvents grdAvailable As C1.Win.C1FlexGrid.C1FlexGrid
	Friend WithEvents pnlAvailableTop As System.Windows.Forms.Panel
	Friend WithEvents cboShow As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
	Friend WithEvents lblShow As System.Windows.Forms.Label
	Public WithEvents cmdApply As System.Windows.Forms.Button
	Public WithEvents cmdUndo As System.Windows.Forms.Button
	Protected WithEvents pnlAvailableTopGroup As System.Windows.Forms.Panel
	Public WithEvents pnlInfo As System.Windows.Forms.Panel
	Public WithEvents pnlAvailable As System.Windows.Forms.Panel
	Public WithEvents pnlAvailableBottom As System.Windows.Forms.Panel

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlAvailable = New System.Windows.Forms.Panel
        Me.grdAvailable = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pnlAvailableBottom = New System.Windows.Forms.Panel
        Me.pnlAvailableTop = New System.Windows.Forms.Panel
        Me.cboShow = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblShow = New System.Windows.Forms.Label
        Me.pnlAvailableTopGroup = New System.Windows.Forms.Panel
        Me.cmdApply = New System.Windows.Forms.Button
        Me.cmdUndo = New System.Windows.Forms.Button
        Me.pnlInfo = New System.Windows.Forms.Panel
        Me.pnlButtons.SuspendLayout()
        Me.pnlAvailable.SuspendLayout()
        CType(Me.grdAvailable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAvailableTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(398, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 3
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdApply)
        Me.pnlButtons.Controls.Add(Me.cmdUndo)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 400)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(780, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdUndo, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdApply, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(325, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 2
        '
        'pnlAvailable
        '
        Me.pnlAvailable.Controls.Add(Me.grdAvailable)
        Me.pnlAvailable.Controls.Add(Me.pnlAvailableBottom)
        Me.pnlAvailable.Controls.Add(Me.pnlAvailableTop)
        Me.pnlAvailable.Controls.Add(Me.pnlAvailableTopGroup)
        Me.pnlAvailable.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlAvailable.DockPadding.Left = 4
        Me.pnlAvailable.DockPadding.Right = 4
        Me.pnlAvailable.Location = New System.Drawing.Point(0, 0)
        Me.pnlAvailable.Name = "pnlAvailable"
        Me.pnlAvailable.Size = New System.Drawing.Size(260, 400)
        Me.pnlAvailable.TabIndex = 0
        '
        'grdAvailable
        '
        Me.grdAvailable.BackColor = System.Drawing.SystemColors.Window
        Me.grdAvailable.ColumnInfo = "10,1,0,0,0,75,Columns:"
        Me.grdAvailable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdAvailable.Location = New System.Drawing.Point(4, 60)
        Me.grdAvailable.Name = "grdAvailable"
        Me.grdAvailable.Size = New System.Drawing.Size(252, 316)
        Me.grdAvailable.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Bot" & _
                "h;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;" & _
                "}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackC" & _
                "olor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "S" & _
                "ubtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "")
        Me.grdAvailable.TabIndex = 2
        '
        'pnlAvailableBottom
        '
        Me.pnlAvailableBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlAvailableBottom.Location = New System.Drawing.Point(4, 376)
        Me.pnlAvailableBottom.Name = "pnlAvailableBottom"
        Me.pnlAvailableBottom.Size = New System.Drawing.Size(252, 24)
        Me.pnlAvailableBottom.TabIndex = 3
        '
        'pnlAvailableTop
        '
        Me.pnlAvailableTop.Controls.Add(Me.cboShow)
        Me.pnlAvailableTop.Controls.Add(Me.lblShow)
        Me.pnlAvailableTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvailableTop.Location = New System.Drawing.Point(4, 36)
        Me.pnlAvailableTop.Name = "pnlAvailableTop"
        Me.pnlAvailableTop.Size = New System.Drawing.Size(252, 24)
        Me.pnlAvailableTop.TabIndex = 1
        '
        'cboShow
        '
        Me.cboShow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboShow.AutoComplete = False
        Me.cboShow.DisplayMember = "Text"
        Me.cboShow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboShow.DropdownWidthAuto = True
        Me.cboShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboShow.Location = New System.Drawing.Point(48, 0)
        Me.cboShow.Name = "cboShow"
        Me.cboShow.Size = New System.Drawing.Size(204, 21)
        Me.cboShow.TabIndex = 1
        Me.cboShow.Value = Nothing
        Me.cboShow.ValueMember = "Key"
        '
        'lblShow
        '
        Me.lblShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShow.Location = New System.Drawing.Point(4, 0)
        Me.lblShow.Name = "lblShow"
        Me.lblShow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblShow.Size = New System.Drawing.Size(44, 20)
        Me.lblShow.TabIndex = 0
        Me.lblShow.Text = "Show:"
        Me.lblShow.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlAvailableTopGroup
        '
        Me.pnlAvailableTopGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAvailableTopGroup.Location = New System.Drawing.Point(4, 0)
        Me.pnlAvailableTopGroup.Name = "pnlAvailableTopGroup"
        Me.pnlAvailableTopGroup.Size = New System.Drawing.Size(252, 36)
        Me.pnlAvailableTopGroup.TabIndex = 0
        '
        'cmdApply
        '
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdApply.Location = New System.Drawing.Point(471, 4)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(65, 25)
        Me.cmdApply.TabIndex = 4
        Me.cmdApply.Text = "Apply"
        '
        'cmdUndo
        '
        Me.cmdUndo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdUndo.Location = New System.Drawing.Point(252, 4)
        Me.cmdUndo.Name = "cmdUndo"
        Me.cmdUndo.Size = New System.Drawing.Size(65, 25)
        Me.cmdUndo.TabIndex = 1
        Me.cmdUndo.Text = "Undo"
        '
        'pnlInfo
        '
        Me.pnlInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInfo.Location = New System.Drawing.Point(260, 0)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Size = New System.Drawing.Size(520, 400)
        Me.pnlInfo.TabIndex = 1
        Me.pnlInfo.TabStop = True
        '
        'frmGroupManagement
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(780, 436)
        Me.Controls.Add(Me.pnlInfo)
        Me.Controls.Add(Me.pnlAvailable)
        Me.MinimumSize = New System.Drawing.Size(788, 470)
        Me.Name = "frmGroupManagement"
        Me.Text = "Team Management"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlAvailable, 0)
        Me.Controls.SetChildIndex(Me.pnlInfo, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlAvailable.ResumeLayout(False)
        CType(Me.grdAvailable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAvailableTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
