Partial Class frmFlightManagementDistribute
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

  Friend WithEvents txtSize As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
  Friend WithEvents lblSize As System.Windows.Forms.Label
  Friend WithEvents lblDistribution As System.Windows.Forms.Label
  Friend WithEvents optChoice As GARMEREX.Infrastructure.Controls.GARMEREXOptionGroup
  Friend WithEvents chkNew As System.Windows.Forms.CheckBox

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.txtSize = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Me.lblSize = New System.Windows.Forms.Label
    Me.lblDistribution = New System.Windows.Forms.Label
    Me.optChoice = New GARMEREX.Infrastructure.Controls.GARMEREXOptionGroup
    Me.chkNew = New System.Windows.Forms.CheckBox
    Me.pnlButtons.SuspendLayout()
    Me.SuspendLayout()
    '
    'cmdOK
    '
    Me.cmdOK.Location = New System.Drawing.Point(97, 4)
    Me.cmdOK.Visible = True
    '
    'cmdCancel
    '
    Me.cmdCancel.Location = New System.Drawing.Point(170, 4)
    Me.cmdCancel.Visible = True
    '
    'pnlButtons
    '
    Me.pnlButtons.Location = New System.Drawing.Point(0, 92)
    Me.pnlButtons.Size = New System.Drawing.Size(326, 36)
    Me.pnlButtons.Visible = True
    '
    'txtSize
    '
    Me.txtSize.AllowDecimal = False
    Me.txtSize.AllowNegative = False
    Me.txtSize.Location = New System.Drawing.Point(136, 4)
    Me.txtSize.MaxLength = 2
    Me.txtSize.Name = "txtSize"
    Me.txtSize.Size = New System.Drawing.Size(48, 20)
    Me.txtSize.TabIndex = 1
    Me.txtSize.Text = ""
    '
    'lblSize
    '
    Me.lblSize.Location = New System.Drawing.Point(4, 4)
    Me.lblSize.Name = "lblSize"
    Me.lblSize.Size = New System.Drawing.Size(130, 20)
    Me.lblSize.TabIndex = 0
    Me.lblSize.Text = "Flight Size:"
    Me.lblSize.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lblDistribution
    '
    Me.lblDistribution.Location = New System.Drawing.Point(4, 28)
    Me.lblDistribution.Name = "lblDistribution"
    Me.lblDistribution.Size = New System.Drawing.Size(130, 20)
    Me.lblDistribution.TabIndex = 2
    Me.lblDistribution.Text = "Distribution Method:"
    Me.lblDistribution.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'optChoice
    '
    Me.optChoice.Appearance = System.Windows.Forms.Appearance.Normal
    Me.optChoice.CheckAlign = System.Drawing.ContentAlignment.TopLeft
    Me.optChoice.FlatStyle = System.Windows.Forms.FlatStyle.Standard
    Me.optChoice.Items.AddRange(New GARMEREX.Infrastructure.Controls.CItem() {New GARMEREX.Infrastructure.Controls.CItem("Max", "Maximum Number per Flight"), New GARMEREX.Infrastructure.Controls.CItem("Recreate", "Recreate using Flighted Players")})
    Me.optChoice.ItemSize = New System.Drawing.Size(184, 20)
    Me.optChoice.Location = New System.Drawing.Point(136, 28)
    Me.optChoice.Name = "optChoice"
    Me.optChoice.Orientation = GARMEREX.Infrastructure.Controls.GARMEREXOptionGroupOrientation.Vertical
    Me.optChoice.Size = New System.Drawing.Size(188, 40)
    Me.optChoice.TabIndex = 3
    Me.optChoice.TextAlign = System.Drawing.ContentAlignment.TopLeft
    Me.optChoice.Value = Nothing
    '
    'chkNew
    '
    Me.chkNew.Location = New System.Drawing.Point(136, 68)
    Me.chkNew.Name = "chkNew"
    Me.chkNew.Size = New System.Drawing.Size(176, 20)
    Me.chkNew.TabIndex = 4
    Me.chkNew.Text = "Prompt for new Flight Names"
    '
    'frmFlightManagementDistribute
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(326, 128)
    Me.ControlBox = False
    Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkNew, Me.optChoice, Me.lblDistribution, Me.txtSize, Me.lblSize, Me.pnlButtons})
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Name = "frmFlightManagementDistribute"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Redistribute Flights"
    Me.pnlButtons.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

End Class
