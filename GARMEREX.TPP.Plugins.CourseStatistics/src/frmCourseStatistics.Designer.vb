Partial Class frmCourseStatistics
    Inherits GARMEREX.Infrastructure.Reports.frmReportCriteria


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

    Friend WithEvents pnlFlightGroup As System.Windows.Forms.Panel
    Friend WithEvents cboFlightGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblFlightGroup As System.Windows.Forms.Label
    Friend WithEvents pnlInfo As System.Windows.Forms.Panel
    Friend WithEvents rssRound As GARMEREX.TPP.UI.ReportSelectionRound
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents lblCourse As System.Windows.Forms.Label
    Friend WithEvents cboCourse As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlFlightGroup = New System.Windows.Forms.Panel
        Me.cboFlightGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblFlightGroup = New System.Windows.Forms.Label
        Me.pnlInfo = New System.Windows.Forms.Panel
        Me.cboCourse = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblCourse = New System.Windows.Forms.Label
        Me.rssRound = New GARMEREX.TPP.UI.ReportSelectionRound
        Me.lblRound = New System.Windows.Forms.Label
        Me.pnlFlightGroup.SuspendLayout()
        Me.pnlInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 232)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(378, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(196, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(123, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlFlightGroup
        '
        Me.pnlFlightGroup.Controls.Add(Me.cboFlightGroup)
        Me.pnlFlightGroup.Controls.Add(Me.lblFlightGroup)
        Me.pnlFlightGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFlightGroup.Location = New System.Drawing.Point(0, 0)
        Me.pnlFlightGroup.Name = "pnlFlightGroup"
        Me.pnlFlightGroup.Size = New System.Drawing.Size(378, 28)
        Me.pnlFlightGroup.TabIndex = 1006
        '
        'cboFlightGroup
        '
        Me.cboFlightGroup.AutoComplete = False
        Me.cboFlightGroup.DisplayMember = "Text"
        Me.cboFlightGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlightGroup.DropdownWidthAuto = True
        Me.cboFlightGroup.Location = New System.Drawing.Point(72, 4)
        Me.cboFlightGroup.Name = "cboFlightGroup"
        Me.cboFlightGroup.Size = New System.Drawing.Size(300, 21)
        Me.cboFlightGroup.Sorted = True
        Me.cboFlightGroup.TabIndex = 1
        Me.cboFlightGroup.Value = Nothing
        Me.cboFlightGroup.ValueMember = "Key"
        '
        'lblFlightGroup
        '
        Me.lblFlightGroup.Location = New System.Drawing.Point(0, 4)
        Me.lblFlightGroup.Name = "lblFlightGroup"
        Me.lblFlightGroup.Size = New System.Drawing.Size(72, 20)
        Me.lblFlightGroup.TabIndex = 0
        Me.lblFlightGroup.Text = "Flight Group:"
        Me.lblFlightGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlInfo
        '
        Me.pnlInfo.Controls.Add(Me.cboCourse)
        Me.pnlInfo.Controls.Add(Me.lblCourse)
        Me.pnlInfo.Controls.Add(Me.rssRound)
        Me.pnlInfo.Controls.Add(Me.lblRound)
        Me.pnlInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInfo.Location = New System.Drawing.Point(0, 28)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Size = New System.Drawing.Size(378, 204)
        Me.pnlInfo.TabIndex = 1007
        '
        'cboCourse
        '
        Me.cboCourse.AutoComplete = False
        Me.cboCourse.DisplayMember = "Text"
        Me.cboCourse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCourse.DropdownWidthAuto = True
        Me.cboCourse.Location = New System.Drawing.Point(72, 4)
        Me.cboCourse.Name = "cboCourse"
        Me.cboCourse.Size = New System.Drawing.Size(300, 21)
        Me.cboCourse.Sorted = True
        Me.cboCourse.TabIndex = 3
        Me.cboCourse.Value = Nothing
        Me.cboCourse.ValueMember = "Key"
        '
        'lblCourse
        '
        Me.lblCourse.Location = New System.Drawing.Point(0, 4)
        Me.lblCourse.Name = "lblCourse"
        Me.lblCourse.Size = New System.Drawing.Size(72, 20)
        Me.lblCourse.TabIndex = 2
        Me.lblCourse.Text = "Course:"
        Me.lblCourse.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'rssRound
        '
        Me.rssRound.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rssRound.InClause = ""
        Me.rssRound.Location = New System.Drawing.Point(72, 28)
        Me.rssRound.Name = "rssRound"
        Me.rssRound.Size = New System.Drawing.Size(300, 172)
        Me.rssRound.TabIndex = 1
        '
        'lblRound
        '
        Me.lblRound.Location = New System.Drawing.Point(0, 28)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(72, 20)
        Me.lblRound.TabIndex = 0
        Me.lblRound.Text = "Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmCourseStatistics
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(378, 268)
        Me.Controls.Add(Me.pnlInfo)
        Me.Controls.Add(Me.pnlFlightGroup)
        Me.Name = "frmCourseStatistics"
        Me.Text = "Course Statistics"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlFlightGroup, 0)
        Me.Controls.SetChildIndex(Me.pnlInfo, 0)
        Me.pnlFlightGroup.ResumeLayout(False)
        Me.pnlInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
