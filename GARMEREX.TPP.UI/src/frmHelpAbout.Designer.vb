Partial Class frmHelpAbout
    Inherits GARMEREX.TPP.UI.frmGARMEREXSplash

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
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
        Me.lblBuild = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lblVersionLabel = New System.Windows.Forms.Label
        Me.lblBuildLabel = New System.Windows.Forms.Label
        Me.cmdSystemInfo = New System.Windows.Forms.Button
        Me.lblDBVersionLabel = New System.Windows.Forms.Label
        Me.lblDBVersion = New System.Windows.Forms.Label
        Me.lblRptVersionLabel = New System.Windows.Forms.Label
        Me.lblRptVersion = New System.Windows.Forms.Label
        Me.lblClub = New System.Windows.Forms.Label
        Me.lblClubNumber = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.Name = "lblTitle"
        '
        'lblMessage
        '
        Me.lblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblMessage.Location = New System.Drawing.Point(84, 100)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(100, 20)
        '
        'lblBuild
        '
        Me.lblBuild.BackColor = System.Drawing.Color.Transparent
        Me.lblBuild.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBuild.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBuild.ForeColor = System.Drawing.Color.White
        Me.lblBuild.Location = New System.Drawing.Point(84, 120)
        Me.lblBuild.Name = "lblBuild"
        Me.lblBuild.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBuild.Size = New System.Drawing.Size(100, 20)
        Me.lblBuild.TabIndex = 2
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.Color.Transparent
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdOK.ForeColor = System.Drawing.Color.Black
        Me.cmdOK.Location = New System.Drawing.Point(138, 208)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(48, 25)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "OK"
        '
        'lblVersionLabel
        '
        Me.lblVersionLabel.BackColor = System.Drawing.Color.Transparent
        Me.lblVersionLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVersionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblVersionLabel.ForeColor = System.Drawing.Color.White
        Me.lblVersionLabel.Location = New System.Drawing.Point(4, 100)
        Me.lblVersionLabel.Name = "lblVersionLabel"
        Me.lblVersionLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVersionLabel.Size = New System.Drawing.Size(76, 20)
        Me.lblVersionLabel.TabIndex = 4
        Me.lblVersionLabel.Text = "Version:"
        Me.lblVersionLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBuildLabel
        '
        Me.lblBuildLabel.BackColor = System.Drawing.Color.Transparent
        Me.lblBuildLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBuildLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblBuildLabel.ForeColor = System.Drawing.Color.White
        Me.lblBuildLabel.Location = New System.Drawing.Point(4, 120)
        Me.lblBuildLabel.Name = "lblBuildLabel"
        Me.lblBuildLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBuildLabel.Size = New System.Drawing.Size(76, 20)
        Me.lblBuildLabel.TabIndex = 5
        Me.lblBuildLabel.Text = "Build:"
        Me.lblBuildLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdSystemInfo
        '
        Me.cmdSystemInfo.BackColor = System.Drawing.Color.Transparent
        Me.cmdSystemInfo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSystemInfo.ForeColor = System.Drawing.Color.Black
        Me.cmdSystemInfo.Location = New System.Drawing.Point(190, 208)
        Me.cmdSystemInfo.Name = "cmdSystemInfo"
        Me.cmdSystemInfo.Size = New System.Drawing.Size(73, 25)
        Me.cmdSystemInfo.TabIndex = 6
        Me.cmdSystemInfo.Text = "System Info"
        '
        'lblDBVersionLabel
        '
        Me.lblDBVersionLabel.BackColor = System.Drawing.Color.Transparent
        Me.lblDBVersionLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDBVersionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblDBVersionLabel.ForeColor = System.Drawing.Color.White
        Me.lblDBVersionLabel.Location = New System.Drawing.Point(192, 100)
        Me.lblDBVersionLabel.Name = "lblDBVersionLabel"
        Me.lblDBVersionLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDBVersionLabel.Size = New System.Drawing.Size(76, 20)
        Me.lblDBVersionLabel.TabIndex = 8
        Me.lblDBVersionLabel.Text = "DB Version:"
        Me.lblDBVersionLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDBVersion
        '
        Me.lblDBVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblDBVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDBVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblDBVersion.ForeColor = System.Drawing.Color.White
        Me.lblDBVersion.Location = New System.Drawing.Point(272, 100)
        Me.lblDBVersion.Name = "lblDBVersion"
        Me.lblDBVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDBVersion.Size = New System.Drawing.Size(100, 20)
        Me.lblDBVersion.TabIndex = 7
        '
        'lblRptVersionLabel
        '
        Me.lblRptVersionLabel.BackColor = System.Drawing.Color.Transparent
        Me.lblRptVersionLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRptVersionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblRptVersionLabel.ForeColor = System.Drawing.Color.White
        Me.lblRptVersionLabel.Location = New System.Drawing.Point(192, 120)
        Me.lblRptVersionLabel.Name = "lblRptVersionLabel"
        Me.lblRptVersionLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRptVersionLabel.Size = New System.Drawing.Size(76, 20)
        Me.lblRptVersionLabel.TabIndex = 10
        Me.lblRptVersionLabel.Text = "Rpt. Version:"
        Me.lblRptVersionLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRptVersion
        '
        Me.lblRptVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblRptVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRptVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblRptVersion.ForeColor = System.Drawing.Color.White
        Me.lblRptVersion.Location = New System.Drawing.Point(272, 120)
        Me.lblRptVersion.Name = "lblRptVersion"
        Me.lblRptVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRptVersion.Size = New System.Drawing.Size(100, 20)
        Me.lblRptVersion.TabIndex = 9
        '
        'lblClub
        '
        Me.lblClub.BackColor = System.Drawing.Color.Transparent
        Me.lblClub.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblClub.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblClub.ForeColor = System.Drawing.Color.White
        Me.lblClub.Location = New System.Drawing.Point(4, 140)
        Me.lblClub.Name = "lblClub"
        Me.lblClub.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblClub.Size = New System.Drawing.Size(76, 20)
        Me.lblClub.TabIndex = 12
        Me.lblClub.Text = "Club Number:"
        Me.lblClub.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblClubNumber
        '
        Me.lblClubNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblClubNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblClubNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblClubNumber.ForeColor = System.Drawing.Color.White
        Me.lblClubNumber.Location = New System.Drawing.Point(84, 140)
        Me.lblClubNumber.Name = "lblClubNumber"
        Me.lblClubNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblClubNumber.Size = New System.Drawing.Size(288, 20)
        Me.lblClubNumber.TabIndex = 11
        '
        'frmHelpAbout
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(400, 240)
        Me.Controls.Add(Me.lblClub)
        Me.Controls.Add(Me.lblClubNumber)
        Me.Controls.Add(Me.lblRptVersionLabel)
        Me.Controls.Add(Me.lblRptVersion)
        Me.Controls.Add(Me.lblDBVersionLabel)
        Me.Controls.Add(Me.lblDBVersion)
        Me.Controls.Add(Me.cmdSystemInfo)
        Me.Controls.Add(Me.lblBuildLabel)
        Me.Controls.Add(Me.lblVersionLabel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblBuild)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmHelpAbout"
        Me.Controls.SetChildIndex(Me.lblTitle, 0)
        Me.Controls.SetChildIndex(Me.lblMessage, 0)
        Me.Controls.SetChildIndex(Me.lblBuild, 0)
        Me.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.Controls.SetChildIndex(Me.lblVersionLabel, 0)
        Me.Controls.SetChildIndex(Me.lblBuildLabel, 0)
        Me.Controls.SetChildIndex(Me.cmdSystemInfo, 0)
        Me.Controls.SetChildIndex(Me.lblDBVersion, 0)
        Me.Controls.SetChildIndex(Me.lblDBVersionLabel, 0)
        Me.Controls.SetChildIndex(Me.lblRptVersion, 0)
        Me.Controls.SetChildIndex(Me.lblRptVersionLabel, 0)
        Me.Controls.SetChildIndex(Me.lblClubNumber, 0)
        Me.Controls.SetChildIndex(Me.lblClub, 0)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents lblBuild As System.Windows.Forms.Label
    Public WithEvents lblVersionLabel As System.Windows.Forms.Label
    Public WithEvents lblBuildLabel As System.Windows.Forms.Label
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdSystemInfo As System.Windows.Forms.Button
    Public WithEvents lblDBVersionLabel As System.Windows.Forms.Label
    Public WithEvents lblClubNumber As System.Windows.Forms.Label
    Public WithEvents lblClub As System.Windows.Forms.Label
    Public WithEvents lblRptVersion As System.Windows.Forms.Label
    Public WithEvents lblDBVersion As System.Windows.Forms.Label
    Public WithEvents lblRptVersionLabel As System.Windows.Forms.Label
End Class
