Partial Class frmDistributionMultipleManual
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
  Friend WithEvents lblPoints As System.Windows.Forms.Label
  Friend WithEvents grdPoints As C1.Win.C1FlexGrid.C1FlexGrid
  Public WithEvents cmdSelect As System.Windows.Forms.Button
  Friend WithEvents txtDecimal As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
  Friend WithEvents lblDecimal As System.Windows.Forms.Label
  Friend WithEvents cboType As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
  Friend WithEvents lblType As System.Windows.Forms.Label
  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.lblPoints = New System.Windows.Forms.Label
    Me.grdPoints = New C1.Win.C1FlexGrid.C1FlexGrid
    Me.cmdSelect = New System.Windows.Forms.Button
    Me.txtDecimal = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Me.lblDecimal = New System.Windows.Forms.Label
    Me.cboType = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Me.lblType = New System.Windows.Forms.Label
    Me.pnlButtons.SuspendLayout()
    CType(Me.grdPoints, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'cmdCancel
    '
    Me.cmdCancel.Location = New System.Drawing.Point(307, 4)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.TabIndex = 3
    '
    'pnlButtons
    '
    Me.pnlButtons.Controls.Add(Me.cmdSelect)
    Me.pnlButtons.DockPadding.Top = 4
    Me.pnlButtons.Location = New System.Drawing.Point(0, 380)
    Me.pnlButtons.Name = "pnlButtons"
    Me.pnlButtons.Size = New System.Drawing.Size(502, 36)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdSelect, 0)
    '
    'cmdOK
    '
    Me.cmdOK.Location = New System.Drawing.Point(234, 4)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.TabIndex = 2
    '
    'lblPoints
    '
    Me.lblPoints.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
          Or System.Windows.Forms.AnchorStyles.Right)
    Me.lblPoints.Location = New System.Drawing.Point(8, 4)
    Me.lblPoints.Name = "lblPoints"
    Me.lblPoints.Size = New System.Drawing.Size(488, 28)
    Me.lblPoints.TabIndex = 0
    Me.lblPoints.Text = "Please enter any manual point adjustments here.  Use the display type and decimal" & _
          " places below to control the report display of these points."
    Me.lblPoints.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'grdPoints
    '
    Me.grdPoints.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
          Or System.Windows.Forms.AnchorStyles.Left) _
          Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
    Me.grdPoints.BackColor = System.Drawing.SystemColors.Window
    Me.grdPoints.ColumnInfo = "10,1,0,0,0,85,Columns:"
    Me.grdPoints.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcrossOut
    Me.grdPoints.Location = New System.Drawing.Point(4, 60)
    Me.grdPoints.Name = "grdPoints"
    Me.grdPoints.Size = New System.Drawing.Size(494, 320)
    Me.grdPoints.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & vbTab & _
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
    Me.grdPoints.TabIndex = 5
    '
    'cmdSelect
    '
    Me.cmdSelect.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.cmdSelect.Location = New System.Drawing.Point(136, 4)
    Me.cmdSelect.Name = "cmdSelect"
    Me.cmdSelect.Size = New System.Drawing.Size(90, 25)
    Me.cmdSelect.TabIndex = 0
    Me.cmdSelect.Text = "Select Players"
    '
    'txtDecimal
    '
    Me.txtDecimal.AllowDecimal = True
    Me.txtDecimal.AllowNegative = False
    Me.txtDecimal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtDecimal.Format = Nothing
    Me.txtDecimal.Location = New System.Drawing.Point(304, 36)
    Me.txtDecimal.MaxLength = 15
    Me.txtDecimal.Name = "txtDecimal"
    Me.txtDecimal.Size = New System.Drawing.Size(64, 20)
    Me.txtDecimal.TabIndex = 4
    Me.txtDecimal.Text = ""
    '
    'lblDecimal
    '
    Me.lblDecimal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lblDecimal.Location = New System.Drawing.Point(216, 36)
    Me.lblDecimal.Name = "lblDecimal"
    Me.lblDecimal.Size = New System.Drawing.Size(88, 20)
    Me.lblDecimal.TabIndex = 3
    Me.lblDecimal.Text = "Decimal Places:"
    Me.lblDecimal.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'cboType
    '
    Me.cboType.AutoComplete = False
    Me.cboType.DisplayMember = "Text"
    Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboType.DropdownWidthAuto = True
    Me.cboType.Location = New System.Drawing.Point(84, 36)
    Me.cboType.Name = "cboType"
    Me.cboType.Size = New System.Drawing.Size(128, 21)
    Me.cboType.TabIndex = 2
    Me.cboType.Value = Nothing
    Me.cboType.ValueMember = "Key"
    '
    'lblType
    '
    Me.lblType.Location = New System.Drawing.Point(8, 36)
    Me.lblType.Name = "lblType"
    Me.lblType.Size = New System.Drawing.Size(76, 20)
    Me.lblType.TabIndex = 1
    Me.lblType.Text = "Display Type:"
    Me.lblType.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'frmDistributionMultipleManual
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(502, 416)
    Me.ControlBox = False
    Me.Controls.Add(Me.txtDecimal)
    Me.Controls.Add(Me.lblDecimal)
    Me.Controls.Add(Me.cboType)
    Me.Controls.Add(Me.lblType)
    Me.Controls.Add(Me.grdPoints)
    Me.Controls.Add(Me.lblPoints)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Name = "frmDistributionMultipleManual"
    Me.Text = "Season Long Points Manual Entry"
    Me.Controls.SetChildIndex(Me.lblPoints, 0)
    Me.Controls.SetChildIndex(Me.grdPoints, 0)
    Me.Controls.SetChildIndex(Me.pnlButtons, 0)
    Me.Controls.SetChildIndex(Me.lblType, 0)
    Me.Controls.SetChildIndex(Me.cboType, 0)
    Me.Controls.SetChildIndex(Me.lblDecimal, 0)
    Me.Controls.SetChildIndex(Me.txtDecimal, 0)
    Me.pnlButtons.ResumeLayout(False)
    CType(Me.grdPoints, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
End Class
