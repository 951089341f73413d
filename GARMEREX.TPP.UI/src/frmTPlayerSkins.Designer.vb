Option Strict On
Option Explicit On 

Imports GARMEREX.TPP.UI.TPPClientControls

Partial Class frmTPlayerSkins
	Inherits frmPlayerSetItem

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
    Friend WithEvents cboRound As ctlComboboxRound
    Friend WithEvents cboFlight As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblFlight As System.Windows.Forms.Label
    Friend WithEvents cboFG As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblFlightGroup As System.Windows.Forms.Label
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Public WithEvents cmdCopy As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cboRound = New ctlComboboxRound
        Me.cboFlight = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblFlight = New System.Windows.Forms.Label
        Me.cboFG = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblFlightGroup = New System.Windows.Forms.Label
        Me.lblRound = New System.Windows.Forms.Label
        Me.cmdCopy = New System.Windows.Forms.Button
        CType(Me.grdInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        '
        'grpAdd
        '
        Me.grpAdd.Name = "grpAdd"
        '
        'pnlControl
        '
        Me.pnlControl.Location = New System.Drawing.Point(524, 32)
        Me.pnlControl.Name = "pnlControl"
        Me.pnlControl.Size = New System.Drawing.Size(124, 370)
        '
        'cmdAddBoth
        '
        Me.cmdAddBoth.Name = "cmdAddBoth"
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
        'grdInfo
        '
        Me.grdInfo.Location = New System.Drawing.Point(0, 32)
        Me.grdInfo.Name = "grdInfo"
        Me.grdInfo.Size = New System.Drawing.Size(524, 334)
        '
        'grpRemove
        '
        Me.grpRemove.Name = "grpRemove"
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.cboRound)
        Me.pnlTop.Controls.Add(Me.cboFlight)
        Me.pnlTop.Controls.Add(Me.lblFlight)
        Me.pnlTop.Controls.Add(Me.cboFG)
        Me.pnlTop.Controls.Add(Me.lblFlightGroup)
        Me.pnlTop.Controls.Add(Me.lblRound)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(648, 32)
        Me.pnlTop.Visible = True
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
        Me.cboRound.Location = New System.Drawing.Point(52, 4)
        Me.cboRound.Name = "cboRound"
        Me.cboRound.Size = New System.Drawing.Size(108, 21)
        Me.cboRound.TabIndex = 1
        Me.cboRound.Value = Nothing
        Me.cboRound.ValueMember = "Key"
        '
        'cboFlight
        '
        Me.cboFlight.AutoComplete = False
        Me.cboFlight.DisplayMember = "Text"
        Me.cboFlight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlight.DropdownWidthAuto = True
        Me.cboFlight.Location = New System.Drawing.Point(420, 4)
        Me.cboFlight.Name = "cboFlight"
        Me.cboFlight.Size = New System.Drawing.Size(148, 21)
        Me.cboFlight.TabIndex = 5
        Me.cboFlight.Value = Nothing
        Me.cboFlight.ValueMember = "Key"
        '
        'lblFlight
        '
        Me.lblFlight.Location = New System.Drawing.Point(384, 4)
        Me.lblFlight.Name = "lblFlight"
        Me.lblFlight.Size = New System.Drawing.Size(36, 20)
        Me.lblFlight.TabIndex = 4
        Me.lblFlight.Text = "Flight:"
        Me.lblFlight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboFG
        '
        Me.cboFG.AutoComplete = False
        Me.cboFG.DisplayMember = "Text"
        Me.cboFG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFG.DropdownWidthAuto = True
        Me.cboFG.Location = New System.Drawing.Point(232, 4)
        Me.cboFG.Name = "cboFG"
        Me.cboFG.Size = New System.Drawing.Size(148, 21)
        Me.cboFG.TabIndex = 3
        Me.cboFG.Value = Nothing
        Me.cboFG.ValueMember = "Key"
        '
        'lblFlightGroup
        '
        Me.lblFlightGroup.Location = New System.Drawing.Point(160, 4)
        Me.lblFlightGroup.Name = "lblFlightGroup"
        Me.lblFlightGroup.Size = New System.Drawing.Size(72, 20)
        Me.lblFlightGroup.TabIndex = 2
        Me.lblFlightGroup.Text = "Flight Group:"
        Me.lblFlightGroup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRound
        '
        Me.lblRound.Location = New System.Drawing.Point(8, 4)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(44, 20)
        Me.lblRound.TabIndex = 0
        Me.lblRound.Text = "Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdCopy
        '
        Me.cmdCopy.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCopy.Location = New System.Drawing.Point(150, 4)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(136, 25)
        Me.cmdCopy.TabIndex = 0
        Me.cmdCopy.Text = "Copy to Another Round"
        '
        'frmTPlayerSkins
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(648, 402)
        Me.Name = "frmTPlayerSkins"
        Me.Text = "Assign Players to Skins"
        CType(Me.grdInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)

    End Sub

End Class
