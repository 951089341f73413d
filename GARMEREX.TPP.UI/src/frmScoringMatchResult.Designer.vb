Partial Class frmScoringMatchResult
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

    Friend WithEvents lblMatchLabel As System.Windows.Forms.Label
    Friend WithEvents lblMatch As System.Windows.Forms.Label
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents lblRoundLabel As System.Windows.Forms.Label
    Friend WithEvents lblWinner As System.Windows.Forms.Label
    Friend WithEvents cboWinner As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents cboResult As GARMEREX.Infrastructure.Controls.GARMEREXComboBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblMatchLabel = New System.Windows.Forms.Label()
        Me.lblMatch = New System.Windows.Forms.Label()
        Me.lblRound = New System.Windows.Forms.Label()
        Me.lblRoundLabel = New System.Windows.Forms.Label()
        Me.lblWinner = New System.Windows.Forms.Label()
        Me.cboWinner = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.lblResult = New System.Windows.Forms.Label()
        Me.cboResult = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(212, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(139, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 78)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(408, 36)
        '
        'lblMatchLabel
        '
        Me.lblMatchLabel.Location = New System.Drawing.Point(272, 4)
        Me.lblMatchLabel.Name = "lblMatchLabel"
        Me.lblMatchLabel.Size = New System.Drawing.Size(84, 20)
        Me.lblMatchLabel.TabIndex = 2
        Me.lblMatchLabel.Text = "Match Number:"
        Me.lblMatchLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMatch
        '
        Me.lblMatch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMatch.Location = New System.Drawing.Point(360, 4)
        Me.lblMatch.Name = "lblMatch"
        Me.lblMatch.Size = New System.Drawing.Size(44, 20)
        Me.lblMatch.TabIndex = 3
        '
        'lblRound
        '
        Me.lblRound.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRound.Location = New System.Drawing.Point(56, 4)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(212, 20)
        Me.lblRound.TabIndex = 1
        '
        'lblRoundLabel
        '
        Me.lblRoundLabel.Location = New System.Drawing.Point(4, 4)
        Me.lblRoundLabel.Name = "lblRoundLabel"
        Me.lblRoundLabel.Size = New System.Drawing.Size(52, 20)
        Me.lblRoundLabel.TabIndex = 0
        Me.lblRoundLabel.Text = "Round:"
        Me.lblRoundLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblWinner
        '
        Me.lblWinner.Location = New System.Drawing.Point(4, 28)
        Me.lblWinner.Name = "lblWinner"
        Me.lblWinner.Size = New System.Drawing.Size(52, 20)
        Me.lblWinner.TabIndex = 4
        Me.lblWinner.Text = "Winner:"
        Me.lblWinner.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboWinner
        '
        Me.cboWinner.AutoComplete = False
        Me.cboWinner.DisplayMember = "Text"
        Me.cboWinner.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWinner.DropdownWidthAuto = True
        Me.cboWinner.Location = New System.Drawing.Point(56, 28)
        Me.cboWinner.Name = "cboWinner"
        Me.cboWinner.Size = New System.Drawing.Size(348, 21)
        Me.cboWinner.TabIndex = 5
        Me.cboWinner.Value = Nothing
        Me.cboWinner.ValueMember = "Key"
        '
        'lblResult
        '
        Me.lblResult.Location = New System.Drawing.Point(4, 52)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(52, 20)
        Me.lblResult.TabIndex = 6
        Me.lblResult.Text = "Result:"
        Me.lblResult.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboResult
        '
        Me.cboResult.AutoComplete = True
        Me.cboResult.DisplayMember = "Text"
        Me.cboResult.DropdownWidthAuto = True
        Me.cboResult.Location = New System.Drawing.Point(56, 52)
        Me.cboResult.Name = "cboResult"
        Me.cboResult.Size = New System.Drawing.Size(348, 21)
        Me.cboResult.TabIndex = 7
        Me.cboResult.Value = Nothing
        Me.cboResult.ValueMember = "Key"
        '
        'frmScoringMatchResult
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(408, 114)
        Me.ControlBox = False
        Me.Controls.Add(Me.cboResult)
        Me.Controls.Add(Me.lblResult)
        Me.Controls.Add(Me.cboWinner)
        Me.Controls.Add(Me.lblWinner)
        Me.Controls.Add(Me.lblRound)
        Me.Controls.Add(Me.lblRoundLabel)
        Me.Controls.Add(Me.lblMatch)
        Me.Controls.Add(Me.lblMatchLabel)
        Me.Name = "frmScoringMatchResult"
        Me.Text = "Match Result"
        Me.Controls.SetChildIndex(Me.lblMatchLabel, 0)
        Me.Controls.SetChildIndex(Me.lblMatch, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblRoundLabel, 0)
        Me.Controls.SetChildIndex(Me.lblRound, 0)
        Me.Controls.SetChildIndex(Me.lblWinner, 0)
        Me.Controls.SetChildIndex(Me.cboWinner, 0)
        Me.Controls.SetChildIndex(Me.lblResult, 0)
        Me.Controls.SetChildIndex(Me.cboResult, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
