Partial Class frmScoringCardMatchSetup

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

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents lblPlayer As System.Windows.Forms.Label
    Friend WithEvents cboPlayer As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboTeam As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTeam As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.lblPlayer = New System.Windows.Forms.Label()
        Me.cboPlayer = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.cboTeam = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.lblTeam = New System.Windows.Forms.Label()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(141, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 116)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(414, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(214, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMessage.Location = New System.Drawing.Point(4, 4)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(408, 56)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "The USGA Handicap Manual recommends using a percentage of the Course Handicap whe" & _
            "n using a Match of Cards to break ties.  Another method is to allow the strokes " & _
            "to be given where they were given during the round (according to the Handicap Al" & _
            "locations).  This screen allows you to select the method desired."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblPlayer
        '
        Me.lblPlayer.Location = New System.Drawing.Point(4, 64)
        Me.lblPlayer.Name = "lblPlayer"
        Me.lblPlayer.Size = New System.Drawing.Size(160, 20)
        Me.lblPlayer.TabIndex = 1
        Me.lblPlayer.Text = "Player / Manual Team Scoring:"
        Me.lblPlayer.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboPlayer
        '
        Me.cboPlayer.AutoComplete = False
        Me.cboPlayer.DisplayMember = "Text"
        Me.cboPlayer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlayer.DropdownWidthAuto = True
        Me.cboPlayer.Location = New System.Drawing.Point(164, 64)
        Me.cboPlayer.Name = "cboPlayer"
        Me.cboPlayer.Size = New System.Drawing.Size(248, 21)
        Me.cboPlayer.TabIndex = 2
        Me.cboPlayer.Value = Nothing
        Me.cboPlayer.ValueMember = "Key"
        '
        'cboTeam
        '
        Me.cboTeam.AutoComplete = False
        Me.cboTeam.DisplayMember = "Text"
        Me.cboTeam.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTeam.DropdownWidthAuto = True
        Me.cboTeam.Location = New System.Drawing.Point(164, 88)
        Me.cboTeam.Name = "cboTeam"
        Me.cboTeam.Size = New System.Drawing.Size(248, 21)
        Me.cboTeam.TabIndex = 4
        Me.cboTeam.Value = Nothing
        Me.cboTeam.ValueMember = "Key"
        '
        'lblTeam
        '
        Me.lblTeam.Location = New System.Drawing.Point(4, 88)
        Me.lblTeam.Name = "lblTeam"
        Me.lblTeam.Size = New System.Drawing.Size(160, 20)
        Me.lblTeam.TabIndex = 3
        Me.lblTeam.Text = "Team Scoring (from Players):"
        Me.lblTeam.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmScoringCardMatchSetup
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(414, 152)
        Me.ControlBox = False
        Me.Controls.Add(Me.cboTeam)
        Me.Controls.Add(Me.lblTeam)
        Me.Controls.Add(Me.cboPlayer)
        Me.Controls.Add(Me.lblPlayer)
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmScoringCardMatchSetup"
        Me.Text = "Card Match Method Setup"
        Me.Controls.SetChildIndex(Me.lblMessage, 0)
        Me.Controls.SetChildIndex(Me.lblPlayer, 0)
        Me.Controls.SetChildIndex(Me.cboPlayer, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblTeam, 0)
        Me.Controls.SetChildIndex(Me.cboTeam, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
