Partial Class frmReportSelectionMatch
    Inherits GARMEREX.TPP.UI.frmReportSelectionDynamic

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

    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents cboMatch As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblMatch As System.Windows.Forms.Label
    Friend WithEvents rssRound As GARMEREX.TPP.UI.ReportSelectionRound

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblRound = New System.Windows.Forms.Label
        Me.cboMatch = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblMatch = New System.Windows.Forms.Label
        Me.rssRound = New GARMEREX.TPP.UI.ReportSelectionRound
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 212)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(454, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(234, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 3
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(161, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 2
        '
        'lblRound
        '
        Me.lblRound.Location = New System.Drawing.Point(44, 32)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(48, 20)
        Me.lblRound.TabIndex = 1006
        Me.lblRound.Text = "Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboMatch
        '
        Me.cboMatch.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.cboMatch.AutoComplete = False
        Me.cboMatch.DisplayMember = "Text"
        Me.cboMatch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMatch.DropdownWidthAuto = True
        Me.cboMatch.Location = New System.Drawing.Point(96, 4)
        Me.cboMatch.Name = "cboMatch"
        Me.cboMatch.Size = New System.Drawing.Size(352, 21)
        Me.cboMatch.Sorted = True
        Me.cboMatch.TabIndex = 0
        Me.cboMatch.Value = Nothing
        Me.cboMatch.ValueMember = "Key"
        '
        'lblMatch
        '
        Me.lblMatch.Location = New System.Drawing.Point(8, 4)
        Me.lblMatch.Name = "lblMatch"
        Me.lblMatch.Size = New System.Drawing.Size(84, 20)
        Me.lblMatch.TabIndex = 1005
        Me.lblMatch.Text = "Match Group:"
        Me.lblMatch.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'rssRound
        '
        Me.rssRound.Anchor = ((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.rssRound.Location = New System.Drawing.Point(96, 32)
        Me.rssRound.Name = "rssRound"
        Me.rssRound.Size = New System.Drawing.Size(352, 176)
        Me.rssRound.TabIndex = 1007
        '
        'frmReportSelectionMatch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(454, 248)
        Me.Controls.Add(Me.rssRound)
        Me.Controls.Add(Me.lblRound)
        Me.Controls.Add(Me.cboMatch)
        Me.Controls.Add(Me.lblMatch)
        Me.Name = "frmReportSelectionMatch"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblMatch, 0)
        Me.Controls.SetChildIndex(Me.cboMatch, 0)
        Me.Controls.SetChildIndex(Me.lblRound, 0)
        Me.Controls.SetChildIndex(Me.rssRound, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
