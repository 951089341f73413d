Imports GARMEREX.TPP.ClientControls
Partial Class frmPlayerCart
    Inherits GARMEREX.TPP.UI.frmPlayerSetItem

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

    Friend WithEvents cboRound As ctlComboboxRound
    Friend WithEvents lblRound As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cboRound = New ctlComboboxRound
        Me.lblRound = New System.Windows.Forms.Label
        Me.pnlTop.SuspendLayout()
        CType(Me.grdInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmdRemoveItem2.Name = "cmdRemoveItem2"
        Me.cmdApply.Name = "cmdApply"
        Me.pnlTop.Controls.Add(Me.cboRound)
        Me.pnlTop.Controls.Add(Me.lblRound)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(648, 28)
        Me.cmdRemoveItem1.Name = "cmdRemoveItem1"
        Me.cmdAddItem2.Name = "cmdAddItem2"
        Me.cmdAddItem1.Name = "cmdAddItem1"
        Me.cmdAddBoth.Name = "cmdAddBoth"
        Me.grpRemove.Name = "grpRemove"
        Me.grdInfo.Location = New System.Drawing.Point(0, 28)
        Me.grdInfo.Name = "grdInfo"
        Me.grdInfo.Size = New System.Drawing.Size(524, 338)
        Me.grpAdd.Name = "grpAdd"
        Me.pnlControl.Location = New System.Drawing.Point(524, 28)
        Me.pnlControl.Name = "pnlControl"
        Me.pnlControl.Size = New System.Drawing.Size(124, 338)
        Me.cmdRemoveBoth.Name = "cmdRemoveBoth"
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdOK.Name = "cmdOK"
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Name = "pnlButtons"
        '
        'cboRound
        '
        Me.cboRound.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboRound.AutoComplete = False
        Me.cboRound.DisplayMember = "Text"
        Me.cboRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRound.DropdownWidthAuto = True
        Me.cboRound.Location = New System.Drawing.Point(48, 4)
        Me.cboRound.Name = "cboRound"
        Me.cboRound.Size = New System.Drawing.Size(348, 21)
        Me.cboRound.TabIndex = 3
        Me.cboRound.Value = Nothing
        Me.cboRound.ValueMember = "Key"
        '
        'lblRound
        '
        Me.lblRound.Location = New System.Drawing.Point(4, 4)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(44, 21)
        Me.lblRound.TabIndex = 2
        Me.lblRound.Text = "Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmPlayerCart
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(648, 402)
        Me.Name = "frmPlayerCart"
        Me.pnlTop.ResumeLayout(False)
        CType(Me.grdInfo, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
End Class
