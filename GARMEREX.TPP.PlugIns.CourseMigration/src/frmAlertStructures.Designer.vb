Partial Class frmAlertStructures
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Friend WithEvents lblAlert As System.Windows.Forms.Label
    Friend WithEvents chkApply As System.Windows.Forms.CheckBox
    Friend WithEvents btnSkip As System.Windows.Forms.Button
    Friend WithEvents lblCourse As System.Windows.Forms.Label
    Friend WithEvents lblCourseName As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblAlert = New System.Windows.Forms.Label()
        Me.lblCourse = New System.Windows.Forms.Label()
        Me.lblCourseName = New System.Windows.Forms.Label()
        Me.chkApply = New System.Windows.Forms.CheckBox()
        Me.btnSkip = New System.Windows.Forms.Button()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.btnSkip)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 101)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(326, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.btnSkip, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.cmdCancel.Location = New System.Drawing.Point(131, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(70, 25)
        Me.cmdCancel.Text = "&Refresh"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(53, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(70, 25)
        Me.cmdOK.Text = "&Add New"
        '
        'lblAlert
        '
        Me.lblAlert.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right
        Me.lblAlert.Location = New System.Drawing.Point(6, 6)
        Me.lblAlert.Name = "lblAlert"
        Me.lblAlert.Size = New System.Drawing.Size(310, 28)
        Me.lblAlert.TabIndex = 1002
        Me.lblAlert.Text = "The following course already exists in the TPP database. Please select one of the" & _
            " following options:"
        '
        'lblCourse
        '
        Me.lblCourse.AutoSize = True
        Me.lblCourse.Location = New System.Drawing.Point(6, 44)
        Me.lblCourse.Name = "lblCourse"
        Me.lblCourse.Size = New System.Drawing.Size(44, 16)
        Me.lblCourse.TabIndex = 1003
        Me.lblCourse.Text = "Course:"
        '
        'lblCourseName
        '
        Me.lblCourseName.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right
        Me.lblCourseName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCourseName.Location = New System.Drawing.Point(50, 42)
        Me.lblCourseName.Name = "lblCourseName"
        Me.lblCourseName.Size = New System.Drawing.Size(266, 20)
        Me.lblCourseName.TabIndex = 1004
        '
        'chkApply
        '
        Me.chkApply.Location = New System.Drawing.Point(90, 68)
        Me.chkApply.Name = "chkApply"
        Me.chkApply.Size = New System.Drawing.Size(156, 24)
        Me.chkApply.TabIndex = 1005
        Me.chkApply.Text = "Apply selection to all items"
        '
        'btnSkip
        '
        Me.btnSkip.DialogResult = System.Windows.Forms.DialogResult.Ignore
        Me.btnSkip.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSkip.Location = New System.Drawing.Point(209, 4)
        Me.btnSkip.Name = "btnSkip"
        Me.btnSkip.Size = New System.Drawing.Size(70, 25)
        Me.btnSkip.TabIndex = 3
        Me.btnSkip.Text = "&Skip"
        '
        'frmAlertStructures
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(326, 137)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkApply)
        Me.Controls.Add(Me.lblCourseName)
        Me.Controls.Add(Me.lblCourse)
        Me.Controls.Add(Me.lblAlert)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmAlertStructures"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Course Import Utility"
        Me.Controls.SetChildIndex(Me.lblAlert, 0)
        Me.Controls.SetChildIndex(Me.lblCourse, 0)
        Me.Controls.SetChildIndex(Me.lblCourseName, 0)
        Me.Controls.SetChildIndex(Me.chkApply, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
