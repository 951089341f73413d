Partial Class frmPrompt
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblRecordsLabel = New System.Windows.Forms.Label()
        Me.lblRecords = New System.Windows.Forms.Label()
        Me.lblExisted = New System.Windows.Forms.Label()
        Me.lblExistedLabel = New System.Windows.Forms.Label()
        Me.lblSkipped = New System.Windows.Forms.Label()
        Me.lblSkippedLabel = New System.Windows.Forms.Label()
        Me.lblErrors = New System.Windows.Forms.Label()
        Me.lblErrorsLabel = New System.Windows.Forms.Label()
        Me.lblAdded = New System.Windows.Forms.Label()
        Me.lblAddedLabel = New System.Windows.Forms.Label()
        Me.lblTeams = New System.Windows.Forms.Label()
        Me.lblTeamsLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(152, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Visible = False
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(79, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 176)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(290, 36)
        '
        'lblRecordsLabel
        '
        Me.lblRecordsLabel.Location = New System.Drawing.Point(4, 4)
        Me.lblRecordsLabel.Name = "lblRecordsLabel"
        Me.lblRecordsLabel.Size = New System.Drawing.Size(236, 20)
        Me.lblRecordsLabel.TabIndex = 1002
        Me.lblRecordsLabel.Text = "Player Records Read:"
        Me.lblRecordsLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRecords
        '
        Me.lblRecords.BackColor = System.Drawing.SystemColors.Control
        Me.lblRecords.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRecords.Location = New System.Drawing.Point(240, 4)
        Me.lblRecords.Name = "lblRecords"
        Me.lblRecords.Size = New System.Drawing.Size(36, 20)
        Me.lblRecords.TabIndex = 1003
        Me.lblRecords.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExisted
        '
        Me.lblExisted.BackColor = System.Drawing.SystemColors.Control
        Me.lblExisted.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblExisted.Location = New System.Drawing.Point(240, 60)
        Me.lblExisted.Name = "lblExisted"
        Me.lblExisted.Size = New System.Drawing.Size(36, 20)
        Me.lblExisted.TabIndex = 1005
        Me.lblExisted.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExistedLabel
        '
        Me.lblExistedLabel.Location = New System.Drawing.Point(4, 60)
        Me.lblExistedLabel.Name = "lblExistedLabel"
        Me.lblExistedLabel.Size = New System.Drawing.Size(236, 20)
        Me.lblExistedLabel.TabIndex = 1004
        Me.lblExistedLabel.Text = "Players that already existed:"
        Me.lblExistedLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSkipped
        '
        Me.lblSkipped.BackColor = System.Drawing.SystemColors.Control
        Me.lblSkipped.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSkipped.Location = New System.Drawing.Point(240, 88)
        Me.lblSkipped.Name = "lblSkipped"
        Me.lblSkipped.Size = New System.Drawing.Size(36, 20)
        Me.lblSkipped.TabIndex = 1007
        Me.lblSkipped.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSkippedLabel
        '
        Me.lblSkippedLabel.Location = New System.Drawing.Point(4, 88)
        Me.lblSkippedLabel.Name = "lblSkippedLabel"
        Me.lblSkippedLabel.Size = New System.Drawing.Size(236, 20)
        Me.lblSkippedLabel.TabIndex = 1006
        Me.lblSkippedLabel.Text = "Player Records that were skipped by the user:"
        Me.lblSkippedLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblErrors
        '
        Me.lblErrors.BackColor = System.Drawing.SystemColors.Control
        Me.lblErrors.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblErrors.Location = New System.Drawing.Point(240, 116)
        Me.lblErrors.Name = "lblErrors"
        Me.lblErrors.Size = New System.Drawing.Size(36, 20)
        Me.lblErrors.TabIndex = 1009
        Me.lblErrors.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblErrorsLabel
        '
        Me.lblErrorsLabel.Location = New System.Drawing.Point(8, 116)
        Me.lblErrorsLabel.Name = "lblErrorsLabel"
        Me.lblErrorsLabel.Size = New System.Drawing.Size(232, 28)
        Me.lblErrorsLabel.TabIndex = 1008
        Me.lblErrorsLabel.Text = "Player Records that caused an error (no player names or GARMEREX Number):"
        Me.lblErrorsLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAdded
        '
        Me.lblAdded.BackColor = System.Drawing.SystemColors.Control
        Me.lblAdded.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAdded.Location = New System.Drawing.Point(240, 32)
        Me.lblAdded.Name = "lblAdded"
        Me.lblAdded.Size = New System.Drawing.Size(36, 20)
        Me.lblAdded.TabIndex = 1011
        Me.lblAdded.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAddedLabel
        '
        Me.lblAddedLabel.Location = New System.Drawing.Point(4, 32)
        Me.lblAddedLabel.Name = "lblAddedLabel"
        Me.lblAddedLabel.Size = New System.Drawing.Size(236, 20)
        Me.lblAddedLabel.TabIndex = 1010
        Me.lblAddedLabel.Text = "Players Added to the Tournament:"
        Me.lblAddedLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTeams
        '
        Me.lblTeams.BackColor = System.Drawing.SystemColors.Control
        Me.lblTeams.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTeams.Location = New System.Drawing.Point(240, 152)
        Me.lblTeams.Name = "lblTeams"
        Me.lblTeams.Size = New System.Drawing.Size(36, 20)
        Me.lblTeams.TabIndex = 1013
        Me.lblTeams.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTeamsLabel
        '
        Me.lblTeamsLabel.Location = New System.Drawing.Point(4, 152)
        Me.lblTeamsLabel.Name = "lblTeamsLabel"
        Me.lblTeamsLabel.Size = New System.Drawing.Size(236, 20)
        Me.lblTeamsLabel.TabIndex = 1012
        Me.lblTeamsLabel.Text = "Teams Created:"
        Me.lblTeamsLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmPrompt
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(290, 212)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblTeams)
        Me.Controls.Add(Me.lblTeamsLabel)
        Me.Controls.Add(Me.lblAdded)
        Me.Controls.Add(Me.lblAddedLabel)
        Me.Controls.Add(Me.lblErrors)
        Me.Controls.Add(Me.lblErrorsLabel)
        Me.Controls.Add(Me.lblSkipped)
        Me.Controls.Add(Me.lblSkippedLabel)
        Me.Controls.Add(Me.lblExisted)
        Me.Controls.Add(Me.lblExistedLabel)
        Me.Controls.Add(Me.lblRecords)
        Me.Controls.Add(Me.lblRecordsLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrompt"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import from eClubhouse Event Confirmation"
        Me.Controls.SetChildIndex(Me.lblRecordsLabel, 0)
        Me.Controls.SetChildIndex(Me.lblRecords, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblExistedLabel, 0)
        Me.Controls.SetChildIndex(Me.lblExisted, 0)
        Me.Controls.SetChildIndex(Me.lblSkippedLabel, 0)
        Me.Controls.SetChildIndex(Me.lblSkipped, 0)
        Me.Controls.SetChildIndex(Me.lblErrorsLabel, 0)
        Me.Controls.SetChildIndex(Me.lblErrors, 0)
        Me.Controls.SetChildIndex(Me.lblAddedLabel, 0)
        Me.Controls.SetChildIndex(Me.lblAdded, 0)
        Me.Controls.SetChildIndex(Me.lblTeamsLabel, 0)
        Me.Controls.SetChildIndex(Me.lblTeams, 0)
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents lblErrors As System.Windows.Forms.Label
    Friend WithEvents lblRecordsLabel As System.Windows.Forms.Label
    Friend WithEvents lblRecords As System.Windows.Forms.Label
    Friend WithEvents lblTeams As System.Windows.Forms.Label
    Friend WithEvents lblTeamsLabel As System.Windows.Forms.Label
    Friend WithEvents lblAdded As System.Windows.Forms.Label
    Friend WithEvents lblExisted As System.Windows.Forms.Label
    Friend WithEvents lblErrorsLabel As System.Windows.Forms.Label
    Friend WithEvents lblExistedLabel As System.Windows.Forms.Label
    Friend WithEvents lblSkipped As System.Windows.Forms.Label
    Friend WithEvents lblSkippedLabel As System.Windows.Forms.Label
    Friend WithEvents lblAddedLabel As System.Windows.Forms.Label
End Class
