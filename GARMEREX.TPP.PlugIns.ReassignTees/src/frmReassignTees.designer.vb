Partial Class frmReassignTees
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    'frmReassignTees overrides dispose to clean up the component list.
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
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents pnlRight As System.Windows.Forms.Panel
    Friend WithEvents splLeft As System.Windows.Forms.Splitter
    Friend WithEvents grdReassign As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents chkIgnoreGender As System.Windows.Forms.CheckBox
    Friend WithEvents pnlLeftTop As System.Windows.Forms.Panel
    Friend WithEvents lblSort As System.Windows.Forms.Label
    Friend WithEvents ctvCourse As GARMEREX.TPP.UI.ctlTreeviewCourse
    Friend WithEvents cboRound As GARMEREX.TPP.UI.ctlComboboxRound
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents lblField As System.Windows.Forms.Label
    Friend WithEvents cboField As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboSort As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents lblSelected As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdApply = New System.Windows.Forms.Button
        Me.pnlLeft = New System.Windows.Forms.Panel
        Me.ctvCourse = New GARMEREX.TPP.UI.ctlTreeviewCourse
        Me.pnlLeftTop = New System.Windows.Forms.Panel
        Me.lblSelected = New System.Windows.Forms.Label
        Me.cboGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblGroup = New System.Windows.Forms.Label
        Me.cboSort = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboField = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblSort = New System.Windows.Forms.Label
        Me.lblField = New System.Windows.Forms.Label
        Me.cboRound = New GARMEREX.TPP.UI.ctlComboboxRound
        Me.lblRound = New System.Windows.Forms.Label
        Me.pnlRight = New System.Windows.Forms.Panel
        Me.grdReassign = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.splLeft = New System.Windows.Forms.Splitter
        Me.cmdSelectAll = New System.Windows.Forms.Button
        Me.cmdClear = New System.Windows.Forms.Button
        Me.chkIgnoreGender = New System.Windows.Forms.CheckBox
        Me.pnlButtons.SuspendLayout()
        Me.pnlLeft.SuspendLayout()
        Me.pnlLeftTop.SuspendLayout()
        Me.pnlRight.SuspendLayout()
        CType(Me.grdReassign, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.chkIgnoreGender)
        Me.pnlButtons.Controls.Add(Me.cmdClear)
        Me.pnlButtons.Controls.Add(Me.cmdSelectAll)
        Me.pnlButtons.Controls.Add(Me.cmdApply)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 400)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(780, 36)
        Me.pnlButtons.TabIndex = 3
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdApply, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdSelectAll, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdClear, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.chkIgnoreGender, 0)
        '
        'cmdOK
        '
        Me.cmdOK.Enabled = False
        Me.cmdOK.Location = New System.Drawing.Point(361, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 2
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(434, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 3
        '
        'cmdApply
        '
        Me.cmdApply.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdApply.BackColor = System.Drawing.SystemColors.Control
        Me.cmdApply.Enabled = False
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdApply.Location = New System.Drawing.Point(507, 4)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(65, 25)
        Me.cmdApply.TabIndex = 4
        Me.cmdApply.TabStop = False
        Me.cmdApply.Text = "Apply"
        '
        'pnlLeft
        '
        Me.pnlLeft.Controls.Add(Me.ctvCourse)
        Me.pnlLeft.Controls.Add(Me.pnlLeftTop)
        Me.pnlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(240, 400)
        Me.pnlLeft.TabIndex = 0
        '
        'ctvCourse
        '
        Me.ctvCourse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctvCourse.Location = New System.Drawing.Point(0, 120)
        Me.ctvCourse.Name = "ctvCourse"
        Me.ctvCourse.Size = New System.Drawing.Size(240, 280)
        Me.ctvCourse.TabIndex = 1
        Me.ctvCourse.VisibleSide = True
        '
        'pnlLeftTop
        '
        Me.pnlLeftTop.Controls.Add(Me.lblSelected)
        Me.pnlLeftTop.Controls.Add(Me.cboGroup)
        Me.pnlLeftTop.Controls.Add(Me.lblGroup)
        Me.pnlLeftTop.Controls.Add(Me.cboSort)
        Me.pnlLeftTop.Controls.Add(Me.cboField)
        Me.pnlLeftTop.Controls.Add(Me.lblSort)
        Me.pnlLeftTop.Controls.Add(Me.lblField)
        Me.pnlLeftTop.Controls.Add(Me.cboRound)
        Me.pnlLeftTop.Controls.Add(Me.lblRound)
        Me.pnlLeftTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlLeftTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlLeftTop.Name = "pnlLeftTop"
        Me.pnlLeftTop.Size = New System.Drawing.Size(240, 120)
        Me.pnlLeftTop.TabIndex = 0
        '
        'lblSelected
        '
        Me.lblSelected.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblSelected.Location = New System.Drawing.Point(0, 100)
        Me.lblSelected.Name = "lblSelected"
        Me.lblSelected.Size = New System.Drawing.Size(240, 20)
        Me.lblSelected.TabIndex = 8
        Me.lblSelected.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboGroup
        '
        Me.cboGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboGroup.AutoComplete = False
        Me.cboGroup.DisplayMember = "Text"
        Me.cboGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGroup.DropdownWidthAuto = True
        Me.cboGroup.Location = New System.Drawing.Point(48, 52)
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.Size = New System.Drawing.Size(192, 21)
        Me.cboGroup.TabIndex = 5
        Me.cboGroup.Value = Nothing
        Me.cboGroup.ValueMember = "Key"
        '
        'lblGroup
        '
        Me.lblGroup.Location = New System.Drawing.Point(4, 52)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(44, 20)
        Me.lblGroup.TabIndex = 4
        Me.lblGroup.Text = "Group:"
        Me.lblGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboSort
        '
        Me.cboSort.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSort.AutoComplete = False
        Me.cboSort.DisplayMember = "Text"
        Me.cboSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSort.DropdownWidthAuto = True
        Me.cboSort.Location = New System.Drawing.Point(48, 76)
        Me.cboSort.Name = "cboSort"
        Me.cboSort.Size = New System.Drawing.Size(192, 21)
        Me.cboSort.TabIndex = 7
        Me.cboSort.Value = Nothing
        Me.cboSort.ValueMember = "Key"
        '
        'cboField
        '
        Me.cboField.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboField.AutoComplete = False
        Me.cboField.DisplayMember = "Text"
        Me.cboField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboField.DropdownWidthAuto = True
        Me.cboField.Location = New System.Drawing.Point(48, 28)
        Me.cboField.Name = "cboField"
        Me.cboField.Size = New System.Drawing.Size(192, 21)
        Me.cboField.TabIndex = 3
        Me.cboField.Value = Nothing
        Me.cboField.ValueMember = "Key"
        '
        'lblSort
        '
        Me.lblSort.Location = New System.Drawing.Point(4, 76)
        Me.lblSort.Name = "lblSort"
        Me.lblSort.Size = New System.Drawing.Size(44, 20)
        Me.lblSort.TabIndex = 6
        Me.lblSort.Text = "Sort By:"
        Me.lblSort.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblField
        '
        Me.lblField.Location = New System.Drawing.Point(2, 28)
        Me.lblField.Name = "lblField"
        Me.lblField.Size = New System.Drawing.Size(46, 20)
        Me.lblField.TabIndex = 2
        Me.lblField.Text = "Field:"
        Me.lblField.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboRound
        '
        Me.cboRound.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboRound.AutoComplete = False
        Me.cboRound.DisplayMember = "Text"
        Me.cboRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRound.DropdownWidthAuto = True
        Me.cboRound.Location = New System.Drawing.Point(48, 4)
        Me.cboRound.Name = "cboRound"
        Me.cboRound.Size = New System.Drawing.Size(192, 21)
        Me.cboRound.TabIndex = 1
        Me.cboRound.Value = Nothing
        Me.cboRound.ValueMember = "Key"
        '
        'lblRound
        '
        Me.lblRound.Location = New System.Drawing.Point(2, 4)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(46, 20)
        Me.lblRound.TabIndex = 0
        Me.lblRound.Text = "Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlRight
        '
        Me.pnlRight.Controls.Add(Me.grdReassign)
        Me.pnlRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRight.Location = New System.Drawing.Point(244, 0)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Size = New System.Drawing.Size(536, 400)
        Me.pnlRight.TabIndex = 1
        '
        'grdReassign
        '
        Me.grdReassign.BackColor = System.Drawing.SystemColors.Window
        Me.grdReassign.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdReassign.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdReassign.Location = New System.Drawing.Point(0, 0)
        Me.grdReassign.Name = "grdReassign"
        Me.grdReassign.Size = New System.Drawing.Size(536, 400)
        Me.grdReassign.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Bo" & _
                "th;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;Fo" & _
                "reColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Bord" & _
                "er:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{" & _
                "BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
                "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
                "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "")
        Me.grdReassign.TabIndex = 0
        '
        'splLeft
        '
        Me.splLeft.Location = New System.Drawing.Point(240, 0)
        Me.splLeft.MinExtra = 300
        Me.splLeft.MinSize = 240
        Me.splLeft.Name = "splLeft"
        Me.splLeft.Size = New System.Drawing.Size(4, 400)
        Me.splLeft.TabIndex = 2
        Me.splLeft.TabStop = False
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdSelectAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSelectAll.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSelectAll.Location = New System.Drawing.Point(215, 4)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(65, 25)
        Me.cmdSelectAll.TabIndex = 0
        Me.cmdSelectAll.TabStop = False
        Me.cmdSelectAll.Text = "Select All"
        '
        'cmdClear
        '
        Me.cmdClear.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdClear.Location = New System.Drawing.Point(288, 4)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(65, 25)
        Me.cmdClear.TabIndex = 1
        Me.cmdClear.TabStop = False
        Me.cmdClear.Text = "Clear"
        '
        'chkIgnoreGender
        '
        Me.chkIgnoreGender.Location = New System.Drawing.Point(4, 4)
        Me.chkIgnoreGender.Name = "chkIgnoreGender"
        Me.chkIgnoreGender.Size = New System.Drawing.Size(140, 28)
        Me.chkIgnoreGender.TabIndex = 5
        Me.chkIgnoreGender.Tag = "Skip"
        Me.chkIgnoreGender.Text = "Ignore Gender when assigning tee to player."
        '
        'frmReassignTees
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(780, 436)
        Me.Controls.Add(Me.pnlRight)
        Me.Controls.Add(Me.splLeft)
        Me.Controls.Add(Me.pnlLeft)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(788, 470)
        Me.Name = "frmReassignTees"
        Me.Text = "Reassign Tees"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlLeft, 0)
        Me.Controls.SetChildIndex(Me.splLeft, 0)
        Me.Controls.SetChildIndex(Me.pnlRight, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlLeft.ResumeLayout(False)
        Me.pnlLeftTop.ResumeLayout(False)
        Me.pnlRight.ResumeLayout(False)
        CType(Me.grdReassign, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
