Partial Class frmCustomInput
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents grdInput As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents cndAdd As System.Windows.Forms.Button
    Public WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblRowLabel As System.Windows.Forms.Label
    Friend WithEvents lblRow As System.Windows.Forms.Label
    Friend WithEvents lblEmptyAdd As System.Windows.Forms.Label
    Friend WithEvents txtEmptyAdd As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Public WithEvents cmdEmptyAdd As System.Windows.Forms.Button
    Friend WithEvents cboDuplicate As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblDuplicate As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdEdit = New System.Windows.Forms.Button
        Me.grdInput = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cndAdd = New System.Windows.Forms.Button
        Me.cmdApply = New System.Windows.Forms.Button
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.cboDuplicate = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblDuplicate = New System.Windows.Forms.Label
        Me.cmdEmptyAdd = New System.Windows.Forms.Button
        Me.txtEmptyAdd = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblEmptyAdd = New System.Windows.Forms.Label
        Me.lblRow = New System.Windows.Forms.Label
        Me.lblRowLabel = New System.Windows.Forms.Label
        Me.pnlButtons.SuspendLayout()
        CType(Me.grdInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(363, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 3
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdApply)
        Me.pnlButtons.Controls.Add(Me.cndAdd)
        Me.pnlButtons.Controls.Add(Me.cmdDelete)
        Me.pnlButtons.Controls.Add(Me.cmdEdit)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 250)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(692, 36)
        Me.pnlButtons.TabIndex = 2
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdEdit, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDelete, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cndAdd, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdApply, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(436, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 4
        '
        'cmdEdit
        '
        Me.cmdEdit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdEdit.Location = New System.Drawing.Point(125, 4)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(84, 25)
        Me.cmdEdit.TabIndex = 0
        Me.cmdEdit.Text = "Select Fields"
        '
        'grdInput
        '
        Me.grdInput.BackColor = System.Drawing.SystemColors.Window
        Me.grdInput.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdInput.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.grdInput.Location = New System.Drawing.Point(0, 28)
        Me.grdInput.Name = "grdInput"
        Me.grdInput.Size = New System.Drawing.Size(692, 222)
        Me.grdInput.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & _
    vbTab & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & "Search{BackColor:Highlight" & _
    ";ForeColor:HighlightText;}" & vbTab & "Frozen{BackColor:Beige;}" & vbTab & "EmptyArea{B" & _
    "ackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & vbTab & "GrandTotal{Bac" & _
    "kColor:Black;ForeColor:White;}" & vbTab & "Subtotal0{BackColor:ControlDarkDark;Fore" & _
    "Color:White;}" & vbTab & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "S" & _
    "ubtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal3{BackColo" & _
    "r:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal4{BackColor:ControlDarkDark;Fore" & _
    "Color:White;}" & vbTab & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab)
        Me.grdInput.TabIndex = 1
        '
        'cmdDelete
        '
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDelete.Location = New System.Drawing.Point(290, 4)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(65, 25)
        Me.cmdDelete.TabIndex = 2
        Me.cmdDelete.Text = "Delete"
        '
        'cndAdd
        '
        Me.cndAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cndAdd.Location = New System.Drawing.Point(217, 4)
        Me.cndAdd.Name = "cndAdd"
        Me.cndAdd.Size = New System.Drawing.Size(65, 25)
        Me.cndAdd.TabIndex = 1
        Me.cndAdd.Text = "Add"
        '
        'cmdApply
        '
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdApply.Location = New System.Drawing.Point(509, 4)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(65, 25)
        Me.cmdApply.TabIndex = 5
        Me.cmdApply.Text = "Apply"
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.cboDuplicate)
        Me.pnlTop.Controls.Add(Me.lblDuplicate)
        Me.pnlTop.Controls.Add(Me.cmdEmptyAdd)
        Me.pnlTop.Controls.Add(Me.txtEmptyAdd)
        Me.pnlTop.Controls.Add(Me.lblEmptyAdd)
        Me.pnlTop.Controls.Add(Me.lblRow)
        Me.pnlTop.Controls.Add(Me.lblRowLabel)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(692, 28)
        Me.pnlTop.TabIndex = 0
        '
        'cboDuplicate
        '
        Me.cboDuplicate.AutoComplete = False
        Me.cboDuplicate.DisplayMember = "Text"
        Me.cboDuplicate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDuplicate.DropdownWidthAuto = True
        Me.cboDuplicate.Location = New System.Drawing.Point(456, 4)
        Me.cboDuplicate.Name = "cboDuplicate"
        Me.cboDuplicate.Size = New System.Drawing.Size(212, 21)
        Me.cboDuplicate.TabIndex = 6
        Me.cboDuplicate.Tag = "Skip"
        Me.cboDuplicate.Value = Nothing
        Me.cboDuplicate.ValueMember = "Key"
        '
        'lblDuplicate
        '
        Me.lblDuplicate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDuplicate.Location = New System.Drawing.Point(380, 4)
        Me.lblDuplicate.Name = "lblDuplicate"
        Me.lblDuplicate.Size = New System.Drawing.Size(76, 20)
        Me.lblDuplicate.TabIndex = 5
        Me.lblDuplicate.Text = "Comparison:"
        Me.lblDuplicate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdEmptyAdd
        '
        Me.cmdEmptyAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdEmptyAdd.Location = New System.Drawing.Point(332, 4)
        Me.cmdEmptyAdd.Name = "cmdEmptyAdd"
        Me.cmdEmptyAdd.Size = New System.Drawing.Size(44, 20)
        Me.cmdEmptyAdd.TabIndex = 4
        Me.cmdEmptyAdd.Text = "Add"
        '
        'txtEmptyAdd
        '
        Me.txtEmptyAdd.AllowDecimal = False
        Me.txtEmptyAdd.AllowNegative = False
        Me.txtEmptyAdd.AllowSelectAll = True
        Me.txtEmptyAdd.Format = Nothing
        Me.txtEmptyAdd.Location = New System.Drawing.Point(280, 4)
        Me.txtEmptyAdd.MaxLength = 3
        Me.txtEmptyAdd.Name = "txtEmptyAdd"
        Me.txtEmptyAdd.Size = New System.Drawing.Size(52, 20)
        Me.txtEmptyAdd.TabIndex = 3
        Me.txtEmptyAdd.Text = "1"
        '
        'lblEmptyAdd
        '
        Me.lblEmptyAdd.Location = New System.Drawing.Point(172, 4)
        Me.lblEmptyAdd.Name = "lblEmptyAdd"
        Me.lblEmptyAdd.Size = New System.Drawing.Size(108, 20)
        Me.lblEmptyAdd.TabIndex = 2
        Me.lblEmptyAdd.Text = "Empty Rows to Add:"
        Me.lblEmptyAdd.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRow
        '
        Me.lblRow.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRow.Location = New System.Drawing.Point(112, 4)
        Me.lblRow.Name = "lblRow"
        Me.lblRow.Size = New System.Drawing.Size(56, 20)
        Me.lblRow.TabIndex = 1
        '
        'lblRowLabel
        '
        Me.lblRowLabel.Location = New System.Drawing.Point(4, 4)
        Me.lblRowLabel.Name = "lblRowLabel"
        Me.lblRowLabel.Size = New System.Drawing.Size(108, 20)
        Me.lblRowLabel.TabIndex = 0
        Me.lblRowLabel.Text = "Players to be added:"
        Me.lblRowLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmCustomInput
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(692, 286)
        Me.Controls.Add(Me.grdInput)
        Me.Controls.Add(Me.pnlTop)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(700, 320)
        Me.Name = "frmCustomInput"
        Me.Text = "Custom Player Entry"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.grdInput, 0)
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.grdInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
