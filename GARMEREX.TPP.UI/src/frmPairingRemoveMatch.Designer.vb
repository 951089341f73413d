Partial Class frmPairingRemoveMatch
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

    Friend WithEvents cboMatchGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblMatchGroup As System.Windows.Forms.Label
    Friend WithEvents lblTypeLabel As System.Windows.Forms.Label
    Friend WithEvents lblType As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cboMatchGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblMatchGroup = New System.Windows.Forms.Label
        Me.lblTypeLabel = New System.Windows.Forms.Label
        Me.lblType = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(208, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 54)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(400, 36)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(135, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'cboMatchGroup
        '
        Me.cboMatchGroup.AutoComplete = False
        Me.cboMatchGroup.DisplayMember = "Text"
        Me.cboMatchGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMatchGroup.DropdownWidthAuto = True
        Me.cboMatchGroup.Location = New System.Drawing.Point(96, 4)
        Me.cboMatchGroup.Name = "cboMatchGroup"
        Me.cboMatchGroup.Size = New System.Drawing.Size(300, 21)
        Me.cboMatchGroup.TabIndex = 1
        Me.cboMatchGroup.Value = Nothing
        Me.cboMatchGroup.ValueMember = "Key"
        '
        'lblMatchGroup
        '
        Me.lblMatchGroup.Location = New System.Drawing.Point(4, 4)
        Me.lblMatchGroup.Name = "lblMatchGroup"
        Me.lblMatchGroup.Size = New System.Drawing.Size(92, 20)
        Me.lblMatchGroup.TabIndex = 0
        Me.lblMatchGroup.Text = "Match Grouping:"
        Me.lblMatchGroup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTypeLabel
        '
        Me.lblTypeLabel.Location = New System.Drawing.Point(4, 28)
        Me.lblTypeLabel.Name = "lblTypeLabel"
        Me.lblTypeLabel.Size = New System.Drawing.Size(92, 20)
        Me.lblTypeLabel.TabIndex = 2
        Me.lblTypeLabel.Text = "Type:"
        Me.lblTypeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblType
        '
        Me.lblType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblType.Location = New System.Drawing.Point(96, 28)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(300, 20)
        Me.lblType.TabIndex = 3
        '
        'frmPairingRemoveMatch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(400, 90)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.lblTypeLabel)
        Me.Controls.Add(Me.cboMatchGroup)
        Me.Controls.Add(Me.lblMatchGroup)
        Me.Name = "frmPairingRemoveMatch"
        Me.Text = "Remove Match Play/Round Robin Matches"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblMatchGroup, 0)
        Me.Controls.SetChildIndex(Me.cboMatchGroup, 0)
        Me.Controls.SetChildIndex(Me.lblTypeLabel, 0)
        Me.Controls.SetChildIndex(Me.lblType, 0)
        Me.ResumeLayout(False)

    End Sub
End Class
