Partial Class frmReportSelectionMatchMultiple
    Inherits frmReportSelectionDynamic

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

    Friend WithEvents lblMatch As System.Windows.Forms.Label
    Friend WithEvents lstMG As GARMEREX.Infrastructure.Controls.GARMEREXListbox
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblMatch = New System.Windows.Forms.Label
        Me.lstMG = New GARMEREX.Infrastructure.Controls.GARMEREXListbox
        Me.cmdClear = New System.Windows.Forms.Button
        Me.cmdSelectAll = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdAdvancedPrinting
        '
        Me.cmdAdvancedPrinting.Location = New System.Drawing.Point(183, 4)
        Me.cmdAdvancedPrinting.Name = "cmdAdvancedPrinting"
        Me.cmdAdvancedPrinting.TabIndex = 2
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(37, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(110, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 200)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(322, 36)
        '
        'lblMatch
        '
        Me.lblMatch.Location = New System.Drawing.Point(8, 4)
        Me.lblMatch.Name = "lblMatch"
        Me.lblMatch.Size = New System.Drawing.Size(84, 20)
        Me.lblMatch.TabIndex = 0
        Me.lblMatch.Text = "Match Group:"
        Me.lblMatch.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lstMG
        '
        Me.lstMG.DisplayMember = "Text"
        Me.lstMG.InClause = ""
        Me.lstMG.IntegralHeight = False
        Me.lstMG.Location = New System.Drawing.Point(96, 4)
        Me.lstMG.Name = "lstMG"
        Me.lstMG.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstMG.Size = New System.Drawing.Size(220, 164)
        Me.lstMG.TabIndex = 1
        Me.lstMG.Value = Nothing
        Me.lstMG.ValueMember = "Key"
        '
        'cmdClear
        '
        Me.cmdClear.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdClear.Location = New System.Drawing.Point(206, 168)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(110, 25)
        Me.cmdClear.TabIndex = 3
        Me.cmdClear.Text = "Clear"
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSelectAll.Location = New System.Drawing.Point(96, 168)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(110, 25)
        Me.cmdSelectAll.TabIndex = 2
        Me.cmdSelectAll.Text = "Select All"
        '
        'frmReportSelectionMatchMultiple
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(322, 236)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdSelectAll)
        Me.Controls.Add(Me.lstMG)
        Me.Controls.Add(Me.lblMatch)
        Me.Name = "frmReportSelectionMatchMultiple"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblMatch, 0)
        Me.Controls.SetChildIndex(Me.lstMG, 0)
        Me.Controls.SetChildIndex(Me.cmdSelectAll, 0)
        Me.Controls.SetChildIndex(Me.cmdClear, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
