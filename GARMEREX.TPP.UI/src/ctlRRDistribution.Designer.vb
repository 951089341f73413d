Partial Class ctlRRDistribution
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents grdDistribution As C1.Win.C1FlexGrid.C1FlexGrid

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuRC As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuRCUp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCDown As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCSpecific As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCSep As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCCancel As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grdDistribution = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.mnuRC = New System.Windows.Forms.ContextMenu()
        Me.mnuRCUp = New System.Windows.Forms.MenuItem()
        Me.mnuRCDown = New System.Windows.Forms.MenuItem()
        Me.mnuRCSpecific = New System.Windows.Forms.MenuItem()
        Me.mnuRCSep = New System.Windows.Forms.MenuItem()
        Me.mnuRCCancel = New System.Windows.Forms.MenuItem()
        CType(Me.grdDistribution, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdDistribution
        '
        Me.grdDistribution.BackColor = System.Drawing.SystemColors.Window
        Me.grdDistribution.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdDistribution.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdDistribution.Location = New System.Drawing.Point(0, 0)
        Me.grdDistribution.Name = "grdDistribution"
        Me.grdDistribution.Size = New System.Drawing.Size(432, 200)
        Me.grdDistribution.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & vbTab & _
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
        Me.grdDistribution.TabIndex = 2
        '
        'mnuRC
        '
        Me.mnuRC.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRCUp, Me.mnuRCDown, Me.mnuRCSpecific, Me.mnuRCSep, Me.mnuRCCancel})
        '
        'mnuRCUp
        '
        Me.mnuRCUp.Index = 0
        Me.mnuRCUp.Text = "Move Up"
        '
        'mnuRCDown
        '
        Me.mnuRCDown.Index = 1
        Me.mnuRCDown.Text = "Move Down"
        '
        'mnuRCSpecific
        '
        Me.mnuRCSpecific.Index = 2
        Me.mnuRCSpecific.Text = "Move Specific"
        '
        'mnuRCSep
        '
        Me.mnuRCSep.Index = 3
        Me.mnuRCSep.Text = "-"
        '
        'mnuRCCancel
        '
        Me.mnuRCCancel.Index = 4
        Me.mnuRCCancel.Text = "Cancel"
        '
        'ctlRRDistribution
        '
        Me.Controls.Add(Me.grdDistribution)
        Me.Name = "ctlRRDistribution"
        Me.Size = New System.Drawing.Size(432, 200)
        CType(Me.grdDistribution, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
