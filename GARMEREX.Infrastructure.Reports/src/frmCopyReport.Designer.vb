Partial Class frmCopyReport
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
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCopyReport))
        Me.txtReport = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblReport = New System.Windows.Forms.Label
        Me.lblGroup = New System.Windows.Forms.Label
        Me.imgReportMenu = New System.Windows.Forms.ImageList(Me.components)
        Me.tvGroup = New System.Windows.Forms.TreeView
        Me.lblSourceReportLabel = New System.Windows.Forms.Label
        Me.lblSourceReport = New System.Windows.Forms.Label
        Me.lblSourceGroup = New System.Windows.Forms.Label
        Me.lblSourceGroupLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(115, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(188, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 368)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(362, 36)
        '
        'txtReport
        '
        Me.txtReport.AutoSize = False
        Me.txtReport.Location = New System.Drawing.Point(84, 344)
        Me.txtReport.Name = "txtReport"
        Me.txtReport.Size = New System.Drawing.Size(272, 21)
        Me.txtReport.TabIndex = 3
        Me.txtReport.Text = ""
        '
        'lblReport
        '
        Me.lblReport.Location = New System.Drawing.Point(4, 344)
        Me.lblReport.Name = "lblReport"
        Me.lblReport.Size = New System.Drawing.Size(80, 21)
        Me.lblReport.TabIndex = 2
        Me.lblReport.Text = "Report Name:"
        Me.lblReport.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblGroup
        '
        Me.lblGroup.Location = New System.Drawing.Point(4, 64)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(80, 21)
        Me.lblGroup.TabIndex = 0
        Me.lblGroup.Text = "Report Group:"
        Me.lblGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'imgReportMenu
        '
        Me.imgReportMenu.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgReportMenu.ImageStream = CType(resources.GetObject("imgReportMenu.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgReportMenu.TransparentColor = System.Drawing.Color.Transparent
        '
        'tvGroup
        '
        Me.tvGroup.ImageList = Me.imgReportMenu
        Me.tvGroup.Location = New System.Drawing.Point(84, 60)
        Me.tvGroup.Name = "tvGroup"
        Me.tvGroup.Size = New System.Drawing.Size(272, 280)
        Me.tvGroup.TabIndex = 1
        '
        'lblSourceReportLabel
        '
        Me.lblSourceReportLabel.Location = New System.Drawing.Point(4, 32)
        Me.lblSourceReportLabel.Name = "lblSourceReportLabel"
        Me.lblSourceReportLabel.Size = New System.Drawing.Size(80, 21)
        Me.lblSourceReportLabel.TabIndex = 5
        Me.lblSourceReportLabel.Text = "Source Report:"
        Me.lblSourceReportLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSourceReport
        '
        Me.lblSourceReport.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSourceReport.Location = New System.Drawing.Point(84, 32)
        Me.lblSourceReport.Name = "lblSourceReport"
        Me.lblSourceReport.Size = New System.Drawing.Size(268, 21)
        Me.lblSourceReport.TabIndex = 6
        '
        'lblSourceGroup
        '
        Me.lblSourceGroup.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSourceGroup.Location = New System.Drawing.Point(84, 4)
        Me.lblSourceGroup.Name = "lblSourceGroup"
        Me.lblSourceGroup.Size = New System.Drawing.Size(268, 21)
        Me.lblSourceGroup.TabIndex = 8
        '
        'lblSourceGroupLabel
        '
        Me.lblSourceGroupLabel.Location = New System.Drawing.Point(4, 4)
        Me.lblSourceGroupLabel.Name = "lblSourceGroupLabel"
        Me.lblSourceGroupLabel.Size = New System.Drawing.Size(80, 21)
        Me.lblSourceGroupLabel.TabIndex = 7
        Me.lblSourceGroupLabel.Text = "Source Group:"
        Me.lblSourceGroupLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmCopyReport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(362, 404)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblSourceGroup)
        Me.Controls.Add(Me.lblSourceGroupLabel)
        Me.Controls.Add(Me.lblSourceReport)
        Me.Controls.Add(Me.lblSourceReportLabel)
        Me.Controls.Add(Me.tvGroup)
        Me.Controls.Add(Me.lblGroup)
        Me.Controls.Add(Me.txtReport)
        Me.Controls.Add(Me.lblReport)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmCopyReport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Copy Report - Select Destination"
        Me.Controls.SetChildIndex(Me.lblReport, 0)
        Me.Controls.SetChildIndex(Me.txtReport, 0)
        Me.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.Controls.SetChildIndex(Me.tvGroup, 0)
        Me.Controls.SetChildIndex(Me.lblSourceReportLabel, 0)
        Me.Controls.SetChildIndex(Me.lblSourceReport, 0)
        Me.Controls.SetChildIndex(Me.lblSourceGroupLabel, 0)
        Me.Controls.SetChildIndex(Me.lblSourceGroup, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtReport As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblReport As System.Windows.Forms.Label
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents imgReportMenu As System.Windows.Forms.ImageList
    Friend WithEvents tvGroup As System.Windows.Forms.TreeView
    Friend WithEvents lblSourceReportLabel As System.Windows.Forms.Label
    Friend WithEvents lblSourceReport As System.Windows.Forms.Label
    Friend WithEvents lblSourceGroup As System.Windows.Forms.Label
    Friend WithEvents lblSourceGroupLabel As System.Windows.Forms.Label

End Class
