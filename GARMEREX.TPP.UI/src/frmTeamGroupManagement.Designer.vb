<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTeamGroupManagement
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
    Friend WithEvents lblTeamGroup As System.Windows.Forms.Label
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents cboTeamGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Public WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents gbTeam As System.Windows.Forms.GroupBox
    Friend WithEvents lblReducePct As System.Windows.Forms.Label
    Friend WithEvents lbl8Limit As System.Windows.Forms.Label
    Friend WithEvents txtELDETIADifferencePercent As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtTeamHCPDifference As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents chkELDETIADifferenceMethod As System.Windows.Forms.CheckBox
    Friend WithEvents chkApplyTeamHCPDifference As System.Windows.Forms.CheckBox
    Friend WithEvents grpPct As System.Windows.Forms.GroupBox
    Friend WithEvents pnlInfo As System.Windows.Forms.Panel
    Friend WithEvents grdPct As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents chkApplyPctByHIRank As System.Windows.Forms.CheckBox
    Friend WithEvents chkCHTenth As System.Windows.Forms.CheckBox

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.cboTeamGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTeamGroup = New System.Windows.Forms.Label
        Me.cmdApply = New System.Windows.Forms.Button
        Me.gbTeam = New System.Windows.Forms.GroupBox
        Me.chkApplyPctByHIRank = New System.Windows.Forms.CheckBox
        Me.lblReducePct = New System.Windows.Forms.Label
        Me.lbl8Limit = New System.Windows.Forms.Label
        Me.txtELDETIADifferencePercent = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtTeamHCPDifference = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.chkELDETIADifferenceMethod = New System.Windows.Forms.CheckBox
        Me.chkApplyTeamHCPDifference = New System.Windows.Forms.CheckBox
        Me.grpPct = New System.Windows.Forms.GroupBox
        Me.grdPct = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pnlInfo = New System.Windows.Forms.Panel
        Me.chkCHTenth = New System.Windows.Forms.CheckBox
        Me.pnlButtons.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.gbTeam.SuspendLayout()
        Me.grpPct.SuspendLayout()
        CType(Me.grdPct, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(198, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdApply)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 374)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(600, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdApply, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(271, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.cboTeamGroup)
        Me.pnlTop.Controls.Add(Me.lblTeamGroup)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(600, 28)
        Me.pnlTop.TabIndex = 0
        '
        'cboTeamGroup
        '
        Me.cboTeamGroup.AutoComplete = False
        Me.cboTeamGroup.DisplayMember = "Text"
        Me.cboTeamGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTeamGroup.DropdownWidthAuto = True
        Me.cboTeamGroup.Location = New System.Drawing.Point(80, 4)
        Me.cboTeamGroup.Name = "cboTeamGroup"
        Me.cboTeamGroup.Size = New System.Drawing.Size(284, 21)
        Me.cboTeamGroup.TabIndex = 1
        Me.cboTeamGroup.Value = Nothing
        Me.cboTeamGroup.ValueMember = "Key"
        '
        'lblTeamGroup
        '
        Me.lblTeamGroup.Location = New System.Drawing.Point(4, 4)
        Me.lblTeamGroup.Name = "lblTeamGroup"
        Me.lblTeamGroup.Size = New System.Drawing.Size(76, 20)
        Me.lblTeamGroup.TabIndex = 0
        Me.lblTeamGroup.Text = "Team Group:"
        Me.lblTeamGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdApply
        '
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdApply.Location = New System.Drawing.Point(344, 4)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(65, 25)
        Me.cmdApply.TabIndex = 2
        Me.cmdApply.Text = "Apply"
        '
        'gbTeam
        '
        Me.gbTeam.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbTeam.Controls.Add(Me.chkCHTenth)
        Me.gbTeam.Controls.Add(Me.chkApplyPctByHIRank)
        Me.gbTeam.Controls.Add(Me.lblReducePct)
        Me.gbTeam.Controls.Add(Me.lbl8Limit)
        Me.gbTeam.Controls.Add(Me.txtELDETIADifferencePercent)
        Me.gbTeam.Controls.Add(Me.txtTeamHCPDifference)
        Me.gbTeam.Controls.Add(Me.chkELDETIADifferenceMethod)
        Me.gbTeam.Controls.Add(Me.chkApplyTeamHCPDifference)
        Me.gbTeam.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbTeam.Location = New System.Drawing.Point(4, 4)
        Me.gbTeam.Name = "gbTeam"
        Me.gbTeam.Size = New System.Drawing.Size(592, 68)
        Me.gbTeam.TabIndex = 0
        Me.gbTeam.TabStop = False
        Me.gbTeam.Text = "Team Options"
        '
        'chkApplyPctByHIRank
        '
        Me.chkApplyPctByHIRank.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkApplyPctByHIRank.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkApplyPctByHIRank.Location = New System.Drawing.Point(400, 20)
        Me.chkApplyPctByHIRank.Name = "chkApplyPctByHIRank"
        Me.chkApplyPctByHIRank.Size = New System.Drawing.Size(188, 20)
        Me.chkApplyPctByHIRank.TabIndex = 6
        Me.chkApplyPctByHIRank.Text = "Apply % Using HI Rank:"
        Me.chkApplyPctByHIRank.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblReducePct
        '
        Me.lblReducePct.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReducePct.Location = New System.Drawing.Point(352, 20)
        Me.lblReducePct.Name = "lblReducePct"
        Me.lblReducePct.Size = New System.Drawing.Size(20, 20)
        Me.lblReducePct.TabIndex = 4
        Me.lblReducePct.Text = "%:"
        Me.lblReducePct.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl8Limit
        '
        Me.lbl8Limit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl8Limit.Location = New System.Drawing.Point(128, 20)
        Me.lbl8Limit.Name = "lbl8Limit"
        Me.lbl8Limit.Size = New System.Drawing.Size(48, 20)
        Me.lbl8Limit.TabIndex = 1
        Me.lbl8Limit.Text = "Strokes:"
        Me.lbl8Limit.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtELDETIADifferencePercent
        '
        Me.txtELDETIADifferencePercent.AllowDecimal = False
        Me.txtELDETIADifferencePercent.AllowNegative = False
        Me.txtELDETIADifferencePercent.AllowSelectAll = True
        Me.txtELDETIADifferencePercent.Enabled = False
        Me.txtELDETIADifferencePercent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtELDETIADifferencePercent.Format = Nothing
        Me.txtELDETIADifferencePercent.Location = New System.Drawing.Point(372, 20)
        Me.txtELDETIADifferencePercent.MaxLength = 3
        Me.txtELDETIADifferencePercent.Name = "txtELDETIADifferencePercent"
        Me.txtELDETIADifferencePercent.Size = New System.Drawing.Size(24, 20)
        Me.txtELDETIADifferencePercent.TabIndex = 5
        Me.txtELDETIADifferencePercent.Text = "10"
        Me.txtELDETIADifferencePercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTeamHCPDifference
        '
        Me.txtTeamHCPDifference.AllowDecimal = False
        Me.txtTeamHCPDifference.AllowNegative = False
        Me.txtTeamHCPDifference.AllowSelectAll = True
        Me.txtTeamHCPDifference.Enabled = False
        Me.txtTeamHCPDifference.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTeamHCPDifference.Format = Nothing
        Me.txtTeamHCPDifference.Location = New System.Drawing.Point(176, 20)
        Me.txtTeamHCPDifference.MaxLength = 2
        Me.txtTeamHCPDifference.Name = "txtTeamHCPDifference"
        Me.txtTeamHCPDifference.Size = New System.Drawing.Size(26, 20)
        Me.txtTeamHCPDifference.TabIndex = 2
        Me.txtTeamHCPDifference.Text = "8"
        Me.txtTeamHCPDifference.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkELDETIADifferenceMethod
        '
        Me.chkELDETIADifferenceMethod.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkELDETIADifferenceMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkELDETIADifferenceMethod.Location = New System.Drawing.Point(204, 20)
        Me.chkELDETIADifferenceMethod.Name = "chkELDETIADifferenceMethod"
        Me.chkELDETIADifferenceMethod.Size = New System.Drawing.Size(148, 20)
        Me.chkELDETIADifferenceMethod.TabIndex = 3
        Me.chkELDETIADifferenceMethod.Text = "Reduce by Additional %:"
        Me.chkELDETIADifferenceMethod.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkApplyTeamHCPDifference
        '
        Me.chkApplyTeamHCPDifference.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkApplyTeamHCPDifference.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkApplyTeamHCPDifference.Location = New System.Drawing.Point(4, 20)
        Me.chkApplyTeamHCPDifference.Name = "chkApplyTeamHCPDifference"
        Me.chkApplyTeamHCPDifference.Size = New System.Drawing.Size(120, 20)
        Me.chkApplyTeamHCPDifference.TabIndex = 0
        Me.chkApplyTeamHCPDifference.Text = "Apply Stroke Limit:"
        Me.chkApplyTeamHCPDifference.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'grpPct
        '
        Me.grpPct.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grpPct.Controls.Add(Me.grdPct)
        Me.grpPct.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpPct.Location = New System.Drawing.Point(4, 72)
        Me.grpPct.Name = "grpPct"
        Me.grpPct.Size = New System.Drawing.Size(592, 272)
        Me.grpPct.TabIndex = 1
        Me.grpPct.TabStop = False
        Me.grpPct.Text = "Course Handicap Percentages"
        '
        'grdPct
        '
        Me.grdPct.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdPct.BackColor = System.Drawing.SystemColors.Window
        Me.grdPct.ColumnInfo = "10,1,0,0,0,75,Columns:"
        Me.grdPct.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdPct.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdPct.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdPct.Location = New System.Drawing.Point(4, 16)
        Me.grdPct.Name = "grdPct"
        Me.grdPct.Size = New System.Drawing.Size(584, 252)
        Me.grdPct.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & vbTab & _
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
        Me.grdPct.TabIndex = 0
        '
        'pnlInfo
        '
        Me.pnlInfo.Controls.Add(Me.grpPct)
        Me.pnlInfo.Controls.Add(Me.gbTeam)
        Me.pnlInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInfo.Location = New System.Drawing.Point(0, 28)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Size = New System.Drawing.Size(600, 346)
        Me.pnlInfo.TabIndex = 1
        '
        'chkCHTenth
        '
        Me.chkCHTenth.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCHTenth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCHTenth.Location = New System.Drawing.Point(308, 44)
        Me.chkCHTenth.Name = "chkCHTenth"
        Me.chkCHTenth.Size = New System.Drawing.Size(280, 16)
        Me.chkCHTenth.TabIndex = 7
        Me.chkCHTenth.Text = "Use C.H. to the Tenth (Apply Total Team CH Only):"
        Me.chkCHTenth.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmTeamGroupManagement
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(600, 410)
        Me.Controls.Add(Me.pnlInfo)
        Me.Controls.Add(Me.pnlTop)
        Me.MinimumSize = New System.Drawing.Size(500, 296)
        Me.Name = "frmTeamGroupManagement"
        Me.Text = "Team Settings"
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlInfo, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.gbTeam.ResumeLayout(False)
        Me.grpPct.ResumeLayout(False)
        CType(Me.grdPct, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region


End Class
