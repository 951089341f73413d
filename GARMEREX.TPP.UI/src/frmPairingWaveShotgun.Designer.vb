Imports GARMEREX.Infrastructure.Utilities

Partial Class frmPairingWaveShotgun
    Inherits frmTemplateButtonsOnBottom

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
    Friend WithEvents grdHole As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents cmdRestore As System.Windows.Forms.Button
    Public WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblRoundLabel As System.Windows.Forms.Label
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents lblCourse As System.Windows.Forms.Label
    Friend WithEvents lblCourseLabel As System.Windows.Forms.Label
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Public WithEvents cmdReverse As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grdHole = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdRestore = New System.Windows.Forms.Button
        Me.cmdCopy = New System.Windows.Forms.Button
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblMessage = New System.Windows.Forms.Label
        Me.lblCourse = New System.Windows.Forms.Label
        Me.lblCourseLabel = New System.Windows.Forms.Label
        Me.lblRound = New System.Windows.Forms.Label
        Me.lblRoundLabel = New System.Windows.Forms.Label
        Me.cmdReverse = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        CType(Me.grdHole, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(463, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 3
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdReverse)
        Me.pnlButtons.Controls.Add(Me.cmdCopy)
        Me.pnlButtons.Controls.Add(Me.cmdRestore)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 220)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(682, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdRestore, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCopy, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdReverse, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(536, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 4
        '
        'grdHole
        '
        Me.grdHole.BackColor = System.Drawing.SystemColors.Window
        Me.grdHole.ColumnInfo = "1,1,0,0,0,85,Columns:"
        Me.grdHole.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdHole.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdHole.Location = New System.Drawing.Point(0, 60)
        Me.grdHole.Name = "grdHole"
        Me.grdHole.Rows.Count = 9
        Me.grdHole.Size = New System.Drawing.Size(682, 160)
        Me.grdHole.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & _
                vbTab & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & "Search{BackColor:H" & _
                "ighlight;ForeColor:HighlightText;}" & vbTab & "Frozen{BackColor:Beige;}" & vbTab & "EmptyArea{Background" & _
                "Color:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & vbTab & "GrandTotal{BackColor:B" & _
                "lack;ForeColor:White;}" & vbTab & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & _
                vbTab & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal2{BackCo" & _
                "lor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal3{BackColor:ControlDarkDark;ForeC" & _
                "olor:White;}" & vbTab & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "S" & _
                "ubtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab)
        Me.grdHole.TabIndex = 1
        '
        'cmdRestore
        '
        Me.cmdRestore.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdRestore.Location = New System.Drawing.Point(203, 4)
        Me.cmdRestore.Name = "cmdRestore"
        Me.cmdRestore.Size = New System.Drawing.Size(96, 25)
        Me.cmdRestore.TabIndex = 1
        Me.cmdRestore.Text = "Restore Defaults"
        '
        'cmdCopy
        '
        Me.cmdCopy.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdCopy.Location = New System.Drawing.Point(307, 4)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(148, 25)
        Me.cmdCopy.TabIndex = 2
        Me.cmdCopy.Text = "Copy from Another Round"
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblMessage)
        Me.pnlTop.Controls.Add(Me.lblCourse)
        Me.pnlTop.Controls.Add(Me.lblCourseLabel)
        Me.pnlTop.Controls.Add(Me.lblRound)
        Me.pnlTop.Controls.Add(Me.lblRoundLabel)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(682, 60)
        Me.pnlTop.TabIndex = 1002
        '
        'lblMessage
        '
        Me.lblMessage.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblMessage.Location = New System.Drawing.Point(0, 0)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(682, 32)
        Me.lblMessage.TabIndex = 4
        Me.lblMessage.Text = "Please enter a value for the number of groups to assign to a particular hole.   If" & _
            " you wish to skip a hole, please enter a 0 for that hole."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblCourse
        '
        Me.lblCourse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCourse.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCourse.Location = New System.Drawing.Point(180, 36)
        Me.lblCourse.Name = "lblCourse"
        Me.lblCourse.Size = New System.Drawing.Size(496, 20)
        Me.lblCourse.TabIndex = 3
        '
        'lblCourseLabel
        '
        Me.lblCourseLabel.Location = New System.Drawing.Point(132, 36)
        Me.lblCourseLabel.Name = "lblCourseLabel"
        Me.lblCourseLabel.Size = New System.Drawing.Size(48, 20)
        Me.lblCourseLabel.TabIndex = 2
        Me.lblCourseLabel.Text = "Course:"
        Me.lblCourseLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRound
        '
        Me.lblRound.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRound.Location = New System.Drawing.Point(52, 36)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(76, 20)
        Me.lblRound.TabIndex = 1
        Me.lblRound.Text = "Round of 64"
        '
        'lblRoundLabel
        '
        Me.lblRoundLabel.Location = New System.Drawing.Point(4, 36)
        Me.lblRoundLabel.Name = "lblRoundLabel"
        Me.lblRoundLabel.Size = New System.Drawing.Size(48, 20)
        Me.lblRoundLabel.TabIndex = 0
        Me.lblRoundLabel.Text = "Round:"
        Me.lblRoundLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdReverse
        '
        Me.cmdReverse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdReverse.Location = New System.Drawing.Point(87, 4)
        Me.cmdReverse.Name = "cmdReverse"
        Me.cmdReverse.Size = New System.Drawing.Size(108, 25)
        Me.cmdReverse.TabIndex = 0
        Me.cmdReverse.Text = "Reverse Shotgun"
        '
        'frmPairingWaveShotgun
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(682, 256)
        Me.ControlBox = False
        Me.Controls.Add(Me.grdHole)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmPairingWaveShotgun"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Wave Shotgun Group Assignments"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.grdHole, 0)
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.grdHole, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
