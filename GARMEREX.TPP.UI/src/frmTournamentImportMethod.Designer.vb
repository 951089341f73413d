Imports GARMEREX.Infrastructure.Controls

Partial Class frmTournamentImportMethod

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Protected WithEvents cboMethod As GARMEREXComboBox
    Protected WithEvents lblMethod As System.Windows.Forms.Label
    Friend WithEvents chkOverwrite As System.Windows.Forms.CheckBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cboMethod = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblMethod = New System.Windows.Forms.Label
        Me.chkOverwrite = New System.Windows.Forms.CheckBox
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 48)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(344, 36)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(106, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(179, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cboMethod
        '
        Me.cboMethod.AutoComplete = False
        Me.cboMethod.DisplayMember = "Text"
        Me.cboMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMethod.DropdownWidthAuto = True
        Me.cboMethod.Location = New System.Drawing.Point(116, 4)
        Me.cboMethod.Name = "cboMethod"
        Me.cboMethod.Size = New System.Drawing.Size(228, 21)
        Me.cboMethod.TabIndex = 1
        Me.cboMethod.Value = Nothing
        Me.cboMethod.ValueMember = "Key"
        '
        'lblMethod
        '
        Me.lblMethod.Location = New System.Drawing.Point(4, 4)
        Me.lblMethod.Name = "lblMethod"
        Me.lblMethod.Size = New System.Drawing.Size(112, 20)
        Me.lblMethod.TabIndex = 0
        Me.lblMethod.Text = "Player Comparisons:"
        Me.lblMethod.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkOverwrite
        '
        Me.chkOverwrite.Location = New System.Drawing.Point(4, 28)
        Me.chkOverwrite.Name = "chkOverwrite"
        Me.chkOverwrite.Size = New System.Drawing.Size(340, 16)
        Me.chkOverwrite.TabIndex = 2
        Me.chkOverwrite.Text = "Overwrite Information In Master Player Database (if applicable)"
        '
        'frmTournamentImportMethod
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(344, 84)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkOverwrite)
        Me.Controls.Add(Me.cboMethod)
        Me.Controls.Add(Me.lblMethod)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmTournamentImportMethod"
        Me.Text = "Player Comparison Method"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblMethod, 0)
        Me.Controls.SetChildIndex(Me.cboMethod, 0)
        Me.Controls.SetChildIndex(Me.chkOverwrite, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
