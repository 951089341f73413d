<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScoreWinner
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
    Friend WithEvents lblMessage As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents grpPoints As System.Windows.Forms.GroupBox
    Friend WithEvents txtTied As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblTied As System.Windows.Forms.Label
    Friend WithEvents txtLoser As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblLoser As System.Windows.Forms.Label
    Friend WithEvents txtWinner As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblWinner As System.Windows.Forms.Label
    Friend WithEvents lblTiedMessage As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label
        Me.grpPoints = New System.Windows.Forms.GroupBox
        Me.lblTiedMessage = New System.Windows.Forms.Label
        Me.txtTied = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblTied = New System.Windows.Forms.Label
        Me.txtLoser = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblLoser = New System.Windows.Forms.Label
        Me.txtWinner = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblWinner = New System.Windows.Forms.Label
        Me.pnlButtons.SuspendLayout()
        Me.grpPoints.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(71, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(144, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 112)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(274, 36)
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(4, 4)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(268, 28)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "Enter the values below, and each match in the given round will be assigned points" & _
            " based on the winner."
        '
        'grpPoints
        '
        Me.grpPoints.Controls.Add(Me.lblTiedMessage)
        Me.grpPoints.Controls.Add(Me.txtTied)
        Me.grpPoints.Controls.Add(Me.lblTied)
        Me.grpPoints.Controls.Add(Me.txtLoser)
        Me.grpPoints.Controls.Add(Me.lblLoser)
        Me.grpPoints.Controls.Add(Me.txtWinner)
        Me.grpPoints.Controls.Add(Me.lblWinner)
        Me.grpPoints.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpPoints.Location = New System.Drawing.Point(4, 36)
        Me.grpPoints.Name = "grpPoints"
        Me.grpPoints.Size = New System.Drawing.Size(268, 72)
        Me.grpPoints.TabIndex = 1
        Me.grpPoints.TabStop = False
        Me.grpPoints.Text = "Point Assignments"
        '
        'lblTiedMessage
        '
        Me.lblTiedMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTiedMessage.Location = New System.Drawing.Point(112, 48)
        Me.lblTiedMessage.Name = "lblTiedMessage"
        Me.lblTiedMessage.Size = New System.Drawing.Size(136, 20)
        Me.lblTiedMessage.TabIndex = 6
        Me.lblTiedMessage.Text = "(assigned to both teams)"
        '
        'txtTied
        '
        Me.txtTied.AllowDecimal = True
        Me.txtTied.AllowNegative = True
        Me.txtTied.AllowSelectAll = True
        Me.txtTied.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTied.Format = Nothing
        Me.txtTied.Location = New System.Drawing.Point(52, 44)
        Me.txtTied.Name = "txtTied"
        Me.txtTied.Size = New System.Drawing.Size(56, 20)
        Me.txtTied.TabIndex = 5
        Me.txtTied.Text = ""
        '
        'lblTied
        '
        Me.lblTied.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTied.Location = New System.Drawing.Point(4, 44)
        Me.lblTied.Name = "lblTied"
        Me.lblTied.Size = New System.Drawing.Size(48, 20)
        Me.lblTied.TabIndex = 4
        Me.lblTied.Text = "Halved:"
        Me.lblTied.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtLoser
        '
        Me.txtLoser.AllowDecimal = True
        Me.txtLoser.AllowNegative = True
        Me.txtLoser.AllowSelectAll = True
        Me.txtLoser.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLoser.Format = Nothing
        Me.txtLoser.Location = New System.Drawing.Point(160, 20)
        Me.txtLoser.Name = "txtLoser"
        Me.txtLoser.Size = New System.Drawing.Size(52, 20)
        Me.txtLoser.TabIndex = 3
        Me.txtLoser.Text = ""
        '
        'lblLoser
        '
        Me.lblLoser.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoser.Location = New System.Drawing.Point(112, 20)
        Me.lblLoser.Name = "lblLoser"
        Me.lblLoser.Size = New System.Drawing.Size(48, 20)
        Me.lblLoser.TabIndex = 2
        Me.lblLoser.Text = "Loser:"
        Me.lblLoser.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtWinner
        '
        Me.txtWinner.AllowDecimal = True
        Me.txtWinner.AllowNegative = True
        Me.txtWinner.AllowSelectAll = True
        Me.txtWinner.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWinner.Format = Nothing
        Me.txtWinner.Location = New System.Drawing.Point(52, 20)
        Me.txtWinner.Name = "txtWinner"
        Me.txtWinner.Size = New System.Drawing.Size(56, 20)
        Me.txtWinner.TabIndex = 1
        Me.txtWinner.Text = ""
        '
        'lblWinner
        '
        Me.lblWinner.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWinner.Location = New System.Drawing.Point(4, 20)
        Me.lblWinner.Name = "lblWinner"
        Me.lblWinner.Size = New System.Drawing.Size(48, 20)
        Me.lblWinner.TabIndex = 0
        Me.lblWinner.Text = "Winner:"
        Me.lblWinner.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmScoreWinner
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(274, 148)
        Me.ControlBox = False
        Me.Controls.Add(Me.grpPoints)
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmScoreWinner"
        Me.Text = "Score Matches Based on Results"
        Me.Controls.SetChildIndex(Me.lblMessage, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.grpPoints, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.grpPoints.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
