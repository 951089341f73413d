Partial Class frmFavoritesManage
  Inherits Utilities.frmTemplateButtonsOnBottom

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
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmFavoritesManage))
    Me.imgReportMenu = New System.Windows.Forms.ImageList(Me.components)
    Me.tvGroup = New System.Windows.Forms.TreeView()
    Me.cmdRename = New System.Windows.Forms.Button()
    Me.cmdDelete = New System.Windows.Forms.Button()
    Me.cmdMove = New System.Windows.Forms.Button()
    Me.pnlButtons.SuspendLayout()
    Me.SuspendLayout()
    '
    'pnlButtons
    '
    Me.pnlButtons.Controls.Add(Me.cmdMove)
    Me.pnlButtons.Controls.Add(Me.cmdDelete)
    Me.pnlButtons.Controls.Add(Me.cmdRename)
    Me.pnlButtons.DockPadding.Top = 4
    Me.pnlButtons.Location = New System.Drawing.Point(0, 326)
    Me.pnlButtons.Name = "pnlButtons"
    Me.pnlButtons.Size = New System.Drawing.Size(410, 36)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdRename, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdDelete, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdMove, 0)
    '
    'cmdOK
    '
    Me.cmdOK.Location = New System.Drawing.Point(12, 4)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.Size = New System.Drawing.Size(74, 25)
    Me.cmdOK.Text = "New Folder"
    '
    'cmdCancel
    '
    Me.cmdCancel.Location = New System.Drawing.Point(339, 4)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.TabIndex = 4
    Me.cmdCancel.Text = "Close"
    '
    'imgReportMenu
    '
    Me.imgReportMenu.ImageSize = New System.Drawing.Size(16, 16)
    Me.imgReportMenu.ImageStream = CType(resources.GetObject("imgReportMenu.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.imgReportMenu.TransparentColor = System.Drawing.Color.Transparent
    '
    'tvGroup
    '
    Me.tvGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
    Me.tvGroup.HideSelection = False
    Me.tvGroup.ImageList = Me.imgReportMenu
    Me.tvGroup.Location = New System.Drawing.Point(4, 4)
    Me.tvGroup.Name = "tvGroup"
    Me.tvGroup.Size = New System.Drawing.Size(402, 320)
    Me.tvGroup.TabIndex = 0
    '
    'cmdRename
    '
    Me.cmdRename.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.cmdRename.Location = New System.Drawing.Point(193, 4)
    Me.cmdRename.Name = "cmdRename"
    Me.cmdRename.Size = New System.Drawing.Size(65, 25)
    Me.cmdRename.TabIndex = 2
    Me.cmdRename.Text = "Rename"
    '
    'cmdDelete
    '
    Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.cmdDelete.Location = New System.Drawing.Point(266, 4)
    Me.cmdDelete.Name = "cmdDelete"
    Me.cmdDelete.Size = New System.Drawing.Size(65, 25)
    Me.cmdDelete.TabIndex = 3
    Me.cmdDelete.Text = "Delete"
    '
    'cmdMove
    '
    Me.cmdMove.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.cmdMove.Location = New System.Drawing.Point(94, 4)
    Me.cmdMove.Name = "cmdMove"
    Me.cmdMove.Size = New System.Drawing.Size(91, 25)
    Me.cmdMove.TabIndex = 1
    Me.cmdMove.Text = "Move To Folder"
    '
    'frmFavoritesManage
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(410, 362)
    Me.ControlBox = False
    Me.Controls.Add(Me.tvGroup)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Name = "frmFavoritesManage"
    Me.Text = "Manage Favorites"
    Me.Controls.SetChildIndex(Me.tvGroup, 0)
    Me.Controls.SetChildIndex(Me.pnlButtons, 0)
    Me.pnlButtons.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

  Friend WithEvents imgReportMenu As System.Windows.Forms.ImageList
  Friend WithEvents tvGroup As System.Windows.Forms.TreeView
  Friend WithEvents cmdRename As System.Windows.Forms.Button
  Friend WithEvents cmdDelete As System.Windows.Forms.Button
  Friend WithEvents cmdMove As System.Windows.Forms.Button

End Class
