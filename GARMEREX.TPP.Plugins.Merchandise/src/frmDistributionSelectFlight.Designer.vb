Option Strict On
Option Explicit On

Partial Class frmDistributionSelectFlight
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Friend WithEvents cboFlightGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblFlightGroup As System.Windows.Forms.Label
    Friend WithEvents cboFlight As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblFlight As System.Windows.Forms.Label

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
        Me.cboFlightGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblFlightGroup = New System.Windows.Forms.Label
        Me.cboFlight = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblFlight = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(173, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 54)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(332, 36)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(100, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'cboFlightGroup
        '
        Me.cboFlightGroup.AutoComplete = False
        Me.cboFlightGroup.DisplayMember = "Text"
        Me.cboFlightGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlightGroup.DropdownWidthAuto = True
        Me.cboFlightGroup.ItemHeight = 13
        Me.cboFlightGroup.Location = New System.Drawing.Point(76, 4)
        Me.cboFlightGroup.Name = "cboFlightGroup"
        Me.cboFlightGroup.Size = New System.Drawing.Size(252, 21)
        Me.cboFlightGroup.Sorted = True
        Me.cboFlightGroup.TabIndex = 1
        Me.cboFlightGroup.Value = Nothing
        Me.cboFlightGroup.ValueMember = "Key"
        '
        'lblFlightGroup
        '
        Me.lblFlightGroup.Location = New System.Drawing.Point(4, 4)
        Me.lblFlightGroup.Name = "lblFlightGroup"
        Me.lblFlightGroup.Size = New System.Drawing.Size(72, 20)
        Me.lblFlightGroup.TabIndex = 0
        Me.lblFlightGroup.Text = "Flight Group:"
        Me.lblFlightGroup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboFlight
        '
        Me.cboFlight.AutoComplete = False
        Me.cboFlight.DisplayMember = "Text"
        Me.cboFlight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlight.DropdownWidthAuto = True
        Me.cboFlight.ItemHeight = 13
        Me.cboFlight.Location = New System.Drawing.Point(76, 28)
        Me.cboFlight.Name = "cboFlight"
        Me.cboFlight.Size = New System.Drawing.Size(252, 21)
        Me.cboFlight.Sorted = True
        Me.cboFlight.TabIndex = 3
        Me.cboFlight.Value = Nothing
        Me.cboFlight.ValueMember = "Key"
        '
        'lblFlight
        '
        Me.lblFlight.Location = New System.Drawing.Point(4, 28)
        Me.lblFlight.Name = "lblFlight"
        Me.lblFlight.Size = New System.Drawing.Size(72, 20)
        Me.lblFlight.TabIndex = 2
        Me.lblFlight.Text = "Flight:"
        Me.lblFlight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmDistributionSelectFlight
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(332, 90)
        Me.Controls.Add(Me.cboFlight)
        Me.Controls.Add(Me.lblFlight)
        Me.Controls.Add(Me.cboFlightGroup)
        Me.Controls.Add(Me.lblFlightGroup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmDistributionSelectFlight"
        Me.Text = "Select Flight"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblFlightGroup, 0)
        Me.Controls.SetChildIndex(Me.cboFlightGroup, 0)
        Me.Controls.SetChildIndex(Me.lblFlight, 0)
        Me.Controls.SetChildIndex(Me.cboFlight, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
