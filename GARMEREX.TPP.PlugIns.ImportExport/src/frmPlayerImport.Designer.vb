Option Strict On
Option Explicit On

Partial Class frmPlayerImport
  Inherits frmTemplateImportExport

  Public WithEvents cmdEditWizard As System.Windows.Forms.Button
  Public WithEvents cmdDesignWizard As System.Windows.Forms.Button
  Friend WithEvents grpHI As System.Windows.Forms.GroupBox
  Friend WithEvents chkApplyHI As System.Windows.Forms.CheckBox
  Friend WithEvents cboRound As GARMEREX.TPP.UI.ctlComboboxRound
  Friend WithEvents lblRound As System.Windows.Forms.Label
  Friend WithEvents lblDuplicate As System.Windows.Forms.Label
  Friend WithEvents cboDuplicate As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
  Friend WithEvents chkOverwrite As System.Windows.Forms.CheckBox
  Private components As System.ComponentModel.IContainer

  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.cmdEditWizard = New System.Windows.Forms.Button
    Me.cmdDesignWizard = New System.Windows.Forms.Button
    Me.grpHI = New System.Windows.Forms.GroupBox
    Me.cboRound = New GARMEREX.TPP.UI.ctlComboboxRound
    Me.lblRound = New System.Windows.Forms.Label
    Me.chkApplyHI = New System.Windows.Forms.CheckBox
    Me.lblDuplicate = New System.Windows.Forms.Label
    Me.cboDuplicate = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Me.chkOverwrite = New System.Windows.Forms.CheckBox
    Me.pnlTop.SuspendLayout()
    Me.pnlButtons.SuspendLayout()
    Me.grpHI.SuspendLayout()
    Me.SuspendLayout()
    '
    'lblFormat
    '
    Me.lblFormat.Name = "lblFormat"
    Me.lblFormat.TabIndex = 0
    Me.lblFormat.Text = "Format:" & Global.Microsoft.VisualBasic.ChrW(10)
    '
    'pnlTop
    '
    Me.pnlTop.Controls.Add(Me.chkOverwrite)
    Me.pnlTop.Controls.Add(Me.cboDuplicate)
    Me.pnlTop.Controls.Add(Me.lblDuplicate)
    Me.pnlTop.Name = "pnlTop"
    Me.pnlTop.Size = New System.Drawing.Size(594, 76)
    Me.pnlTop.TabIndex = 0
    Me.pnlTop.Controls.SetChildIndex(Me.lblFormat, 0)
    Me.pnlTop.Controls.SetChildIndex(Me.cboFormat, 0)
    Me.pnlTop.Controls.SetChildIndex(Me.lblFile, 0)
    Me.pnlTop.Controls.SetChildIndex(Me.txtFile, 0)
    Me.pnlTop.Controls.SetChildIndex(Me.cmdDataPath, 0)
    Me.pnlTop.Controls.SetChildIndex(Me.lblDuplicate, 0)
    Me.pnlTop.Controls.SetChildIndex(Me.cboDuplicate, 0)
    Me.pnlTop.Controls.SetChildIndex(Me.chkOverwrite, 0)
    '
    'cmdDelete
    '
    Me.cmdDelete.Location = New System.Drawing.Point(363, 4)
    Me.cmdDelete.Name = "cmdDelete"
    Me.cmdDelete.TabIndex = 4
    '
    'cboFormat
    '
    Me.cboFormat.Name = "cboFormat"
    Me.cboFormat.Size = New System.Drawing.Size(212, 21)
    Me.cboFormat.TabIndex = 1
    Me.cboFormat.Tag = "Skip"
    '
    'txtFile
    '
    Me.txtFile.Name = "txtFile"
    Me.txtFile.Size = New System.Drawing.Size(510, 20)
    Me.txtFile.TabIndex = 5
    Me.txtFile.Tag = "Skip"
    '
    'cmdEdit
    '
    Me.cmdEdit.Location = New System.Drawing.Point(290, 4)
    Me.cmdEdit.Name = "cmdEdit"
    Me.cmdEdit.TabIndex = 3
    '
    'cmdDesign
    '
    Me.cmdDesign.Location = New System.Drawing.Point(217, 4)
    Me.cmdDesign.Name = "cmdDesign"
    Me.cmdDesign.TabIndex = 2
    '
    'cmdDataPath
    '
    Me.cmdDataPath.Location = New System.Drawing.Point(558, 30)
    Me.cmdDataPath.Name = "cmdDataPath"
    Me.cmdDataPath.Size = New System.Drawing.Size(26, 20)
    Me.cmdDataPath.TabIndex = 6
    '
    'lblFile
    '
    Me.lblFile.Name = "lblFile"
    Me.lblFile.TabIndex = 4
    Me.lblFile.Text = "File:" & Global.Microsoft.VisualBasic.ChrW(10)
    '
    'pnlButtons
    '
    Me.pnlButtons.Controls.Add(Me.cmdEditWizard)
    Me.pnlButtons.Controls.Add(Me.cmdDesignWizard)
    Me.pnlButtons.DockPadding.Top = 4
    Me.pnlButtons.Location = New System.Drawing.Point(0, 128)
    Me.pnlButtons.Name = "pnlButtons"
    Me.pnlButtons.Size = New System.Drawing.Size(594, 36)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdDesign, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdEdit, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdDelete, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdDesignWizard, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdEditWizard, 0)
    '
    'cmdOK
    '
    Me.cmdOK.Location = New System.Drawing.Point(436, 4)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.TabIndex = 5
    '
    'cmdCancel
    '
    Me.cmdCancel.Location = New System.Drawing.Point(509, 4)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.TabIndex = 6
    '
    'cmdEditWizard
    '
    Me.cmdEditWizard.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.cmdEditWizard.Location = New System.Drawing.Point(128, 4)
    Me.cmdEditWizard.Name = "cmdEditWizard"
    Me.cmdEditWizard.Size = New System.Drawing.Size(81, 25)
    Me.cmdEditWizard.TabIndex = 1
    Me.cmdEditWizard.Text = "Edit (Wizard)"
    '
    'cmdDesignWizard
    '
    Me.cmdDesignWizard.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.cmdDesignWizard.Location = New System.Drawing.Point(26, 4)
    Me.cmdDesignWizard.Name = "cmdDesignWizard"
    Me.cmdDesignWizard.Size = New System.Drawing.Size(94, 25)
    Me.cmdDesignWizard.TabIndex = 0
    Me.cmdDesignWizard.Text = "Design (Wizard)"
    '
    'grpHI
    '
    Me.grpHI.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
          Or System.Windows.Forms.AnchorStyles.Left) _
          Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.grpHI.Controls.Add(Me.cboRound)
    Me.grpHI.Controls.Add(Me.lblRound)
    Me.grpHI.Controls.Add(Me.chkApplyHI)
    Me.grpHI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.grpHI.Location = New System.Drawing.Point(4, 80)
    Me.grpHI.Name = "grpHI"
    Me.grpHI.Size = New System.Drawing.Size(584, 44)
    Me.grpHI.TabIndex = 1
    Me.grpHI.TabStop = False
    Me.grpHI.Text = "Apply Handicap Index for Players Already in Tournament (If H.I. in Import File)"
    '
    'cboRound
    '
    Me.cboRound.AutoComplete = False
    Me.cboRound.DisplayMember = "Text"
    Me.cboRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboRound.DropdownWidthAuto = True
    Me.cboRound.Enabled = False
    Me.cboRound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cboRound.Location = New System.Drawing.Point(404, 20)
    Me.cboRound.Name = "cboRound"
    Me.cboRound.Size = New System.Drawing.Size(144, 21)
    Me.cboRound.TabIndex = 2
    Me.cboRound.Value = Nothing
    Me.cboRound.ValueMember = "Key"
    '
    'lblRound
    '
    Me.lblRound.Enabled = False
    Me.lblRound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblRound.Location = New System.Drawing.Point(320, 20)
    Me.lblRound.Name = "lblRound"
    Me.lblRound.Size = New System.Drawing.Size(84, 20)
    Me.lblRound.TabIndex = 1
    Me.lblRound.Text = "Starting Round:"
    Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'chkApplyHI
    '
    Me.chkApplyHI.CheckAlign = System.Drawing.ContentAlignment.TopRight
    Me.chkApplyHI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkApplyHI.Location = New System.Drawing.Point(4, 20)
    Me.chkApplyHI.Name = "chkApplyHI"
    Me.chkApplyHI.Size = New System.Drawing.Size(312, 20)
    Me.chkApplyHI.TabIndex = 0
    Me.chkApplyHI.Text = "Apply Handicap Index for Players Already in Tournament:"
    Me.chkApplyHI.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lblDuplicate
    '
    Me.lblDuplicate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblDuplicate.Location = New System.Drawing.Point(268, 8)
    Me.lblDuplicate.Name = "lblDuplicate"
    Me.lblDuplicate.Size = New System.Drawing.Size(76, 20)
    Me.lblDuplicate.TabIndex = 2
    Me.lblDuplicate.Text = "Comparison:"
    Me.lblDuplicate.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'cboDuplicate
    '
    Me.cboDuplicate.AutoComplete = False
    Me.cboDuplicate.DisplayMember = "Text"
    Me.cboDuplicate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboDuplicate.DropdownWidthAuto = True
    Me.cboDuplicate.Location = New System.Drawing.Point(344, 8)
    Me.cboDuplicate.Name = "cboDuplicate"
    Me.cboDuplicate.Size = New System.Drawing.Size(242, 21)
    Me.cboDuplicate.TabIndex = 3
    Me.cboDuplicate.Tag = "Skip"
    Me.cboDuplicate.Value = Nothing
    Me.cboDuplicate.ValueMember = "Key"
    '
    'chkOverwrite
    '
    Me.chkOverwrite.Location = New System.Drawing.Point(48, 56)
    Me.chkOverwrite.Name = "chkOverwrite"
    Me.chkOverwrite.Size = New System.Drawing.Size(416, 16)
    Me.chkOverwrite.TabIndex = 7
    Me.chkOverwrite.Text = "Overwrite Information In Master Player Database (if applicable)"
    '
    'frmPlayerImport
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(594, 164)
    Me.Controls.Add(Me.grpHI)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Name = "frmPlayerImport"
    Me.Text = "Player Import"
    Me.Controls.SetChildIndex(Me.grpHI, 0)
    Me.Controls.SetChildIndex(Me.pnlTop, 0)
    Me.Controls.SetChildIndex(Me.pnlButtons, 0)
    Me.pnlTop.ResumeLayout(False)
    Me.pnlButtons.ResumeLayout(False)
    Me.grpHI.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

End Class
