Partial Class frmScorecardCourseOld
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lblCourseLabel As System.Windows.Forms.Label
    Friend WithEvents lblCourse As System.Windows.Forms.Label
    Friend WithEvents lblTees As System.Windows.Forms.Label
    Friend WithEvents grdTee As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdDown As System.Windows.Forms.Button
    Friend WithEvents cmdUp As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblCourseLabel = New System.Windows.Forms.Label
        Me.lblCourse = New System.Windows.Forms.Label
        Me.lblTees = New System.Windows.Forms.Label
        Me.grdTee = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdDown = New System.Windows.Forms.Button
        Me.cmdUp = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        CType(Me.grdTee, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(330, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(82, 25)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Skip Course"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdDown)
        Me.pnlButtons.Controls.Add(Me.cmdUp)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 208)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(510, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdUp, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDown, 0)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(257, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 2
        '
        'lblCourseLabel
        '
        Me.lblCourseLabel.Location = New System.Drawing.Point(4, 4)
        Me.lblCourseLabel.Name = "lblCourseLabel"
        Me.lblCourseLabel.Size = New System.Drawing.Size(60, 20)
        Me.lblCourseLabel.TabIndex = 0
        Me.lblCourseLabel.Text = "Course:"
        Me.lblCourseLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCourse
        '
        Me.lblCourse.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.lblCourse.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCourse.Location = New System.Drawing.Point(68, 4)
        Me.lblCourse.Name = "lblCourse"
        Me.lblCourse.Size = New System.Drawing.Size(436, 20)
        Me.lblCourse.TabIndex = 1
        '
        'lblTees
        '
        Me.lblTees.Location = New System.Drawing.Point(4, 28)
        Me.lblTees.Name = "lblTees"
        Me.lblTees.Size = New System.Drawing.Size(60, 20)
        Me.lblTees.TabIndex = 2
        Me.lblTees.Text = "Tees:"
        Me.lblTees.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grdTee
        '
        Me.grdTee.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.grdTee.BackColor = System.Drawing.SystemColors.Window
        Me.grdTee.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdTee.Location = New System.Drawing.Point(68, 28)
        Me.grdTee.Name = "grdTee"
        Me.grdTee.Size = New System.Drawing.Size(436, 176)
        Me.grdTee.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Normal{Font:Microsoft Sans Serif, 8.25pt;}" & vbTab & _
            "Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & vbTab & _
            "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
            "Search{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
            "Frozen{BackColor:Beige;}" & vbTab & _
            "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & vbTab & _
            "GrandTotal{BackColor:Black;ForeColor:White;}" & vbTab & _
            "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab)
        Me.grdTee.TabIndex = 3
        '
        'cmdDown
        '
        Me.cmdDown.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDown.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDown.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDown.Location = New System.Drawing.Point(177, 4)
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
        Me.cmdUp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUp.Location = New System.Drawing.Point(104, 4)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUp.Size = New System.Drawing.Size(65, 25)
        Me.cmdUp.TabIndex = 0
        Me.cmdUp.Text = "Move Up"
        '
        'frmScorecardCourse
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(510, 244)
        Me.ControlBox = False
        Me.Controls.Add(Me.grdTee)
        Me.Controls.Add(Me.lblTees)
        Me.Controls.Add(Me.lblCourse)
        Me.Controls.Add(Me.lblCourseLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmScorecardCourse"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Assign Tees to Tee Number Positions"
        Me.Controls.SetChildIndex(Me.lblCourseLabel, 0)
        Me.Controls.SetChildIndex(Me.lblCourse, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblTees, 0)
        Me.Controls.SetChildIndex(Me.grdTee, 0)
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.grdTee, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
