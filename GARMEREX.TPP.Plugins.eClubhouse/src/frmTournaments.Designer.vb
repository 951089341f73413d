Partial Class frmTournaments
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lstTournaments As GARMEREX.Infrastructure.Controls.GARMEREXListbox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lstTournaments = New GARMEREX.Infrastructure.Controls.GARMEREXListbox
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(186, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(113, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(358, 36)
        '
        'lstTournaments
        '
        Me.lstTournaments.DisplayMember = "Text"
        Me.lstTournaments.InClause = ""
        Me.lstTournaments.IntegralHeight = False
        Me.lstTournaments.Location = New System.Drawing.Point(4, 4)
        Me.lstTournaments.Name = "lstTournaments"
        Me.lstTournaments.Size = New System.Drawing.Size(352, 224)
        Me.lstTournaments.TabIndex = 1002
        Me.lstTournaments.Value = Nothing
        Me.lstTournaments.ValueMember = "Key"
        '
        'frmTournaments
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(358, 266)
        Me.ControlBox = False
        Me.Controls.Add(Me.lstTournaments)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTournaments"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Please Select an eClubhouse Event (Tournament)"
        Me.Controls.SetChildIndex(Me.lstTournaments, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
