Partial Class frmMatchQualifyingScore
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
    Friend WithEvents cboFlightGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents pnlSpacing As System.Windows.Forms.Panel
    Friend WithEvents gsFlight As GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection
    Friend WithEvents lblFlightGroupLabel As System.Windows.Forms.Label
    Friend WithEvents grpGeneralConfigure As System.Windows.Forms.GroupBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlSpacing = New System.Windows.Forms.Panel
        Me.grpGeneralConfigure = New System.Windows.Forms.GroupBox
        Me.cboFlightGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblFlightGroupLabel = New System.Windows.Forms.Label
        Me.gsFlight = New GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection
        Me.pnlSpacing.SuspendLayout()
        Me.grpGeneralConfigure.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(286, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(556, 36)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(213, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlSpacing
        '
        Me.pnlSpacing.Controls.Add(Me.grpGeneralConfigure)
        Me.pnlSpacing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSpacing.DockPadding.All = 4
        Me.pnlSpacing.Location = New System.Drawing.Point(0, 0)
        Me.pnlSpacing.Name = "pnlSpacing"
        Me.pnlSpacing.Size = New System.Drawing.Size(556, 230)
        Me.pnlSpacing.TabIndex = 1002
        '
        'grpGeneralConfigure
        '
        Me.grpGeneralConfigure.Controls.Add(Me.cboFlightGroup)
        Me.grpGeneralConfigure.Controls.Add(Me.lblFlightGroupLabel)
        Me.grpGeneralConfigure.Controls.Add(Me.gsFlight)
        Me.grpGeneralConfigure.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpGeneralConfigure.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpGeneralConfigure.Location = New System.Drawing.Point(4, 4)
        Me.grpGeneralConfigure.Name = "grpGeneralConfigure"
        Me.grpGeneralConfigure.Size = New System.Drawing.Size(548, 222)
        Me.grpGeneralConfigure.TabIndex = 1003
        Me.grpGeneralConfigure.TabStop = False
        Me.grpGeneralConfigure.Text = "Please Select One or More Flights"
        '
        'cboFlightGroup
        '
        Me.cboFlightGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFlightGroup.AutoComplete = False
        Me.cboFlightGroup.DisplayMember = "Text"
        Me.cboFlightGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlightGroup.DropdownWidthAuto = True
        Me.cboFlightGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFlightGroup.Location = New System.Drawing.Point(76, 20)
        Me.cboFlightGroup.Name = "cboFlightGroup"
        Me.cboFlightGroup.Size = New System.Drawing.Size(330, 21)
        Me.cboFlightGroup.TabIndex = 1
        Me.cboFlightGroup.Value = Nothing
        Me.cboFlightGroup.ValueMember = "Key"
        '
        'lblFlightGroupLabel
        '
        Me.lblFlightGroupLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFlightGroupLabel.Location = New System.Drawing.Point(4, 20)
        Me.lblFlightGroupLabel.Name = "lblFlightGroupLabel"
        Me.lblFlightGroupLabel.Size = New System.Drawing.Size(72, 20)
        Me.lblFlightGroupLabel.TabIndex = 0
        Me.lblFlightGroupLabel.Text = "Flight Group:"
        Me.lblFlightGroupLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gsFlight
        '
        Me.gsFlight.AllowSorting = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionAllowSort.None
        Me.gsFlight.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gsFlight.AutoResize = True
        Me.gsFlight.ButtonStyle = System.Windows.Forms.FlatStyle.Flat
        Me.gsFlight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gsFlight.KeyActionEnter = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionKeyActionEnter.MoveToSelected
        Me.gsFlight.Location = New System.Drawing.Point(4, 48)
        Me.gsFlight.Name = "gsFlight"
        Me.gsFlight.Redraw = True
        Me.gsFlight.SelectionLimit = 0
        Me.gsFlight.ShowMoveAllButtons = True
        Me.gsFlight.ShowMoveButtons = True
        Me.gsFlight.ShowUpDownButtons = False
        Me.gsFlight.Size = New System.Drawing.Size(540, 170)
        Me.gsFlight.TabIndex = 3
        '
        'frmMatchQualifyingScore
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(556, 266)
        Me.Controls.Add(Me.pnlSpacing)
        Me.Name = "frmMatchQualifyingScore"
        Me.Text = "Reset Match Play Qualifying Scores"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlSpacing, 0)
        Me.pnlSpacing.ResumeLayout(False)
        Me.grpGeneralConfigure.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#Region " Properties "

#End Region

End Class
