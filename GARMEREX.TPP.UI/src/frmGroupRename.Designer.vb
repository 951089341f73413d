Option Explicit On
Option Strict On

Imports C1.Win.C1FlexGrid

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGroupRename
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
    Friend WithEvents grdRename As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents cmdApply As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grdRename = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdApply = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        CType(Me.grdRename, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmdApply})
        Me.pnlButtons.Size = New System.Drawing.Size(492, 36)
        Me.pnlButtons.Visible = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(144, 4)
        Me.cmdOK.Visible = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(217, 4)
        Me.cmdCancel.Visible = True
        '
        'grdRename
        '
        Me.grdRename.BackColor = System.Drawing.SystemColors.Window
        Me.grdRename.ColumnInfo = "10,1,0,0,0,75,Columns:"
        Me.grdRename.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdRename.Name = "grdRename"
        Me.grdRename.Size = New System.Drawing.Size(492, 230)
        Me.grdRename.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Bo" & _
                "th;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & _
                Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDark" & _
                "Dark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & _
                Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & _
                Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & _
                Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "")
        Me.grdRename.TabIndex = 0
        '
        'cmdApply
        '
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdApply.Location = New System.Drawing.Point(290, 4)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(65, 25)
        Me.cmdApply.TabIndex = 2
        Me.cmdApply.Text = "Apply"
        '
        'frmGroupRename
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(492, 266)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grdRename, Me.pnlButtons})
        Me.Name = "frmGroupRename"
        Me.Text = "Rename Team Groups"
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.grdRename, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
