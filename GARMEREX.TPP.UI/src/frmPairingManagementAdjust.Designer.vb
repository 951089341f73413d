Partial Class frmPairingManagementAdjust
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents lblHours As System.Windows.Forms.Label
    Friend WithEvents txtHours As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtMinutes As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblMinutes As System.Windows.Forms.Label
    Friend WithEvents ogAdd As GARMEREX.Infrastructure.Controls.GARMEREXOptionGroup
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

    'Required by the Windows Form Designer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label
        Me.lblHours = New System.Windows.Forms.Label
        Me.txtHours = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtMinutes = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblMinutes = New System.Windows.Forms.Label
        Me.ogAdd = New GARMEREX.Infrastructure.Controls.GARMEREXOptionGroup
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(110, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 112)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(206, 36)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(37, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMessage.Location = New System.Drawing.Point(0, 4)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(206, 56)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "This will adjust the selected group's starting time by the interval provided.  Al" & _
            "l groups below the selected group will also be adjusted by the same interval."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblHours
        '
        Me.lblHours.Location = New System.Drawing.Point(8, 88)
        Me.lblHours.Name = "lblHours"
        Me.lblHours.Size = New System.Drawing.Size(40, 20)
        Me.lblHours.TabIndex = 1
        Me.lblHours.Text = "Hours:"
        Me.lblHours.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtHours
        '
        Me.txtHours.AllowDecimal = False
        Me.txtHours.AllowNegative = False
        Me.txtHours.AllowSelectAll = True
        Me.txtHours.Format = Nothing
        Me.txtHours.Location = New System.Drawing.Point(48, 88)
        Me.txtHours.MaxLength = 2
        Me.txtHours.Name = "txtHours"
        Me.txtHours.Size = New System.Drawing.Size(44, 20)
        Me.txtHours.TabIndex = 2
        Me.txtHours.Text = "0"
        '
        'txtMinutes
        '
        Me.txtMinutes.AllowDecimal = False
        Me.txtMinutes.AllowNegative = False
        Me.txtMinutes.AllowSelectAll = True
        Me.txtMinutes.Format = Nothing
        Me.txtMinutes.Location = New System.Drawing.Point(148, 88)
        Me.txtMinutes.MaxLength = 2
        Me.txtMinutes.Name = "txtMinutes"
        Me.txtMinutes.Size = New System.Drawing.Size(44, 20)
        Me.txtMinutes.TabIndex = 4
        Me.txtMinutes.Text = "0"
        '
        'lblMinutes
        '
        Me.lblMinutes.Location = New System.Drawing.Point(96, 88)
        Me.lblMinutes.Name = "lblMinutes"
        Me.lblMinutes.Size = New System.Drawing.Size(52, 20)
        Me.lblMinutes.TabIndex = 3
        Me.lblMinutes.Text = "Minutes:"
        Me.lblMinutes.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ogAdd
        '
        Me.ogAdd.Appearance = System.Windows.Forms.Appearance.Normal
        Me.ogAdd.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ogAdd.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.ogAdd.Items.AddRange(New GARMEREX.Infrastructure.Controls.CItem() {New GARMEREX.Infrastructure.Controls.CItem("1", "Add"), New GARMEREX.Infrastructure.Controls.CItem("-1", "Subtract")})
        Me.ogAdd.ItemSize = New System.Drawing.Size(92, 21)
        Me.ogAdd.Location = New System.Drawing.Point(8, 64)
        Me.ogAdd.Name = "ogAdd"
        Me.ogAdd.Orientation = GARMEREX.Infrastructure.Controls.GARMEREXOptionGroupOrientation.Horizontal
        Me.ogAdd.Size = New System.Drawing.Size(184, 20)
        Me.ogAdd.TabIndex = 5
        Me.ogAdd.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ogAdd.Value = "1"
        '
        'frmPairingManagementAdjust
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(206, 148)
        Me.ControlBox = False
        Me.Controls.Add(Me.ogAdd)
        Me.Controls.Add(Me.txtMinutes)
        Me.Controls.Add(Me.lblMinutes)
        Me.Controls.Add(Me.txtHours)
        Me.Controls.Add(Me.lblHours)
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmPairingManagementAdjust"
        Me.Text = "Adjust Starting Times"
        Me.Controls.SetChildIndex(Me.lblMessage, 0)
        Me.Controls.SetChildIndex(Me.lblHours, 0)
        Me.Controls.SetChildIndex(Me.txtHours, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblMinutes, 0)
        Me.Controls.SetChildIndex(Me.txtMinutes, 0)
        Me.Controls.SetChildIndex(Me.ogAdd, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
