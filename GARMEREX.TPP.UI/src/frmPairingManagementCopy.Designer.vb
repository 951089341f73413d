Partial Class frmPairingManagementCopy
#Region " Windows Form Designer generated code "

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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grpSource = New System.Windows.Forms.GroupBox
        Me.lblSourceFlight = New System.Windows.Forms.Label
        Me.lblSourceFlightLabel = New System.Windows.Forms.Label
        Me.lblSourceCourse = New System.Windows.Forms.Label
        Me.lblSourceCourseLabel = New System.Windows.Forms.Label
        Me.lblSourceRound = New System.Windows.Forms.Label
        Me.lblSourceRoundLabel = New System.Windows.Forms.Label
        Me.grpDest = New System.Windows.Forms.GroupBox
        Me.cboCourse = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboRound = New GARMEREX.TPP.UI.ctlComboboxRound
        Me.lblCourseLabel = New System.Windows.Forms.Label
        Me.lblRoundLabel = New System.Windows.Forms.Label
        Me.lblNote = New System.Windows.Forms.Label
        Me.lblNoteLabel = New System.Windows.Forms.Label
        Me.grpSource.SuspendLayout()
        Me.grpDest.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 194)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(468, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(242, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(169, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'grpSource
        '
        Me.grpSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpSource.Controls.Add(Me.lblSourceFlight)
        Me.grpSource.Controls.Add(Me.lblSourceFlightLabel)
        Me.grpSource.Controls.Add(Me.lblSourceCourse)
        Me.grpSource.Controls.Add(Me.lblSourceCourseLabel)
        Me.grpSource.Controls.Add(Me.lblSourceRound)
        Me.grpSource.Controls.Add(Me.lblSourceRoundLabel)
        Me.grpSource.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpSource.Location = New System.Drawing.Point(4, 4)
        Me.grpSource.Name = "grpSource"
        Me.grpSource.Size = New System.Drawing.Size(460, 72)
        Me.grpSource.TabIndex = 0
        Me.grpSource.TabStop = False
        Me.grpSource.Text = "Source Round Information"
        '
        'lblSourceFlight
        '
        Me.lblSourceFlight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSourceFlight.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSourceFlight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceFlight.Location = New System.Drawing.Point(208, 20)
        Me.lblSourceFlight.Name = "lblSourceFlight"
        Me.lblSourceFlight.Size = New System.Drawing.Size(244, 20)
        Me.lblSourceFlight.TabIndex = 3
        '
        'lblSourceFlightLabel
        '
        Me.lblSourceFlightLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceFlightLabel.Location = New System.Drawing.Point(164, 20)
        Me.lblSourceFlightLabel.Name = "lblSourceFlightLabel"
        Me.lblSourceFlightLabel.Size = New System.Drawing.Size(44, 20)
        Me.lblSourceFlightLabel.TabIndex = 2
        Me.lblSourceFlightLabel.Text = "Flight:"
        Me.lblSourceFlightLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSourceCourse
        '
        Me.lblSourceCourse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSourceCourse.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSourceCourse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceCourse.Location = New System.Drawing.Point(52, 44)
        Me.lblSourceCourse.Name = "lblSourceCourse"
        Me.lblSourceCourse.Size = New System.Drawing.Size(400, 20)
        Me.lblSourceCourse.TabIndex = 5
        '
        'lblSourceCourseLabel
        '
        Me.lblSourceCourseLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceCourseLabel.Location = New System.Drawing.Point(8, 44)
        Me.lblSourceCourseLabel.Name = "lblSourceCourseLabel"
        Me.lblSourceCourseLabel.Size = New System.Drawing.Size(44, 20)
        Me.lblSourceCourseLabel.TabIndex = 4
        Me.lblSourceCourseLabel.Text = "Course:"
        Me.lblSourceCourseLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSourceRound
        '
        Me.lblSourceRound.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSourceRound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceRound.Location = New System.Drawing.Point(52, 20)
        Me.lblSourceRound.Name = "lblSourceRound"
        Me.lblSourceRound.Size = New System.Drawing.Size(108, 20)
        Me.lblSourceRound.TabIndex = 1
        '
        'lblSourceRoundLabel
        '
        Me.lblSourceRoundLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSourceRoundLabel.Location = New System.Drawing.Point(8, 20)
        Me.lblSourceRoundLabel.Name = "lblSourceRoundLabel"
        Me.lblSourceRoundLabel.Size = New System.Drawing.Size(44, 20)
        Me.lblSourceRoundLabel.TabIndex = 0
        Me.lblSourceRoundLabel.Text = "Round:"
        Me.lblSourceRoundLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'grpDest
        '
        Me.grpDest.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpDest.Controls.Add(Me.lblNoteLabel)
        Me.grpDest.Controls.Add(Me.lblNote)
        Me.grpDest.Controls.Add(Me.cboCourse)
        Me.grpDest.Controls.Add(Me.cboRound)
        Me.grpDest.Controls.Add(Me.lblCourseLabel)
        Me.grpDest.Controls.Add(Me.lblRoundLabel)
        Me.grpDest.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpDest.Location = New System.Drawing.Point(4, 80)
        Me.grpDest.Name = "grpDest"
        Me.grpDest.Size = New System.Drawing.Size(460, 112)
        Me.grpDest.TabIndex = 1002
        Me.grpDest.TabStop = False
        Me.grpDest.Text = "Destination Round Information"
        '
        'cboCourse
        '
        Me.cboCourse.AutoComplete = False
        Me.cboCourse.DisplayMember = "Text"
        Me.cboCourse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCourse.DropdownWidthAuto = True
        Me.cboCourse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCourse.Location = New System.Drawing.Point(52, 44)
        Me.cboCourse.Name = "cboCourse"
        Me.cboCourse.Size = New System.Drawing.Size(400, 21)
        Me.cboCourse.Sorted = True
        Me.cboCourse.TabIndex = 6
        Me.cboCourse.Value = Nothing
        Me.cboCourse.ValueMember = "Key"
        '
        'cboRound
        '
        Me.cboRound.AutoComplete = False
        Me.cboRound.DisplayMember = "Text"
        Me.cboRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRound.DropdownWidthAuto = True
        Me.cboRound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRound.Location = New System.Drawing.Point(52, 20)
        Me.cboRound.Name = "cboRound"
        Me.cboRound.Size = New System.Drawing.Size(108, 21)
        Me.cboRound.TabIndex = 5
        Me.cboRound.Value = Nothing
        Me.cboRound.ValueMember = "Key"
        '
        'lblCourseLabel
        '
        Me.lblCourseLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCourseLabel.Location = New System.Drawing.Point(8, 44)
        Me.lblCourseLabel.Name = "lblCourseLabel"
        Me.lblCourseLabel.Size = New System.Drawing.Size(44, 20)
        Me.lblCourseLabel.TabIndex = 4
        Me.lblCourseLabel.Text = "Course:"
        Me.lblCourseLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRoundLabel
        '
        Me.lblRoundLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRoundLabel.Location = New System.Drawing.Point(8, 20)
        Me.lblRoundLabel.Name = "lblRoundLabel"
        Me.lblRoundLabel.Size = New System.Drawing.Size(44, 20)
        Me.lblRoundLabel.TabIndex = 0
        Me.lblRoundLabel.Text = "Round:"
        Me.lblRoundLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNote
        '
        Me.lblNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.Location = New System.Drawing.Point(52, 68)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(400, 40)
        Me.lblNote.TabIndex = 7
        Me.lblNote.Text = "Please make sure golfers that are paired in the source pairings (above) are place" & _
            "d on the golf course selected for the destination round.  Golfers that are not o" & _
            "n the selected course will be left unpaired."
        '
        'lblNoteLabel
        '
        Me.lblNoteLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoteLabel.Location = New System.Drawing.Point(8, 68)
        Me.lblNoteLabel.Name = "lblNoteLabel"
        Me.lblNoteLabel.Size = New System.Drawing.Size(44, 20)
        Me.lblNoteLabel.TabIndex = 8
        Me.lblNoteLabel.Text = "Note:"
        Me.lblNoteLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmPairingManagementCopy
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(468, 230)
        Me.Controls.Add(Me.grpDest)
        Me.Controls.Add(Me.grpSource)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPairingManagementCopy"
        Me.Text = "Apply Pairings to Another Round"
        Me.Controls.SetChildIndex(Me.grpSource, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.grpDest, 0)
        Me.grpSource.ResumeLayout(False)
        Me.grpDest.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents grpSource As System.Windows.Forms.GroupBox
    Friend WithEvents lblSourceRoundLabel As System.Windows.Forms.Label
    Friend WithEvents lblSourceRound As System.Windows.Forms.Label
    Friend WithEvents lblSourceCourse As System.Windows.Forms.Label
    Friend WithEvents lblSourceCourseLabel As System.Windows.Forms.Label
    Friend WithEvents lblSourceFlight As System.Windows.Forms.Label
    Friend WithEvents lblSourceFlightLabel As System.Windows.Forms.Label
    Friend WithEvents grpDest As System.Windows.Forms.GroupBox
    Friend WithEvents lblCourseLabel As System.Windows.Forms.Label
    Friend WithEvents lblRoundLabel As System.Windows.Forms.Label
    Friend WithEvents cboRound As GARMEREX.TPP.UI.ctlComboboxRound
    Friend WithEvents cboCourse As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Friend WithEvents lblNoteLabel As System.Windows.Forms.Label

End Class
