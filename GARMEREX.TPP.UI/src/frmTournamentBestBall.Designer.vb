<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTournamentBestBall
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

    Friend WithEvents lblVariable As System.Windows.Forms.Label
    Friend WithEvents txtHole1 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtHole2 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtHole3 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblHoleBack As System.Windows.Forms.Label
    Friend WithEvents lblBallsBack As System.Windows.Forms.Label
    Friend WithEvents lblBallsFront As System.Windows.Forms.Label
    Friend WithEvents txtHole9 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblHoleFront As System.Windows.Forms.Label
    Friend WithEvents txtHole12 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtHole13 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtHole14 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtHole15 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtHole16 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtHole17 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtHole18 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtHole10 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtHole11 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblHole10 As System.Windows.Forms.Label
    Friend WithEvents lblHole11 As System.Windows.Forms.Label
    Friend WithEvents lblHole12 As System.Windows.Forms.Label
    Friend WithEvents lblHole13 As System.Windows.Forms.Label
    Friend WithEvents lblHole14 As System.Windows.Forms.Label
    Friend WithEvents txtHole4 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblHole15 As System.Windows.Forms.Label
    Friend WithEvents txtHole5 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblHole16 As System.Windows.Forms.Label
    Friend WithEvents lblHole17 As System.Windows.Forms.Label
    Friend WithEvents lblHole18 As System.Windows.Forms.Label
    Friend WithEvents lblHole9 As System.Windows.Forms.Label
    Friend WithEvents lblHole5 As System.Windows.Forms.Label
    Friend WithEvents lblHole6 As System.Windows.Forms.Label
    Friend WithEvents txtHole8 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtHole6 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblHole1 As System.Windows.Forms.Label
    Friend WithEvents txtHole7 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblHole2 As System.Windows.Forms.Label
    Friend WithEvents lblHole7 As System.Windows.Forms.Label
    Friend WithEvents lblHole4 As System.Windows.Forms.Label
    Friend WithEvents lblHole3 As System.Windows.Forms.Label
    Friend WithEvents lblHole8 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblVariable = New System.Windows.Forms.Label
        Me.txtHole1 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtHole2 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtHole3 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtHole4 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtHole5 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtHole6 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtHole7 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtHole8 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtHole9 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblHole1 = New System.Windows.Forms.Label
        Me.lblHole2 = New System.Windows.Forms.Label
        Me.lblHole4 = New System.Windows.Forms.Label
        Me.lblHole3 = New System.Windows.Forms.Label
        Me.lblHole8 = New System.Windows.Forms.Label
        Me.lblHole7 = New System.Windows.Forms.Label
        Me.lblHole6 = New System.Windows.Forms.Label
        Me.lblHole5 = New System.Windows.Forms.Label
        Me.lblHole9 = New System.Windows.Forms.Label
        Me.lblHole18 = New System.Windows.Forms.Label
        Me.lblHole17 = New System.Windows.Forms.Label
        Me.lblHole16 = New System.Windows.Forms.Label
        Me.lblHole15 = New System.Windows.Forms.Label
        Me.lblHole14 = New System.Windows.Forms.Label
        Me.lblHole13 = New System.Windows.Forms.Label
        Me.lblHole12 = New System.Windows.Forms.Label
        Me.lblHole11 = New System.Windows.Forms.Label
        Me.lblHole10 = New System.Windows.Forms.Label
        Me.txtHole18 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtHole17 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtHole16 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtHole15 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtHole14 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtHole13 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtHole12 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtHole11 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtHole10 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblHoleFront = New System.Windows.Forms.Label
        Me.lblBallsFront = New System.Windows.Forms.Label
        Me.lblBallsBack = New System.Windows.Forms.Label
        Me.lblHoleBack = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 128)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(330, 36)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(99, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(172, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'lblVariable
        '
        Me.lblVariable.Location = New System.Drawing.Point(4, 4)
        Me.lblVariable.Name = "lblVariable"
        Me.lblVariable.Size = New System.Drawing.Size(324, 28)
        Me.lblVariable.TabIndex = 0
        Me.lblVariable.Text = "Please type in the number of balls to use per hole.  These values will be used wh" & _
            "en calculating Variable Best Ball Results."
        '
        'txtHole1
        '
        Me.txtHole1.AllowDecimal = False
        Me.txtHole1.AllowNegative = False
        Me.txtHole1.Location = New System.Drawing.Point(72, 56)
        Me.txtHole1.MaxLength = 1
        Me.txtHole1.Name = "txtHole1"
        Me.txtHole1.Size = New System.Drawing.Size(28, 20)
        Me.txtHole1.TabIndex = 12
        Me.txtHole1.Text = ""
        '
        'txtHole2
        '
        Me.txtHole2.AllowDecimal = False
        Me.txtHole2.AllowNegative = False
        Me.txtHole2.Location = New System.Drawing.Point(100, 56)
        Me.txtHole2.MaxLength = 1
        Me.txtHole2.Name = "txtHole2"
        Me.txtHole2.Size = New System.Drawing.Size(28, 20)
        Me.txtHole2.TabIndex = 13
        Me.txtHole2.Text = ""
        '
        'txtHole3
        '
        Me.txtHole3.AllowDecimal = False
        Me.txtHole3.AllowNegative = False
        Me.txtHole3.Location = New System.Drawing.Point(128, 56)
        Me.txtHole3.MaxLength = 1
        Me.txtHole3.Name = "txtHole3"
        Me.txtHole3.Size = New System.Drawing.Size(28, 20)
        Me.txtHole3.TabIndex = 14
        Me.txtHole3.Text = ""
        '
        'txtHole4
        '
        Me.txtHole4.AllowDecimal = False
        Me.txtHole4.AllowNegative = False
        Me.txtHole4.Location = New System.Drawing.Point(156, 56)
        Me.txtHole4.MaxLength = 1
        Me.txtHole4.Name = "txtHole4"
        Me.txtHole4.Size = New System.Drawing.Size(28, 20)
        Me.txtHole4.TabIndex = 15
        Me.txtHole4.Text = ""
        '
        'txtHole5
        '
        Me.txtHole5.AllowDecimal = False
        Me.txtHole5.AllowNegative = False
        Me.txtHole5.Location = New System.Drawing.Point(184, 56)
        Me.txtHole5.MaxLength = 1
        Me.txtHole5.Name = "txtHole5"
        Me.txtHole5.Size = New System.Drawing.Size(28, 20)
        Me.txtHole5.TabIndex = 16
        Me.txtHole5.Text = ""
        '
        'txtHole6
        '
        Me.txtHole6.AllowDecimal = False
        Me.txtHole6.AllowNegative = False
        Me.txtHole6.Location = New System.Drawing.Point(212, 56)
        Me.txtHole6.MaxLength = 1
        Me.txtHole6.Name = "txtHole6"
        Me.txtHole6.Size = New System.Drawing.Size(28, 20)
        Me.txtHole6.TabIndex = 17
        Me.txtHole6.Text = ""
        '
        'txtHole7
        '
        Me.txtHole7.AllowDecimal = False
        Me.txtHole7.AllowNegative = False
        Me.txtHole7.Location = New System.Drawing.Point(240, 56)
        Me.txtHole7.MaxLength = 1
        Me.txtHole7.Name = "txtHole7"
        Me.txtHole7.Size = New System.Drawing.Size(28, 20)
        Me.txtHole7.TabIndex = 18
        Me.txtHole7.Text = ""
        '
        'txtHole8
        '
        Me.txtHole8.AllowDecimal = False
        Me.txtHole8.AllowNegative = False
        Me.txtHole8.Location = New System.Drawing.Point(268, 56)
        Me.txtHole8.MaxLength = 1
        Me.txtHole8.Name = "txtHole8"
        Me.txtHole8.Size = New System.Drawing.Size(28, 20)
        Me.txtHole8.TabIndex = 19
        Me.txtHole8.Text = ""
        '
        'txtHole9
        '
        Me.txtHole9.AllowDecimal = False
        Me.txtHole9.AllowNegative = False
        Me.txtHole9.Location = New System.Drawing.Point(296, 56)
        Me.txtHole9.MaxLength = 1
        Me.txtHole9.Name = "txtHole9"
        Me.txtHole9.Size = New System.Drawing.Size(28, 20)
        Me.txtHole9.TabIndex = 20
        Me.txtHole9.Text = ""
        '
        'lblHole1
        '
        Me.lblHole1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHole1.Location = New System.Drawing.Point(72, 36)
        Me.lblHole1.Name = "lblHole1"
        Me.lblHole1.Size = New System.Drawing.Size(28, 20)
        Me.lblHole1.TabIndex = 2
        Me.lblHole1.Text = "1"
        Me.lblHole1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHole2
        '
        Me.lblHole2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHole2.Location = New System.Drawing.Point(100, 36)
        Me.lblHole2.Name = "lblHole2"
        Me.lblHole2.Size = New System.Drawing.Size(28, 20)
        Me.lblHole2.TabIndex = 3
        Me.lblHole2.Text = "2"
        Me.lblHole2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHole4
        '
        Me.lblHole4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHole4.Location = New System.Drawing.Point(156, 36)
        Me.lblHole4.Name = "lblHole4"
        Me.lblHole4.Size = New System.Drawing.Size(28, 20)
        Me.lblHole4.TabIndex = 5
        Me.lblHole4.Text = "4"
        Me.lblHole4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHole3
        '
        Me.lblHole3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHole3.Location = New System.Drawing.Point(128, 36)
        Me.lblHole3.Name = "lblHole3"
        Me.lblHole3.Size = New System.Drawing.Size(28, 20)
        Me.lblHole3.TabIndex = 4
        Me.lblHole3.Text = "3"
        Me.lblHole3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHole8
        '
        Me.lblHole8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHole8.Location = New System.Drawing.Point(268, 36)
        Me.lblHole8.Name = "lblHole8"
        Me.lblHole8.Size = New System.Drawing.Size(28, 20)
        Me.lblHole8.TabIndex = 9
        Me.lblHole8.Text = "8"
        Me.lblHole8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHole7
        '
        Me.lblHole7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHole7.Location = New System.Drawing.Point(240, 36)
        Me.lblHole7.Name = "lblHole7"
        Me.lblHole7.Size = New System.Drawing.Size(28, 20)
        Me.lblHole7.TabIndex = 8
        Me.lblHole7.Text = "7"
        Me.lblHole7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHole6
        '
        Me.lblHole6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHole6.Location = New System.Drawing.Point(212, 36)
        Me.lblHole6.Name = "lblHole6"
        Me.lblHole6.Size = New System.Drawing.Size(28, 20)
        Me.lblHole6.TabIndex = 7
        Me.lblHole6.Text = "6"
        Me.lblHole6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHole5
        '
        Me.lblHole5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHole5.Location = New System.Drawing.Point(184, 36)
        Me.lblHole5.Name = "lblHole5"
        Me.lblHole5.Size = New System.Drawing.Size(28, 20)
        Me.lblHole5.TabIndex = 6
        Me.lblHole5.Text = "5"
        Me.lblHole5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHole9
        '
        Me.lblHole9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHole9.Location = New System.Drawing.Point(296, 36)
        Me.lblHole9.Name = "lblHole9"
        Me.lblHole9.Size = New System.Drawing.Size(28, 20)
        Me.lblHole9.TabIndex = 10
        Me.lblHole9.Text = "9"
        Me.lblHole9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHole18
        '
        Me.lblHole18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHole18.Location = New System.Drawing.Point(296, 80)
        Me.lblHole18.Name = "lblHole18"
        Me.lblHole18.Size = New System.Drawing.Size(28, 20)
        Me.lblHole18.TabIndex = 30
        Me.lblHole18.Text = "18"
        Me.lblHole18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHole17
        '
        Me.lblHole17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHole17.Location = New System.Drawing.Point(268, 80)
        Me.lblHole17.Name = "lblHole17"
        Me.lblHole17.Size = New System.Drawing.Size(28, 20)
        Me.lblHole17.TabIndex = 29
        Me.lblHole17.Text = "17"
        Me.lblHole17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHole16
        '
        Me.lblHole16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHole16.Location = New System.Drawing.Point(240, 80)
        Me.lblHole16.Name = "lblHole16"
        Me.lblHole16.Size = New System.Drawing.Size(28, 20)
        Me.lblHole16.TabIndex = 28
        Me.lblHole16.Text = "16"
        Me.lblHole16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHole15
        '
        Me.lblHole15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHole15.Location = New System.Drawing.Point(212, 80)
        Me.lblHole15.Name = "lblHole15"
        Me.lblHole15.Size = New System.Drawing.Size(28, 20)
        Me.lblHole15.TabIndex = 27
        Me.lblHole15.Text = "15"
        Me.lblHole15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHole14
        '
        Me.lblHole14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHole14.Location = New System.Drawing.Point(184, 80)
        Me.lblHole14.Name = "lblHole14"
        Me.lblHole14.Size = New System.Drawing.Size(28, 20)
        Me.lblHole14.TabIndex = 26
        Me.lblHole14.Text = "14"
        Me.lblHole14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHole13
        '
        Me.lblHole13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHole13.Location = New System.Drawing.Point(156, 80)
        Me.lblHole13.Name = "lblHole13"
        Me.lblHole13.Size = New System.Drawing.Size(28, 20)
        Me.lblHole13.TabIndex = 25
        Me.lblHole13.Text = "13"
        Me.lblHole13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHole12
        '
        Me.lblHole12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHole12.Location = New System.Drawing.Point(128, 80)
        Me.lblHole12.Name = "lblHole12"
        Me.lblHole12.Size = New System.Drawing.Size(28, 20)
        Me.lblHole12.TabIndex = 24
        Me.lblHole12.Text = "12"
        Me.lblHole12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHole11
        '
        Me.lblHole11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHole11.Location = New System.Drawing.Point(100, 80)
        Me.lblHole11.Name = "lblHole11"
        Me.lblHole11.Size = New System.Drawing.Size(28, 20)
        Me.lblHole11.TabIndex = 23
        Me.lblHole11.Text = "11"
        Me.lblHole11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHole10
        '
        Me.lblHole10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHole10.Location = New System.Drawing.Point(72, 80)
        Me.lblHole10.Name = "lblHole10"
        Me.lblHole10.Size = New System.Drawing.Size(28, 20)
        Me.lblHole10.TabIndex = 22
        Me.lblHole10.Text = "10"
        Me.lblHole10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtHole18
        '
        Me.txtHole18.AllowDecimal = False
        Me.txtHole18.AllowNegative = False
        Me.txtHole18.Location = New System.Drawing.Point(296, 100)
        Me.txtHole18.MaxLength = 1
        Me.txtHole18.Name = "txtHole18"
        Me.txtHole18.Size = New System.Drawing.Size(28, 20)
        Me.txtHole18.TabIndex = 40
        Me.txtHole18.Text = ""
        '
        'txtHole17
        '
        Me.txtHole17.AllowDecimal = False
        Me.txtHole17.AllowNegative = False
        Me.txtHole17.Location = New System.Drawing.Point(268, 100)
        Me.txtHole17.MaxLength = 1
        Me.txtHole17.Name = "txtHole17"
        Me.txtHole17.Size = New System.Drawing.Size(28, 20)
        Me.txtHole17.TabIndex = 39
        Me.txtHole17.Text = ""
        '
        'txtHole16
        '
        Me.txtHole16.AllowDecimal = False
        Me.txtHole16.AllowNegative = False
        Me.txtHole16.Location = New System.Drawing.Point(240, 100)
        Me.txtHole16.MaxLength = 1
        Me.txtHole16.Name = "txtHole16"
        Me.txtHole16.Size = New System.Drawing.Size(28, 20)
        Me.txtHole16.TabIndex = 38
        Me.txtHole16.Text = ""
        '
        'txtHole15
        '
        Me.txtHole15.AllowDecimal = False
        Me.txtHole15.AllowNegative = False
        Me.txtHole15.Location = New System.Drawing.Point(212, 100)
        Me.txtHole15.MaxLength = 1
        Me.txtHole15.Name = "txtHole15"
        Me.txtHole15.Size = New System.Drawing.Size(28, 20)
        Me.txtHole15.TabIndex = 37
        Me.txtHole15.Text = ""
        '
        'txtHole14
        '
        Me.txtHole14.AllowDecimal = False
        Me.txtHole14.AllowNegative = False
        Me.txtHole14.Location = New System.Drawing.Point(184, 100)
        Me.txtHole14.MaxLength = 1
        Me.txtHole14.Name = "txtHole14"
        Me.txtHole14.Size = New System.Drawing.Size(28, 20)
        Me.txtHole14.TabIndex = 36
        Me.txtHole14.Text = ""
        '
        'txtHole13
        '
        Me.txtHole13.AllowDecimal = False
        Me.txtHole13.AllowNegative = False
        Me.txtHole13.Location = New System.Drawing.Point(156, 100)
        Me.txtHole13.MaxLength = 1
        Me.txtHole13.Name = "txtHole13"
        Me.txtHole13.Size = New System.Drawing.Size(28, 20)
        Me.txtHole13.TabIndex = 35
        Me.txtHole13.Text = ""
        '
        'txtHole12
        '
        Me.txtHole12.AllowDecimal = False
        Me.txtHole12.AllowNegative = False
        Me.txtHole12.Location = New System.Drawing.Point(128, 100)
        Me.txtHole12.MaxLength = 1
        Me.txtHole12.Name = "txtHole12"
        Me.txtHole12.Size = New System.Drawing.Size(28, 20)
        Me.txtHole12.TabIndex = 34
        Me.txtHole12.Text = ""
        '
        'txtHole11
        '
        Me.txtHole11.AllowDecimal = False
        Me.txtHole11.AllowNegative = False
        Me.txtHole11.Location = New System.Drawing.Point(100, 100)
        Me.txtHole11.MaxLength = 1
        Me.txtHole11.Name = "txtHole11"
        Me.txtHole11.Size = New System.Drawing.Size(28, 20)
        Me.txtHole11.TabIndex = 33
        Me.txtHole11.Text = ""
        '
        'txtHole10
        '
        Me.txtHole10.AllowDecimal = False
        Me.txtHole10.AllowNegative = False
        Me.txtHole10.Location = New System.Drawing.Point(72, 100)
        Me.txtHole10.MaxLength = 1
        Me.txtHole10.Name = "txtHole10"
        Me.txtHole10.Size = New System.Drawing.Size(28, 20)
        Me.txtHole10.TabIndex = 32
        Me.txtHole10.Text = ""
        '
        'lblHoleFront
        '
        Me.lblHoleFront.Location = New System.Drawing.Point(32, 36)
        Me.lblHoleFront.Name = "lblHoleFront"
        Me.lblHoleFront.Size = New System.Drawing.Size(36, 20)
        Me.lblHoleFront.TabIndex = 1
        Me.lblHoleFront.Text = "Hole:"
        Me.lblHoleFront.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBallsFront
        '
        Me.lblBallsFront.Location = New System.Drawing.Point(0, 56)
        Me.lblBallsFront.Name = "lblBallsFront"
        Me.lblBallsFront.Size = New System.Drawing.Size(68, 20)
        Me.lblBallsFront.TabIndex = 11
        Me.lblBallsFront.Text = "Balls to use:"
        Me.lblBallsFront.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBallsBack
        '
        Me.lblBallsBack.Location = New System.Drawing.Point(0, 100)
        Me.lblBallsBack.Name = "lblBallsBack"
        Me.lblBallsBack.Size = New System.Drawing.Size(68, 20)
        Me.lblBallsBack.TabIndex = 31
        Me.lblBallsBack.Text = "Balls to use:"
        Me.lblBallsBack.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHoleBack
        '
        Me.lblHoleBack.Location = New System.Drawing.Point(32, 80)
        Me.lblHoleBack.Name = "lblHoleBack"
        Me.lblHoleBack.Size = New System.Drawing.Size(36, 20)
        Me.lblHoleBack.TabIndex = 21
        Me.lblHoleBack.Text = "Hole:"
        Me.lblHoleBack.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmTournamentBestBall
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(330, 164)
        Me.Controls.Add(Me.lblBallsBack)
        Me.Controls.Add(Me.lblHoleBack)
        Me.Controls.Add(Me.lblBallsFront)
        Me.Controls.Add(Me.lblHoleFront)
        Me.Controls.Add(Me.lblHole18)
        Me.Controls.Add(Me.lblHole17)
        Me.Controls.Add(Me.lblHole16)
        Me.Controls.Add(Me.lblHole15)
        Me.Controls.Add(Me.lblHole14)
        Me.Controls.Add(Me.lblHole13)
        Me.Controls.Add(Me.lblHole12)
        Me.Controls.Add(Me.lblHole11)
        Me.Controls.Add(Me.lblHole10)
        Me.Controls.Add(Me.txtHole18)
        Me.Controls.Add(Me.txtHole17)
        Me.Controls.Add(Me.txtHole16)
        Me.Controls.Add(Me.txtHole15)
        Me.Controls.Add(Me.txtHole14)
        Me.Controls.Add(Me.txtHole13)
        Me.Controls.Add(Me.txtHole12)
        Me.Controls.Add(Me.txtHole11)
        Me.Controls.Add(Me.txtHole10)
        Me.Controls.Add(Me.lblHole9)
        Me.Controls.Add(Me.lblHole8)
        Me.Controls.Add(Me.lblHole7)
        Me.Controls.Add(Me.lblHole6)
        Me.Controls.Add(Me.lblHole5)
        Me.Controls.Add(Me.lblHole4)
        Me.Controls.Add(Me.lblHole3)
        Me.Controls.Add(Me.lblHole2)
        Me.Controls.Add(Me.lblHole1)
        Me.Controls.Add(Me.txtHole9)
        Me.Controls.Add(Me.txtHole8)
        Me.Controls.Add(Me.txtHole7)
        Me.Controls.Add(Me.txtHole6)
        Me.Controls.Add(Me.txtHole5)
        Me.Controls.Add(Me.txtHole4)
        Me.Controls.Add(Me.txtHole3)
        Me.Controls.Add(Me.txtHole2)
        Me.Controls.Add(Me.txtHole1)
        Me.Controls.Add(Me.lblVariable)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTournamentBestBall"
        Me.Text = "Variable Best Ball Setup"
        Me.Controls.SetChildIndex(Me.lblVariable, 0)
        Me.Controls.SetChildIndex(Me.txtHole1, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.txtHole2, 0)
        Me.Controls.SetChildIndex(Me.txtHole3, 0)
        Me.Controls.SetChildIndex(Me.txtHole4, 0)
        Me.Controls.SetChildIndex(Me.txtHole5, 0)
        Me.Controls.SetChildIndex(Me.txtHole6, 0)
        Me.Controls.SetChildIndex(Me.txtHole7, 0)
        Me.Controls.SetChildIndex(Me.txtHole8, 0)
        Me.Controls.SetChildIndex(Me.txtHole9, 0)
        Me.Controls.SetChildIndex(Me.lblHole1, 0)
        Me.Controls.SetChildIndex(Me.lblHole2, 0)
        Me.Controls.SetChildIndex(Me.lblHole3, 0)
        Me.Controls.SetChildIndex(Me.lblHole4, 0)
        Me.Controls.SetChildIndex(Me.lblHole5, 0)
        Me.Controls.SetChildIndex(Me.lblHole6, 0)
        Me.Controls.SetChildIndex(Me.lblHole7, 0)
        Me.Controls.SetChildIndex(Me.lblHole8, 0)
        Me.Controls.SetChildIndex(Me.lblHole9, 0)
        Me.Controls.SetChildIndex(Me.txtHole10, 0)
        Me.Controls.SetChildIndex(Me.txtHole11, 0)
        Me.Controls.SetChildIndex(Me.txtHole12, 0)
        Me.Controls.SetChildIndex(Me.txtHole13, 0)
        Me.Controls.SetChildIndex(Me.txtHole14, 0)
        Me.Controls.SetChildIndex(Me.txtHole15, 0)
        Me.Controls.SetChildIndex(Me.txtHole16, 0)
        Me.Controls.SetChildIndex(Me.txtHole17, 0)
        Me.Controls.SetChildIndex(Me.txtHole18, 0)
        Me.Controls.SetChildIndex(Me.lblHole10, 0)
        Me.Controls.SetChildIndex(Me.lblHole11, 0)
        Me.Controls.SetChildIndex(Me.lblHole12, 0)
        Me.Controls.SetChildIndex(Me.lblHole13, 0)
        Me.Controls.SetChildIndex(Me.lblHole14, 0)
        Me.Controls.SetChildIndex(Me.lblHole15, 0)
        Me.Controls.SetChildIndex(Me.lblHole16, 0)
        Me.Controls.SetChildIndex(Me.lblHole17, 0)
        Me.Controls.SetChildIndex(Me.lblHole18, 0)
        Me.Controls.SetChildIndex(Me.lblHoleFront, 0)
        Me.Controls.SetChildIndex(Me.lblBallsFront, 0)
        Me.Controls.SetChildIndex(Me.lblHoleBack, 0)
        Me.Controls.SetChildIndex(Me.lblBallsBack, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
