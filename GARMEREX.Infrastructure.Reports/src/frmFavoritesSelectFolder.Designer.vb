Partial Class frmFavoritesSelectFolder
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
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmFavoritesSelectFolder))
    Me.imgReportMenu = New System.Windows.Forms.ImageList(Me.components)
    Me.tvGroup = New System.Windows.Forms.TreeView()
    Me.SuspendLayout()
    '
    'pnlButtons
    '
    Me.pnlButtons.DockPadding.Top = 4
    Me.pnlButtons.Location = New System.Drawing.Point(0, 334)
    Me.pnlButtons.Name = "pnlButtons"
    Me.pnlButtons.Size = New System.Drawing.Size(304, 36)
    '
    'cmdOK
    '
    Me.cmdOK.Location = New System.Drawing.Point(86, 4)
    Me.cmdOK.Name = "cmdOK"
    '
    'cmdCancel
    '
    Me.cmdCancel.Location = New System.Drawing.Point(159, 4)
    Me.cmdCancel.Name = "cmdCancel"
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
    Me.tvGroup.Size = New System.Drawing.Size(296, 328)
    Me.tvGroup.TabIndex = 1002
    '
    'frmFavoritesSelectFolder
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(304, 370)
    Me.ControlBox = False
    Me.Controls.Add(Me.tvGroup)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Name = "frmFavoritesSelectFolder"
    Me.Text = "Select Destination Folder"
    Me.Controls.SetChildIndex(Me.tvGroup, 0)
    Me.Controls.SetChildIndex(Me.pnlButtons, 0)
    Me.ResumeLayout(False)

  End Sub

  Friend WithEvents imgReportMenu As System.Windows.Forms.ImageList
  Friend WithEvents tvGroup As System.Windows.Forms.TreeView

End Class
