Option Strict Off
Option Explicit On
Partial Class frmPlayerSelect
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
    Friend WithEvents pnlHI As System.Windows.Forms.Panel
    Friend WithEvents grdPlayer As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lbHI As System.Windows.Forms.Label
    Friend WithEvents txtHI As GARMEREX.Infrastructure.Controls.GARMEREXTextboxHI
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents chk9Holes As System.Windows.Forms.CheckBox
    Friend WithEvents lblFilter As System.Windows.Forms.Label
    Friend WithEvents cboFilter As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents chkCHOverride As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlHI = New System.Windows.Forms.Panel
        Me.lblFilter = New System.Windows.Forms.Label
        Me.cboFilter = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.chk9Holes = New System.Windows.Forms.CheckBox
        Me.lblMessage = New System.Windows.Forms.Label
        Me.txtHI = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxHI
        Me.lbHI = New System.Windows.Forms.Label
        Me.grdPlayer = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.chkCHOverride = New System.Windows.Forms.CheckBox
        Me.pnlButtons.SuspendLayout()
        Me.pnlHI.SuspendLayout()
        CType(Me.grdPlayer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(187, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 370)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(504, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(260, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlHI
        '
        Me.pnlHI.Controls.Add(Me.chkCHOverride)
        Me.pnlHI.Controls.Add(Me.lblFilter)
        Me.pnlHI.Controls.Add(Me.cboFilter)
        Me.pnlHI.Controls.Add(Me.chk9Holes)
        Me.pnlHI.Controls.Add(Me.lblMessage)
        Me.pnlHI.Controls.Add(Me.txtHI)
        Me.pnlHI.Controls.Add(Me.lbHI)
        Me.pnlHI.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHI.Location = New System.Drawing.Point(0, 0)
        Me.pnlHI.Name = "pnlHI"
        Me.pnlHI.Size = New System.Drawing.Size(504, 60)
        Me.pnlHI.TabIndex = 0
        '
        'lblFilter
        '
        Me.lblFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilter.Location = New System.Drawing.Point(4, 36)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFilter.Size = New System.Drawing.Size(44, 20)
        Me.lblFilter.TabIndex = 4
        Me.lblFilter.Text = "Filter:"
        Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboFilter
        '
        Me.cboFilter.AutoComplete = False
        Me.cboFilter.DisplayMember = "Text"
        Me.cboFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFilter.DropdownWidthAuto = True
        Me.cboFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFilter.Location = New System.Drawing.Point(48, 36)
        Me.cboFilter.Name = "cboFilter"
        Me.cboFilter.Size = New System.Drawing.Size(216, 21)
        Me.cboFilter.TabIndex = 5
        Me.cboFilter.Value = Nothing
        Me.cboFilter.ValueMember = "Key"
        '
        'chk9Holes
        '
        Me.chk9Holes.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk9Holes.Location = New System.Drawing.Point(432, 8)
        Me.chk9Holes.Name = "chk9Holes"
        Me.chk9Holes.Size = New System.Drawing.Size(68, 16)
        Me.chk9Holes.TabIndex = 2
        Me.chk9Holes.Text = "9 Holes:"
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(4, 4)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(300, 28)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "Please select the substitute from the list below and provide a H.I. or C.H.  for " & _
            "this substitute player on the right."
        '
        'txtHI
        '
        Me.txtHI.AllowSelectAll = True
        Me.txtHI.Location = New System.Drawing.Point(392, 8)
        Me.txtHI.Name = "txtHI"
        Me.txtHI.Size = New System.Drawing.Size(32, 20)
        Me.txtHI.TabIndex = 1
        Me.txtHI.Text = "NH"
        '
        'lbHI
        '
        Me.lbHI.Location = New System.Drawing.Point(304, 8)
        Me.lbHI.Name = "lbHI"
        Me.lbHI.Size = New System.Drawing.Size(88, 20)
        Me.lbHI.TabIndex = 0
        Me.lbHI.Text = "Handicap Index:"
        Me.lbHI.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'grdPlayer
        '
        Me.grdPlayer.BackColor = System.Drawing.SystemColors.Window
        Me.grdPlayer.ColumnInfo = "10,1,0,0,0,75,Columns:"
        Me.grdPlayer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdPlayer.Location = New System.Drawing.Point(0, 60)
        Me.grdPlayer.Name = "grdPlayer"
        Me.grdPlayer.Size = New System.Drawing.Size(504, 310)
        Me.grdPlayer.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & _
                "" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:High" & _
                "light;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWo" & _
                "rkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtot" & _
                "al0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subt" & _
                "otal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subt" & _
                "otal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9))
        Me.grdPlayer.TabIndex = 1
        '
        'chkCHOverride
        '
        Me.chkCHOverride.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCHOverride.Location = New System.Drawing.Point(376, 32)
        Me.chkCHOverride.Name = "chkCHOverride"
        Me.chkCHOverride.Size = New System.Drawing.Size(124, 16)
        Me.chkCHOverride.TabIndex = 3
        Me.chkCHOverride.Text = "Enter C.H. Directly:"
        Me.chkCHOverride.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmPlayerSelect
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(504, 406)
        Me.ControlBox = False
        Me.Controls.Add(Me.grdPlayer)
        Me.Controls.Add(Me.pnlHI)
        Me.Name = "frmPlayerSelect"
        Me.Text = "Select Player from Master Player List"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlHI, 0)
        Me.Controls.SetChildIndex(Me.grdPlayer, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlHI.ResumeLayout(False)
        CType(Me.grdPlayer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
