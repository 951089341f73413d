Partial Class frmVerification
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents gsVerified As GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents psSelect As GARMEREX.TPP.UI.ctlPairingSelection

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.gsVerified = New GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.psSelect = New GARMEREX.TPP.UI.ctlPairingSelection
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdRefresh)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 382)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(742, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdRefresh, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(415, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Close"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(342, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "Save"
        '
        'gsVerified
        '
        Me.gsVerified.AllowSorting = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionAllowSort.MultiColumn
        Me.gsVerified.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gsVerified.AutoResize = True
        Me.gsVerified.ButtonStyle = System.Windows.Forms.FlatStyle.Popup
        Me.gsVerified.CaptionAvailable = "Unverified"
        Me.gsVerified.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gsVerified.CaptionSelected = "Verified"
        Me.gsVerified.KeyActionEnter = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionKeyActionEnter.MoveToSelected
        Me.gsVerified.Location = New System.Drawing.Point(4, 52)
        Me.gsVerified.Name = "gsVerified"
        Me.gsVerified.Redraw = True
        Me.gsVerified.SelectionLimit = 0
        Me.gsVerified.ShowMoveAllButtons = True
        Me.gsVerified.ShowMoveButtons = True
        Me.gsVerified.ShowUpDownButtons = False
        Me.gsVerified.Size = New System.Drawing.Size(734, 332)
        Me.gsVerified.TabIndex = 1
        '
        'cmdRefresh
        '
        Me.cmdRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRefresh.Location = New System.Drawing.Point(269, 4)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(65, 25)
        Me.cmdRefresh.TabIndex = 0
        Me.cmdRefresh.Text = "Refresh"
        '
        'psSelect
        '
        Me.psSelect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.psSelect.Horizontal = True
        Me.psSelect.Location = New System.Drawing.Point(0, 0)
        Me.psSelect.Name = "psSelect"
        Me.psSelect.ShowWave = True
        Me.psSelect.Size = New System.Drawing.Size(742, 52)
        Me.psSelect.TabIndex = 1002
        '
        'frmVerification
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(742, 418)
        Me.Controls.Add(Me.psSelect)
        Me.Controls.Add(Me.gsVerified)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(630, 350)
        Me.Name = "frmVerification"
        Me.Text = "Score Verification"
        Me.Controls.SetChildIndex(Me.gsVerified, 0)
        Me.Controls.SetChildIndex(Me.psSelect, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
