Partial Public Class frmPrimaryCourse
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

    Friend WithEvents lblPrimary As System.Windows.Forms.Label
    Friend WithEvents cboCourse As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblPrimary = New System.Windows.Forms.Label
        Me.cboCourse = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(284, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 28)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(554, 36)
        Me.pnlButtons.TabIndex = 2
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(211, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'lblPrimary
        '
        Me.lblPrimary.Location = New System.Drawing.Point(4, 4)
        Me.lblPrimary.Name = "lblPrimary"
        Me.lblPrimary.Size = New System.Drawing.Size(92, 20)
        Me.lblPrimary.TabIndex = 0
        Me.lblPrimary.Text = "Primary Course:"
        Me.lblPrimary.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboCourse
        '
        Me.cboCourse.AutoComplete = False
        Me.cboCourse.DisplayMember = "Text"
        Me.cboCourse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCourse.DropdownWidthAuto = True
        Me.cboCourse.Location = New System.Drawing.Point(96, 4)
        Me.cboCourse.Name = "cboCourse"
        Me.cboCourse.Size = New System.Drawing.Size(456, 21)
        Me.cboCourse.TabIndex = 1
        Me.cboCourse.Value = Nothing
        Me.cboCourse.ValueMember = "Key"
        '
        'frmPrimaryCourse
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(554, 64)
        Me.ControlBox = False
        Me.Controls.Add(Me.cboCourse)
        Me.Controls.Add(Me.lblPrimary)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrimaryCourse"
        Me.Text = "Select Primary Course"
        Me.Controls.SetChildIndex(Me.lblPrimary, 0)
        Me.Controls.SetChildIndex(Me.cboCourse, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
