Partial Class frmReportSelectionCartSigns
    Inherits frmReportSelectionDynamic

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

    Friend WithEvents lblCourse As System.Windows.Forms.Label
    Friend WithEvents cboCourse As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents pnlTeamGroup As System.Windows.Forms.Panel
    Friend WithEvents lblTeamGroup As System.Windows.Forms.Label
    Friend WithEvents cboTeamGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents rssRound As ReportSelectionRound
    Friend WithEvents txtSize As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents pnlFlightGroup As System.Windows.Forms.Panel
    Friend WithEvents lblFlightGroup As System.Windows.Forms.Label
    Friend WithEvents cboFlightGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cmdCarts As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblCourse = New System.Windows.Forms.Label
        Me.cboCourse = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblRound = New System.Windows.Forms.Label
        Me.pnlTeamGroup = New System.Windows.Forms.Panel
        Me.cboTeamGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTeamGroup = New System.Windows.Forms.Label
        Me.rssRound = New ReportSelectionRound
        Me.txtSize = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblSize = New System.Windows.Forms.Label
        Me.pnlFlightGroup = New System.Windows.Forms.Panel
        Me.cboFlightGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblFlightGroup = New System.Windows.Forms.Label
        Me.cmdCarts = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.pnlTeamGroup.SuspendLayout()
        Me.pnlFlightGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdAdvancedPrinting
        '
        Me.cmdAdvancedPrinting.Location = New System.Drawing.Point(325, 4)
        Me.cmdAdvancedPrinting.Name = "cmdAdvancedPrinting"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(252, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(179, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 1
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdCarts)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 288)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(438, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdAdvancedPrinting, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCarts, 0)
        '
        'lblCourse
        '
        Me.lblCourse.Location = New System.Drawing.Point(0, 4)
        Me.lblCourse.Name = "lblCourse"
        Me.lblCourse.Size = New System.Drawing.Size(92, 20)
        Me.lblCourse.TabIndex = 0
        Me.lblCourse.Text = "Course:"
        Me.lblCourse.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboCourse
        '
        Me.cboCourse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboCourse.AutoComplete = False
        Me.cboCourse.DisplayMember = "Text"
        Me.cboCourse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCourse.DropdownWidthAuto = True
        Me.cboCourse.Location = New System.Drawing.Point(96, 4)
        Me.cboCourse.Name = "cboCourse"
        Me.cboCourse.Size = New System.Drawing.Size(336, 21)
        Me.cboCourse.Sorted = True
        Me.cboCourse.TabIndex = 1
        Me.cboCourse.Value = Nothing
        Me.cboCourse.ValueMember = "Key"
        '
        'lblRound
        '
        Me.lblRound.Location = New System.Drawing.Point(4, 32)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(88, 20)
        Me.lblRound.TabIndex = 2
        Me.lblRound.Text = "Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlTeamGroup
        '
        Me.pnlTeamGroup.Controls.Add(Me.cboTeamGroup)
        Me.pnlTeamGroup.Controls.Add(Me.lblTeamGroup)
        Me.pnlTeamGroup.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTeamGroup.Location = New System.Drawing.Point(0, 232)
        Me.pnlTeamGroup.Name = "pnlTeamGroup"
        Me.pnlTeamGroup.Size = New System.Drawing.Size(438, 28)
        Me.pnlTeamGroup.TabIndex = 5
        '
        'cboTeamGroup
        '
        Me.cboTeamGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTeamGroup.AutoComplete = False
        Me.cboTeamGroup.DisplayMember = "Text"
        Me.cboTeamGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTeamGroup.DropdownWidthAuto = True
        Me.cboTeamGroup.Location = New System.Drawing.Point(96, 0)
        Me.cboTeamGroup.Name = "cboTeamGroup"
        Me.cboTeamGroup.Size = New System.Drawing.Size(336, 21)
        Me.cboTeamGroup.Sorted = True
        Me.cboTeamGroup.TabIndex = 1
        Me.cboTeamGroup.Value = Nothing
        Me.cboTeamGroup.ValueMember = "Key"
        '
        'lblTeamGroup
        '
        Me.lblTeamGroup.Location = New System.Drawing.Point(0, 0)
        Me.lblTeamGroup.Name = "lblTeamGroup"
        Me.lblTeamGroup.Size = New System.Drawing.Size(92, 20)
        Me.lblTeamGroup.TabIndex = 0
        Me.lblTeamGroup.Text = "Team Group:"
        Me.lblTeamGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'rssRound
        '
        Me.rssRound.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rssRound.InClause = ""
        Me.rssRound.Location = New System.Drawing.Point(96, 32)
        Me.rssRound.Name = "rssRound"
        Me.rssRound.Size = New System.Drawing.Size(336, 172)
        Me.rssRound.TabIndex = 3
        '
        'txtSize
        '
        Me.txtSize.AllowDecimal = False
        Me.txtSize.AllowNegative = False
        Me.txtSize.AllowSelectAll = True
        Me.txtSize.Format = Nothing
        Me.txtSize.Location = New System.Drawing.Point(96, 208)
        Me.txtSize.MaxLength = 2
        Me.txtSize.Name = "txtSize"
        Me.txtSize.Size = New System.Drawing.Size(48, 20)
        Me.txtSize.TabIndex = 5
        Me.txtSize.Text = "2"
        '
        'lblSize
        '
        Me.lblSize.Location = New System.Drawing.Point(0, 208)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(92, 20)
        Me.lblSize.TabIndex = 4
        Me.lblSize.Text = "Players per Cart:"
        Me.lblSize.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlFlightGroup
        '
        Me.pnlFlightGroup.Controls.Add(Me.cboFlightGroup)
        Me.pnlFlightGroup.Controls.Add(Me.lblFlightGroup)
        Me.pnlFlightGroup.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFlightGroup.Location = New System.Drawing.Point(0, 260)
        Me.pnlFlightGroup.Name = "pnlFlightGroup"
        Me.pnlFlightGroup.Size = New System.Drawing.Size(438, 28)
        Me.pnlFlightGroup.TabIndex = 6
        '
        'cboFlightGroup
        '
        Me.cboFlightGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFlightGroup.AutoComplete = False
        Me.cboFlightGroup.DisplayMember = "Text"
        Me.cboFlightGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlightGroup.DropdownWidthAuto = True
        Me.cboFlightGroup.Location = New System.Drawing.Point(96, 0)
        Me.cboFlightGroup.Name = "cboFlightGroup"
        Me.cboFlightGroup.Size = New System.Drawing.Size(336, 21)
        Me.cboFlightGroup.Sorted = True
        Me.cboFlightGroup.TabIndex = 1
        Me.cboFlightGroup.Value = Nothing
        Me.cboFlightGroup.ValueMember = "Key"
        '
        'lblFlightGroup
        '
        Me.lblFlightGroup.Location = New System.Drawing.Point(0, 0)
        Me.lblFlightGroup.Name = "lblFlightGroup"
        Me.lblFlightGroup.Size = New System.Drawing.Size(92, 20)
        Me.lblFlightGroup.TabIndex = 0
        Me.lblFlightGroup.Text = "Flight Group:"
        Me.lblFlightGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdCarts
        '
        Me.cmdCarts.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCarts.Location = New System.Drawing.Point(11, 4)
        Me.cmdCarts.Name = "cmdCarts"
        Me.cmdCarts.Size = New System.Drawing.Size(160, 25)
        Me.cmdCarts.TabIndex = 0
        Me.cmdCarts.Text = "Assign Players to Carts"
        '
        'frmReportSelectionCartSigns
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(438, 324)
        Me.Controls.Add(Me.txtSize)
        Me.Controls.Add(Me.lblSize)
        Me.Controls.Add(Me.rssRound)
        Me.Controls.Add(Me.pnlTeamGroup)
        Me.Controls.Add(Me.pnlFlightGroup)
        Me.Controls.Add(Me.lblRound)
        Me.Controls.Add(Me.cboCourse)
        Me.Controls.Add(Me.lblCourse)
        Me.Name = "frmReportSelectionCartSigns"
        Me.Controls.SetChildIndex(Me.lblCourse, 0)
        Me.Controls.SetChildIndex(Me.cboCourse, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblRound, 0)
        Me.Controls.SetChildIndex(Me.pnlFlightGroup, 0)
        Me.Controls.SetChildIndex(Me.pnlTeamGroup, 0)
        Me.Controls.SetChildIndex(Me.rssRound, 0)
        Me.Controls.SetChildIndex(Me.lblSize, 0)
        Me.Controls.SetChildIndex(Me.txtSize, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlTeamGroup.ResumeLayout(False)
        Me.pnlFlightGroup.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
