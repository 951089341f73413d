Option Strict On
Option Explicit On

Partial Public Class Scorecard
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlHoleFront = New System.Windows.Forms.Panel
        Me.lblHole6 = New System.Windows.Forms.Label
        Me.lblHole7 = New System.Windows.Forms.Label
        Me.lblHole8 = New System.Windows.Forms.Label
        Me.lblHole9 = New System.Windows.Forms.Label
        Me.lblHoleFront = New System.Windows.Forms.Label
        Me.lblHole3 = New System.Windows.Forms.Label
        Me.lblHole2 = New System.Windows.Forms.Label
        Me.lblHole1 = New System.Windows.Forms.Label
        Me.lblHole4 = New System.Windows.Forms.Label
        Me.lblHole5 = New System.Windows.Forms.Label
        Me.pnlGrossFront = New System.Windows.Forms.Panel
        Me.lblGrossFront = New System.Windows.Forms.Label
        Me.txtGross9 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtGross8 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtGross7 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtGross6 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtGross5 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtGross4 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtGross3 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtGross2 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtGross1 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.pnlESCFront = New System.Windows.Forms.Panel
        Me.lblESCFront = New System.Windows.Forms.Label
        Me.lblESC9 = New System.Windows.Forms.Label
        Me.lblESC8 = New System.Windows.Forms.Label
        Me.lblESC7 = New System.Windows.Forms.Label
        Me.lblESC6 = New System.Windows.Forms.Label
        Me.lblESC5 = New System.Windows.Forms.Label
        Me.lblESC4 = New System.Windows.Forms.Label
        Me.lblESC3 = New System.Windows.Forms.Label
        Me.lblESC2 = New System.Windows.Forms.Label
        Me.lblESC1 = New System.Windows.Forms.Label
        Me.pnlYardsFront = New System.Windows.Forms.Panel
        Me.lblYardsFront = New System.Windows.Forms.Label
        Me.lblYards9 = New System.Windows.Forms.Label
        Me.lblYards8 = New System.Windows.Forms.Label
        Me.lblYards7 = New System.Windows.Forms.Label
        Me.lblYards6 = New System.Windows.Forms.Label
        Me.lblYards5 = New System.Windows.Forms.Label
        Me.lblYards4 = New System.Windows.Forms.Label
        Me.lblYards3 = New System.Windows.Forms.Label
        Me.lblYards2 = New System.Windows.Forms.Label
        Me.lblYards1 = New System.Windows.Forms.Label
        Me.pnlParFront = New System.Windows.Forms.Panel
        Me.lblParFront = New System.Windows.Forms.Label
        Me.lblPar9 = New System.Windows.Forms.Label
        Me.lblPar8 = New System.Windows.Forms.Label
        Me.lblPar7 = New System.Windows.Forms.Label
        Me.lblPar6 = New System.Windows.Forms.Label
        Me.lblPar5 = New System.Windows.Forms.Label
        Me.lblPar4 = New System.Windows.Forms.Label
        Me.lblPar3 = New System.Windows.Forms.Label
        Me.lblPar2 = New System.Windows.Forms.Label
        Me.lblPar1 = New System.Windows.Forms.Label
        Me.pnlParBack = New System.Windows.Forms.Panel
        Me.lblParTotal = New System.Windows.Forms.Label
        Me.lblParBack = New System.Windows.Forms.Label
        Me.lblPar18 = New System.Windows.Forms.Label
        Me.lblPar17 = New System.Windows.Forms.Label
        Me.lblPar16 = New System.Windows.Forms.Label
        Me.lblPar15 = New System.Windows.Forms.Label
        Me.lblPar14 = New System.Windows.Forms.Label
        Me.lblPar13 = New System.Windows.Forms.Label
        Me.lblPar12 = New System.Windows.Forms.Label
        Me.lblPar11 = New System.Windows.Forms.Label
        Me.lblPar10 = New System.Windows.Forms.Label
        Me.pnlYardsBack = New System.Windows.Forms.Panel
        Me.lblYardsTotal = New System.Windows.Forms.Label
        Me.lblYardsBack = New System.Windows.Forms.Label
        Me.lblYards18 = New System.Windows.Forms.Label
        Me.lblYards17 = New System.Windows.Forms.Label
        Me.lblYards16 = New System.Windows.Forms.Label
        Me.lblYards15 = New System.Windows.Forms.Label
        Me.lblYards14 = New System.Windows.Forms.Label
        Me.lblYards13 = New System.Windows.Forms.Label
        Me.lblYards12 = New System.Windows.Forms.Label
        Me.lblYards11 = New System.Windows.Forms.Label
        Me.lblYards10 = New System.Windows.Forms.Label
        Me.pnlESCBack = New System.Windows.Forms.Panel
        Me.lblESCTotal = New System.Windows.Forms.Label
        Me.lblESCBack = New System.Windows.Forms.Label
        Me.lblESC18 = New System.Windows.Forms.Label
        Me.lblESC17 = New System.Windows.Forms.Label
        Me.lblESC16 = New System.Windows.Forms.Label
        Me.lblESC15 = New System.Windows.Forms.Label
        Me.lblESC14 = New System.Windows.Forms.Label
        Me.lblESC13 = New System.Windows.Forms.Label
        Me.lblESC12 = New System.Windows.Forms.Label
        Me.lblESC11 = New System.Windows.Forms.Label
        Me.lblESC10 = New System.Windows.Forms.Label
        Me.pnlGrossBack = New System.Windows.Forms.Panel
        Me.lblGrossTotal = New System.Windows.Forms.Label
        Me.lblGrossBack = New System.Windows.Forms.Label
        Me.txtGross18 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtGross17 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtGross16 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtGross15 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtGross14 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtGross13 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtGross12 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtGross11 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtGross10 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.pnlHoleBack = New System.Windows.Forms.Panel
        Me.lblHoleTotal = New System.Windows.Forms.Label
        Me.lblHoleBack = New System.Windows.Forms.Label
        Me.lblHole18 = New System.Windows.Forms.Label
        Me.lblHole17 = New System.Windows.Forms.Label
        Me.lblHole16 = New System.Windows.Forms.Label
        Me.lblHole15 = New System.Windows.Forms.Label
        Me.lblHole14 = New System.Windows.Forms.Label
        Me.lblHole13 = New System.Windows.Forms.Label
        Me.lblHole12 = New System.Windows.Forms.Label
        Me.lblHole11 = New System.Windows.Forms.Label
        Me.lblHole10 = New System.Windows.Forms.Label
        Me.pnlHoleFront.SuspendLayout()
        Me.pnlGrossFront.SuspendLayout()
        Me.pnlESCFront.SuspendLayout()
        Me.pnlYardsFront.SuspendLayout()
        Me.pnlParFront.SuspendLayout()
        Me.pnlParBack.SuspendLayout()
        Me.pnlYardsBack.SuspendLayout()
        Me.pnlESCBack.SuspendLayout()
        Me.pnlGrossBack.SuspendLayout()
        Me.pnlHoleBack.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHoleFront
        '
        Me.pnlHoleFront.Controls.Add(Me.lblHole6)
        Me.pnlHoleFront.Controls.Add(Me.lblHole7)
        Me.pnlHoleFront.Controls.Add(Me.lblHole8)
        Me.pnlHoleFront.Controls.Add(Me.lblHole9)
        Me.pnlHoleFront.Controls.Add(Me.lblHoleFront)
        Me.pnlHoleFront.Controls.Add(Me.lblHole3)
        Me.pnlHoleFront.Controls.Add(Me.lblHole2)
        Me.pnlHoleFront.Controls.Add(Me.lblHole1)
        Me.pnlHoleFront.Controls.Add(Me.lblHole4)
        Me.pnlHoleFront.Controls.Add(Me.lblHole5)
        Me.pnlHoleFront.Location = New System.Drawing.Point(0, 0)
        Me.pnlHoleFront.Name = "pnlHoleFront"
        Me.pnlHoleFront.Size = New System.Drawing.Size(300, mc_nHeightNormal)
        Me.pnlHoleFront.TabIndex = 0
        '
        'lblHole6
        '
        Me.lblHole6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHole6.Location = New System.Drawing.Point(140, 0)
        Me.lblHole6.Name = "lblHole6"
        Me.lblHole6.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblHole6.TabIndex = 18
        Me.lblHole6.Text = "6"
        Me.lblHole6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHole7
        '
        Me.lblHole7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHole7.Location = New System.Drawing.Point(168, 0)
        Me.lblHole7.Name = "lblHole7"
        Me.lblHole7.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblHole7.TabIndex = 19
        Me.lblHole7.Text = "7"
        Me.lblHole7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHole8
        '
        Me.lblHole8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHole8.Location = New System.Drawing.Point(196, 0)
        Me.lblHole8.Name = "lblHole8"
        Me.lblHole8.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblHole8.TabIndex = 20
        Me.lblHole8.Text = "8"
        Me.lblHole8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHole9
        '
        Me.lblHole9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHole9.Location = New System.Drawing.Point(224, 0)
        Me.lblHole9.Name = "lblHole9"
        Me.lblHole9.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblHole9.TabIndex = 21
        Me.lblHole9.Text = "9"
        Me.lblHole9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHoleFront
        '
        Me.lblHoleFront.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHoleFront.Location = New System.Drawing.Point(252, 0)
        Me.lblHoleFront.Name = "lblHoleFront"
        Me.lblHoleFront.Size = New System.Drawing.Size(44, mc_nHeightNormal)
        Me.lblHoleFront.TabIndex = 22
        Me.lblHoleFront.Text = "Out"
        Me.lblHoleFront.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHole3
        '
        Me.lblHole3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHole3.Location = New System.Drawing.Point(56, 0)
        Me.lblHole3.Name = "lblHole3"
        Me.lblHole3.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblHole3.TabIndex = 15
        Me.lblHole3.Text = "3"
        Me.lblHole3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHole2
        '
        Me.lblHole2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHole2.Location = New System.Drawing.Point(28, 0)
        Me.lblHole2.Name = "lblHole2"
        Me.lblHole2.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblHole2.TabIndex = 14
        Me.lblHole2.Text = "2"
        Me.lblHole2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHole1
        '
        Me.lblHole1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHole1.Location = New System.Drawing.Point(0, 0)
        Me.lblHole1.Name = "lblHole1"
        Me.lblHole1.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblHole1.TabIndex = 13
        Me.lblHole1.Text = "1"
        Me.lblHole1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHole4
        '
        Me.lblHole4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHole4.Location = New System.Drawing.Point(84, 0)
        Me.lblHole4.Name = "lblHole4"
        Me.lblHole4.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblHole4.TabIndex = 16
        Me.lblHole4.Text = "4"
        Me.lblHole4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHole5
        '
        Me.lblHole5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHole5.Location = New System.Drawing.Point(112, 0)
        Me.lblHole5.Name = "lblHole5"
        Me.lblHole5.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblHole5.TabIndex = 17
        Me.lblHole5.Text = "5"
        Me.lblHole5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlGrossFront
        '
        Me.pnlGrossFront.Controls.Add(Me.lblGrossFront)
        Me.pnlGrossFront.Controls.Add(Me.txtGross9)
        Me.pnlGrossFront.Controls.Add(Me.txtGross8)
        Me.pnlGrossFront.Controls.Add(Me.txtGross7)
        Me.pnlGrossFront.Controls.Add(Me.txtGross6)
        Me.pnlGrossFront.Controls.Add(Me.txtGross5)
        Me.pnlGrossFront.Controls.Add(Me.txtGross4)
        Me.pnlGrossFront.Controls.Add(Me.txtGross3)
        Me.pnlGrossFront.Controls.Add(Me.txtGross2)
        Me.pnlGrossFront.Controls.Add(Me.txtGross1)
        Me.pnlGrossFront.Location = New System.Drawing.Point(0, mc_nWidthLargeLabel)
        Me.pnlGrossFront.Name = "pnlGrossFront"
        Me.pnlGrossFront.Size = New System.Drawing.Size(300, mc_nHeightNormal)
        Me.pnlGrossFront.TabIndex = 6
        '
        'lblGrossFront
        '
        Me.lblGrossFront.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGrossFront.Location = New System.Drawing.Point(252, 0)
        Me.lblGrossFront.Name = "lblGrossFront"
        Me.lblGrossFront.Size = New System.Drawing.Size(44, mc_nHeightNormal)
        Me.lblGrossFront.TabIndex = 12
        Me.lblGrossFront.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtGross9
        '
        Me.txtGross9.AllowSelectAll = True
        Me.txtGross9.Location = New System.Drawing.Point(224, 0)
        Me.txtGross9.MaxLength = 2
        Me.txtGross9.Name = "txtGross9"
        Me.txtGross9.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.txtGross9.TabIndex = 11
        Me.txtGross9.Text = ""
        Me.txtGross9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtGross8
        '
        Me.txtGross8.AllowSelectAll = True
        Me.txtGross8.Location = New System.Drawing.Point(196, 0)
        Me.txtGross8.MaxLength = 2
        Me.txtGross8.Name = "txtGross8"
        Me.txtGross8.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.txtGross8.TabIndex = 10
        Me.txtGross8.Text = ""
        Me.txtGross8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtGross7
        '
        Me.txtGross7.AllowSelectAll = True
        Me.txtGross7.Location = New System.Drawing.Point(168, 0)
        Me.txtGross7.MaxLength = 2
        Me.txtGross7.Name = "txtGross7"
        Me.txtGross7.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.txtGross7.TabIndex = 9
        Me.txtGross7.Text = ""
        Me.txtGross7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtGross6
        '
        Me.txtGross6.AllowSelectAll = True
        Me.txtGross6.Location = New System.Drawing.Point(140, 0)
        Me.txtGross6.MaxLength = 2
        Me.txtGross6.Name = "txtGross6"
        Me.txtGross6.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.txtGross6.TabIndex = 8
        Me.txtGross6.Text = ""
        Me.txtGross6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtGross5
        '
        Me.txtGross5.AllowSelectAll = True
        Me.txtGross5.Location = New System.Drawing.Point(112, 0)
        Me.txtGross5.MaxLength = 2
        Me.txtGross5.Name = "txtGross5"
        Me.txtGross5.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.txtGross5.TabIndex = 7
        Me.txtGross5.Text = ""
        Me.txtGross5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtGross4
        '
        Me.txtGross4.AllowSelectAll = True
        Me.txtGross4.Location = New System.Drawing.Point(84, 0)
        Me.txtGross4.MaxLength = 2
        Me.txtGross4.Name = "txtGross4"
        Me.txtGross4.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.txtGross4.TabIndex = 6
        Me.txtGross4.Text = ""
        Me.txtGross4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtGross3
        '
        Me.txtGross3.AllowSelectAll = True
        Me.txtGross3.Location = New System.Drawing.Point(56, 0)
        Me.txtGross3.MaxLength = 2
        Me.txtGross3.Name = "txtGross3"
        Me.txtGross3.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.txtGross3.TabIndex = 5
        Me.txtGross3.Text = ""
        Me.txtGross3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtGross2
        '
        Me.txtGross2.AllowSelectAll = True
        Me.txtGross2.Location = New System.Drawing.Point(28, 0)
        Me.txtGross2.MaxLength = 2
        Me.txtGross2.Name = "txtGross2"
        Me.txtGross2.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.txtGross2.TabIndex = 4
        Me.txtGross2.Text = ""
        Me.txtGross2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtGross1
        '
        Me.txtGross1.AllowSelectAll = True
        Me.txtGross1.Location = New System.Drawing.Point(0, 0)
        Me.txtGross1.MaxLength = 2
        Me.txtGross1.Name = "txtGross1"
        Me.txtGross1.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.txtGross1.TabIndex = 3
        Me.txtGross1.Text = ""
        Me.txtGross1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'pnlESCFront
        '
        Me.pnlESCFront.Controls.Add(Me.lblESCFront)
        Me.pnlESCFront.Controls.Add(Me.lblESC9)
        Me.pnlESCFront.Controls.Add(Me.lblESC8)
        Me.pnlESCFront.Controls.Add(Me.lblESC7)
        Me.pnlESCFront.Controls.Add(Me.lblESC6)
        Me.pnlESCFront.Controls.Add(Me.lblESC5)
        Me.pnlESCFront.Controls.Add(Me.lblESC4)
        Me.pnlESCFront.Controls.Add(Me.lblESC3)
        Me.pnlESCFront.Controls.Add(Me.lblESC2)
        Me.pnlESCFront.Controls.Add(Me.lblESC1)
        Me.pnlESCFront.Location = New System.Drawing.Point(0, 80)
        Me.pnlESCFront.Name = "pnlESCFront"
        Me.pnlESCFront.Size = New System.Drawing.Size(300, mc_nHeightNormal)
        Me.pnlESCFront.TabIndex = 8
        '
        'lblESCFront
        '
        Me.lblESCFront.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblESCFront.Location = New System.Drawing.Point(252, 0)
        Me.lblESCFront.Name = "lblESCFront"
        Me.lblESCFront.Size = New System.Drawing.Size(44, mc_nHeightNormal)
        Me.lblESCFront.TabIndex = 11
        Me.lblESCFront.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblESC9
        '
        Me.lblESC9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblESC9.Location = New System.Drawing.Point(224, 0)
        Me.lblESC9.Name = "lblESC9"
        Me.lblESC9.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblESC9.TabIndex = 10
        Me.lblESC9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblESC8
        '
        Me.lblESC8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblESC8.Location = New System.Drawing.Point(196, 0)
        Me.lblESC8.Name = "lblESC8"
        Me.lblESC8.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblESC8.TabIndex = 9
        Me.lblESC8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblESC7
        '
        Me.lblESC7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblESC7.Location = New System.Drawing.Point(168, 0)
        Me.lblESC7.Name = "lblESC7"
        Me.lblESC7.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblESC7.TabIndex = 8
        Me.lblESC7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblESC6
        '
        Me.lblESC6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblESC6.Location = New System.Drawing.Point(140, 0)
        Me.lblESC6.Name = "lblESC6"
        Me.lblESC6.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblESC6.TabIndex = 7
        Me.lblESC6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblESC5
        '
        Me.lblESC5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblESC5.Location = New System.Drawing.Point(112, 0)
        Me.lblESC5.Name = "lblESC5"
        Me.lblESC5.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblESC5.TabIndex = 6
        Me.lblESC5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblESC4
        '
        Me.lblESC4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblESC4.Location = New System.Drawing.Point(84, 0)
        Me.lblESC4.Name = "lblESC4"
        Me.lblESC4.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblESC4.TabIndex = 5
        Me.lblESC4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblESC3
        '
        Me.lblESC3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblESC3.Location = New System.Drawing.Point(56, 0)
        Me.lblESC3.Name = "lblESC3"
        Me.lblESC3.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblESC3.TabIndex = 4
        Me.lblESC3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblESC2
        '
        Me.lblESC2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblESC2.Location = New System.Drawing.Point(28, 0)
        Me.lblESC2.Name = "lblESC2"
        Me.lblESC2.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblESC2.TabIndex = 3
        Me.lblESC2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblESC1
        '
        Me.lblESC1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblESC1.Location = New System.Drawing.Point(0, 0)
        Me.lblESC1.Name = "lblESC1"
        Me.lblESC1.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblESC1.TabIndex = 2
        Me.lblESC1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlYardsFront
        '
        Me.pnlYardsFront.Controls.Add(Me.lblYardsFront)
        Me.pnlYardsFront.Controls.Add(Me.lblYards9)
        Me.pnlYardsFront.Controls.Add(Me.lblYards8)
        Me.pnlYardsFront.Controls.Add(Me.lblYards7)
        Me.pnlYardsFront.Controls.Add(Me.lblYards6)
        Me.pnlYardsFront.Controls.Add(Me.lblYards5)
        Me.pnlYardsFront.Controls.Add(Me.lblYards4)
        Me.pnlYardsFront.Controls.Add(Me.lblYards3)
        Me.pnlYardsFront.Controls.Add(Me.lblYards2)
        Me.pnlYardsFront.Controls.Add(Me.lblYards1)
        Me.pnlYardsFront.Location = New System.Drawing.Point(0, mc_nHeightNormal)
        Me.pnlYardsFront.Name = "pnlYardsFront"
        Me.pnlYardsFront.Size = New System.Drawing.Size(300, mc_nHeightNormal)
        Me.pnlYardsFront.TabIndex = 2
        '
        'lblYardsFront
        '
        Me.lblYardsFront.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblYardsFront.Location = New System.Drawing.Point(252, 0)
        Me.lblYardsFront.Name = "lblYardsFront"
        Me.lblYardsFront.Size = New System.Drawing.Size(44, mc_nHeightNormal)
        Me.lblYardsFront.TabIndex = 11
        Me.lblYardsFront.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYards9
        '
        Me.lblYards9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblYards9.Location = New System.Drawing.Point(224, 0)
        Me.lblYards9.Name = "lblYards9"
        Me.lblYards9.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblYards9.TabIndex = 10
        Me.lblYards9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYards8
        '
        Me.lblYards8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblYards8.Location = New System.Drawing.Point(196, 0)
        Me.lblYards8.Name = "lblYards8"
        Me.lblYards8.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblYards8.TabIndex = 9
        Me.lblYards8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYards7
        '
        Me.lblYards7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblYards7.Location = New System.Drawing.Point(168, 0)
        Me.lblYards7.Name = "lblYards7"
        Me.lblYards7.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblYards7.TabIndex = 8
        Me.lblYards7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYards6
        '
        Me.lblYards6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblYards6.Location = New System.Drawing.Point(140, 0)
        Me.lblYards6.Name = "lblYards6"
        Me.lblYards6.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblYards6.TabIndex = 7
        Me.lblYards6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYards5
        '
        Me.lblYards5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblYards5.Location = New System.Drawing.Point(112, 0)
        Me.lblYards5.Name = "lblYards5"
        Me.lblYards5.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblYards5.TabIndex = 6
        Me.lblYards5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYards4
        '
        Me.lblYards4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblYards4.Location = New System.Drawing.Point(84, 0)
        Me.lblYards4.Name = "lblYards4"
        Me.lblYards4.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblYards4.TabIndex = 5
        Me.lblYards4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYards3
        '
        Me.lblYards3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblYards3.Location = New System.Drawing.Point(56, 0)
        Me.lblYards3.Name = "lblYards3"
        Me.lblYards3.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblYards3.TabIndex = 4
        Me.lblYards3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYards2
        '
        Me.lblYards2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblYards2.Location = New System.Drawing.Point(28, 0)
        Me.lblYards2.Name = "lblYards2"
        Me.lblYards2.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblYards2.TabIndex = 3
        Me.lblYards2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYards1
        '
        Me.lblYards1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblYards1.Location = New System.Drawing.Point(0, 0)
        Me.lblYards1.Name = "lblYards1"
        Me.lblYards1.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblYards1.TabIndex = 2
        Me.lblYards1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlParFront
        '
        Me.pnlParFront.Controls.Add(Me.lblParFront)
        Me.pnlParFront.Controls.Add(Me.lblPar9)
        Me.pnlParFront.Controls.Add(Me.lblPar8)
        Me.pnlParFront.Controls.Add(Me.lblPar7)
        Me.pnlParFront.Controls.Add(Me.lblPar6)
        Me.pnlParFront.Controls.Add(Me.lblPar5)
        Me.pnlParFront.Controls.Add(Me.lblPar4)
        Me.pnlParFront.Controls.Add(Me.lblPar3)
        Me.pnlParFront.Controls.Add(Me.lblPar2)
        Me.pnlParFront.Controls.Add(Me.lblPar1)
        Me.pnlParFront.Location = New System.Drawing.Point(0, mc_nWidthNormalLabel)
        Me.pnlParFront.Name = "pnlParFront"
        Me.pnlParFront.Size = New System.Drawing.Size(300, mc_nHeightNormal)
        Me.pnlParFront.TabIndex = 4
        '
        'lblParFront
        '
        Me.lblParFront.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblParFront.Location = New System.Drawing.Point(252, 0)
        Me.lblParFront.Name = "lblParFront"
        Me.lblParFront.Size = New System.Drawing.Size(44, mc_nHeightNormal)
        Me.lblParFront.TabIndex = 11
        Me.lblParFront.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPar9
        '
        Me.lblPar9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPar9.Location = New System.Drawing.Point(224, 0)
        Me.lblPar9.Name = "lblPar9"
        Me.lblPar9.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblPar9.TabIndex = 10
        Me.lblPar9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPar8
        '
        Me.lblPar8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPar8.Location = New System.Drawing.Point(196, 0)
        Me.lblPar8.Name = "lblPar8"
        Me.lblPar8.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblPar8.TabIndex = 9
        Me.lblPar8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPar7
        '
        Me.lblPar7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPar7.Location = New System.Drawing.Point(168, 0)
        Me.lblPar7.Name = "lblPar7"
        Me.lblPar7.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblPar7.TabIndex = 8
        Me.lblPar7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPar6
        '
        Me.lblPar6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPar6.Location = New System.Drawing.Point(140, 0)
        Me.lblPar6.Name = "lblPar6"
        Me.lblPar6.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblPar6.TabIndex = 7
        Me.lblPar6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPar5
        '
        Me.lblPar5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPar5.Location = New System.Drawing.Point(112, 0)
        Me.lblPar5.Name = "lblPar5"
        Me.lblPar5.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblPar5.TabIndex = 6
        Me.lblPar5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPar4
        '
        Me.lblPar4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPar4.Location = New System.Drawing.Point(84, 0)
        Me.lblPar4.Name = "lblPar4"
        Me.lblPar4.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblPar4.TabIndex = 5
        Me.lblPar4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPar3
        '
        Me.lblPar3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPar3.Location = New System.Drawing.Point(56, 0)
        Me.lblPar3.Name = "lblPar3"
        Me.lblPar3.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblPar3.TabIndex = 4
        Me.lblPar3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPar2
        '
        Me.lblPar2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPar2.Location = New System.Drawing.Point(28, 0)
        Me.lblPar2.Name = "lblPar2"
        Me.lblPar2.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblPar2.TabIndex = 3
        Me.lblPar2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPar1
        '
        Me.lblPar1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPar1.Location = New System.Drawing.Point(0, 0)
        Me.lblPar1.Name = "lblPar1"
        Me.lblPar1.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblPar1.TabIndex = 2
        Me.lblPar1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlParBack
        '
        Me.pnlParBack.Controls.Add(Me.lblParTotal)
        Me.pnlParBack.Controls.Add(Me.lblParBack)
        Me.pnlParBack.Controls.Add(Me.lblPar18)
        Me.pnlParBack.Controls.Add(Me.lblPar17)
        Me.pnlParBack.Controls.Add(Me.lblPar16)
        Me.pnlParBack.Controls.Add(Me.lblPar15)
        Me.pnlParBack.Controls.Add(Me.lblPar14)
        Me.pnlParBack.Controls.Add(Me.lblPar13)
        Me.pnlParBack.Controls.Add(Me.lblPar12)
        Me.pnlParBack.Controls.Add(Me.lblPar11)
        Me.pnlParBack.Controls.Add(Me.lblPar10)
        Me.pnlParBack.Location = New System.Drawing.Point(300, mc_nWidthNormalLabel)
        Me.pnlParBack.Name = "pnlParBack"
        Me.pnlParBack.Size = New System.Drawing.Size(344, mc_nHeightNormal)
        Me.pnlParBack.TabIndex = 5
        '
        'lblParTotal
        '
        Me.lblParTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblParTotal.Location = New System.Drawing.Point(296, 0)
        Me.lblParTotal.Name = "lblParTotal"
        Me.lblParTotal.Size = New System.Drawing.Size(44, mc_nHeightNormal)
        Me.lblParTotal.TabIndex = 13
        Me.lblParTotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblParBack
        '
        Me.lblParBack.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblParBack.Location = New System.Drawing.Point(252, 0)
        Me.lblParBack.Name = "lblParBack"
        Me.lblParBack.Size = New System.Drawing.Size(44, mc_nHeightNormal)
        Me.lblParBack.TabIndex = 11
        Me.lblParBack.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPar18
        '
        Me.lblPar18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPar18.Location = New System.Drawing.Point(224, 0)
        Me.lblPar18.Name = "lblPar18"
        Me.lblPar18.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblPar18.TabIndex = 10
        Me.lblPar18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPar17
        '
        Me.lblPar17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPar17.Location = New System.Drawing.Point(196, 0)
        Me.lblPar17.Name = "lblPar17"
        Me.lblPar17.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblPar17.TabIndex = 9
        Me.lblPar17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPar16
        '
        Me.lblPar16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPar16.Location = New System.Drawing.Point(168, 0)
        Me.lblPar16.Name = "lblPar16"
        Me.lblPar16.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblPar16.TabIndex = 8
        Me.lblPar16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPar15
        '
        Me.lblPar15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPar15.Location = New System.Drawing.Point(140, 0)
        Me.lblPar15.Name = "lblPar15"
        Me.lblPar15.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblPar15.TabIndex = 7
        Me.lblPar15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPar14
        '
        Me.lblPar14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPar14.Location = New System.Drawing.Point(112, 0)
        Me.lblPar14.Name = "lblPar14"
        Me.lblPar14.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblPar14.TabIndex = 6
        Me.lblPar14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPar13
        '
        Me.lblPar13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPar13.Location = New System.Drawing.Point(84, 0)
        Me.lblPar13.Name = "lblPar13"
        Me.lblPar13.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblPar13.TabIndex = 5
        Me.lblPar13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPar12
        '
        Me.lblPar12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPar12.Location = New System.Drawing.Point(56, 0)
        Me.lblPar12.Name = "lblPar12"
        Me.lblPar12.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblPar12.TabIndex = 4
        Me.lblPar12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPar11
        '
        Me.lblPar11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPar11.Location = New System.Drawing.Point(28, 0)
        Me.lblPar11.Name = "lblPar11"
        Me.lblPar11.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblPar11.TabIndex = 3
        Me.lblPar11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPar10
        '
        Me.lblPar10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPar10.Location = New System.Drawing.Point(0, 0)
        Me.lblPar10.Name = "lblPar10"
        Me.lblPar10.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblPar10.TabIndex = 2
        Me.lblPar10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlYardsBack
        '
        Me.pnlYardsBack.Controls.Add(Me.lblYardsTotal)
        Me.pnlYardsBack.Controls.Add(Me.lblYardsBack)
        Me.pnlYardsBack.Controls.Add(Me.lblYards18)
        Me.pnlYardsBack.Controls.Add(Me.lblYards17)
        Me.pnlYardsBack.Controls.Add(Me.lblYards16)
        Me.pnlYardsBack.Controls.Add(Me.lblYards15)
        Me.pnlYardsBack.Controls.Add(Me.lblYards14)
        Me.pnlYardsBack.Controls.Add(Me.lblYards13)
        Me.pnlYardsBack.Controls.Add(Me.lblYards12)
        Me.pnlYardsBack.Controls.Add(Me.lblYards11)
        Me.pnlYardsBack.Controls.Add(Me.lblYards10)
        Me.pnlYardsBack.Location = New System.Drawing.Point(300, mc_nHeightNormal)
        Me.pnlYardsBack.Name = "pnlYardsBack"
        Me.pnlYardsBack.Size = New System.Drawing.Size(344, mc_nHeightNormal)
        Me.pnlYardsBack.TabIndex = 3
        '
        'lblYardsTotal
        '
        Me.lblYardsTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblYardsTotal.Location = New System.Drawing.Point(296, 0)
        Me.lblYardsTotal.Name = "lblYardsTotal"
        Me.lblYardsTotal.Size = New System.Drawing.Size(44, mc_nHeightNormal)
        Me.lblYardsTotal.TabIndex = 13
        Me.lblYardsTotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYardsBack
        '
        Me.lblYardsBack.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblYardsBack.Location = New System.Drawing.Point(252, 0)
        Me.lblYardsBack.Name = "lblYardsBack"
        Me.lblYardsBack.Size = New System.Drawing.Size(44, mc_nHeightNormal)
        Me.lblYardsBack.TabIndex = 11
        Me.lblYardsBack.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYards18
        '
        Me.lblYards18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblYards18.Location = New System.Drawing.Point(224, 0)
        Me.lblYards18.Name = "lblYards18"
        Me.lblYards18.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblYards18.TabIndex = 10
        Me.lblYards18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYards17
        '
        Me.lblYards17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblYards17.Location = New System.Drawing.Point(196, 0)
        Me.lblYards17.Name = "lblYards17"
        Me.lblYards17.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblYards17.TabIndex = 9
        Me.lblYards17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYards16
        '
        Me.lblYards16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblYards16.Location = New System.Drawing.Point(168, 0)
        Me.lblYards16.Name = "lblYards16"
        Me.lblYards16.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblYards16.TabIndex = 8
        Me.lblYards16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYards15
        '
        Me.lblYards15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblYards15.Location = New System.Drawing.Point(140, 0)
        Me.lblYards15.Name = "lblYards15"
        Me.lblYards15.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblYards15.TabIndex = 7
        Me.lblYards15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYards14
        '
        Me.lblYards14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblYards14.Location = New System.Drawing.Point(112, 0)
        Me.lblYards14.Name = "lblYards14"
        Me.lblYards14.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblYards14.TabIndex = 6
        Me.lblYards14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYards13
        '
        Me.lblYards13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblYards13.Location = New System.Drawing.Point(84, 0)
        Me.lblYards13.Name = "lblYards13"
        Me.lblYards13.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblYards13.TabIndex = 5
        Me.lblYards13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYards12
        '
        Me.lblYards12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblYards12.Location = New System.Drawing.Point(56, 0)
        Me.lblYards12.Name = "lblYards12"
        Me.lblYards12.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblYards12.TabIndex = 4
        Me.lblYards12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYards11
        '
        Me.lblYards11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblYards11.Location = New System.Drawing.Point(28, 0)
        Me.lblYards11.Name = "lblYards11"
        Me.lblYards11.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblYards11.TabIndex = 3
        Me.lblYards11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblYards10
        '
        Me.lblYards10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblYards10.Location = New System.Drawing.Point(0, 0)
        Me.lblYards10.Name = "lblYards10"
        Me.lblYards10.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblYards10.TabIndex = 2
        Me.lblYards10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlESCBack
        '
        Me.pnlESCBack.Controls.Add(Me.lblESCTotal)
        Me.pnlESCBack.Controls.Add(Me.lblESCBack)
        Me.pnlESCBack.Controls.Add(Me.lblESC18)
        Me.pnlESCBack.Controls.Add(Me.lblESC17)
        Me.pnlESCBack.Controls.Add(Me.lblESC16)
        Me.pnlESCBack.Controls.Add(Me.lblESC15)
        Me.pnlESCBack.Controls.Add(Me.lblESC14)
        Me.pnlESCBack.Controls.Add(Me.lblESC13)
        Me.pnlESCBack.Controls.Add(Me.lblESC12)
        Me.pnlESCBack.Controls.Add(Me.lblESC11)
        Me.pnlESCBack.Controls.Add(Me.lblESC10)
        Me.pnlESCBack.Location = New System.Drawing.Point(300, 80)
        Me.pnlESCBack.Name = "pnlESCBack"
        Me.pnlESCBack.Size = New System.Drawing.Size(344, mc_nHeightNormal)
        Me.pnlESCBack.TabIndex = 9
        '
        'lblESCTotal
        '
        Me.lblESCTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblESCTotal.Location = New System.Drawing.Point(296, 0)
        Me.lblESCTotal.Name = "lblESCTotal"
        Me.lblESCTotal.Size = New System.Drawing.Size(44, mc_nHeightNormal)
        Me.lblESCTotal.TabIndex = 13
        Me.lblESCTotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblESCBack
        '
        Me.lblESCBack.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblESCBack.Location = New System.Drawing.Point(252, 0)
        Me.lblESCBack.Name = "lblESCBack"
        Me.lblESCBack.Size = New System.Drawing.Size(44, mc_nHeightNormal)
        Me.lblESCBack.TabIndex = 11
        Me.lblESCBack.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblESC18
        '
        Me.lblESC18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblESC18.Location = New System.Drawing.Point(224, 0)
        Me.lblESC18.Name = "lblESC18"
        Me.lblESC18.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblESC18.TabIndex = 10
        Me.lblESC18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblESC17
        '
        Me.lblESC17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblESC17.Location = New System.Drawing.Point(196, 0)
        Me.lblESC17.Name = "lblESC17"
        Me.lblESC17.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblESC17.TabIndex = 9
        Me.lblESC17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblESC16
        '
        Me.lblESC16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblESC16.Location = New System.Drawing.Point(168, 0)
        Me.lblESC16.Name = "lblESC16"
        Me.lblESC16.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblESC16.TabIndex = 8
        Me.lblESC16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblESC15
        '
        Me.lblESC15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblESC15.Location = New System.Drawing.Point(140, 0)
        Me.lblESC15.Name = "lblESC15"
        Me.lblESC15.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblESC15.TabIndex = 7
        Me.lblESC15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblESC14
        '
        Me.lblESC14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblESC14.Location = New System.Drawing.Point(112, 0)
        Me.lblESC14.Name = "lblESC14"
        Me.lblESC14.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblESC14.TabIndex = 6
        Me.lblESC14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblESC13
        '
        Me.lblESC13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblESC13.Location = New System.Drawing.Point(84, 0)
        Me.lblESC13.Name = "lblESC13"
        Me.lblESC13.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblESC13.TabIndex = 5
        Me.lblESC13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblESC12
        '
        Me.lblESC12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblESC12.Location = New System.Drawing.Point(56, 0)
        Me.lblESC12.Name = "lblESC12"
        Me.lblESC12.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblESC12.TabIndex = 4
        Me.lblESC12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblESC11
        '
        Me.lblESC11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblESC11.Location = New System.Drawing.Point(28, 0)
        Me.lblESC11.Name = "lblESC11"
        Me.lblESC11.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblESC11.TabIndex = 3
        Me.lblESC11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblESC10
        '
        Me.lblESC10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblESC10.Location = New System.Drawing.Point(0, 0)
        Me.lblESC10.Name = "lblESC10"
        Me.lblESC10.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblESC10.TabIndex = 2
        Me.lblESC10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlGrossBack
        '
        Me.pnlGrossBack.Controls.Add(Me.lblGrossTotal)
        Me.pnlGrossBack.Controls.Add(Me.lblGrossBack)
        Me.pnlGrossBack.Controls.Add(Me.txtGross18)
        Me.pnlGrossBack.Controls.Add(Me.txtGross17)
        Me.pnlGrossBack.Controls.Add(Me.txtGross16)
        Me.pnlGrossBack.Controls.Add(Me.txtGross15)
        Me.pnlGrossBack.Controls.Add(Me.txtGross14)
        Me.pnlGrossBack.Controls.Add(Me.txtGross13)
        Me.pnlGrossBack.Controls.Add(Me.txtGross12)
        Me.pnlGrossBack.Controls.Add(Me.txtGross11)
        Me.pnlGrossBack.Controls.Add(Me.txtGross10)
        Me.pnlGrossBack.Location = New System.Drawing.Point(300, mc_nWidthLargeLabel)
        Me.pnlGrossBack.Name = "pnlGrossBack"
        Me.pnlGrossBack.Size = New System.Drawing.Size(344, mc_nHeightNormal)
        Me.pnlGrossBack.TabIndex = 7
        '
        'lblGrossTotal
        '
        Me.lblGrossTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGrossTotal.Location = New System.Drawing.Point(296, 0)
        Me.lblGrossTotal.Name = "lblGrossTotal"
        Me.lblGrossTotal.Size = New System.Drawing.Size(44, mc_nHeightNormal)
        Me.lblGrossTotal.TabIndex = 14
        Me.lblGrossTotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGrossBack
        '
        Me.lblGrossBack.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGrossBack.Location = New System.Drawing.Point(252, 0)
        Me.lblGrossBack.Name = "lblGrossBack"
        Me.lblGrossBack.Size = New System.Drawing.Size(44, mc_nHeightNormal)
        Me.lblGrossBack.TabIndex = 12
        Me.lblGrossBack.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtGross18
        '
        Me.txtGross18.AllowSelectAll = True
        Me.txtGross18.Location = New System.Drawing.Point(224, 0)
        Me.txtGross18.MaxLength = 2
        Me.txtGross18.Name = "txtGross18"
        Me.txtGross18.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.txtGross18.TabIndex = 11
        Me.txtGross18.Text = ""
        Me.txtGross18.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtGross17
        '
        Me.txtGross17.AllowSelectAll = True
        Me.txtGross17.Location = New System.Drawing.Point(196, 0)
        Me.txtGross17.MaxLength = 2
        Me.txtGross17.Name = "txtGross17"
        Me.txtGross17.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.txtGross17.TabIndex = 10
        Me.txtGross17.Text = ""
        Me.txtGross17.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtGross16
        '
        Me.txtGross16.AllowSelectAll = True
        Me.txtGross16.Location = New System.Drawing.Point(168, 0)
        Me.txtGross16.MaxLength = 2
        Me.txtGross16.Name = "txtGross16"
        Me.txtGross16.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.txtGross16.TabIndex = 9
        Me.txtGross16.Text = ""
        Me.txtGross16.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtGross15
        '
        Me.txtGross15.AllowSelectAll = True
        Me.txtGross15.Location = New System.Drawing.Point(140, 0)
        Me.txtGross15.MaxLength = 2
        Me.txtGross15.Name = "txtGross15"
        Me.txtGross15.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.txtGross15.TabIndex = 8
        Me.txtGross15.Text = ""
        Me.txtGross15.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtGross14
        '
        Me.txtGross14.AllowSelectAll = True
        Me.txtGross14.Location = New System.Drawing.Point(112, 0)
        Me.txtGross14.MaxLength = 2
        Me.txtGross14.Name = "txtGross14"
        Me.txtGross14.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.txtGross14.TabIndex = 7
        Me.txtGross14.Text = ""
        Me.txtGross14.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtGross13
        '
        Me.txtGross13.AllowSelectAll = True
        Me.txtGross13.Location = New System.Drawing.Point(84, 0)
        Me.txtGross13.MaxLength = 2
        Me.txtGross13.Name = "txtGross13"
        Me.txtGross13.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.txtGross13.TabIndex = 6
        Me.txtGross13.Text = ""
        Me.txtGross13.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtGross12
        '
        Me.txtGross12.AllowSelectAll = True
        Me.txtGross12.Location = New System.Drawing.Point(56, 0)
        Me.txtGross12.MaxLength = 2
        Me.txtGross12.Name = "txtGross12"
        Me.txtGross12.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.txtGross12.TabIndex = 5
        Me.txtGross12.Text = ""
        Me.txtGross12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtGross11
        '
        Me.txtGross11.AllowSelectAll = True
        Me.txtGross11.Location = New System.Drawing.Point(28, 0)
        Me.txtGross11.MaxLength = 2
        Me.txtGross11.Name = "txtGross11"
        Me.txtGross11.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.txtGross11.TabIndex = 4
        Me.txtGross11.Text = ""
        Me.txtGross11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtGross10
        '
        Me.txtGross10.AllowSelectAll = True
        Me.txtGross10.Location = New System.Drawing.Point(0, 0)
        Me.txtGross10.MaxLength = 2
        Me.txtGross10.Name = "txtGross10"
        Me.txtGross10.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.txtGross10.TabIndex = 3
        Me.txtGross10.Text = ""
        Me.txtGross10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'pnlHoleBack
        '
        Me.pnlHoleBack.Controls.Add(Me.lblHoleTotal)
        Me.pnlHoleBack.Controls.Add(Me.lblHoleBack)
        Me.pnlHoleBack.Controls.Add(Me.lblHole18)
        Me.pnlHoleBack.Controls.Add(Me.lblHole17)
        Me.pnlHoleBack.Controls.Add(Me.lblHole16)
        Me.pnlHoleBack.Controls.Add(Me.lblHole15)
        Me.pnlHoleBack.Controls.Add(Me.lblHole14)
        Me.pnlHoleBack.Controls.Add(Me.lblHole13)
        Me.pnlHoleBack.Controls.Add(Me.lblHole12)
        Me.pnlHoleBack.Controls.Add(Me.lblHole11)
        Me.pnlHoleBack.Controls.Add(Me.lblHole10)
        Me.pnlHoleBack.Location = New System.Drawing.Point(300, 0)
        Me.pnlHoleBack.Name = "pnlHoleBack"
        Me.pnlHoleBack.Size = New System.Drawing.Size(344, mc_nHeightNormal)
        Me.pnlHoleBack.TabIndex = 1
        '
        'lblHoleTotal
        '
        Me.lblHoleTotal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHoleTotal.Location = New System.Drawing.Point(296, 0)
        Me.lblHoleTotal.Name = "lblHoleTotal"
        Me.lblHoleTotal.Size = New System.Drawing.Size(44, mc_nHeightNormal)
        Me.lblHoleTotal.TabIndex = 13
        Me.lblHoleTotal.Text = "Total"
        Me.lblHoleTotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHoleBack
        '
        Me.lblHoleBack.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHoleBack.Location = New System.Drawing.Point(252, 0)
        Me.lblHoleBack.Name = "lblHoleBack"
        Me.lblHoleBack.Size = New System.Drawing.Size(44, mc_nHeightNormal)
        Me.lblHoleBack.TabIndex = 11
        Me.lblHoleBack.Text = "In"
        Me.lblHoleBack.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHole18
        '
        Me.lblHole18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHole18.Location = New System.Drawing.Point(224, 0)
        Me.lblHole18.Name = "lblHole18"
        Me.lblHole18.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblHole18.TabIndex = 10
        Me.lblHole18.Text = "18"
        Me.lblHole18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHole17
        '
        Me.lblHole17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHole17.Location = New System.Drawing.Point(196, 0)
        Me.lblHole17.Name = "lblHole17"
        Me.lblHole17.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblHole17.TabIndex = 9
        Me.lblHole17.Text = "17"
        Me.lblHole17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHole16
        '
        Me.lblHole16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHole16.Location = New System.Drawing.Point(168, 0)
        Me.lblHole16.Name = "lblHole16"
        Me.lblHole16.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblHole16.TabIndex = 8
        Me.lblHole16.Text = "16"
        Me.lblHole16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHole15
        '
        Me.lblHole15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHole15.Location = New System.Drawing.Point(140, 0)
        Me.lblHole15.Name = "lblHole15"
        Me.lblHole15.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblHole15.TabIndex = 7
        Me.lblHole15.Text = "15"
        Me.lblHole15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHole14
        '
        Me.lblHole14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHole14.Location = New System.Drawing.Point(112, 0)
        Me.lblHole14.Name = "lblHole14"
        Me.lblHole14.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblHole14.TabIndex = 6
        Me.lblHole14.Text = "14"
        Me.lblHole14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHole13
        '
        Me.lblHole13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHole13.Location = New System.Drawing.Point(84, 0)
        Me.lblHole13.Name = "lblHole13"
        Me.lblHole13.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblHole13.TabIndex = 5
        Me.lblHole13.Text = "13"
        Me.lblHole13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHole12
        '
        Me.lblHole12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHole12.Location = New System.Drawing.Point(56, 0)
        Me.lblHole12.Name = "lblHole12"
        Me.lblHole12.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblHole12.TabIndex = 4
        Me.lblHole12.Text = "12"
        Me.lblHole12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHole11
        '
        Me.lblHole11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHole11.Location = New System.Drawing.Point(28, 0)
        Me.lblHole11.Name = "lblHole11"
        Me.lblHole11.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblHole11.TabIndex = 3
        Me.lblHole11.Text = "11"
        Me.lblHole11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHole10
        '
        Me.lblHole10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHole10.Location = New System.Drawing.Point(0, 0)
        Me.lblHole10.Name = "lblHole10"
        Me.lblHole10.Size = New System.Drawing.Size(28, mc_nHeightNormal)
        Me.lblHole10.TabIndex = 2
        Me.lblHole10.Text = "10"
        Me.lblHole10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Scorecard
        '
        Me.Controls.Add(Me.pnlParBack)
        Me.Controls.Add(Me.pnlYardsBack)
        Me.Controls.Add(Me.pnlESCBack)
        Me.Controls.Add(Me.pnlGrossBack)
        Me.Controls.Add(Me.pnlHoleBack)
        Me.Controls.Add(Me.pnlParFront)
        Me.Controls.Add(Me.pnlYardsFront)
        Me.Controls.Add(Me.pnlESCFront)
        Me.Controls.Add(Me.pnlGrossFront)
        Me.Controls.Add(Me.pnlHoleFront)
        Me.Name = "Scorecard"
        Me.Size = New System.Drawing.Size(648, 104)
        Me.pnlHoleFront.ResumeLayout(False)
        Me.pnlGrossFront.ResumeLayout(False)
        Me.pnlESCFront.ResumeLayout(False)
        Me.pnlYardsFront.ResumeLayout(False)
        Me.pnlParFront.ResumeLayout(False)
        Me.pnlParBack.ResumeLayout(False)
        Me.pnlYardsBack.ResumeLayout(False)
        Me.pnlESCBack.ResumeLayout(False)
        Me.pnlGrossBack.ResumeLayout(False)
        Me.pnlHoleBack.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
