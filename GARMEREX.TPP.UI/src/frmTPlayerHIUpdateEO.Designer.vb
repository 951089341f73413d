<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTPlayerHIUpdateEO
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents cboRound As GARMEREX.TPP.UI.ctlComboboxRound
	Friend WithEvents cboHI As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblRound As System.Windows.Forms.Label
	Friend WithEvents lblHI As System.Windows.Forms.Label
	Private components As System.ComponentModel.IContainer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cboRound = New GARMEREX.TPP.UI.ctlComboboxRound()
        Me.cboHI = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.lblRound = New System.Windows.Forms.Label()
        Me.lblHI = New System.Windows.Forms.Label()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(186, 4)
        Me.cmdCancel.Visible = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(113, 4)
        Me.cmdOK.Visible = True
        '
        'pnlButtons
        '
        Me.pnlButtons.Location = New System.Drawing.Point(0, 64)
        Me.pnlButtons.Size = New System.Drawing.Size(358, 36)
        Me.pnlButtons.Visible = True
        '
        'cboRound
        '
        Me.cboRound.AutoComplete = False
        Me.cboRound.DisplayMember = "Text"
        Me.cboRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRound.Location = New System.Drawing.Point(124, 8)
        Me.cboRound.Name = "cboRound"
        Me.cboRound.Size = New System.Drawing.Size(232, 21)
        Me.cboRound.TabIndex = 1003
        Me.cboRound.Value = Nothing
        Me.cboRound.ValueMember = "Key"
        '
        'cboHI
        '
        Me.cboHI.AutoComplete = False
        Me.cboHI.DisplayMember = "Text"
        Me.cboHI.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHI.Location = New System.Drawing.Point(124, 36)
        Me.cboHI.Name = "cboHI"
        Me.cboHI.Size = New System.Drawing.Size(232, 21)
        Me.cboHI.TabIndex = 1004
        Me.cboHI.Value = Nothing
        Me.cboHI.ValueMember = "Key"
        '
        'lblRound
        '
        Me.lblRound.Location = New System.Drawing.Point(4, 4)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(116, 28)
        Me.lblRound.TabIndex = 1005
        Me.lblRound.Text = "Apply Handicap Index Starting with Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblHI
        '
        Me.lblHI.Location = New System.Drawing.Point(4, 36)
        Me.lblHI.Name = "lblHI"
        Me.lblHI.Size = New System.Drawing.Size(115, 20)
        Me.lblHI.TabIndex = 1002
        Me.lblHI.Text = "Handicap Index Type:"
        Me.lblHI.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmTPlayerHIUpdateEO
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(358, 100)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.cboRound, Me.cboHI, Me.lblRound, Me.lblHI, Me.pnlButtons})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmTPlayerHIUpdateEO"
        Me.Text = "Update Handicap Indexes"
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
