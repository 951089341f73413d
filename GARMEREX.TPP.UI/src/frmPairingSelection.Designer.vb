<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmPairingSelection
#Region " Windows Form Designer generated code "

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
    Friend WithEvents psSelect As ctlPairingSelection
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.psSelect = New ctlPairingSelection()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 78)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(448, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(232, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(159, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'psSelect
        '
        Me.psSelect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.psSelect.Horizontal = False
        Me.psSelect.Location = New System.Drawing.Point(0, 0)
        Me.psSelect.Name = "psSelect"
        Me.psSelect.ShowWave = False
        Me.psSelect.Size = New System.Drawing.Size(448, 78)
        Me.psSelect.TabIndex = 1002
        '
        'frmPairingSelection
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(448, 114)
        Me.ControlBox = False
        Me.Controls.Add(Me.psSelect)
        Me.Name = "frmPairingSelection"
        Me.Text = "Copy Shotgun Holes from Another Round"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.psSelect, 0)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
