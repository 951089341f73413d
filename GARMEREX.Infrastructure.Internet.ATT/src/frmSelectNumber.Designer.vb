Partial Class frmSelectNumber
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Friend WithEvents grdNumber As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents chk800 As System.Windows.Forms.CheckBox
    Friend WithEvents cboRegion As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cboRegion = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.grdNumber = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.chk800 = New System.Windows.Forms.CheckBox
        CType(Me.grdNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(170, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 342)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(326, 36)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(97, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'cboRegion
        '
        Me.cboRegion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboRegion.AutoComplete = False
        Me.cboRegion.DisplayMember = "Text"
        Me.cboRegion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRegion.DropdownWidthAuto = True
        Me.cboRegion.Location = New System.Drawing.Point(4, 4)
        Me.cboRegion.Name = "cboRegion"
        Me.cboRegion.Size = New System.Drawing.Size(318, 21)
        Me.cboRegion.TabIndex = 0
        Me.cboRegion.Value = Nothing
        Me.cboRegion.ValueMember = "Key"
        '
        'grdNumber
        '
        Me.grdNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdNumber.BackColor = System.Drawing.SystemColors.Window
        Me.grdNumber.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdNumber.Location = New System.Drawing.Point(4, 32)
        Me.grdNumber.Name = "grdNumber"
        Me.grdNumber.Size = New System.Drawing.Size(318, 288)
        Me.grdNumber.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & _
            Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{" & _
            "BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackC" & _
            "olor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,Cont" & _
            "rolDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & _
            Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & _
            Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & _
            Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & _
            Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & _
            Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & _
            Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9))
        Me.grdNumber.TabIndex = 1
        '
        'chk800
        '
        Me.chk800.Location = New System.Drawing.Point(8, 324)
        Me.chk800.Name = "chk800"
        Me.chk800.Size = New System.Drawing.Size(200, 16)
        Me.chk800.TabIndex = 2
        Me.chk800.Text = "I do not have a local number"
        '
        'frmSelectNumber
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(326, 378)
        Me.ControlBox = False
        Me.Controls.Add(Me.chk800)
        Me.Controls.Add(Me.grdNumber)
        Me.Controls.Add(Me.cboRegion)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmSelectNumber"
        Me.Text = "Select Phone Number"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.cboRegion, 0)
        Me.Controls.SetChildIndex(Me.grdNumber, 0)
        Me.Controls.SetChildIndex(Me.chk800, 0)
        CType(Me.grdNumber, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
