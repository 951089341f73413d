Partial Class frmPairingRemoveStroke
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents psSelect As ctlPairingSelection

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.psSelect = New GARMEREX.TPP.UI.ctlPairingSelection
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(129, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(202, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 102)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(388, 36)
        '
        'psSelect
        '
        Me.psSelect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.psSelect.Horizontal = False
        Me.psSelect.Location = New System.Drawing.Point(0, 0)
        Me.psSelect.Name = "psSelect"
        Me.psSelect.Size = New System.Drawing.Size(388, 102)
        Me.psSelect.TabIndex = 1002
        '
        'frmPairingRemoveStroke
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(388, 138)
        Me.Controls.Add(Me.psSelect)
        Me.Name = "frmPairingRemoveStroke"
        Me.Text = "Remove Pairings"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.psSelect, 0)
        Me.ResumeLayout(False)

    End Sub
End Class
