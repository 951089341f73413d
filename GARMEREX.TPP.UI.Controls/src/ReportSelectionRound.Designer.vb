Partial Public Class ReportSelectionRound
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    Friend WithEvents lstRound As GARMEREX.Infrastructure.Controls.GARMEREXListbox
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstRound = New GARMEREX.Infrastructure.Controls.GARMEREXListbox
        Me.cmdClear = New System.Windows.Forms.Button
        Me.cmdSelectAll = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lstRound
        '
        Me.lstRound.DisplayMember = "Text"
        Me.lstRound.IntegralHeight = False
        Me.lstRound.Name = "lstRound"
        Me.lstRound.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstRound.Size = New System.Drawing.Size(220, 148)
        Me.lstRound.TabIndex = 1003
        Me.lstRound.Value = Nothing
        Me.lstRound.ValueMember = "Key"
        '
        'cmdClear
        '
        Me.cmdClear.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdClear.Location = New System.Drawing.Point(108, 148)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(110, 21)
        Me.cmdClear.TabIndex = 1008
        Me.cmdClear.Text = "Clear"
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSelectAll.Location = New System.Drawing.Point(0, 148)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(110, 21)
        Me.cmdSelectAll.TabIndex = 1007
        Me.cmdSelectAll.Text = "Select All"
        '
        'ReportSelectionRound
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmdClear, Me.cmdSelectAll, Me.lstRound})
        Me.Name = "ReportSelectionRound"
        Me.Size = New System.Drawing.Size(628, 332)
        Me.ResumeLayout(False)

    End Sub

End Class
