Partial Class frmTeamSkins

Friend WithEvents cboRound As GARMEREX.TPP.UI.ctlComboboxRound
Friend WithEvents cboFlight As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
Friend WithEvents lblFlight As System.Windows.Forms.Label
Friend WithEvents cboFG As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
Friend WithEvents lblFlightGroup As System.Windows.Forms.Label
Friend WithEvents lblRound As System.Windows.Forms.Label
Friend WithEvents lblTeamGroup As System.Windows.Forms.Label
Friend WithEvents cboTG As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
Public WithEvents cmdCopy As System.Windows.Forms.Button
'Required by the Windows Form Designer
Private components As System.ComponentModel.IContainer

'Form overrides dispose to clean up the component list.
Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
        If Not (components Is Nothing) Then
            components.Dispose()
        End If
    End If
    MyBase.Dispose(disposing)
End Sub

'NOTE: The following procedure is required by the Windows Form Designer
'It can be modified using the Windows Form Designer.  
'Do not modify it using the code editor.
<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.cboRound = New GARMEREX.TPP.UI.ctlComboboxRound
    Me.cboFlight = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Me.lblFlight = New System.Windows.Forms.Label
    Me.cboFG = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Me.lblFlightGroup = New System.Windows.Forms.Label
    Me.lblRound = New System.Windows.Forms.Label
    Me.lblTeamGroup = New System.Windows.Forms.Label
    Me.cboTG = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Me.cmdCopy = New System.Windows.Forms.Button
    CType(Me.grdInfo, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.pnlTop.SuspendLayout()
    Me.pnlButtons.SuspendLayout()
    '
    'cmdAddItem1
    '
    Me.cmdAddItem1.Name = "cmdAddItem1"
    '
    'cmdApply
    '
    Me.cmdApply.Location = New System.Drawing.Point(440, 4)
    Me.cmdApply.Name = "cmdApply"
    '
    'cmdRemoveBoth
    '
    Me.cmdRemoveBoth.Name = "cmdRemoveBoth"
    '
    'cmdRemoveItem2
    '
    Me.cmdRemoveItem2.Name = "cmdRemoveItem2"
    '
    'cmdRemoveItem1
    '
    Me.cmdRemoveItem1.Name = "cmdRemoveItem1"
    '
    'cmdAddItem2
    '
    Me.cmdAddItem2.Name = "cmdAddItem2"
    '
    'grdInfo
    '
    Me.grdInfo.Location = New System.Drawing.Point(0, 56)
    Me.grdInfo.Name = "grdInfo"
    Me.grdInfo.Size = New System.Drawing.Size(524, 310)
    '
    'cmdAddBoth
    '
    Me.cmdAddBoth.Name = "cmdAddBoth"
    '
    'pnlControl
    '
    Me.pnlControl.Location = New System.Drawing.Point(524, 56)
    Me.pnlControl.Name = "pnlControl"
    Me.pnlControl.Size = New System.Drawing.Size(124, 346)
    '
    'grpAdd
    '
    Me.grpAdd.Name = "grpAdd"
    '
    'pnlTop
    '
    Me.pnlTop.Controls.Add(Me.cboTG)
    Me.pnlTop.Controls.Add(Me.lblTeamGroup)
    Me.pnlTop.Controls.Add(Me.lblRound)
    Me.pnlTop.Controls.Add(Me.cboRound)
    Me.pnlTop.Controls.Add(Me.cboFlight)
    Me.pnlTop.Controls.Add(Me.lblFlight)
    Me.pnlTop.Controls.Add(Me.cboFG)
    Me.pnlTop.Controls.Add(Me.lblFlightGroup)
    Me.pnlTop.Name = "pnlTop"
    Me.pnlTop.Size = New System.Drawing.Size(648, 56)
    Me.pnlTop.Visible = True
    '
    'grpRemove
    '
    Me.grpRemove.Name = "grpRemove"
    '
    'cmdCancel
    '
    Me.cmdCancel.Location = New System.Drawing.Point(367, 4)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.TabIndex = 2
    '
    'pnlButtons
    '
    Me.pnlButtons.Controls.Add(Me.cmdCopy)
    Me.pnlButtons.DockPadding.Top = 4
    Me.pnlButtons.Name = "pnlButtons"
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdApply, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdCopy, 0)
    '
    'cmdOK
    '
    Me.cmdOK.Location = New System.Drawing.Point(294, 4)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.TabIndex = 1
    '
    'cboRound
    '
    Me.cboRound.AutoComplete = False
    Me.cboRound.DisplayMember = "Text"
    Me.cboRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboRound.DropdownWidthAuto = True
    Me.cboRound.Location = New System.Drawing.Point(76, 28)
    Me.cboRound.Name = "cboRound"
    Me.cboRound.Size = New System.Drawing.Size(200, 21)
    Me.cboRound.TabIndex = 3
    Me.cboRound.Value = Nothing
    Me.cboRound.ValueMember = "Key"
    '
    'cboFlight
    '
    Me.cboFlight.AutoComplete = False
    Me.cboFlight.DisplayMember = "Text"
    Me.cboFlight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboFlight.DropdownWidthAuto = True
    Me.cboFlight.Location = New System.Drawing.Point(352, 28)
    Me.cboFlight.Name = "cboFlight"
    Me.cboFlight.Size = New System.Drawing.Size(200, 21)
    Me.cboFlight.TabIndex = 7
    Me.cboFlight.Value = Nothing
    Me.cboFlight.ValueMember = "Key"
    '
    'lblFlight
    '
    Me.lblFlight.Location = New System.Drawing.Point(316, 28)
    Me.lblFlight.Name = "lblFlight"
    Me.lblFlight.Size = New System.Drawing.Size(36, 20)
    Me.lblFlight.TabIndex = 6
    Me.lblFlight.Text = "Flight:"
    Me.lblFlight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'cboFG
    '
    Me.cboFG.AutoComplete = False
    Me.cboFG.DisplayMember = "Text"
    Me.cboFG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboFG.DropdownWidthAuto = True
    Me.cboFG.Location = New System.Drawing.Point(352, 4)
    Me.cboFG.Name = "cboFG"
    Me.cboFG.Size = New System.Drawing.Size(200, 21)
    Me.cboFG.TabIndex = 5
    Me.cboFG.Value = Nothing
    Me.cboFG.ValueMember = "Key"
    '
    'lblFlightGroup
    '
    Me.lblFlightGroup.Location = New System.Drawing.Point(280, 4)
    Me.lblFlightGroup.Name = "lblFlightGroup"
    Me.lblFlightGroup.Size = New System.Drawing.Size(72, 20)
    Me.lblFlightGroup.TabIndex = 4
    Me.lblFlightGroup.Text = "Flight Group:"
    Me.lblFlightGroup.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblRound
    '
    Me.lblRound.Location = New System.Drawing.Point(4, 28)
    Me.lblRound.Name = "lblRound"
    Me.lblRound.Size = New System.Drawing.Size(72, 20)
    Me.lblRound.TabIndex = 2
    Me.lblRound.Text = "Round:"
    Me.lblRound.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'lblTeamGroup
    '
    Me.lblTeamGroup.Location = New System.Drawing.Point(4, 4)
    Me.lblTeamGroup.Name = "lblTeamGroup"
    Me.lblTeamGroup.Size = New System.Drawing.Size(72, 20)
    Me.lblTeamGroup.TabIndex = 0
    Me.lblTeamGroup.Text = "Team Group:"
    Me.lblTeamGroup.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'cboTG
    '
    Me.cboTG.AutoComplete = False
    Me.cboTG.DisplayMember = "Text"
    Me.cboTG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboTG.DropdownWidthAuto = True
    Me.cboTG.Location = New System.Drawing.Point(76, 4)
    Me.cboTG.Name = "cboTG"
    Me.cboTG.Size = New System.Drawing.Size(200, 21)
    Me.cboTG.TabIndex = 1
    Me.cboTG.Value = Nothing
    Me.cboTG.ValueMember = "Key"
    '
    'cmdCopy
    '
    Me.cmdCopy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdCopy.Location = New System.Drawing.Point(150, 4)
    Me.cmdCopy.Name = "cmdCopy"
    Me.cmdCopy.Size = New System.Drawing.Size(136, 25)
    Me.cmdCopy.TabIndex = 0
    Me.cmdCopy.Text = "Copy to Another Round"
    '
    'frmTeamSkins
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(648, 402)
    Me.Name = "frmTeamSkins"
    Me.Text = "Assign Teams to Skins"
    CType(Me.grdInfo, System.ComponentModel.ISupportInitialize).EndInit()
    Me.pnlTop.ResumeLayout(False)
    Me.pnlButtons.ResumeLayout(False)

End Sub

End Class
