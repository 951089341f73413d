Partial Class frmReportMenuBase
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Protected Friend WithEvents pnlTree As System.Windows.Forms.Panel
    Protected Friend WithEvents tvGroup As System.Windows.Forms.TreeView
    Protected Friend WithEvents pnlList As System.Windows.Forms.Panel
    Protected Friend WithEvents splTree As System.Windows.Forms.Splitter
    Protected Friend WithEvents grdReport As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents ttListview As System.Windows.Forms.ToolTip
    Protected Friend WithEvents imgReportMenu As System.Windows.Forms.ImageList
    Friend WithEvents mnuRC As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuRCRun As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCSepReadOnly As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCReadOnly As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCDesign As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCFavAdd As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCSep3 As System.Windows.Forms.MenuItem
    Friend WithEvents splPreview As System.Windows.Forms.Splitter
    Friend WithEvents pnlPreview As System.Windows.Forms.Panel
    Friend WithEvents picPreview As System.Windows.Forms.PictureBox
    Friend WithEvents pnlDetail As System.Windows.Forms.Panel
    Friend WithEvents lblDetail1Label As System.Windows.Forms.Label
    Friend WithEvents lblDetail1 As System.Windows.Forms.Label
    Friend WithEvents lblDetail2 As System.Windows.Forms.Label
    Friend WithEvents lblDetail2Label As System.Windows.Forms.Label
    Friend WithEvents mnuRCPreview As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmReportMenuBase))
        Me.pnlTree = New System.Windows.Forms.Panel()
        Me.tvGroup = New System.Windows.Forms.TreeView()
        Me.imgReportMenu = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlList = New System.Windows.Forms.Panel()
        Me.pnlPreview = New System.Windows.Forms.Panel()
        Me.picPreview = New System.Windows.Forms.PictureBox()
        Me.pnlDetail = New System.Windows.Forms.Panel()
        Me.lblDetail2 = New System.Windows.Forms.Label()
        Me.lblDetail2Label = New System.Windows.Forms.Label()
        Me.lblDetail1 = New System.Windows.Forms.Label()
        Me.lblDetail1Label = New System.Windows.Forms.Label()
        Me.splPreview = New System.Windows.Forms.Splitter()
        Me.grdReport = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.splTree = New System.Windows.Forms.Splitter()
        Me.ttListview = New System.Windows.Forms.ToolTip(Me.components)
        Me.mnuRC = New System.Windows.Forms.ContextMenu()
        Me.mnuRCRun = New System.Windows.Forms.MenuItem()
        Me.mnuRCSepReadOnly = New System.Windows.Forms.MenuItem()
        Me.mnuRCReadOnly = New System.Windows.Forms.MenuItem()
        Me.mnuRCSep1 = New System.Windows.Forms.MenuItem()
        Me.mnuRCDesign = New System.Windows.Forms.MenuItem()
        Me.mnuRCCopy = New System.Windows.Forms.MenuItem()
        Me.mnuRCEdit = New System.Windows.Forms.MenuItem()
        Me.mnuRCDelete = New System.Windows.Forms.MenuItem()
        Me.mnuRCSep2 = New System.Windows.Forms.MenuItem()
        Me.mnuRCFavAdd = New System.Windows.Forms.MenuItem()
        Me.mnuRCSep3 = New System.Windows.Forms.MenuItem()
        Me.mnuRCPreview = New System.Windows.Forms.MenuItem()
        Me.pnlButtons.SuspendLayout()
        Me.pnlTree.SuspendLayout()
        Me.pnlList.SuspendLayout()
        Me.pnlPreview.SuspendLayout()
        Me.pnlDetail.SuspendLayout()
        CType(Me.grdReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 366)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(748, 36)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(309, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = "Run"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(382, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "Exit"
        '
        'pnlTree
        '
        Me.pnlTree.Controls.Add(Me.tvGroup)
        Me.pnlTree.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlTree.Location = New System.Drawing.Point(0, 0)
        Me.pnlTree.Name = "pnlTree"
        Me.pnlTree.Size = New System.Drawing.Size(248, 366)
        Me.pnlTree.TabIndex = 0
        '
        'tvGroup
        '
        Me.tvGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvGroup.HideSelection = False
        Me.tvGroup.ImageList = Me.imgReportMenu
        Me.tvGroup.Location = New System.Drawing.Point(0, 0)
        Me.tvGroup.Name = "tvGroup"
        Me.tvGroup.Scrollable = False
        Me.tvGroup.Size = New System.Drawing.Size(248, 366)
        Me.tvGroup.TabIndex = 0
        '
        'imgReportMenu
        '
        Me.imgReportMenu.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgReportMenu.ImageStream = CType(resources.GetObject("imgReportMenu.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgReportMenu.TransparentColor = System.Drawing.Color.Transparent
        '
        'pnlList
        '
        Me.pnlList.Controls.Add(Me.pnlPreview)
        Me.pnlList.Controls.Add(Me.splPreview)
        Me.pnlList.Controls.Add(Me.grdReport)
        Me.pnlList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlList.Location = New System.Drawing.Point(248, 0)
        Me.pnlList.Name = "pnlList"
        Me.pnlList.Size = New System.Drawing.Size(500, 366)
        Me.pnlList.TabIndex = 1
        '
        'pnlPreview
        '
        Me.pnlPreview.Controls.Add(Me.picPreview)
        Me.pnlPreview.Controls.Add(Me.pnlDetail)
        Me.pnlPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPreview.Location = New System.Drawing.Point(283, 0)
        Me.pnlPreview.Name = "pnlPreview"
        Me.pnlPreview.Size = New System.Drawing.Size(217, 366)
        Me.pnlPreview.TabIndex = 2
        '
        'picPreview
        '
        Me.picPreview.BackColor = System.Drawing.Color.White
        Me.picPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picPreview.Location = New System.Drawing.Point(0, 0)
        Me.picPreview.Name = "picPreview"
        Me.picPreview.Size = New System.Drawing.Size(217, 290)
        Me.picPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picPreview.TabIndex = 0
        Me.picPreview.TabStop = False
        '
        'pnlDetail
        '
        Me.pnlDetail.Controls.Add(Me.lblDetail2)
        Me.pnlDetail.Controls.Add(Me.lblDetail2Label)
        Me.pnlDetail.Controls.Add(Me.lblDetail1)
        Me.pnlDetail.Controls.Add(Me.lblDetail1Label)
        Me.pnlDetail.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlDetail.Location = New System.Drawing.Point(0, 290)
        Me.pnlDetail.Name = "pnlDetail"
        Me.pnlDetail.Size = New System.Drawing.Size(217, 76)
        Me.pnlDetail.TabIndex = 1
        '
        'lblDetail2
        '
        Me.lblDetail2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDetail2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDetail2.Location = New System.Drawing.Point(56, 40)
        Me.lblDetail2.Name = "lblDetail2"
        Me.lblDetail2.Size = New System.Drawing.Size(156, 32)
        Me.lblDetail2.TabIndex = 3
        '
        'lblDetail2Label
        '
        Me.lblDetail2Label.Location = New System.Drawing.Point(0, 40)
        Me.lblDetail2Label.Name = "lblDetail2Label"
        Me.lblDetail2Label.Size = New System.Drawing.Size(56, 20)
        Me.lblDetail2Label.TabIndex = 2
        Me.lblDetail2Label.Text = "Modified:"
        Me.lblDetail2Label.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDetail1
        '
        Me.lblDetail1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDetail1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDetail1.Location = New System.Drawing.Point(56, 4)
        Me.lblDetail1.Name = "lblDetail1"
        Me.lblDetail1.Size = New System.Drawing.Size(156, 32)
        Me.lblDetail1.TabIndex = 1
        '
        'lblDetail1Label
        '
        Me.lblDetail1Label.Location = New System.Drawing.Point(0, 4)
        Me.lblDetail1Label.Name = "lblDetail1Label"
        Me.lblDetail1Label.Size = New System.Drawing.Size(56, 20)
        Me.lblDetail1Label.TabIndex = 0
        Me.lblDetail1Label.Text = "Last Run:"
        Me.lblDetail1Label.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'splPreview
        '
        Me.splPreview.Location = New System.Drawing.Point(280, 0)
        Me.splPreview.MinExtra = 216
        Me.splPreview.MinSize = 240
        Me.splPreview.Name = "splPreview"
        Me.splPreview.Size = New System.Drawing.Size(3, 366)
        Me.splPreview.TabIndex = 1
        Me.splPreview.TabStop = False
        '
        'grdReport
        '
        Me.grdReport.BackColor = System.Drawing.SystemColors.Window
        Me.grdReport.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdReport.Dock = System.Windows.Forms.DockStyle.Left
        Me.grdReport.Location = New System.Drawing.Point(0, 0)
        Me.grdReport.Name = "grdReport"
        Me.grdReport.Size = New System.Drawing.Size(280, 366)
        Me.grdReport.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Normal{Font:Microsoft Sans Serif, 8.25pt;}" & Microsoft.VisualBasic.ChrW(9) & "Fixed{BackColor:C" & _
                "ontrol;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & Microsoft.VisualBasic.ChrW(9) & "High" & _
                "light{BackColor:Highlight;ForeColor:HighlightText;}" & Microsoft.VisualBasic.ChrW(9) & "Search{BackColo" & _
                "r:Highlight;ForeColor:HighlightText;}" & Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat" & _
                ",1,ControlDarkDark,Both;}" & Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDa" & _
                "rkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:C" & _
                "ontrolDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;F" & _
                "oreColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlD" & _
                "arkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9))
        Me.grdReport.TabIndex = 2
        '
        'splTree
        '
        Me.splTree.Location = New System.Drawing.Point(248, 0)
        Me.splTree.MinExtra = 460
        Me.splTree.Name = "splTree"
        Me.splTree.Size = New System.Drawing.Size(2, 366)
        Me.splTree.TabIndex = 0
        Me.splTree.TabStop = False
        '
        'mnuRC
        '
        Me.mnuRC.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRCRun, Me.mnuRCSepReadOnly, Me.mnuRCReadOnly, Me.mnuRCSep1, Me.mnuRCDesign, Me.mnuRCCopy, Me.mnuRCEdit, Me.mnuRCDelete, Me.mnuRCSep2, Me.mnuRCFavAdd, Me.mnuRCSep3, Me.mnuRCPreview})
        '
        'mnuRCRun
        '
        Me.mnuRCRun.Index = 0
        Me.mnuRCRun.Text = "Run Selected Report"
        '
        'mnuRCSepReadOnly
        '
        Me.mnuRCSepReadOnly.Index = 1
        Me.mnuRCSepReadOnly.Text = "-"
        Me.mnuRCSepReadOnly.Visible = False
        '
        'mnuRCReadOnly
        '
        Me.mnuRCReadOnly.Index = 2
        Me.mnuRCReadOnly.Text = "Toggle Read Only"
        Me.mnuRCReadOnly.Visible = False
        '
        'mnuRCSep1
        '
        Me.mnuRCSep1.Index = 3
        Me.mnuRCSep1.Text = "-"
        '
        'mnuRCDesign
        '
        Me.mnuRCDesign.Index = 4
        Me.mnuRCDesign.Text = "Design Report"
        '
        'mnuRCCopy
        '
        Me.mnuRCCopy.Index = 5
        Me.mnuRCCopy.Text = "Copy Report"
        '
        'mnuRCEdit
        '
        Me.mnuRCEdit.Index = 6
        Me.mnuRCEdit.Text = "Edit Report"
        '
        'mnuRCDelete
        '
        Me.mnuRCDelete.Index = 7
        Me.mnuRCDelete.Text = "Delete Report"
        '
        'mnuRCSep2
        '
        Me.mnuRCSep2.Index = 8
        Me.mnuRCSep2.Text = "-"
        '
        'mnuRCFavAdd
        '
        Me.mnuRCFavAdd.Index = 9
        Me.mnuRCFavAdd.Text = "Add to Favorites"
        '
        'mnuRCSep3
        '
        Me.mnuRCSep3.Index = 10
        Me.mnuRCSep3.Text = "-"
        '
        'mnuRCPreview
        '
        Me.mnuRCPreview.Index = 11
        Me.mnuRCPreview.Text = "Hide Preview Window"
        '
        'frmReportMenuBase
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(748, 402)
        Me.Controls.Add(Me.splTree)
        Me.Controls.Add(Me.pnlList)
        Me.Controls.Add(Me.pnlTree)
        Me.MinimumSize = New System.Drawing.Size(756, 436)
        Me.Name = "frmReportMenuBase"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Menu"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlTree, 0)
        Me.Controls.SetChildIndex(Me.pnlList, 0)
        Me.Controls.SetChildIndex(Me.splTree, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlTree.ResumeLayout(False)
        Me.pnlList.ResumeLayout(False)
        Me.pnlPreview.ResumeLayout(False)
        Me.pnlDetail.ResumeLayout(False)
        CType(Me.grdReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
