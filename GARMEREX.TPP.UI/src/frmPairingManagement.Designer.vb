Partial Class frmPairingManagement
   Inherits GARMEREX.TPP.UI.frmGroupManagementInfo

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing Then
         If Not (components Is Nothing) Then
            components.Dispose()
         End If
      End If
      MyBase.Dispose(disposing)
   End Sub

   'Windows Form Designer generated code
   <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
      Me.mnuRC = New System.Windows.Forms.ContextMenu
      Me.mnuRCConfirm = New System.Windows.Forms.MenuItem
      Me.mnuRCSort = New System.Windows.Forms.MenuItem
      Me.mnuRCSortTimeTee = New System.Windows.Forms.MenuItem
      Me.mnuRCAutoAdjust = New System.Windows.Forms.MenuItem
      Me.mnuRCSep1 = New System.Windows.Forms.MenuItem
      Me.mnuRCInsert = New System.Windows.Forms.MenuItem
      Me.mnuRCAdd = New System.Windows.Forms.MenuItem
      Me.mnuRCAddGroups = New System.Windows.Forms.MenuItem
      Me.mnuRCHonors = New System.Windows.Forms.MenuItem
      Me.mnuRCSep2 = New System.Windows.Forms.MenuItem
      Me.mnuRCReassign = New System.Windows.Forms.MenuItem
      Me.mnuRCReassignAll = New System.Windows.Forms.MenuItem
      Me.mnuRCAdjust = New System.Windows.Forms.MenuItem
      Me.mnuRCSep3 = New System.Windows.Forms.MenuItem
      Me.mnuRCDelete = New System.Windows.Forms.MenuItem
      Me.mnuRCSep4 = New System.Windows.Forms.MenuItem
      Me.mnuRCUp = New System.Windows.Forms.MenuItem
      Me.mnuRCDown = New System.Windows.Forms.MenuItem
      Me.mnuRCLeft = New System.Windows.Forms.MenuItem
      Me.mnuRCRight = New System.Windows.Forms.MenuItem
      Me.mnuRCSep5 = New System.Windows.Forms.MenuItem
      Me.mnuRCCart = New System.Windows.Forms.MenuItem
      Me.mnuRCCaddie = New System.Windows.Forms.MenuItem
      Me.mnuRCSep6 = New System.Windows.Forms.MenuItem
      Me.mnuRCCancel = New System.Windows.Forms.MenuItem
      Me.psSelect = New GARMEREX.TPP.UI.ctlPairingSelection
      Me.cmdRound = New System.Windows.Forms.Button
      Me.pnlAvailableTopGroup.SuspendLayout()
      Me.pnlButtons.SuspendLayout()
      '
      'cmdApply
      '
      Me.cmdApply.Location = New System.Drawing.Point(541, 4)
      Me.cmdApply.Name = "cmdApply"
      Me.cmdApply.TabIndex = 4
      '
      'pnlInfo
      '
      Me.pnlInfo.Name = "pnlInfo"
      '
      'cmdUndo
      '
      Me.cmdUndo.Location = New System.Drawing.Point(322, 4)
      Me.cmdUndo.Name = "cmdUndo"
      Me.cmdUndo.TabIndex = 1
      '
      'pnlAvailable
      '
      Me.pnlAvailable.DockPadding.Left = 4
      Me.pnlAvailable.DockPadding.Right = 4
      Me.pnlAvailable.Name = "pnlAvailable"
      '
      'pnlAvailableBottom
      '
      Me.pnlAvailableBottom.Name = "pnlAvailableBottom"
      '
      'pnlAvailableTopGroup
      '
      Me.pnlAvailableTopGroup.Controls.Add(Me.psSelect)
      Me.pnlAvailableTopGroup.Name = "pnlAvailableTopGroup"
      Me.pnlAvailableTopGroup.Size = New System.Drawing.Size(217, 100)
      '
      'pnlButtons
      '
      Me.pnlButtons.Controls.Add(Me.cmdRound)
      Me.pnlButtons.DockPadding.Top = 4
      Me.pnlButtons.Name = "pnlButtons"
      Me.pnlButtons.Controls.SetChildIndex(Me.cmdUndo, 0)
      Me.pnlButtons.Controls.SetChildIndex(Me.cmdApply, 0)
      Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
      Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
      Me.pnlButtons.Controls.SetChildIndex(Me.cmdRound, 0)
      '
      'cmdCancel
      '
      Me.cmdCancel.Location = New System.Drawing.Point(468, 4)
      Me.cmdCancel.Name = "cmdCancel"
      Me.cmdCancel.TabIndex = 3
      '
      'cmdOK
      '
      Me.cmdOK.Location = New System.Drawing.Point(395, 4)
      Me.cmdOK.Name = "cmdOK"
      Me.cmdOK.TabIndex = 2
      '
      'mnuRC
      '
      Me.mnuRC.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRCConfirm, Me.mnuRCSort, Me.mnuRCSortTimeTee, Me.mnuRCAutoAdjust, Me.mnuRCSep1, Me.mnuRCInsert, Me.mnuRCAdd, Me.mnuRCAddGroups, Me.mnuRCHonors, Me.mnuRCSep2, Me.mnuRCReassign, Me.mnuRCReassignAll, Me.mnuRCAdjust, Me.mnuRCSep3, Me.mnuRCDelete, Me.mnuRCSep4, Me.mnuRCUp, Me.mnuRCDown, Me.mnuRCLeft, Me.mnuRCRight, Me.mnuRCSep5, Me.mnuRCCart, Me.mnuRCCaddie, Me.mnuRCSep6, Me.mnuRCCancel})
      '
      'mnuRCConfirm
      '
      Me.mnuRCConfirm.Index = 0
      Me.mnuRCConfirm.Text = "Confirmations"
      '
      'mnuRCSort
      '
      Me.mnuRCSort.Index = 1
      Me.mnuRCSort.Text = "Show Sort Information"
      '
      'mnuRCSortTimeTee
      '
      Me.mnuRCSortTimeTee.Index = 2
      Me.mnuRCSortTimeTee.Text = "Sort by Time/Tee"
      '
      'mnuRCAutoAdjust
      '
      Me.mnuRCAutoAdjust.Index = 3
      Me.mnuRCAutoAdjust.Text = "Auto Adjust Time/Tee when Adding/Removing Groups"
      '
      'mnuRCSep1
      '
      Me.mnuRCSep1.Index = 4
      Me.mnuRCSep1.Text = "-"
      '
      'mnuRCInsert
      '
      Me.mnuRCInsert.Index = 5
      Me.mnuRCInsert.Text = "Insert Pairing Group"
      '
      'mnuRCAdd
      '
      Me.mnuRCAdd.Index = 6
      Me.mnuRCAdd.Text = "Add Pairing Group"
      '
      'mnuRCAddGroups
      '
      Me.mnuRCAddGroups.Index = 7
      Me.mnuRCAddGroups.Text = "Add Empty Pairing Groups for Available List"
      '
      'mnuRCHonors
      '
      Me.mnuRCHonors.Index = 8
      Me.mnuRCHonors.Text = "Assign Honors"
      '
      'mnuRCSep2
      '
      Me.mnuRCSep2.Index = 9
      Me.mnuRCSep2.Text = "-"
      '
      'mnuRCReassign
      '
      Me.mnuRCReassign.Index = 10
      Me.mnuRCReassign.Text = "Reassign Starting Time/Tee"
      '
      'mnuRCReassignAll
      '
      Me.mnuRCReassignAll.Index = 11
      Me.mnuRCReassignAll.Text = "Reset All Starting Times"
      '
      'mnuRCAdjust
      '
      Me.mnuRCAdjust.Index = 12
      Me.mnuRCAdjust.Text = "Adjust Starting Times"
      '
      'mnuRCSep3
      '
      Me.mnuRCSep3.Index = 13
      Me.mnuRCSep3.Text = "-"
      '
      'mnuRCDelete
      '
      Me.mnuRCDelete.Index = 14
      Me.mnuRCDelete.Text = "Delete Pairing Group"
      '
      'mnuRCSep4
      '
      Me.mnuRCSep4.Index = 15
      Me.mnuRCSep4.Text = "-"
      '
      'mnuRCUp
      '
      Me.mnuRCUp.Index = 16
      Me.mnuRCUp.Text = "Move All Up One Position"
      '
      'mnuRCDown
      '
      Me.mnuRCDown.Index = 17
      Me.mnuRCDown.Text = "Move All Down One Position"
      '
      'mnuRCLeft
      '
      Me.mnuRCLeft.Index = 18
      Me.mnuRCLeft.Text = "Move All Left One Position"
      '
      'mnuRCRight
      '
      Me.mnuRCRight.Index = 19
      Me.mnuRCRight.Text = "Move All Right One Position"
      '
      'mnuRCSep5
      '
      Me.mnuRCSep5.Index = 20
      Me.mnuRCSep5.Text = "-"
      '
      'mnuRCCart
      '
      Me.mnuRCCart.Index = 21
      Me.mnuRCCart.Text = "Cart"
      '
      'mnuRCCaddie
      '
      Me.mnuRCCaddie.Index = 22
      Me.mnuRCCaddie.Text = "Caddie"
      '
      'mnuRCSep6
      '
      Me.mnuRCSep6.Index = 23
      Me.mnuRCSep6.Text = "-"
      '
      'mnuRCCancel
      '
      Me.mnuRCCancel.Index = 24
      Me.mnuRCCancel.Text = "Cancel"
      '
      'psSelect
      '
      Me.psSelect.Dock = System.Windows.Forms.DockStyle.Fill
      Me.psSelect.Horizontal = False
      Me.psSelect.Location = New System.Drawing.Point(0, 0)
      Me.psSelect.Name = "psSelect"
      Me.psSelect.ShowWave = True
      Me.psSelect.Size = New System.Drawing.Size(217, 100)
      Me.psSelect.TabIndex = 0
      '
      'cmdRound
      '
      Me.cmdRound.FlatStyle = System.Windows.Forms.FlatStyle.Popup
      Me.cmdRound.Location = New System.Drawing.Point(182, 4)
      Me.cmdRound.Name = "cmdRound"
      Me.cmdRound.Size = New System.Drawing.Size(132, 25)
      Me.cmdRound.TabIndex = 0
      Me.cmdRound.Text = "Apply to Another Round"
      '
      'frmPairingManagement
      '
      Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
      Me.ClientSize = New System.Drawing.Size(780, 436)
      Me.Name = "frmPairingManagement"
      Me.Text = "Pairings Management"
      Me.pnlAvailableTopGroup.ResumeLayout(False)
      Me.pnlButtons.ResumeLayout(False)

   End Sub
   Friend WithEvents mnuRC As System.Windows.Forms.ContextMenu
   Friend WithEvents mnuRCConfirm As System.Windows.Forms.MenuItem
   Friend WithEvents mnuRCSort As System.Windows.Forms.MenuItem
   Friend WithEvents mnuRCSep1 As System.Windows.Forms.MenuItem
   Friend WithEvents mnuRCSep2 As System.Windows.Forms.MenuItem
   Friend WithEvents mnuRCInsert As System.Windows.Forms.MenuItem
   Friend WithEvents mnuRCAdd As System.Windows.Forms.MenuItem
   Friend WithEvents mnuRCSep6 As System.Windows.Forms.MenuItem
   Public WithEvents cmdRound As System.Windows.Forms.Button
   Friend WithEvents mnuRCHonors As System.Windows.Forms.MenuItem
   Friend WithEvents mnuRCReassignAll As System.Windows.Forms.MenuItem
   Friend WithEvents mnuRCSortTimeTee As System.Windows.Forms.MenuItem
   Friend WithEvents mnuRCSep3 As System.Windows.Forms.MenuItem
   Friend WithEvents mnuRCDelete As System.Windows.Forms.MenuItem
   Friend WithEvents mnuRCAddGroups As System.Windows.Forms.MenuItem
   Friend WithEvents mnuRCSep4 As System.Windows.Forms.MenuItem
   Friend WithEvents mnuRCLeft As System.Windows.Forms.MenuItem
   Friend WithEvents mnuRCAutoAdjust As System.Windows.Forms.MenuItem
   Friend WithEvents mnuRCRight As System.Windows.Forms.MenuItem
   Friend WithEvents mnuRCSep5 As System.Windows.Forms.MenuItem
   Friend WithEvents mnuRCCancel As System.Windows.Forms.MenuItem
   Friend WithEvents psSelect As ctlPairingSelection
   Friend WithEvents mnuRCCaddie As System.Windows.Forms.MenuItem
   Friend WithEvents mnuRCUp As System.Windows.Forms.MenuItem
   Friend WithEvents mnuRCAdjust As System.Windows.Forms.MenuItem
   Friend WithEvents mnuRCCart As System.Windows.Forms.MenuItem
   Friend WithEvents mnuRCDown As System.Windows.Forms.MenuItem
   Friend WithEvents mnuRCReassign As System.Windows.Forms.MenuItem
End Class
