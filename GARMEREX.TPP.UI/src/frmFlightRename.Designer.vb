Partial Class frmFlightRename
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.cboFlightGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.lblFlightGroup = New System.Windows.Forms.Label()
        Me.grdRename = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.pnlButtons.SuspendLayout
        Me.pnlTop.SuspendLayout
        CType(Me.grdRename,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmdApply})
        Me.pnlButtons.Location = New System.Drawing.Point(0, 366)
        Me.pnlButtons.Size = New System.Drawing.Size(696, 36)
        Me.pnlButtons.Visible = true
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(246, 4)
        Me.cmdOK.Visible = true
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(319, 4)
        Me.cmdCancel.Visible = true
        '
        'pnlTop
        '
        Me.pnlTop.Controls.AddRange(New System.Windows.Forms.Control() {Me.cboFlightGroup, Me.lblFlightGroup})
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(696, 28)
        Me.pnlTop.TabIndex = 0
        '
        'cboFlightGroup
        '
        Me.cboFlightGroup.AutoComplete = false
        Me.cboFlightGroup.DisplayMember = "Text"
        Me.cboFlightGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlightGroup.Location = New System.Drawing.Point(80, 4)
        Me.cboFlightGroup.Name = "cboFlightGroup"
        Me.cboFlightGroup.Size = New System.Drawing.Size(260, 21)
        Me.cboFlightGroup.TabIndex = 1
        Me.cboFlightGroup.Value = Nothing
        Me.cboFlightGroup.ValueMember = "Key"
        '
        'lblFlightGroup
        '
        Me.lblFlightGroup.Location = New System.Drawing.Point(4, 4)
        Me.lblFlightGroup.Name = "lblFlightGroup"
        Me.lblFlightGroup.Size = New System.Drawing.Size(76, 20)
        Me.lblFlightGroup.TabIndex = 0
        Me.lblFlightGroup.Text = "Flight Group:"
        Me.lblFlightGroup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grdRename
        '
        Me.grdRename.BackColor = System.Drawing.SystemColors.Window
        Me.grdRename.ColumnInfo = "10,1,0,0,0,75,Columns:"
        Me.grdRename.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdRename.Location = New System.Drawing.Point(0, 28)
        Me.grdRename.Name = "grdRename"
        Me.grdRename.Size = New System.Drawing.Size(696, 338)
        Me.grdRename.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}"& _ 
        vbTab &"Highlight{BackColor:Highlight;ForeColor:HighlightText;}"& _ 
        vbTab &"Search{BackColor:Highlight;ForeColor:HighlightText;}"& _ 
        vbTab &"Frozen{BackColor:Beige;}"& _ 
        vbTab &"EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}"& _ 
        vbTab &"GrandTotal{BackColor:Black;ForeColor:White;}"& _ 
        vbTab &"Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}"& _ 
        vbTab &"Subtotal1{BackColor:ControlDarkDark;ForeColor:"& _ 
        "White;}"& _ 
        vbTab &"Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}"& _ 
        vbTab &"Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}"& _ 
        vbTab &"Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}"& _ 
        vbTab &"Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}"& _ 
        vbTab)
        Me.grdRename.TabIndex = 1
        '
        'cmdApply
        '
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdApply.Location = New System.Drawing.Point(392, 4)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(65, 25)
        Me.cmdApply.TabIndex = 2
        Me.cmdApply.Text = "Apply"
        '
        'frmFlightRename
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(696, 402)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grdRename, Me.pnlButtons, Me.pnlTop})
        Me.MinimumSize = New System.Drawing.Size(704, 436)
        Me.Name = "frmFlightRename"
        Me.Text = "Rename Flights"
        Me.pnlButtons.ResumeLayout(false)
        Me.pnlTop.ResumeLayout(false)
        CType(Me.grdRename,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents lblFlightGroup As System.Windows.Forms.Label
    Friend WithEvents grdRename As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents cboFlightGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Public WithEvents cmdApply As System.Windows.Forms.Button


End Class
