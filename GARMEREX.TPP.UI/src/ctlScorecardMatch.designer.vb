Partial Class ctlScorecardMatch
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

    Friend WithEvents grdCard As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents mnuRightClick As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuRCPlayerA As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCPlayerB As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCReset As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCCancel As System.Windows.Forms.MenuItem
    
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grdCard = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.mnuRightClick = New System.Windows.Forms.ContextMenu
        Me.mnuRCPlayerA = New System.Windows.Forms.MenuItem
        Me.mnuRCPlayerB = New System.Windows.Forms.MenuItem
        Me.mnuRCSep1 = New System.Windows.Forms.MenuItem
        Me.mnuRCReset = New System.Windows.Forms.MenuItem
        Me.mnuRCSep2 = New System.Windows.Forms.MenuItem
        Me.mnuRCCancel = New System.Windows.Forms.MenuItem
        CType(Me.grdCard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdCard
        '
        Me.grdCard.BackColor = System.Drawing.SystemColors.Control
        Me.grdCard.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdCard.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.grdCard.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.grdCard.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveDown
        Me.grdCard.Location = New System.Drawing.Point(0, 0)
        Me.grdCard.Name = "grdCard"
        Me.grdCard.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.grdCard.Size = New System.Drawing.Size(564, 232)
        Me.grdCard.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Normal{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Bo" & _
                "th;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:High" & _
                "lightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;" & _
                "Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subt" & _
                "otal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:W" & _
                "hite;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;Fo" & _
                "reColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Editable{BackColor:Window;ForeColor:W" & _
                "indowText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Score{Font:Microsoft Sans Serif, 6pt;}" & Global.Microsoft.VisualBasic.ChrW(9))
        Me.grdCard.TabIndex = 0
        '
        'mnuRightClick
        '
        Me.mnuRightClick.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRCPlayerA, Me.mnuRCPlayerB, Me.mnuRCSep1, Me.mnuRCReset, Me.mnuRCSep2, Me.mnuRCCancel})
        '
        'mnuRCPlayerA
        '
        Me.mnuRCPlayerA.Index = 0
        Me.mnuRCPlayerA.Text = "Player A Add"
        '
        'mnuRCPlayerB
        '
        Me.mnuRCPlayerB.Index = 1
        Me.mnuRCPlayerB.Text = "Player B Add"
        '
        'mnuRCSep1
        '
        Me.mnuRCSep1.Index = 2
        Me.mnuRCSep1.Text = "-"
        '
        'mnuRCReset
        '
        Me.mnuRCReset.Index = 3
        Me.mnuRCReset.Text = "Reset"
        '
        'mnuRCSep2
        '
        Me.mnuRCSep2.Index = 4
        Me.mnuRCSep2.Text = "-"
        '
        'mnuRCCancel
        '
        Me.mnuRCCancel.Index = 5
        Me.mnuRCCancel.Text = "Cancel"
        '
        'ctlScorecardMatch
        '
        Me.Controls.Add(Me.grdCard)
        Me.Name = "ctlScorecardMatch"
        Me.Size = New System.Drawing.Size(564, 232)
        CType(Me.grdCard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
