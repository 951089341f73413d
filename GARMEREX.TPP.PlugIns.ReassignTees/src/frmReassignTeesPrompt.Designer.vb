Partial Friend Class frmReassignTeesPrompt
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

  Friend WithEvents pnlPrompt As System.Windows.Forms.Panel
  Friend WithEvents grdPlayers As C1.Win.C1FlexGrid.C1FlexGrid
  Friend WithEvents lblMessage As System.Windows.Forms.Label
  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.pnlPrompt = New System.Windows.Forms.Panel()
    Me.lblMessage = New System.Windows.Forms.Label()
    Me.grdPlayers = New C1.Win.C1FlexGrid.C1FlexGrid()
    Me.pnlButtons.SuspendLayout()
    Me.pnlPrompt.SuspendLayout()
    CType(Me.grdPlayers, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'cmdOK
    '
    Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.cmdOK.Location = New System.Drawing.Point(125, 4)
    Me.cmdOK.Name = "cmdOK"
    '
    'cmdCancel
    '
    Me.cmdCancel.Location = New System.Drawing.Point(198, 4)
    Me.cmdCancel.Name = "cmdCancel"
    '
    'pnlButtons
    '
    Me.pnlButtons.DockPadding.Top = 4
    Me.pnlButtons.Location = New System.Drawing.Point(0, 312)
    Me.pnlButtons.Name = "pnlButtons"
    Me.pnlButtons.Size = New System.Drawing.Size(382, 36)
    '
    'pnlPrompt
    '
    Me.pnlPrompt.Controls.Add(Me.lblMessage)
    Me.pnlPrompt.Dock = System.Windows.Forms.DockStyle.Top
    Me.pnlPrompt.DockPadding.All = 4
    Me.pnlPrompt.Location = New System.Drawing.Point(0, 0)
    Me.pnlPrompt.Name = "pnlPrompt"
    Me.pnlPrompt.Size = New System.Drawing.Size(382, 84)
    Me.pnlPrompt.TabIndex = 0
    '
    'lblMessage
    '
    Me.lblMessage.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lblMessage.Location = New System.Drawing.Point(4, 4)
    Me.lblMessage.Name = "lblMessage"
    Me.lblMessage.Size = New System.Drawing.Size(374, 76)
    Me.lblMessage.TabIndex = 0
    Me.lblMessage.Text = mc_szPromptStroke
    Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'grdPlayers
    '
    Me.grdPlayers.BackColor = System.Drawing.SystemColors.Window
    Me.grdPlayers.ColumnInfo = "10,1,0,0,0,85,Columns:"
    Me.grdPlayers.Dock = System.Windows.Forms.DockStyle.Fill
    Me.grdPlayers.Location = New System.Drawing.Point(0, 84)
    Me.grdPlayers.Name = "grdPlayers"
    Me.grdPlayers.Size = New System.Drawing.Size(382, 228)
    Me.grdPlayers.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & vbTab & _
      "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
      "Search{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
      "Frozen{BackColor:Beige;}" & vbTab & _
      "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & vbTab & _
      "GrandTotal{BackColor:Black;ForeColor:White;}" & vbTab & _
      "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
      "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
      "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
      "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
      "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
      "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab)
    Me.grdPlayers.TabIndex = 1002
    '
    'frmReassignTeesPrompt
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(382, 348)
    Me.ControlBox = False
    Me.Controls.Add(Me.grdPlayers)
    Me.Controls.Add(Me.pnlPrompt)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Name = "frmReassignTeesPrompt"
    Me.Text = "Reassign Tees"
    Me.Controls.SetChildIndex(Me.pnlButtons, 0)
    Me.Controls.SetChildIndex(Me.pnlPrompt, 0)
    Me.Controls.SetChildIndex(Me.grdPlayers, 0)
    Me.pnlButtons.ResumeLayout(False)
    Me.pnlPrompt.ResumeLayout(False)
    CType(Me.grdPlayers, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub

End Class
