Partial Class frmTPlayerFromES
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

    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents txtValue As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblValue As System.Windows.Forms.Label
    Friend WithEvents grdAdded As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents cmdAdd As System.Windows.Forms.Button
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cboReconcile As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblMM As System.Windows.Forms.Label
    Protected WithEvents dteRevDate As C1.Win.C1Input.C1DateEdit
    Protected WithEvents lblRevDate As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.cboReconcile = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblMM = New System.Windows.Forms.Label
        Me.dteRevDate = New C1.Win.C1Input.C1DateEdit
        Me.lblRevDate = New System.Windows.Forms.Label
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.txtValue = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblValue = New System.Windows.Forms.Label
        Me.grdAdded = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        CType(Me.dteRevDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdAdded, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(267, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 2
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdDelete)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 374)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(592, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDelete, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(340, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 3
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.cboReconcile)
        Me.pnlTop.Controls.Add(Me.lblMM)
        Me.pnlTop.Controls.Add(Me.dteRevDate)
        Me.pnlTop.Controls.Add(Me.lblRevDate)
        Me.pnlTop.Controls.Add(Me.cmdAdd)
        Me.pnlTop.Controls.Add(Me.txtValue)
        Me.pnlTop.Controls.Add(Me.lblValue)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(592, 52)
        Me.pnlTop.TabIndex = 0
        '
        'cboReconcile
        '
        Me.cboReconcile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboReconcile.AutoComplete = False
        Me.cboReconcile.DisplayMember = "Text"
        Me.cboReconcile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReconcile.DropdownWidthAuto = True
        Me.cboReconcile.Location = New System.Drawing.Point(416, 4)
        Me.cboReconcile.Name = "cboReconcile"
        Me.cboReconcile.Size = New System.Drawing.Size(172, 21)
        Me.cboReconcile.TabIndex = 3
        Me.cboReconcile.Value = Nothing
        Me.cboReconcile.ValueMember = "Key"
        '
        'lblMM
        '
        Me.lblMM.Location = New System.Drawing.Point(224, 4)
        Me.lblMM.Name = "lblMM"
        Me.lblMM.Size = New System.Drawing.Size(192, 20)
        Me.lblMM.TabIndex = 2
        Me.lblMM.Text = "Multi-Member H.I. Selection Method:"
        Me.lblMM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dteRevDate
        '
        Me.dteRevDate.DateTimeInput = False
        Me.dteRevDate.FormatType = C1.Win.C1Input.FormatTypeEnum.CustomFormat
        Me.dteRevDate.Location = New System.Drawing.Point(84, 4)
        Me.dteRevDate.Name = "dteRevDate"
        Me.dteRevDate.NullText = "<Use Current Revision>"
        Me.dteRevDate.Size = New System.Drawing.Size(140, 20)
        Me.dteRevDate.TabIndex = 1
        Me.dteRevDate.Tag = Nothing
        Me.dteRevDate.TrimStart = True
        Me.dteRevDate.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.DropDown
        '
        'lblRevDate
        '
        Me.lblRevDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblRevDate.Location = New System.Drawing.Point(4, 4)
        Me.lblRevDate.Name = "lblRevDate"
        Me.lblRevDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRevDate.Size = New System.Drawing.Size(80, 20)
        Me.lblRevDate.TabIndex = 0
        Me.lblRevDate.Text = "Revision Date:"
        Me.lblRevDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdAdd
        '
        Me.cmdAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdAdd.Location = New System.Drawing.Point(224, 28)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(40, 20)
        Me.cmdAdd.TabIndex = 6
        Me.cmdAdd.Text = "Add"
        '
        'txtValue
        '
        Me.txtValue.AllowDecimal = False
        Me.txtValue.AllowNegative = False
        Me.txtValue.Format = vbNullString
        Me.txtValue.Location = New System.Drawing.Point(84, 28)
        Me.txtValue.MaxLength = 7
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(140, 20)
        Me.txtValue.TabIndex = 5
        Me.txtValue.Tag = "Skip"
        Me.txtValue.Text = ""
        '
        'lblValue
        '
        Me.lblValue.Location = New System.Drawing.Point(4, 28)
        Me.lblValue.Name = "lblValue"
        Me.lblValue.Size = New System.Drawing.Size(80, 20)
        Me.lblValue.TabIndex = 4
        Me.lblValue.Text = "GARMEREX Number:"
        Me.lblValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grdAdded
        '
        Me.grdAdded.BackColor = System.Drawing.SystemColors.Window
        Me.grdAdded.ColumnInfo = "10,1,0,0,0,75,Columns:"
        Me.grdAdded.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdAdded.Location = New System.Drawing.Point(0, 52)
        Me.grdAdded.Name = "grdAdded"
        Me.grdAdded.Size = New System.Drawing.Size(592, 322)
        Me.grdAdded.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;" & _
        "}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search" & _
        "{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea" & _
        "{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;" & _
        "}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subt" & _
        "otal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & _
        Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{B" & _
        "ackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9))
        Me.grdAdded.TabIndex = 1
        Me.grdAdded.TabStop = False
        Me.grdAdded.Tag = "Skip"
        '
        'cmdDelete
        '
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDelete.Location = New System.Drawing.Point(194, 4)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(65, 25)
        Me.cmdDelete.TabIndex = 1
        Me.cmdDelete.Text = "Delete"
        '
        'frmTPlayerFromES
        '
        Me.AcceptButton = Me.cmdAdd
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(592, 410)
        Me.Controls.Add(Me.grdAdded)
        Me.Controls.Add(Me.pnlTop)
        Me.MinimumSize = New System.Drawing.Size(600, 444)
        Me.Name = "frmTPlayerFromES"
        Me.Text = "Add Players from GARMEREX Enterprise Server"
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.grdAdded, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        CType(Me.dteRevDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdAdded, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
