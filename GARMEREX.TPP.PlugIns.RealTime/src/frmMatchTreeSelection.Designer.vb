Partial Class frmMatchTreeSelection
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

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

    Friend WithEvents lblTree As System.Windows.Forms.Label
    Friend WithEvents lblReportGroup As System.Windows.Forms.Label
    Friend WithEvents cboReport As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblGroupName As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTree = New System.Windows.Forms.Label()
        Me.lblReportGroup = New System.Windows.Forms.Label()
        Me.cboReport = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.lblGroupName = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(149, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 54)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(428, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(222, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'lblTree
        '
        Me.lblTree.Location = New System.Drawing.Point(4, 28)
        Me.lblTree.Name = "lblTree"
        Me.lblTree.Size = New System.Drawing.Size(104, 20)
        Me.lblTree.TabIndex = 2
        Me.lblTree.Text = "Match Tree Report:"
        Me.lblTree.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblReportGroup
        '
        Me.lblReportGroup.Location = New System.Drawing.Point(4, 4)
        Me.lblReportGroup.Name = "lblReportGroup"
        Me.lblReportGroup.Size = New System.Drawing.Size(104, 20)
        Me.lblReportGroup.TabIndex = 0
        Me.lblReportGroup.Text = "Report Group:"
        Me.lblReportGroup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboReport
        '
        Me.cboReport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboReport.AutoComplete = False
        Me.cboReport.DisplayMember = "Text"
        Me.cboReport.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReport.DropdownWidthAuto = True
        Me.cboReport.Location = New System.Drawing.Point(108, 28)
        Me.cboReport.Name = "cboReport"
        Me.cboReport.Size = New System.Drawing.Size(316, 21)
        Me.cboReport.TabIndex = 3
        Me.cboReport.Value = Nothing
        Me.cboReport.ValueMember = "Key"
        '
        'lblGroupName
        '
        Me.lblGroupName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGroupName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblGroupName.Location = New System.Drawing.Point(108, 4)
        Me.lblGroupName.Name = "lblGroupName"
        Me.lblGroupName.Size = New System.Drawing.Size(316, 20)
        Me.lblGroupName.TabIndex = 1
        '
        'frmMatchTreeSelection
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(428, 90)
        Me.Controls.Add(Me.lblGroupName)
        Me.Controls.Add(Me.cboReport)
        Me.Controls.Add(Me.lblReportGroup)
        Me.Controls.Add(Me.lblTree)
        Me.Name = "frmMatchTreeSelection"
        Me.Text = "TPP Real Time - Match Tree Report Selection"
        Me.Controls.SetChildIndex(Me.lblTree, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblReportGroup, 0)
        Me.Controls.SetChildIndex(Me.cboReport, 0)
        Me.Controls.SetChildIndex(Me.lblGroupName, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
