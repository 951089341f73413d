<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScoringPost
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.rssRound = New GARMEREX.TPP.UI.ReportSelectionRound
        Me.lblRound = New System.Windows.Forms.Label
        Me.cboType = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblType = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 208)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(398, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(206, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(133, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'rssRound
        '
        Me.rssRound.InClause = ""
        Me.rssRound.Location = New System.Drawing.Point(92, 4)
        Me.rssRound.Name = "rssRound"
        Me.rssRound.Size = New System.Drawing.Size(300, 172)
        Me.rssRound.TabIndex = 1
        '
        'lblRound
        '
        Me.lblRound.Location = New System.Drawing.Point(4, 4)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(88, 20)
        Me.lblRound.TabIndex = 0
        Me.lblRound.Text = "Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboType
        '
        Me.cboType.AutoComplete = False
        Me.cboType.DisplayMember = "Text"
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboType.DropdownWidthAuto = True
        Me.cboType.Location = New System.Drawing.Point(92, 180)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(300, 21)
        Me.cboType.TabIndex = 3
        Me.cboType.Value = Nothing
        Me.cboType.ValueMember = "Key"
        '
        'lblType
        '
        Me.lblType.Location = New System.Drawing.Point(4, 180)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(88, 20)
        Me.lblType.TabIndex = 2
        Me.lblType.Text = "Post Scores As:"
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmScoringPost
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(398, 244)
        Me.Controls.Add(Me.cboType)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.rssRound)
        Me.Controls.Add(Me.lblRound)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmScoringPost"
        Me.Text = "Post Scores to GARMEREX Handicap Program"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblRound, 0)
        Me.Controls.SetChildIndex(Me.rssRound, 0)
        Me.Controls.SetChildIndex(Me.lblType, 0)
        Me.Controls.SetChildIndex(Me.cboType, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rssRound As GARMEREX.TPP.UI.ReportSelectionRound
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents cboType As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
End Class
