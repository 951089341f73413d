Partial Class ctlTPlayer
    Inherits ctlGenericPlayer

    'ctlTPlayer overrides dispose to clean up the component list.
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

    Friend WithEvents lblHI As System.Windows.Forms.Label
    Friend WithEvents txtHI As GARMEREX.Infrastructure.Controls.GARMEREXTextboxHI
    Friend WithEvents chkCHOverride As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblHI = New System.Windows.Forms.Label
        Me.txtHI = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxHI
        Me.chkCHOverride = New System.Windows.Forms.CheckBox
        Me.pnlStandard.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.chkCHOverride)
        Me.pnlStandard.Controls.Add(Me.txtHI)
        Me.pnlStandard.Controls.Add(Me.lblHI)
        '
        'lblHI
        '
        Me.lblHI.Location = New System.Drawing.Point(256, 24)
        Me.lblHI.Name = "lblHI"
        Me.lblHI.Size = New System.Drawing.Size(40, 20)
        Me.lblHI.Text = "H.I.:"
        Me.lblHI.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtHI
        '
        Me.txtHI.AllowSelectAll = True
        Me.txtHI.Location = New System.Drawing.Point(296, 24)
        Me.txtHI.Name = "txtHI"
        Me.txtHI.Size = New System.Drawing.Size(36, 20)
        Me.txtHI.TabIndex = 4
        Me.txtHI.Text = "NH"
        '
        'chkCHOverride
        '
        Me.chkCHOverride.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCHOverride.Location = New System.Drawing.Point(336, 24)
        Me.chkCHOverride.Name = "chkCHOverride"
        Me.chkCHOverride.Size = New System.Drawing.Size(100, 20)
        Me.chkCHOverride.TabIndex = 5
        Me.chkCHOverride.Text = "Enter C.H.:"
        Me.chkCHOverride.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ctlTPlayer
        '
        Me.Name = "ctlTPlayer"
        Me.Size = New System.Drawing.Size(444, 351)
        Me.pnlStandard.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
