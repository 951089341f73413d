Partial Class ctlTreeviewCourse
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
    Friend WithEvents pnlSide As System.Windows.Forms.Panel
    Friend WithEvents tvCourse As System.Windows.Forms.TreeView
    Friend WithEvents ogSide As GARMEREX.Infrastructure.Controls.GARMEREXOptionGroup
    Friend WithEvents lblSide As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlSide = New System.Windows.Forms.Panel()
        Me.lblSide = New System.Windows.Forms.Label()
        Me.ogSide = New GARMEREX.Infrastructure.Controls.GARMEREXOptionGroup()
        Me.tvCourse = New System.Windows.Forms.TreeView()
        Me.pnlSide.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlSide
        '
        Me.pnlSide.Controls.Add(Me.lblSide)
        Me.pnlSide.Controls.Add(Me.ogSide)
        Me.pnlSide.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlSide.Location = New System.Drawing.Point(0, 304)
        Me.pnlSide.Name = "pnlSide"
        Me.pnlSide.Size = New System.Drawing.Size(328, 24)
        Me.pnlSide.TabIndex = 1
        Me.pnlSide.Visible = False
        '
        'lblSide
        '
        Me.lblSide.Location = New System.Drawing.Point(4, 4)
        Me.lblSide.Name = "lblSide"
        Me.lblSide.Size = New System.Drawing.Size(84, 20)
        Me.lblSide.TabIndex = 0
        Me.lblSide.Text = "Front 9/Back 9:"
        Me.lblSide.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ogSide
        '
        Me.ogSide.Appearance = System.Windows.Forms.Appearance.Normal
        Me.ogSide.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ogSide.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.ogSide.Items.AddRange(New GARMEREX.Infrastructure.Controls.CItem() {New GARMEREX.Infrastructure.Controls.CItem("Front", "Front 9"), New GARMEREX.Infrastructure.Controls.CItem("Back", "Back 9")})
        Me.ogSide.ItemSize = New System.Drawing.Size(68, 20)
        Me.ogSide.Location = New System.Drawing.Point(92, 4)
        Me.ogSide.Name = "ogSide"
        Me.ogSide.Orientation = GARMEREX.Infrastructure.Controls.GARMEREXOptionGroupOrientation.Horizontal
        Me.ogSide.Size = New System.Drawing.Size(188, 20)
        Me.ogSide.TabIndex = 1
        Me.ogSide.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ogSide.Value = Nothing
        '
        'tvCourse
        '
        Me.tvCourse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvCourse.HideSelection = False
        Me.tvCourse.ImageIndex = -1
        Me.tvCourse.Location = New System.Drawing.Point(0, 0)
        Me.tvCourse.Name = "tvCourse"
        Me.tvCourse.SelectedImageIndex = -1
        Me.tvCourse.Size = New System.Drawing.Size(328, 304)
        Me.tvCourse.TabIndex = 0
        '
        'ctlTreeviewCourse
        '
        Me.Controls.Add(Me.tvCourse)
        Me.Controls.Add(Me.pnlSide)
        Me.Name = "ctlTreeviewCourse"
        Me.Size = New System.Drawing.Size(328, 328)
        Me.pnlSide.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
