Partial Class frmFavoritesCreate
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmFavoritesCreate))
        Me.lblRGLabel = New System.Windows.Forms.Label
        Me.lblRG = New System.Windows.Forms.Label
        Me.lblReport = New System.Windows.Forms.Label
        Me.lblReportLabel = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.txtName = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblCreateIn = New System.Windows.Forms.Label
        Me.tvGroup = New System.Windows.Forms.TreeView
        Me.imgReportMenu = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdFolder = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdFolder)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 294)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(426, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdFolder, 0)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(189, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 1
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(262, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        '
        'lblRGLabel
        '
        Me.lblRGLabel.Location = New System.Drawing.Point(4, 4)
        Me.lblRGLabel.Name = "lblRGLabel"
        Me.lblRGLabel.Size = New System.Drawing.Size(80, 20)
        Me.lblRGLabel.TabIndex = 0
        Me.lblRGLabel.Text = "Report Group:"
        Me.lblRGLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRG
        '
        Me.lblRG.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRG.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRG.Location = New System.Drawing.Point(84, 4)
        Me.lblRG.Name = "lblRG"
        Me.lblRG.Size = New System.Drawing.Size(340, 20)
        Me.lblRG.TabIndex = 1
        '
        'lblReport
        '
        Me.lblReport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblReport.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblReport.Location = New System.Drawing.Point(84, 28)
        Me.lblReport.Name = "lblReport"
        Me.lblReport.Size = New System.Drawing.Size(340, 20)
        Me.lblReport.TabIndex = 3
        '
        'lblReportLabel
        '
        Me.lblReportLabel.Location = New System.Drawing.Point(4, 28)
        Me.lblReportLabel.Name = "lblReportLabel"
        Me.lblReportLabel.Size = New System.Drawing.Size(80, 20)
        Me.lblReportLabel.TabIndex = 2
        Me.lblReportLabel.Text = "Report:"
        Me.lblReportLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(4, 52)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(80, 20)
        Me.lblName.TabIndex = 4
        Me.lblName.Text = "Name:"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(84, 52)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(340, 20)
        Me.txtName.TabIndex = 5
        Me.txtName.Text = ""
        '
        'lblCreateIn
        '
        Me.lblCreateIn.Location = New System.Drawing.Point(4, 76)
        Me.lblCreateIn.Name = "lblCreateIn"
        Me.lblCreateIn.Size = New System.Drawing.Size(80, 20)
        Me.lblCreateIn.TabIndex = 6
        Me.lblCreateIn.Text = "Create In:"
        Me.lblCreateIn.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tvGroup
        '
        Me.tvGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvGroup.HideSelection = False
        Me.tvGroup.ImageList = Me.imgReportMenu
        Me.tvGroup.Location = New System.Drawing.Point(84, 76)
        Me.tvGroup.Name = "tvGroup"
        Me.tvGroup.Size = New System.Drawing.Size(340, 216)
        Me.tvGroup.TabIndex = 7
        '
        'imgReportMenu
        '
        Me.imgReportMenu.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgReportMenu.ImageStream = CType(resources.GetObject("imgReportMenu.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgReportMenu.TransparentColor = System.Drawing.Color.Transparent
        '
        'cmdFolder
        '
        Me.cmdFolder.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdFolder.Location = New System.Drawing.Point(105, 4)
        Me.cmdFolder.Name = "cmdFolder"
        Me.cmdFolder.Size = New System.Drawing.Size(76, 25)
        Me.cmdFolder.TabIndex = 0
        Me.cmdFolder.Text = "New Folder"
        '
        'frmFavoritesCreate
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(426, 330)
        Me.ControlBox = False
        Me.Controls.Add(Me.tvGroup)
        Me.Controls.Add(Me.lblCreateIn)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblReport)
        Me.Controls.Add(Me.lblReportLabel)
        Me.Controls.Add(Me.lblRG)
        Me.Controls.Add(Me.lblRGLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFavoritesCreate"
        Me.Text = "Create Favorite"
        Me.Controls.SetChildIndex(Me.lblRGLabel, 0)
        Me.Controls.SetChildIndex(Me.lblRG, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblReportLabel, 0)
        Me.Controls.SetChildIndex(Me.lblReport, 0)
        Me.Controls.SetChildIndex(Me.lblName, 0)
        Me.Controls.SetChildIndex(Me.txtName, 0)
        Me.Controls.SetChildIndex(Me.lblCreateIn, 0)
        Me.Controls.SetChildIndex(Me.tvGroup, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblRGLabel As System.Windows.Forms.Label
    Friend WithEvents lblRG As System.Windows.Forms.Label
    Friend WithEvents lblReport As System.Windows.Forms.Label
    Friend WithEvents lblReportLabel As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblCreateIn As System.Windows.Forms.Label
    Friend WithEvents tvGroup As System.Windows.Forms.TreeView
    Friend WithEvents imgReportMenu As System.Windows.Forms.ImageList
    Friend WithEvents cmdFolder As System.Windows.Forms.Button
End Class
