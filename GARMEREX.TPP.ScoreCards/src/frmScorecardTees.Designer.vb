Partial Class frmScorecardTees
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

    Friend WithEvents lblCourseLabel As System.Windows.Forms.Label
    Friend WithEvents lblCourse As System.Windows.Forms.Label
    Friend WithEvents lblTees As System.Windows.Forms.Label
    Friend WithEvents cmdDown As System.Windows.Forms.Button
    Friend WithEvents cmdUp As System.Windows.Forms.Button
    Friend WithEvents cmdAssigned As System.Windows.Forms.Button
    Friend WithEvents cmdSkip As System.Windows.Forms.Button
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblCourseLabel = New System.Windows.Forms.Label
        Me.lblCourse = New System.Windows.Forms.Label
        Me.lblTees = New System.Windows.Forms.Label
        Me.cmdDown = New System.Windows.Forms.Button
        Me.cmdUp = New System.Windows.Forms.Button
        Me.cmdAssigned = New System.Windows.Forms.Button
        Me.cmdSkip = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(168, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 2
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdSkip)
        Me.pnlButtons.Controls.Add(Me.cmdAssigned)
        Me.pnlButtons.Controls.Add(Me.cmdDown)
        Me.pnlButtons.Controls.Add(Me.cmdUp)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 28)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(530, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdUp, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDown, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdAssigned, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdSkip, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(455, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 5
        '
        'lblCourseLabel
        '
        Me.lblCourseLabel.Location = New System.Drawing.Point(4, 4)
        Me.lblCourseLabel.Name = "lblCourseLabel"
        Me.lblCourseLabel.Size = New System.Drawing.Size(60, 20)
        Me.lblCourseLabel.TabIndex = 0
        Me.lblCourseLabel.Text = "Course:"
        Me.lblCourseLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCourse
        '
        Me.lblCourse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCourse.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCourse.Location = New System.Drawing.Point(68, 4)
        Me.lblCourse.Name = "lblCourse"
        Me.lblCourse.Size = New System.Drawing.Size(456, 20)
        Me.lblCourse.TabIndex = 1
        '
        'lblTees
        '
        Me.lblTees.Location = New System.Drawing.Point(4, 28)
        Me.lblTees.Name = "lblTees"
        Me.lblTees.Size = New System.Drawing.Size(60, 20)
        Me.lblTees.TabIndex = 2
        Me.lblTees.Text = "Tees:"
        Me.lblTees.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdDown
        '
        Me.cmdDown.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDown.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDown.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDown.Location = New System.Drawing.Point(88, 4)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDown.Size = New System.Drawing.Size(72, 25)
        Me.cmdDown.TabIndex = 1
        Me.cmdDown.Text = "Move Down"
        '
        'cmdUp
        '
        Me.cmdUp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUp.Location = New System.Drawing.Point(15, 4)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUp.Size = New System.Drawing.Size(65, 25)
        Me.cmdUp.TabIndex = 0
        Me.cmdUp.Text = "Move Up"
        '
        'cmdAssigned
        '
        Me.cmdAssigned.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAssigned.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAssigned.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAssigned.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAssigned.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAssigned.Location = New System.Drawing.Point(331, 4)
        Me.cmdAssigned.Name = "cmdAssigned"
        Me.cmdAssigned.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAssigned.Size = New System.Drawing.Size(116, 25)
        Me.cmdAssigned.TabIndex = 4
        Me.cmdAssigned.Text = "Use Tees Assigned"
        '
        'cmdSkip
        '
        Me.cmdSkip.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSkip.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSkip.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSkip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSkip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSkip.Location = New System.Drawing.Point(241, 4)
        Me.cmdSkip.Name = "cmdSkip"
        Me.cmdSkip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSkip.Size = New System.Drawing.Size(82, 25)
        Me.cmdSkip.TabIndex = 3
        Me.cmdSkip.Text = "Skip Course"
        '
        'frmScorecardTees
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(530, 64)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblTees)
        Me.Controls.Add(Me.lblCourse)
        Me.Controls.Add(Me.lblCourseLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmScorecardTees"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Assign Tees to Tee Number Positions"
        Me.Controls.SetChildIndex(Me.lblCourseLabel, 0)
        Me.Controls.SetChildIndex(Me.lblCourse, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblTees, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
