Partial Public Class frmPreferencesCart
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents lblSubMessage As System.Windows.Forms.Label
    Friend WithEvents cboCart As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblCart As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label
        Me.lblSubMessage = New System.Windows.Forms.Label
        Me.cboCart = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblCart = New System.Windows.Forms.Label
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 120)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(324, 36)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(96, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(169, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(4, 4)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(316, 32)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "When new players are added to a tournament, the setting below will determine thei" & _
        "r cart/caddie assignment."
        '
        'lblSubMessage
        '
        Me.lblSubMessage.Location = New System.Drawing.Point(4, 40)
        Me.lblSubMessage.Name = "lblSubMessage"
        Me.lblSubMessage.Size = New System.Drawing.Size(316, 48)
        Me.lblSubMessage.TabIndex = 1
        Me.lblSubMessage.Text = "NOTE:  If you select ""Use Default"", players will be assigned to walk unless they " & _
        "are already in the master player database, in which case they will use their maste" & _
        "r cart/caddie setting."
        '
        'cboCart
        '
        Me.cboCart.AutoComplete = False
        Me.cboCart.DisplayMember = "Text"
        Me.cboCart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCart.DropdownWidthAuto = True
        Me.cboCart.Location = New System.Drawing.Point(144, 92)
        Me.cboCart.Name = "cboCart"
        Me.cboCart.Size = New System.Drawing.Size(176, 21)
        Me.cboCart.TabIndex = 3
        Me.cboCart.Value = Nothing
        Me.cboCart.ValueMember = "Key"
        '
        'lblCart
        '
        Me.lblCart.Location = New System.Drawing.Point(4, 92)
        Me.lblCart.Name = "lblCart"
        Me.lblCart.Size = New System.Drawing.Size(140, 20)
        Me.lblCart.TabIndex = 2
        Me.lblCart.Text = "Cart/Caddie Assignment:"
        Me.lblCart.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmPreferencesCart
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(324, 156)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblCart)
        Me.Controls.Add(Me.cboCart)
        Me.Controls.Add(Me.lblSubMessage)
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmPreferencesCart"
        Me.Text = "Cart/Caddie Assignment Preferences"
        Me.Controls.SetChildIndex(Me.lblMessage, 0)
        Me.Controls.SetChildIndex(Me.lblSubMessage, 0)
        Me.Controls.SetChildIndex(Me.cboCart, 0)
        Me.Controls.SetChildIndex(Me.lblCart, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
