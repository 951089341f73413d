Partial Class frmLogo
  Inherits Utilities.frmTemplateButtonsOnBottom

#Region " Windows Form Designer generated code "

  'Form overrides dispose to clean up the component list.
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso Not components Is Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  Friend WithEvents cboLogo As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
  Friend WithEvents lblWarning As System.Windows.Forms.Label
  Friend WithEvents lblLogo As System.Windows.Forms.Label
  Friend WithEvents picLogo As System.Windows.Forms.PictureBox
  Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
  Friend WithEvents chkMakeTransparent As System.Windows.Forms.CheckBox
  Friend WithEvents cmdClear As System.Windows.Forms.Button
  Friend WithEvents cmdLogo As System.Windows.Forms.Button
  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.cboLogo = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Me.lblWarning = New System.Windows.Forms.Label
    Me.lblLogo = New System.Windows.Forms.Label
    Me.picLogo = New System.Windows.Forms.PictureBox
    Me.dlgOpen = New System.Windows.Forms.OpenFileDialog
    Me.chkMakeTransparent = New System.Windows.Forms.CheckBox
    Me.cmdClear = New System.Windows.Forms.Button
    Me.cmdLogo = New System.Windows.Forms.Button
    Me.pnlButtons.SuspendLayout()
    Me.SuspendLayout()
    '
    'pnlButtons
    '
    Me.pnlButtons.Controls.Add(Me.cmdClear)
    Me.pnlButtons.Controls.Add(Me.cmdLogo)
    Me.pnlButtons.DockPadding.Top = 4
    Me.pnlButtons.Location = New System.Drawing.Point(0, 398)
    Me.pnlButtons.Name = "pnlButtons"
    Me.pnlButtons.Size = New System.Drawing.Size(360, 36)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdLogo, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdClear, 0)
    '
    'cmdCancel
    '
    Me.cmdCancel.Location = New System.Drawing.Point(284, 4)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.TabIndex = 3
    '
    'cmdOK
    '
    Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.cmdOK.Location = New System.Drawing.Point(211, 4)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.TabIndex = 2
    '
    'cboLogo
    '
    Me.cboLogo.AutoComplete = False
    Me.cboLogo.DisplayMember = "Text"
    Me.cboLogo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboLogo.DropdownWidthAuto = True
    Me.cboLogo.Location = New System.Drawing.Point(108, 8)
    Me.cboLogo.Name = "cboLogo"
    Me.cboLogo.Size = New System.Drawing.Size(172, 21)
    Me.cboLogo.TabIndex = 1
    Me.cboLogo.Value = Nothing
    Me.cboLogo.ValueMember = "Key"
    '
    'lblWarning
    '
    Me.lblWarning.Location = New System.Drawing.Point(8, 352)
    Me.lblWarning.Name = "lblWarning"
    Me.lblWarning.Size = New System.Drawing.Size(348, 40)
    Me.lblWarning.TabIndex = 3
    '
    'lblLogo
    '
    Me.lblLogo.Location = New System.Drawing.Point(64, 8)
    Me.lblLogo.Name = "lblLogo"
    Me.lblLogo.Size = New System.Drawing.Size(44, 21)
    Me.lblLogo.TabIndex = 0
    Me.lblLogo.Text = "Logo:"
    Me.lblLogo.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'picLogo
    '
    Me.picLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.picLogo.Location = New System.Drawing.Point(42, 36)
    Me.picLogo.Name = "picLogo"
    Me.picLogo.Size = New System.Drawing.Size(288, 288)
    Me.picLogo.TabIndex = 3
    Me.picLogo.TabStop = False
    '
    'chkMakeTransparent
    '
    Me.chkMakeTransparent.Location = New System.Drawing.Point(64, 328)
    Me.chkMakeTransparent.Name = "chkMakeTransparent"
    Me.chkMakeTransparent.Size = New System.Drawing.Size(244, 16)
    Me.chkMakeTransparent.TabIndex = 2
    Me.chkMakeTransparent.Text = "Make Transparent (using top left corner)"
    '
    'cmdClear
    '
    Me.cmdClear.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.cmdClear.Location = New System.Drawing.Point(19, 4)
    Me.cmdClear.Name = "cmdClear"
    Me.cmdClear.Size = New System.Drawing.Size(88, 25)
    Me.cmdClear.TabIndex = 0
    Me.cmdClear.Text = "Clear Logo"
    '
    'cmdLogo
    '
    Me.cmdLogo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.cmdLogo.Location = New System.Drawing.Point(115, 4)
    Me.cmdLogo.Name = "cmdLogo"
    Me.cmdLogo.Size = New System.Drawing.Size(88, 25)
    Me.cmdLogo.TabIndex = 1
    Me.cmdLogo.Text = "Set Logo"
    '
    'frmLogo
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(360, 434)
    Me.ControlBox = False
    Me.Controls.Add(Me.chkMakeTransparent)
    Me.Controls.Add(Me.picLogo)
    Me.Controls.Add(Me.lblLogo)
    Me.Controls.Add(Me.lblWarning)
    Me.Controls.Add(Me.cboLogo)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmLogo"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Define Report Logos"
    Me.Controls.SetChildIndex(Me.cboLogo, 0)
    Me.Controls.SetChildIndex(Me.lblWarning, 0)
    Me.Controls.SetChildIndex(Me.lblLogo, 0)
    Me.Controls.SetChildIndex(Me.picLogo, 0)
    Me.Controls.SetChildIndex(Me.chkMakeTransparent, 0)
    Me.Controls.SetChildIndex(Me.pnlButtons, 0)
    Me.pnlButtons.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

#End Region


End Class
