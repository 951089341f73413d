Partial Class frmTeamRapidEntrySettings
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

    Friend WithEvents cmdDefault As System.Windows.Forms.Button
    Protected WithEvents lblEntryMode As System.Windows.Forms.Label
    Protected WithEvents lblMember As System.Windows.Forms.Label
    Protected WithEvents lblCHHI As System.Windows.Forms.Label
    Protected WithEvents lblPlayer8 As System.Windows.Forms.Label
    Protected WithEvents lblPlayer7 As System.Windows.Forms.Label
    Protected WithEvents lblPlayer6 As System.Windows.Forms.Label
    Protected WithEvents lblPlayer5 As System.Windows.Forms.Label
    Protected WithEvents lblPlayer4 As System.Windows.Forms.Label
    Protected WithEvents lblPlayer3 As System.Windows.Forms.Label
    Protected WithEvents lblPlayer2 As System.Windows.Forms.Label
    Protected WithEvents lblPlayer1 As System.Windows.Forms.Label
    Protected WithEvents lblTGLabel As System.Windows.Forms.Label
    Friend WithEvents lblTG As System.Windows.Forms.Label
    Friend WithEvents tres1 As GARMEREX.TPP.UI.ctlTeamRapidEntrySettings
    Friend WithEvents tres2 As GARMEREX.TPP.UI.ctlTeamRapidEntrySettings
    Friend WithEvents tres3 As GARMEREX.TPP.UI.ctlTeamRapidEntrySettings
    Friend WithEvents tres4 As GARMEREX.TPP.UI.ctlTeamRapidEntrySettings
    Friend WithEvents tres5 As GARMEREX.TPP.UI.ctlTeamRapidEntrySettings
    Friend WithEvents tres6 As GARMEREX.TPP.UI.ctlTeamRapidEntrySettings
    Friend WithEvents tres7 As GARMEREX.TPP.UI.ctlTeamRapidEntrySettings
    Friend WithEvents tres8 As GARMEREX.TPP.UI.ctlTeamRapidEntrySettings
    Friend WithEvents chkDefault As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdDefault = New System.Windows.Forms.Button
        Me.lblEntryMode = New System.Windows.Forms.Label
        Me.lblMember = New System.Windows.Forms.Label
        Me.lblCHHI = New System.Windows.Forms.Label
        Me.lblPlayer8 = New System.Windows.Forms.Label
        Me.lblPlayer7 = New System.Windows.Forms.Label
        Me.lblPlayer6 = New System.Windows.Forms.Label
        Me.lblPlayer5 = New System.Windows.Forms.Label
        Me.lblPlayer4 = New System.Windows.Forms.Label
        Me.lblPlayer3 = New System.Windows.Forms.Label
        Me.lblPlayer2 = New System.Windows.Forms.Label
        Me.lblPlayer1 = New System.Windows.Forms.Label
        Me.lblTGLabel = New System.Windows.Forms.Label
        Me.lblTG = New System.Windows.Forms.Label
        Me.tres1 = New GARMEREX.TPP.UI.ctlTeamRapidEntrySettings
        Me.tres2 = New GARMEREX.TPP.UI.ctlTeamRapidEntrySettings
        Me.tres3 = New GARMEREX.TPP.UI.ctlTeamRapidEntrySettings
        Me.tres4 = New GARMEREX.TPP.UI.ctlTeamRapidEntrySettings
        Me.tres5 = New GARMEREX.TPP.UI.ctlTeamRapidEntrySettings
        Me.tres6 = New GARMEREX.TPP.UI.ctlTeamRapidEntrySettings
        Me.tres7 = New GARMEREX.TPP.UI.ctlTeamRapidEntrySettings
        Me.tres8 = New GARMEREX.TPP.UI.ctlTeamRapidEntrySettings
        Me.chkDefault = New System.Windows.Forms.CheckBox
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(279, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 1
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdDefault)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 248)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(578, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDefault, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(352, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        '
        'cmdDefault
        '
        Me.cmdDefault.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDefault.Location = New System.Drawing.Point(167, 4)
        Me.cmdDefault.Name = "cmdDefault"
        Me.cmdDefault.Size = New System.Drawing.Size(104, 25)
        Me.cmdDefault.TabIndex = 0
        Me.cmdDefault.Text = "Reset to Defaults"
        '
        'lblEntryMode
        '
        Me.lblEntryMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.lblEntryMode.Location = New System.Drawing.Point(84, 36)
        Me.lblEntryMode.Name = "lblEntryMode"
        Me.lblEntryMode.Size = New System.Drawing.Size(164, 12)
        Me.lblEntryMode.TabIndex = 1004
        Me.lblEntryMode.Text = "Player Entry Mode"
        Me.lblEntryMode.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblMember
        '
        Me.lblMember.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.lblMember.Location = New System.Drawing.Point(248, 36)
        Me.lblMember.Name = "lblMember"
        Me.lblMember.Size = New System.Drawing.Size(164, 12)
        Me.lblMember.TabIndex = 1005
        Me.lblMember.Text = "Member or Guest"
        Me.lblMember.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblCHHI
        '
        Me.lblCHHI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle))
        Me.lblCHHI.Location = New System.Drawing.Point(412, 36)
        Me.lblCHHI.Name = "lblCHHI"
        Me.lblCHHI.Size = New System.Drawing.Size(164, 12)
        Me.lblCHHI.TabIndex = 1006
        Me.lblCHHI.Text = "Handicap Entry Mode"
        Me.lblCHHI.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblPlayer8
        '
        Me.lblPlayer8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblPlayer8.Location = New System.Drawing.Point(8, 220)
        Me.lblPlayer8.Name = "lblPlayer8"
        Me.lblPlayer8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPlayer8.Size = New System.Drawing.Size(76, 20)
        Me.lblPlayer8.TabIndex = 1030
        Me.lblPlayer8.Text = "Player 8:"
        Me.lblPlayer8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPlayer7
        '
        Me.lblPlayer7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblPlayer7.Location = New System.Drawing.Point(8, 196)
        Me.lblPlayer7.Name = "lblPlayer7"
        Me.lblPlayer7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPlayer7.Size = New System.Drawing.Size(76, 20)
        Me.lblPlayer7.TabIndex = 1029
        Me.lblPlayer7.Text = "Player 7:"
        Me.lblPlayer7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPlayer6
        '
        Me.lblPlayer6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblPlayer6.Location = New System.Drawing.Point(8, 172)
        Me.lblPlayer6.Name = "lblPlayer6"
        Me.lblPlayer6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPlayer6.Size = New System.Drawing.Size(76, 20)
        Me.lblPlayer6.TabIndex = 1028
        Me.lblPlayer6.Text = "Player 6:"
        Me.lblPlayer6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPlayer5
        '
        Me.lblPlayer5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblPlayer5.Location = New System.Drawing.Point(8, 148)
        Me.lblPlayer5.Name = "lblPlayer5"
        Me.lblPlayer5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPlayer5.Size = New System.Drawing.Size(76, 20)
        Me.lblPlayer5.TabIndex = 1027
        Me.lblPlayer5.Text = "Player 5:"
        Me.lblPlayer5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPlayer4
        '
        Me.lblPlayer4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblPlayer4.Location = New System.Drawing.Point(8, 124)
        Me.lblPlayer4.Name = "lblPlayer4"
        Me.lblPlayer4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPlayer4.Size = New System.Drawing.Size(76, 20)
        Me.lblPlayer4.TabIndex = 1026
        Me.lblPlayer4.Text = "Player 4:"
        Me.lblPlayer4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPlayer3
        '
        Me.lblPlayer3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblPlayer3.Location = New System.Drawing.Point(8, 100)
        Me.lblPlayer3.Name = "lblPlayer3"
        Me.lblPlayer3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPlayer3.Size = New System.Drawing.Size(76, 20)
        Me.lblPlayer3.TabIndex = 1025
        Me.lblPlayer3.Text = "Player 3:"
        Me.lblPlayer3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPlayer2
        '
        Me.lblPlayer2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblPlayer2.Location = New System.Drawing.Point(8, 76)
        Me.lblPlayer2.Name = "lblPlayer2"
        Me.lblPlayer2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPlayer2.Size = New System.Drawing.Size(76, 20)
        Me.lblPlayer2.TabIndex = 1024
        Me.lblPlayer2.Text = "Player 2:"
        Me.lblPlayer2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPlayer1
        '
        Me.lblPlayer1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblPlayer1.Location = New System.Drawing.Point(8, 52)
        Me.lblPlayer1.Name = "lblPlayer1"
        Me.lblPlayer1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPlayer1.Size = New System.Drawing.Size(76, 20)
        Me.lblPlayer1.TabIndex = 1023
        Me.lblPlayer1.Text = "Player 1:"
        Me.lblPlayer1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTGLabel
        '
        Me.lblTGLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblTGLabel.Location = New System.Drawing.Point(4, 8)
        Me.lblTGLabel.Name = "lblTGLabel"
        Me.lblTGLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTGLabel.Size = New System.Drawing.Size(76, 20)
        Me.lblTGLabel.TabIndex = 1031
        Me.lblTGLabel.Text = "Team Group:"
        Me.lblTGLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTG
        '
        Me.lblTG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTG.Location = New System.Drawing.Point(84, 8)
        Me.lblTG.Name = "lblTG"
        Me.lblTG.Size = New System.Drawing.Size(192, 20)
        Me.lblTG.TabIndex = 1032
        '
        'tres1
        '
        Me.tres1.Location = New System.Drawing.Point(84, 52)
        Me.tres1.Name = "tres1"
        Me.tres1.position = 0
        Me.tres1.Size = New System.Drawing.Size(492, 21)
        Me.tres1.TabIndex = 0
        Me.tres1.TeamGroupID = 0
        '
        'tres2
        '
        Me.tres2.Location = New System.Drawing.Point(84, 76)
        Me.tres2.Name = "tres2"
        Me.tres2.position = 0
        Me.tres2.Size = New System.Drawing.Size(492, 21)
        Me.tres2.TabIndex = 1
        Me.tres2.TeamGroupID = 0
        '
        'tres3
        '
        Me.tres3.Location = New System.Drawing.Point(84, 100)
        Me.tres3.Name = "tres3"
        Me.tres3.position = 0
        Me.tres3.Size = New System.Drawing.Size(492, 21)
        Me.tres3.TabIndex = 2
        Me.tres3.TeamGroupID = 0
        '
        'tres4
        '
        Me.tres4.Location = New System.Drawing.Point(84, 124)
        Me.tres4.Name = "tres4"
        Me.tres4.position = 0
        Me.tres4.Size = New System.Drawing.Size(492, 21)
        Me.tres4.TabIndex = 3
        Me.tres4.TeamGroupID = 0
        '
        'tres5
        '
        Me.tres5.Location = New System.Drawing.Point(84, 148)
        Me.tres5.Name = "tres5"
        Me.tres5.position = 0
        Me.tres5.Size = New System.Drawing.Size(492, 21)
        Me.tres5.TabIndex = 4
        Me.tres5.TeamGroupID = 0
        '
        'tres6
        '
        Me.tres6.Location = New System.Drawing.Point(84, 172)
        Me.tres6.Name = "tres6"
        Me.tres6.position = 0
        Me.tres6.Size = New System.Drawing.Size(492, 21)
        Me.tres6.TabIndex = 5
        Me.tres6.TeamGroupID = 0
        '
        'tres7
        '
        Me.tres7.Location = New System.Drawing.Point(84, 196)
        Me.tres7.Name = "tres7"
        Me.tres7.position = 0
        Me.tres7.Size = New System.Drawing.Size(492, 21)
        Me.tres7.TabIndex = 6
        Me.tres7.TeamGroupID = 0
        '
        'tres8
        '
        Me.tres8.Location = New System.Drawing.Point(84, 220)
        Me.tres8.Name = "tres8"
        Me.tres8.position = 0
        Me.tres8.Size = New System.Drawing.Size(492, 21)
        Me.tres8.TabIndex = 7
        Me.tres8.TeamGroupID = 0
        '
        'chkDefault
        '
        Me.chkDefault.Checked = True
        Me.chkDefault.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDefault.Location = New System.Drawing.Point(280, 4)
        Me.chkDefault.Name = "chkDefault"
        Me.chkDefault.Size = New System.Drawing.Size(188, 28)
        Me.chkDefault.TabIndex = 1033
        Me.chkDefault.Text = "Save as Default Settings in TPP"
        '
        'frmTeamRapidEntrySettings
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(578, 284)
        Me.Controls.Add(Me.chkDefault)
        Me.Controls.Add(Me.tres8)
        Me.Controls.Add(Me.tres7)
        Me.Controls.Add(Me.tres6)
        Me.Controls.Add(Me.tres5)
        Me.Controls.Add(Me.tres4)
        Me.Controls.Add(Me.tres3)
        Me.Controls.Add(Me.tres2)
        Me.Controls.Add(Me.tres1)
        Me.Controls.Add(Me.lblTG)
        Me.Controls.Add(Me.lblTGLabel)
        Me.Controls.Add(Me.lblPlayer8)
        Me.Controls.Add(Me.lblPlayer7)
        Me.Controls.Add(Me.lblPlayer6)
        Me.Controls.Add(Me.lblPlayer5)
        Me.Controls.Add(Me.lblPlayer4)
        Me.Controls.Add(Me.lblPlayer3)
        Me.Controls.Add(Me.lblPlayer2)
        Me.Controls.Add(Me.lblPlayer1)
        Me.Controls.Add(Me.lblCHHI)
        Me.Controls.Add(Me.lblMember)
        Me.Controls.Add(Me.lblEntryMode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTeamRapidEntrySettings"
        Me.Tag = "Skip"
        Me.Text = "Rapid Team Entry Settings"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblEntryMode, 0)
        Me.Controls.SetChildIndex(Me.lblMember, 0)
        Me.Controls.SetChildIndex(Me.lblCHHI, 0)
        Me.Controls.SetChildIndex(Me.lblPlayer1, 0)
        Me.Controls.SetChildIndex(Me.lblPlayer2, 0)
        Me.Controls.SetChildIndex(Me.lblPlayer3, 0)
        Me.Controls.SetChildIndex(Me.lblPlayer4, 0)
        Me.Controls.SetChildIndex(Me.lblPlayer5, 0)
        Me.Controls.SetChildIndex(Me.lblPlayer6, 0)
        Me.Controls.SetChildIndex(Me.lblPlayer7, 0)
        Me.Controls.SetChildIndex(Me.lblPlayer8, 0)
        Me.Controls.SetChildIndex(Me.lblTGLabel, 0)
        Me.Controls.SetChildIndex(Me.lblTG, 0)
        Me.Controls.SetChildIndex(Me.tres1, 0)
        Me.Controls.SetChildIndex(Me.tres2, 0)
        Me.Controls.SetChildIndex(Me.tres3, 0)
        Me.Controls.SetChildIndex(Me.tres4, 0)
        Me.Controls.SetChildIndex(Me.tres5, 0)
        Me.Controls.SetChildIndex(Me.tres6, 0)
        Me.Controls.SetChildIndex(Me.tres7, 0)
        Me.Controls.SetChildIndex(Me.tres8, 0)
        Me.Controls.SetChildIndex(Me.chkDefault, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
