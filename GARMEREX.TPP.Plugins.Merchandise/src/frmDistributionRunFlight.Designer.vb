Partial Public Class frmDistributionRunFlight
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

    Friend WithEvents lblFlightGroupLabel As System.Windows.Forms.Label 'required by Windows Form Designer
    Friend WithEvents lblFlightGroup As System.Windows.Forms.Label 'required by Windows Form Designer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents gsFlight As GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection
    Private components As System.ComponentModel.IContainer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.gsFlight = New GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection
        Me.lblFlightGroupLabel = New System.Windows.Forms.Label
        Me.lblFlightGroup = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(282, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 236)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(550, 36)
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(209, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'gsFlight
        '
        Me.gsFlight.AllowSorting = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionAllowSort.None
        Me.gsFlight.AutoResize = True
        Me.gsFlight.ButtonStyle = System.Windows.Forms.FlatStyle.Popup
        Me.gsFlight.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.gsFlight.KeyActionEnter = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionKeyActionEnter.[None]
        Me.gsFlight.Location = New System.Drawing.Point(0, 28)
        Me.gsFlight.Name = "gsFlight"
        Me.gsFlight.Redraw = True
        Me.gsFlight.SelectionLimit = 0
        Me.gsFlight.ShowMoveAllButtons = True
        Me.gsFlight.ShowMoveButtons = True
        Me.gsFlight.ShowUpDownButtons = True
        Me.gsFlight.Size = New System.Drawing.Size(550, 208)
        Me.gsFlight.TabIndex = 1002
        '
        'lblFlightGroupLabel
        '
        Me.lblFlightGroupLabel.Location = New System.Drawing.Point(4, 4)
        Me.lblFlightGroupLabel.Name = "lblFlightGroupLabel"
        Me.lblFlightGroupLabel.Size = New System.Drawing.Size(80, 20)
        Me.lblFlightGroupLabel.TabIndex = 1003
        Me.lblFlightGroupLabel.Text = "Flight Group:"
        Me.lblFlightGroupLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFlightGroup
        '
        Me.lblFlightGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFlightGroup.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFlightGroup.Location = New System.Drawing.Point(84, 4)
        Me.lblFlightGroup.Name = "lblFlightGroup"
        Me.lblFlightGroup.Size = New System.Drawing.Size(460, 20)
        Me.lblFlightGroup.TabIndex = 1004
        '
        'frmPairingFlights
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(550, 272)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblFlightGroupLabel)
        Me.Controls.Add(Me.lblFlightGroup)
        Me.Controls.Add(Me.gsFlight)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmPairingFlights"
        Me.Text = "Flight Selection"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.gsFlight, 0)
        Me.Controls.SetChildIndex(Me.lblFlightGroup, 0)
        Me.Controls.SetChildIndex(Me.lblFlightGroupLabel, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
