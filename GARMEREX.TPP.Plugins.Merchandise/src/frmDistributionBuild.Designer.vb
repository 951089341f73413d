Partial Class frmDistributionBuild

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
   Friend WithEvents pnlTop As System.Windows.Forms.Panel
   Friend WithEvents grdDist As C1.Win.C1FlexGrid.C1FlexGrid
   Friend WithEvents splDist As System.Windows.Forms.Splitter
   Friend WithEvents pnlRight As System.Windows.Forms.Panel
   Friend WithEvents mdDist As ctlMerchandiseDistribution
   Public WithEvents cmdAdd As System.Windows.Forms.Button
   Public WithEvents cmdDelete As System.Windows.Forms.Button
   Public WithEvents cmdUndo As System.Windows.Forms.Button
   <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.pnlTop = New System.Windows.Forms.Panel()
    Me.pnlRight = New System.Windows.Forms.Panel()
    Me.mdDist = New GARMEREX.TPP.Plugins.Merchandise.ctlMerchandiseDistribution()
    Me.splDist = New System.Windows.Forms.Splitter()
    Me.grdDist = New C1.Win.C1FlexGrid.C1FlexGrid()
    Me.cmdAdd = New System.Windows.Forms.Button()
    Me.cmdDelete = New System.Windows.Forms.Button()
    Me.cmdUndo = New System.Windows.Forms.Button()
    Me.pnlButtons.SuspendLayout()
    Me.pnlTop.SuspendLayout()
    Me.pnlRight.SuspendLayout()
    CType(Me.grdDist, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'cmdCancel
    '
    Me.cmdCancel.Location = New System.Drawing.Point(439, 4)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.TabIndex = 4
    Me.cmdCancel.Text = "Close"
    '
    'pnlButtons
    '
    Me.pnlButtons.Controls.Add(Me.cmdAdd)
    Me.pnlButtons.Controls.Add(Me.cmdDelete)
    Me.pnlButtons.Controls.Add(Me.cmdUndo)
    Me.pnlButtons.DockPadding.Top = 4
    Me.pnlButtons.Location = New System.Drawing.Point(0, 352)
    Me.pnlButtons.Name = "pnlButtons"
    Me.pnlButtons.Size = New System.Drawing.Size(644, 36)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdUndo, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdDelete, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdAdd, 0)
    '
    'cmdOK
    '
    Me.cmdOK.Location = New System.Drawing.Point(366, 4)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.TabIndex = 3
    Me.cmdOK.Text = "Save"
    '
    'pnlTop
    '
    Me.pnlTop.Controls.Add(Me.pnlRight)
    Me.pnlTop.Controls.Add(Me.splDist)
    Me.pnlTop.Controls.Add(Me.grdDist)
    Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pnlTop.Location = New System.Drawing.Point(0, 0)
    Me.pnlTop.Name = "pnlTop"
    Me.pnlTop.Size = New System.Drawing.Size(644, 352)
    Me.pnlTop.TabIndex = 0
    '
    'pnlRight
    '
    Me.pnlRight.Controls.Add(Me.mdDist)
    Me.pnlRight.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pnlRight.DockPadding.Right = 4
    Me.pnlRight.DockPadding.Top = 4
    Me.pnlRight.Location = New System.Drawing.Point(304, 0)
    Me.pnlRight.Name = "pnlRight"
    Me.pnlRight.Size = New System.Drawing.Size(340, 352)
    Me.pnlRight.TabIndex = 1
    '
    'mdDist
    '
    Me.mdDist.Changes = False
    Me.mdDist.Dock = System.Windows.Forms.DockStyle.Fill
    Me.mdDist.Location = New System.Drawing.Point(0, 4)
    Me.mdDist.Name = "mdDist"
    Me.mdDist.Size = New System.Drawing.Size(336, 348)
    Me.mdDist.TabIndex = 0
    '
    'splDist
    '
    Me.splDist.Location = New System.Drawing.Point(300, 0)
    Me.splDist.MinExtra = 326
    Me.splDist.MinSize = 300
    Me.splDist.Name = "splDist"
    Me.splDist.Size = New System.Drawing.Size(4, 352)
    Me.splDist.TabIndex = 0
    Me.splDist.TabStop = False
    '
    'grdDist
    '
    Me.grdDist.BackColor = System.Drawing.SystemColors.Window
    Me.grdDist.ColumnInfo = "10,1,0,0,0,85,Columns:"
    Me.grdDist.Dock = System.Windows.Forms.DockStyle.Left
    Me.grdDist.Location = New System.Drawing.Point(0, 0)
    Me.grdDist.Name = "grdDist"
    Me.grdDist.Size = New System.Drawing.Size(300, 352)
    Me.grdDist.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & _
    "" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackCo" & _
    "lor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "E" & _
    "mptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:" & _
    "White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subto" & _
    "tal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & _
    "" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5" & _
    "{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "")
    Me.grdDist.TabIndex = 0
    '
    'cmdAdd
    '
    Me.cmdAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.cmdAdd.Location = New System.Drawing.Point(147, 4)
    Me.cmdAdd.Name = "cmdAdd"
    Me.cmdAdd.Size = New System.Drawing.Size(65, 25)
    Me.cmdAdd.TabIndex = 0
    Me.cmdAdd.Text = "Add"
    '
    'cmdDelete
    '
    Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.cmdDelete.Location = New System.Drawing.Point(220, 4)
    Me.cmdDelete.Name = "cmdDelete"
    Me.cmdDelete.Size = New System.Drawing.Size(65, 25)
    Me.cmdDelete.TabIndex = 1
    Me.cmdDelete.Text = "Delete"
    '
    'cmdUndo
    '
    Me.cmdUndo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.cmdUndo.Location = New System.Drawing.Point(293, 4)
    Me.cmdUndo.Name = "cmdUndo"
    Me.cmdUndo.Size = New System.Drawing.Size(65, 25)
    Me.cmdUndo.TabIndex = 2
    Me.cmdUndo.Text = "Undo"
    '
    'frmDistributionBuild
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(644, 388)
    Me.Controls.Add(Me.pnlTop)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.MinimumSize = New System.Drawing.Size(652, 422)
    Me.Name = "frmDistributionBuild"
    Me.Text = "Build Merchandise/Points Distributions"
    Me.Controls.SetChildIndex(Me.pnlButtons, 0)
    Me.Controls.SetChildIndex(Me.pnlTop, 0)
    Me.pnlButtons.ResumeLayout(False)
    Me.pnlTop.ResumeLayout(False)
    Me.pnlRight.ResumeLayout(False)
    CType(Me.grdDist, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub

End Class
