<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmClubNumber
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

    Friend WithEvents txtClub1 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblClub1 As System.Windows.Forms.Label
    Friend WithEvents txtAssociation1 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblAssociation1 As System.Windows.Forms.Label
    Friend WithEvents lblClubNumber As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtClub1 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblClub1 = New System.Windows.Forms.Label
        Me.txtAssociation1 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblAssociation1 = New System.Windows.Forms.Label
        Me.lblClubNumber = New System.Windows.Forms.Label
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(91, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 1
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 66)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(312, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(164, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        '
        'txtClub1
        '
        Me.txtClub1.AllowDecimal = False
        Me.txtClub1.AllowNegative = False
        Me.txtClub1.AllowSelectAll = True
        Me.txtClub1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtClub1.Format = Nothing
        Me.txtClub1.Location = New System.Drawing.Point(204, 40)
        Me.txtClub1.MaxLength = 4
        Me.txtClub1.Name = "txtClub1"
        Me.txtClub1.Size = New System.Drawing.Size(52, 20)
        Me.txtClub1.TabIndex = 5
        Me.txtClub1.Text = ""
        '
        'lblClub1
        '
        Me.lblClub1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClub1.Location = New System.Drawing.Point(164, 40)
        Me.lblClub1.Name = "lblClub1"
        Me.lblClub1.Size = New System.Drawing.Size(38, 20)
        Me.lblClub1.TabIndex = 4
        Me.lblClub1.Text = "Club:"
        Me.lblClub1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAssociation1
        '
        Me.txtAssociation1.AllowDecimal = False
        Me.txtAssociation1.AllowNegative = False
        Me.txtAssociation1.AllowSelectAll = True
        Me.txtAssociation1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAssociation1.Format = Nothing
        Me.txtAssociation1.Location = New System.Drawing.Point(104, 40)
        Me.txtAssociation1.MaxLength = 2
        Me.txtAssociation1.Name = "txtAssociation1"
        Me.txtAssociation1.Size = New System.Drawing.Size(52, 20)
        Me.txtAssociation1.TabIndex = 2
        Me.txtAssociation1.Text = ""
        '
        'lblAssociation1
        '
        Me.lblAssociation1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAssociation1.Location = New System.Drawing.Point(32, 40)
        Me.lblAssociation1.Name = "lblAssociation1"
        Me.lblAssociation1.Size = New System.Drawing.Size(72, 20)
        Me.lblAssociation1.TabIndex = 1
        Me.lblAssociation1.Text = "Association:"
        Me.lblAssociation1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblClubNumber
        '
        Me.lblClubNumber.Location = New System.Drawing.Point(4, 4)
        Me.lblClubNumber.Name = "lblClubNumber"
        Me.lblClubNumber.Size = New System.Drawing.Size(304, 32)
        Me.lblClubNumber.TabIndex = 0
        Me.lblClubNumber.Text = "The club number being backed up could not be determined.  Please enter your club n" & _
            "umber."
        Me.lblClubNumber.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmClubNumber
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(312, 102)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblClubNumber)
        Me.Controls.Add(Me.txtClub1)
        Me.Controls.Add(Me.lblClub1)
        Me.Controls.Add(Me.txtAssociation1)
        Me.Controls.Add(Me.lblAssociation1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmClubNumber"
        Me.Text = "Enter Club Number"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblAssociation1, 0)
        Me.Controls.SetChildIndex(Me.txtAssociation1, 0)
        Me.Controls.SetChildIndex(Me.lblClub1, 0)
        Me.Controls.SetChildIndex(Me.txtClub1, 0)
        Me.Controls.SetChildIndex(Me.lblClubNumber, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
