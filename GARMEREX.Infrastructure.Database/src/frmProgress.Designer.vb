Partial Class frmProgress
#Region "Windows Form Designer generated code "
  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

  End Sub
  'Form overrides dispose to clean up the component list.
  Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
    If Disposing Then
      If Not components Is Nothing Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(Disposing)
  End Sub
  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer
  Friend WithEvents pbProgress As GARMEREX.Infrastructure.Controls.GARMEREXProgressBar
#End Region
#Region "Windows Form Designer generated code"
  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.pbProgress = New GARMEREX.Infrastructure.Controls.GARMEREXProgressBar
    Me.SuspendLayout()
    '
    'pbProgress
    '
    Me.pbProgress.BarBackColor = System.Drawing.Color.Blue
    Me.pbProgress.BarForeColor = System.Drawing.Color.White
    Me.pbProgress.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pbProgress.LabelWidth = 300
    Me.pbProgress.Location = New System.Drawing.Point(0, 0)
    Me.pbProgress.Name = "pbProgress"
    Me.pbProgress.ShowValue = True
    Me.pbProgress.Size = New System.Drawing.Size(590, 24)
    Me.pbProgress.TabIndex = 0
    Me.pbProgress.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.pbProgress.Value = 0
    Me.pbProgress.ValueAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'frmProgress
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(590, 24)
    Me.ControlBox = False
    Me.Controls.Add(Me.pbProgress)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Name = "frmProgress"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Updating Database..."
    Me.TopMost = True
    Me.ResumeLayout(False)

  End Sub
#End Region
End Class
