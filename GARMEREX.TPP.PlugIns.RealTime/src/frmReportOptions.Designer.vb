Partial Class frmReportOptions
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cdColor = New System.Windows.Forms.ColorDialog
        Me.gbColor = New System.Windows.Forms.GroupBox
        Me.cmdBackTitle = New System.Windows.Forms.Button
        Me.cmdBackEven = New System.Windows.Forms.Button
        Me.cmdForeTitle = New System.Windows.Forms.Button
        Me.cmdForeEven = New System.Windows.Forms.Button
        Me.lblTitleSep = New System.Windows.Forms.Label
        Me.txtBackTitle = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtForeTitle = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblBackRight = New System.Windows.Forms.Label
        Me.lblEvenSep = New System.Windows.Forms.Label
        Me.txtBackEven = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtForeEven = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblForeRight = New System.Windows.Forms.Label
        Me.cmdBackHeader = New System.Windows.Forms.Button
        Me.cmdBackOdd = New System.Windows.Forms.Button
        Me.cmdForeHeader = New System.Windows.Forms.Button
        Me.cmdForeOdd = New System.Windows.Forms.Button
        Me.lblTitle = New System.Windows.Forms.Label
        Me.lblEven = New System.Windows.Forms.Label
        Me.lblHeader = New System.Windows.Forms.Label
        Me.lblHeaderSep = New System.Windows.Forms.Label
        Me.txtBackHeader = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtForeHeader = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblOdd = New System.Windows.Forms.Label
        Me.lblBackLeft = New System.Windows.Forms.Label
        Me.lblOddSep = New System.Windows.Forms.Label
        Me.txtBackOdd = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtForeOdd = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblForeLeft = New System.Windows.Forms.Label
        Me.gbOptions = New System.Windows.Forms.GroupBox
        Me.cboScorecards = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblScorecards = New System.Windows.Forms.Label
        Me.chkSendChanges = New System.Windows.Forms.CheckBox
        Me.cboTeamDetail = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTeamDetail = New System.Windows.Forms.Label
        Me.cboPlayerName = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblPlayerName = New System.Windows.Forms.Label
        Me.cboPlayerDetail = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblPlayerDetail = New System.Windows.Forms.Label
        Me.cboTeamPlayerSort = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblPlayerTeamSort = New System.Windows.Forms.Label
        Me.cboEndOfRoundSort = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblEndOfRoundSort = New System.Windows.Forms.Label
        Me.cboTeamNameDisplay = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTeamDisplay = New System.Windows.Forms.Label
        Me.chkSeparateCut = New System.Windows.Forms.CheckBox
        Me.chkOnCourseCompleted = New System.Windows.Forms.CheckBox
        Me.chkPlayersOnTeam = New System.Windows.Forms.CheckBox
        Me.cmdRestore = New System.Windows.Forms.Button
        Me.gbInclude = New System.Windows.Forms.GroupBox
        Me.lblRefreshSuffix = New System.Windows.Forms.Label
        Me.txtHTMLPageRefresh = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblHTMLPageRefresh = New System.Windows.Forms.Label
        Me.lblIncludeLocalMessage = New System.Windows.Forms.Label
        Me.cmdIncludeFooter = New System.Windows.Forms.Button
        Me.txtIncludeFooter = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblIncludeFooter = New System.Windows.Forms.Label
        Me.cmdIncludeHeader = New System.Windows.Forms.Button
        Me.txtIncludeHeader = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblIncludeHeader = New System.Windows.Forms.Label
        Me.chkIncludeLocal = New System.Windows.Forms.CheckBox
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.cmdOutputPath = New System.Windows.Forms.Button
        Me.lblOutputPath = New System.Windows.Forms.Label
        Me.lblOutputPathLabel = New System.Windows.Forms.Label
        Me.gbPlayerStroke = New System.Windows.Forms.GroupBox
        Me.grdReport = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.fdBrowse = New System.Windows.Forms.FolderBrowserDialog
        Me.fdOpen = New System.Windows.Forms.OpenFileDialog
        Me.cmdMatchTree = New System.Windows.Forms.Button
        Me.chkTeamTeeTime = New System.Windows.Forms.CheckBox
        Me.pnlButtons.SuspendLayout()
        Me.gbColor.SuspendLayout()
        Me.gbOptions.SuspendLayout()
        Me.gbInclude.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.gbPlayerStroke.SuspendLayout()
        CType(Me.grdReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(480, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 3
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(407, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 2
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdMatchTree)
        Me.pnlButtons.Controls.Add(Me.cmdRestore)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 470)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(660, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdRestore, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdMatchTree, 0)
        '
        'gbColor
        '
        Me.gbColor.Controls.Add(Me.cmdBackTitle)
        Me.gbColor.Controls.Add(Me.cmdBackEven)
        Me.gbColor.Controls.Add(Me.cmdForeTitle)
        Me.gbColor.Controls.Add(Me.cmdForeEven)
        Me.gbColor.Controls.Add(Me.lblTitleSep)
        Me.gbColor.Controls.Add(Me.txtBackTitle)
        Me.gbColor.Controls.Add(Me.txtForeTitle)
        Me.gbColor.Controls.Add(Me.lblBackRight)
        Me.gbColor.Controls.Add(Me.lblEvenSep)
        Me.gbColor.Controls.Add(Me.txtBackEven)
        Me.gbColor.Controls.Add(Me.txtForeEven)
        Me.gbColor.Controls.Add(Me.lblForeRight)
        Me.gbColor.Controls.Add(Me.cmdBackHeader)
        Me.gbColor.Controls.Add(Me.cmdBackOdd)
        Me.gbColor.Controls.Add(Me.cmdForeHeader)
        Me.gbColor.Controls.Add(Me.cmdForeOdd)
        Me.gbColor.Controls.Add(Me.lblTitle)
        Me.gbColor.Controls.Add(Me.lblEven)
        Me.gbColor.Controls.Add(Me.lblHeader)
        Me.gbColor.Controls.Add(Me.lblHeaderSep)
        Me.gbColor.Controls.Add(Me.txtBackHeader)
        Me.gbColor.Controls.Add(Me.txtForeHeader)
        Me.gbColor.Controls.Add(Me.lblOdd)
        Me.gbColor.Controls.Add(Me.lblBackLeft)
        Me.gbColor.Controls.Add(Me.lblOddSep)
        Me.gbColor.Controls.Add(Me.txtBackOdd)
        Me.gbColor.Controls.Add(Me.txtForeOdd)
        Me.gbColor.Controls.Add(Me.lblForeLeft)
        Me.gbColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbColor.Location = New System.Drawing.Point(4, 340)
        Me.gbColor.Name = "gbColor"
        Me.gbColor.Size = New System.Drawing.Size(652, 68)
        Me.gbColor.TabIndex = 3
        Me.gbColor.TabStop = False
        Me.gbColor.Text = "HTML Report Colors Setup"
        '
        'cmdBackTitle
        '
        Me.cmdBackTitle.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdBackTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBackTitle.Location = New System.Drawing.Point(596, 44)
        Me.cmdBackTitle.Name = "cmdBackTitle"
        Me.cmdBackTitle.Size = New System.Drawing.Size(24, 20)
        Me.cmdBackTitle.TabIndex = 27
        Me.cmdBackTitle.Text = "..."
        '
        'cmdBackEven
        '
        Me.cmdBackEven.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdBackEven.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBackEven.Location = New System.Drawing.Point(596, 24)
        Me.cmdBackEven.Name = "cmdBackEven"
        Me.cmdBackEven.Size = New System.Drawing.Size(24, 20)
        Me.cmdBackEven.TabIndex = 15
        Me.cmdBackEven.Text = "..."
        '
        'cmdForeTitle
        '
        Me.cmdForeTitle.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdForeTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdForeTitle.Location = New System.Drawing.Point(492, 44)
        Me.cmdForeTitle.Name = "cmdForeTitle"
        Me.cmdForeTitle.Size = New System.Drawing.Size(24, 20)
        Me.cmdForeTitle.TabIndex = 24
        Me.cmdForeTitle.Text = "..."
        '
        'cmdForeEven
        '
        Me.cmdForeEven.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdForeEven.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdForeEven.Location = New System.Drawing.Point(492, 24)
        Me.cmdForeEven.Name = "cmdForeEven"
        Me.cmdForeEven.Size = New System.Drawing.Size(24, 20)
        Me.cmdForeEven.TabIndex = 12
        Me.cmdForeEven.Text = "..."
        '
        'lblTitleSep
        '
        Me.lblTitleSep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleSep.Location = New System.Drawing.Point(516, 44)
        Me.lblTitleSep.Name = "lblTitleSep"
        Me.lblTitleSep.Size = New System.Drawing.Size(12, 20)
        Me.lblTitleSep.TabIndex = 25
        Me.lblTitleSep.Text = "/"
        Me.lblTitleSep.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtBackTitle
        '
        Me.txtBackTitle.AllowSelectAll = True
        Me.txtBackTitle.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtBackTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBackTitle.Location = New System.Drawing.Point(528, 44)
        Me.txtBackTitle.MaxLength = 6
        Me.txtBackTitle.Name = "txtBackTitle"
        Me.txtBackTitle.Size = New System.Drawing.Size(68, 20)
        Me.txtBackTitle.TabIndex = 26
        Me.txtBackTitle.Text = ""
        '
        'txtForeTitle
        '
        Me.txtForeTitle.AllowSelectAll = True
        Me.txtForeTitle.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtForeTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtForeTitle.Location = New System.Drawing.Point(424, 44)
        Me.txtForeTitle.MaxLength = 6
        Me.txtForeTitle.Name = "txtForeTitle"
        Me.txtForeTitle.Size = New System.Drawing.Size(68, 20)
        Me.txtForeTitle.TabIndex = 23
        Me.txtForeTitle.Text = ""
        '
        'lblBackRight
        '
        Me.lblBackRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBackRight.Location = New System.Drawing.Point(528, 12)
        Me.lblBackRight.Name = "lblBackRight"
        Me.lblBackRight.Size = New System.Drawing.Size(92, 12)
        Me.lblBackRight.TabIndex = 3
        Me.lblBackRight.Text = "Background"
        Me.lblBackRight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblEvenSep
        '
        Me.lblEvenSep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEvenSep.Location = New System.Drawing.Point(516, 24)
        Me.lblEvenSep.Name = "lblEvenSep"
        Me.lblEvenSep.Size = New System.Drawing.Size(12, 20)
        Me.lblEvenSep.TabIndex = 13
        Me.lblEvenSep.Text = "/"
        Me.lblEvenSep.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtBackEven
        '
        Me.txtBackEven.AllowSelectAll = True
        Me.txtBackEven.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtBackEven.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBackEven.Location = New System.Drawing.Point(528, 24)
        Me.txtBackEven.MaxLength = 6
        Me.txtBackEven.Name = "txtBackEven"
        Me.txtBackEven.Size = New System.Drawing.Size(68, 20)
        Me.txtBackEven.TabIndex = 14
        Me.txtBackEven.Text = ""
        '
        'txtForeEven
        '
        Me.txtForeEven.AllowSelectAll = True
        Me.txtForeEven.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtForeEven.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtForeEven.Location = New System.Drawing.Point(424, 24)
        Me.txtForeEven.MaxLength = 6
        Me.txtForeEven.Name = "txtForeEven"
        Me.txtForeEven.Size = New System.Drawing.Size(68, 20)
        Me.txtForeEven.TabIndex = 11
        Me.txtForeEven.Text = ""
        '
        'lblForeRight
        '
        Me.lblForeRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblForeRight.Location = New System.Drawing.Point(424, 12)
        Me.lblForeRight.Name = "lblForeRight"
        Me.lblForeRight.Size = New System.Drawing.Size(92, 12)
        Me.lblForeRight.TabIndex = 2
        Me.lblForeRight.Text = "Foreground"
        Me.lblForeRight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdBackHeader
        '
        Me.cmdBackHeader.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdBackHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBackHeader.Location = New System.Drawing.Point(304, 44)
        Me.cmdBackHeader.Name = "cmdBackHeader"
        Me.cmdBackHeader.Size = New System.Drawing.Size(24, 20)
        Me.cmdBackHeader.TabIndex = 21
        Me.cmdBackHeader.Text = "..."
        '
        'cmdBackOdd
        '
        Me.cmdBackOdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdBackOdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBackOdd.Location = New System.Drawing.Point(304, 24)
        Me.cmdBackOdd.Name = "cmdBackOdd"
        Me.cmdBackOdd.Size = New System.Drawing.Size(24, 20)
        Me.cmdBackOdd.TabIndex = 9
        Me.cmdBackOdd.Text = "..."
        '
        'cmdForeHeader
        '
        Me.cmdForeHeader.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdForeHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdForeHeader.Location = New System.Drawing.Point(200, 44)
        Me.cmdForeHeader.Name = "cmdForeHeader"
        Me.cmdForeHeader.Size = New System.Drawing.Size(24, 20)
        Me.cmdForeHeader.TabIndex = 18
        Me.cmdForeHeader.Text = "..."
        '
        'cmdForeOdd
        '
        Me.cmdForeOdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdForeOdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdForeOdd.Location = New System.Drawing.Point(200, 24)
        Me.cmdForeOdd.Name = "cmdForeOdd"
        Me.cmdForeOdd.Size = New System.Drawing.Size(24, 20)
        Me.cmdForeOdd.TabIndex = 6
        Me.cmdForeOdd.Text = "..."
        '
        'lblTitle
        '
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(332, 44)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(92, 20)
        Me.lblTitle.TabIndex = 22
        Me.lblTitle.Text = "Title/Background:"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblEven
        '
        Me.lblEven.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEven.Location = New System.Drawing.Point(332, 24)
        Me.lblEven.Name = "lblEven"
        Me.lblEven.Size = New System.Drawing.Size(92, 20)
        Me.lblEven.TabIndex = 10
        Me.lblEven.Text = "Even Row:"
        Me.lblEven.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblHeader
        '
        Me.lblHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader.Location = New System.Drawing.Point(8, 44)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(124, 20)
        Me.lblHeader.TabIndex = 16
        Me.lblHeader.Text = "Header Row:"
        Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblHeaderSep
        '
        Me.lblHeaderSep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeaderSep.Location = New System.Drawing.Point(224, 44)
        Me.lblHeaderSep.Name = "lblHeaderSep"
        Me.lblHeaderSep.Size = New System.Drawing.Size(12, 20)
        Me.lblHeaderSep.TabIndex = 19
        Me.lblHeaderSep.Text = "/"
        Me.lblHeaderSep.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtBackHeader
        '
        Me.txtBackHeader.AllowSelectAll = True
        Me.txtBackHeader.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtBackHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBackHeader.Location = New System.Drawing.Point(236, 44)
        Me.txtBackHeader.MaxLength = 6
        Me.txtBackHeader.Name = "txtBackHeader"
        Me.txtBackHeader.Size = New System.Drawing.Size(68, 20)
        Me.txtBackHeader.TabIndex = 20
        Me.txtBackHeader.Text = ""
        '
        'txtForeHeader
        '
        Me.txtForeHeader.AllowSelectAll = True
        Me.txtForeHeader.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtForeHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtForeHeader.Location = New System.Drawing.Point(132, 44)
        Me.txtForeHeader.MaxLength = 6
        Me.txtForeHeader.Name = "txtForeHeader"
        Me.txtForeHeader.Size = New System.Drawing.Size(68, 20)
        Me.txtForeHeader.TabIndex = 17
        Me.txtForeHeader.Text = ""
        '
        'lblOdd
        '
        Me.lblOdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOdd.Location = New System.Drawing.Point(8, 24)
        Me.lblOdd.Name = "lblOdd"
        Me.lblOdd.Size = New System.Drawing.Size(124, 20)
        Me.lblOdd.TabIndex = 4
        Me.lblOdd.Text = "Odd Row:"
        Me.lblOdd.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBackLeft
        '
        Me.lblBackLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBackLeft.Location = New System.Drawing.Point(236, 12)
        Me.lblBackLeft.Name = "lblBackLeft"
        Me.lblBackLeft.Size = New System.Drawing.Size(92, 12)
        Me.lblBackLeft.TabIndex = 1
        Me.lblBackLeft.Text = "Background"
        Me.lblBackLeft.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOddSep
        '
        Me.lblOddSep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOddSep.Location = New System.Drawing.Point(224, 24)
        Me.lblOddSep.Name = "lblOddSep"
        Me.lblOddSep.Size = New System.Drawing.Size(12, 20)
        Me.lblOddSep.TabIndex = 7
        Me.lblOddSep.Text = "/"
        Me.lblOddSep.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtBackOdd
        '
        Me.txtBackOdd.AllowSelectAll = True
        Me.txtBackOdd.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtBackOdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBackOdd.Location = New System.Drawing.Point(236, 24)
        Me.txtBackOdd.MaxLength = 6
        Me.txtBackOdd.Name = "txtBackOdd"
        Me.txtBackOdd.Size = New System.Drawing.Size(68, 20)
        Me.txtBackOdd.TabIndex = 8
        Me.txtBackOdd.Text = ""
        '
        'txtForeOdd
        '
        Me.txtForeOdd.AllowSelectAll = True
        Me.txtForeOdd.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtForeOdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtForeOdd.Location = New System.Drawing.Point(132, 24)
        Me.txtForeOdd.MaxLength = 6
        Me.txtForeOdd.Name = "txtForeOdd"
        Me.txtForeOdd.Size = New System.Drawing.Size(68, 20)
        Me.txtForeOdd.TabIndex = 5
        Me.txtForeOdd.Text = ""
        '
        'lblForeLeft
        '
        Me.lblForeLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblForeLeft.Location = New System.Drawing.Point(152, 12)
        Me.lblForeLeft.Name = "lblForeLeft"
        Me.lblForeLeft.Size = New System.Drawing.Size(64, 12)
        Me.lblForeLeft.TabIndex = 0
        Me.lblForeLeft.Text = "Foreground"
        Me.lblForeLeft.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'gbOptions
        '
        Me.gbOptions.Controls.Add(Me.chkTeamTeeTime)
        Me.gbOptions.Controls.Add(Me.cboScorecards)
        Me.gbOptions.Controls.Add(Me.lblScorecards)
        Me.gbOptions.Controls.Add(Me.chkSendChanges)
        Me.gbOptions.Controls.Add(Me.cboTeamDetail)
        Me.gbOptions.Controls.Add(Me.lblTeamDetail)
        Me.gbOptions.Controls.Add(Me.cboPlayerName)
        Me.gbOptions.Controls.Add(Me.lblPlayerName)
        Me.gbOptions.Controls.Add(Me.cboPlayerDetail)
        Me.gbOptions.Controls.Add(Me.lblPlayerDetail)
        Me.gbOptions.Controls.Add(Me.cboTeamPlayerSort)
        Me.gbOptions.Controls.Add(Me.lblPlayerTeamSort)
        Me.gbOptions.Controls.Add(Me.cboEndOfRoundSort)
        Me.gbOptions.Controls.Add(Me.lblEndOfRoundSort)
        Me.gbOptions.Controls.Add(Me.cboTeamNameDisplay)
        Me.gbOptions.Controls.Add(Me.lblTeamDisplay)
        Me.gbOptions.Controls.Add(Me.chkSeparateCut)
        Me.gbOptions.Controls.Add(Me.chkOnCourseCompleted)
        Me.gbOptions.Controls.Add(Me.chkPlayersOnTeam)
        Me.gbOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbOptions.Location = New System.Drawing.Point(4, 216)
        Me.gbOptions.Name = "gbOptions"
        Me.gbOptions.Size = New System.Drawing.Size(652, 124)
        Me.gbOptions.TabIndex = 2
        Me.gbOptions.TabStop = False
        Me.gbOptions.Text = "HTML Report Options"
        '
        'cboScorecards
        '
        Me.cboScorecards.AutoComplete = False
        Me.cboScorecards.DisplayMember = "Text"
        Me.cboScorecards.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScorecards.DropdownWidthAuto = True
        Me.cboScorecards.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboScorecards.Location = New System.Drawing.Point(368, 58)
        Me.cboScorecards.Name = "cboScorecards"
        Me.cboScorecards.Size = New System.Drawing.Size(96, 21)
        Me.cboScorecards.TabIndex = 13
        Me.cboScorecards.Value = Nothing
        Me.cboScorecards.ValueMember = "Key"
        '
        'lblScorecards
        '
        Me.lblScorecards.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScorecards.Location = New System.Drawing.Point(268, 58)
        Me.lblScorecards.Name = "lblScorecards"
        Me.lblScorecards.Size = New System.Drawing.Size(100, 20)
        Me.lblScorecards.TabIndex = 12
        Me.lblScorecards.Text = "Score Cards:"
        Me.lblScorecards.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkSendChanges
        '
        Me.chkSendChanges.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSendChanges.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSendChanges.Location = New System.Drawing.Point(520, 58)
        Me.chkSendChanges.Name = "chkSendChanges"
        Me.chkSendChanges.Size = New System.Drawing.Size(128, 20)
        Me.chkSendChanges.TabIndex = 16
        Me.chkSendChanges.Text = "Send Changes Only:"
        Me.chkSendChanges.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboTeamDetail
        '
        Me.cboTeamDetail.AutoComplete = False
        Me.cboTeamDetail.DisplayMember = "Text"
        Me.cboTeamDetail.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTeamDetail.DropdownWidthAuto = True
        Me.cboTeamDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTeamDetail.Location = New System.Drawing.Point(132, 79)
        Me.cboTeamDetail.Name = "cboTeamDetail"
        Me.cboTeamDetail.Size = New System.Drawing.Size(136, 21)
        Me.cboTeamDetail.TabIndex = 7
        Me.cboTeamDetail.Value = Nothing
        Me.cboTeamDetail.ValueMember = "Key"
        '
        'lblTeamDetail
        '
        Me.lblTeamDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTeamDetail.Location = New System.Drawing.Point(8, 79)
        Me.lblTeamDetail.Name = "lblTeamDetail"
        Me.lblTeamDetail.Size = New System.Drawing.Size(124, 20)
        Me.lblTeamDetail.TabIndex = 6
        Me.lblTeamDetail.Text = "Team Reports Detail:"
        Me.lblTeamDetail.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboPlayerName
        '
        Me.cboPlayerName.AutoComplete = False
        Me.cboPlayerName.DisplayMember = "Text"
        Me.cboPlayerName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlayerName.DropdownWidthAuto = True
        Me.cboPlayerName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPlayerName.Location = New System.Drawing.Point(132, 37)
        Me.cboPlayerName.Name = "cboPlayerName"
        Me.cboPlayerName.Size = New System.Drawing.Size(136, 21)
        Me.cboPlayerName.TabIndex = 3
        Me.cboPlayerName.Value = Nothing
        Me.cboPlayerName.ValueMember = "Key"
        '
        'lblPlayerName
        '
        Me.lblPlayerName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlayerName.Location = New System.Drawing.Point(8, 37)
        Me.lblPlayerName.Name = "lblPlayerName"
        Me.lblPlayerName.Size = New System.Drawing.Size(124, 20)
        Me.lblPlayerName.TabIndex = 2
        Me.lblPlayerName.Text = "Player Name Options:"
        Me.lblPlayerName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboPlayerDetail
        '
        Me.cboPlayerDetail.AutoComplete = False
        Me.cboPlayerDetail.DisplayMember = "Text"
        Me.cboPlayerDetail.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlayerDetail.DropdownWidthAuto = True
        Me.cboPlayerDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPlayerDetail.Location = New System.Drawing.Point(132, 58)
        Me.cboPlayerDetail.Name = "cboPlayerDetail"
        Me.cboPlayerDetail.Size = New System.Drawing.Size(136, 21)
        Me.cboPlayerDetail.TabIndex = 5
        Me.cboPlayerDetail.Value = Nothing
        Me.cboPlayerDetail.ValueMember = "Key"
        '
        'lblPlayerDetail
        '
        Me.lblPlayerDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlayerDetail.Location = New System.Drawing.Point(8, 58)
        Me.lblPlayerDetail.Name = "lblPlayerDetail"
        Me.lblPlayerDetail.Size = New System.Drawing.Size(124, 20)
        Me.lblPlayerDetail.TabIndex = 4
        Me.lblPlayerDetail.Text = "Player Reports Detail:"
        Me.lblPlayerDetail.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboTeamPlayerSort
        '
        Me.cboTeamPlayerSort.AutoComplete = False
        Me.cboTeamPlayerSort.DisplayMember = "Text"
        Me.cboTeamPlayerSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTeamPlayerSort.DropdownWidthAuto = True
        Me.cboTeamPlayerSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTeamPlayerSort.Location = New System.Drawing.Point(368, 16)
        Me.cboTeamPlayerSort.Name = "cboTeamPlayerSort"
        Me.cboTeamPlayerSort.Size = New System.Drawing.Size(96, 21)
        Me.cboTeamPlayerSort.TabIndex = 9
        Me.cboTeamPlayerSort.Value = Nothing
        Me.cboTeamPlayerSort.ValueMember = "Key"
        '
        'lblPlayerTeamSort
        '
        Me.lblPlayerTeamSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlayerTeamSort.Location = New System.Drawing.Point(268, 16)
        Me.lblPlayerTeamSort.Name = "lblPlayerTeamSort"
        Me.lblPlayerTeamSort.Size = New System.Drawing.Size(100, 20)
        Me.lblPlayerTeamSort.TabIndex = 8
        Me.lblPlayerTeamSort.Text = "Team Player Sort:"
        Me.lblPlayerTeamSort.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboEndOfRoundSort
        '
        Me.cboEndOfRoundSort.AutoComplete = False
        Me.cboEndOfRoundSort.DisplayMember = "Text"
        Me.cboEndOfRoundSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEndOfRoundSort.DropdownWidthAuto = True
        Me.cboEndOfRoundSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEndOfRoundSort.Location = New System.Drawing.Point(368, 37)
        Me.cboEndOfRoundSort.Name = "cboEndOfRoundSort"
        Me.cboEndOfRoundSort.Size = New System.Drawing.Size(96, 21)
        Me.cboEndOfRoundSort.TabIndex = 11
        Me.cboEndOfRoundSort.Value = Nothing
        Me.cboEndOfRoundSort.ValueMember = "Key"
        '
        'lblEndOfRoundSort
        '
        Me.lblEndOfRoundSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndOfRoundSort.Location = New System.Drawing.Point(268, 37)
        Me.lblEndOfRoundSort.Name = "lblEndOfRoundSort"
        Me.lblEndOfRoundSort.Size = New System.Drawing.Size(100, 20)
        Me.lblEndOfRoundSort.TabIndex = 10
        Me.lblEndOfRoundSort.Text = "End of Round Sort:"
        Me.lblEndOfRoundSort.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboTeamNameDisplay
        '
        Me.cboTeamNameDisplay.AutoComplete = False
        Me.cboTeamNameDisplay.DisplayMember = "Text"
        Me.cboTeamNameDisplay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTeamNameDisplay.DropdownWidthAuto = True
        Me.cboTeamNameDisplay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTeamNameDisplay.Location = New System.Drawing.Point(132, 16)
        Me.cboTeamNameDisplay.Name = "cboTeamNameDisplay"
        Me.cboTeamNameDisplay.Size = New System.Drawing.Size(136, 21)
        Me.cboTeamNameDisplay.TabIndex = 1
        Me.cboTeamNameDisplay.Value = Nothing
        Me.cboTeamNameDisplay.ValueMember = "Key"
        '
        'lblTeamDisplay
        '
        Me.lblTeamDisplay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTeamDisplay.Location = New System.Drawing.Point(8, 16)
        Me.lblTeamDisplay.Name = "lblTeamDisplay"
        Me.lblTeamDisplay.Size = New System.Drawing.Size(124, 20)
        Me.lblTeamDisplay.TabIndex = 0
        Me.lblTeamDisplay.Text = "Team Name Display:"
        Me.lblTeamDisplay.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkSeparateCut
        '
        Me.chkSeparateCut.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSeparateCut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSeparateCut.Location = New System.Drawing.Point(468, 16)
        Me.chkSeparateCut.Name = "chkSeparateCut"
        Me.chkSeparateCut.Size = New System.Drawing.Size(180, 20)
        Me.chkSeparateCut.TabIndex = 14
        Me.chkSeparateCut.Text = "Separate Cut Players:"
        Me.chkSeparateCut.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkOnCourseCompleted
        '
        Me.chkOnCourseCompleted.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkOnCourseCompleted.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOnCourseCompleted.Location = New System.Drawing.Point(296, 79)
        Me.chkOnCourseCompleted.Name = "chkOnCourseCompleted"
        Me.chkOnCourseCompleted.Size = New System.Drawing.Size(352, 20)
        Me.chkOnCourseCompleted.TabIndex = 17
        Me.chkOnCourseCompleted.Text = "Include On-Course competitors in Stroke Play Completed Report:"
        Me.chkOnCourseCompleted.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkPlayersOnTeam
        '
        Me.chkPlayersOnTeam.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPlayersOnTeam.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPlayersOnTeam.Location = New System.Drawing.Point(464, 37)
        Me.chkPlayersOnTeam.Name = "chkPlayersOnTeam"
        Me.chkPlayersOnTeam.Size = New System.Drawing.Size(184, 20)
        Me.chkPlayersOnTeam.TabIndex = 15
        Me.chkPlayersOnTeam.Text = "Players on Team Stroke Report:"
        Me.chkPlayersOnTeam.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdRestore
        '
        Me.cmdRestore.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdRestore.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRestore.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRestore.Location = New System.Drawing.Point(299, 4)
        Me.cmdRestore.Name = "cmdRestore"
        Me.cmdRestore.Size = New System.Drawing.Size(100, 25)
        Me.cmdRestore.TabIndex = 1
        Me.cmdRestore.TabStop = False
        Me.cmdRestore.Text = "Restore Defaults"
        '
        'gbInclude
        '
        Me.gbInclude.Controls.Add(Me.lblRefreshSuffix)
        Me.gbInclude.Controls.Add(Me.txtHTMLPageRefresh)
        Me.gbInclude.Controls.Add(Me.lblHTMLPageRefresh)
        Me.gbInclude.Controls.Add(Me.lblIncludeLocalMessage)
        Me.gbInclude.Controls.Add(Me.cmdIncludeFooter)
        Me.gbInclude.Controls.Add(Me.txtIncludeFooter)
        Me.gbInclude.Controls.Add(Me.lblIncludeFooter)
        Me.gbInclude.Controls.Add(Me.cmdIncludeHeader)
        Me.gbInclude.Controls.Add(Me.txtIncludeHeader)
        Me.gbInclude.Controls.Add(Me.lblIncludeHeader)
        Me.gbInclude.Controls.Add(Me.chkIncludeLocal)
        Me.gbInclude.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbInclude.Location = New System.Drawing.Point(4, 408)
        Me.gbInclude.Name = "gbInclude"
        Me.gbInclude.Size = New System.Drawing.Size(652, 60)
        Me.gbInclude.TabIndex = 5
        Me.gbInclude.TabStop = False
        Me.gbInclude.Text = "Header/Footer/Refresh Information (Leave information blank if not needed)"
        '
        'lblRefreshSuffix
        '
        Me.lblRefreshSuffix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRefreshSuffix.Location = New System.Drawing.Point(568, 36)
        Me.lblRefreshSuffix.Name = "lblRefreshSuffix"
        Me.lblRefreshSuffix.Size = New System.Drawing.Size(48, 20)
        Me.lblRefreshSuffix.TabIndex = 10
        Me.lblRefreshSuffix.Text = "seconds"
        '
        'txtHTMLPageRefresh
        '
        Me.txtHTMLPageRefresh.AllowDecimal = False
        Me.txtHTMLPageRefresh.AllowNegative = False
        Me.txtHTMLPageRefresh.AllowSelectAll = True
        Me.txtHTMLPageRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHTMLPageRefresh.Format = Nothing
        Me.txtHTMLPageRefresh.Location = New System.Drawing.Point(536, 36)
        Me.txtHTMLPageRefresh.MaxLength = 4
        Me.txtHTMLPageRefresh.Name = "txtHTMLPageRefresh"
        Me.txtHTMLPageRefresh.Size = New System.Drawing.Size(32, 20)
        Me.txtHTMLPageRefresh.TabIndex = 9
        Me.txtHTMLPageRefresh.Text = ""
        '
        'lblHTMLPageRefresh
        '
        Me.lblHTMLPageRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHTMLPageRefresh.Location = New System.Drawing.Point(428, 36)
        Me.lblHTMLPageRefresh.Name = "lblHTMLPageRefresh"
        Me.lblHTMLPageRefresh.Size = New System.Drawing.Size(108, 20)
        Me.lblHTMLPageRefresh.TabIndex = 8
        Me.lblHTMLPageRefresh.Text = "HTML Refresh Rate:"
        Me.lblHTMLPageRefresh.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIncludeLocalMessage
        '
        Me.lblIncludeLocalMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIncludeLocalMessage.Location = New System.Drawing.Point(256, 16)
        Me.lblIncludeLocalMessage.Name = "lblIncludeLocalMessage"
        Me.lblIncludeLocalMessage.Size = New System.Drawing.Size(392, 20)
        Me.lblIncludeLocalMessage.TabIndex = 1
        Me.lblIncludeLocalMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdIncludeFooter
        '
        Me.cmdIncludeFooter.Enabled = False
        Me.cmdIncludeFooter.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdIncludeFooter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIncludeFooter.Location = New System.Drawing.Point(400, 36)
        Me.cmdIncludeFooter.Name = "cmdIncludeFooter"
        Me.cmdIncludeFooter.Size = New System.Drawing.Size(24, 20)
        Me.cmdIncludeFooter.TabIndex = 7
        Me.cmdIncludeFooter.Text = "..."
        '
        'txtIncludeFooter
        '
        Me.txtIncludeFooter.AllowSelectAll = True
        Me.txtIncludeFooter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIncludeFooter.Location = New System.Drawing.Point(284, 36)
        Me.txtIncludeFooter.Name = "txtIncludeFooter"
        Me.txtIncludeFooter.Size = New System.Drawing.Size(116, 20)
        Me.txtIncludeFooter.TabIndex = 6
        Me.txtIncludeFooter.Text = ""
        '
        'lblIncludeFooter
        '
        Me.lblIncludeFooter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIncludeFooter.Location = New System.Drawing.Point(220, 36)
        Me.lblIncludeFooter.Name = "lblIncludeFooter"
        Me.lblIncludeFooter.Size = New System.Drawing.Size(64, 20)
        Me.lblIncludeFooter.TabIndex = 5
        Me.lblIncludeFooter.Text = "Footer File:"
        Me.lblIncludeFooter.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdIncludeHeader
        '
        Me.cmdIncludeHeader.Enabled = False
        Me.cmdIncludeHeader.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdIncludeHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIncludeHeader.Location = New System.Drawing.Point(192, 36)
        Me.cmdIncludeHeader.Name = "cmdIncludeHeader"
        Me.cmdIncludeHeader.Size = New System.Drawing.Size(24, 20)
        Me.cmdIncludeHeader.TabIndex = 4
        Me.cmdIncludeHeader.Text = "..."
        '
        'txtIncludeHeader
        '
        Me.txtIncludeHeader.AllowSelectAll = True
        Me.txtIncludeHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIncludeHeader.Location = New System.Drawing.Point(76, 36)
        Me.txtIncludeHeader.Name = "txtIncludeHeader"
        Me.txtIncludeHeader.Size = New System.Drawing.Size(116, 20)
        Me.txtIncludeHeader.TabIndex = 3
        Me.txtIncludeHeader.Text = ""
        '
        'lblIncludeHeader
        '
        Me.lblIncludeHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIncludeHeader.Location = New System.Drawing.Point(8, 36)
        Me.lblIncludeHeader.Name = "lblIncludeHeader"
        Me.lblIncludeHeader.Size = New System.Drawing.Size(68, 20)
        Me.lblIncludeHeader.TabIndex = 2
        Me.lblIncludeHeader.Text = "Header File:"
        Me.lblIncludeHeader.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkIncludeLocal
        '
        Me.chkIncludeLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncludeLocal.Location = New System.Drawing.Point(16, 16)
        Me.chkIncludeLocal.Name = "chkIncludeLocal"
        Me.chkIncludeLocal.Size = New System.Drawing.Size(240, 20)
        Me.chkIncludeLocal.TabIndex = 0
        Me.chkIncludeLocal.Text = "Include Header/Footer Information Locally."
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.cmdOutputPath)
        Me.pnlTop.Controls.Add(Me.lblOutputPath)
        Me.pnlTop.Controls.Add(Me.lblOutputPathLabel)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(660, 28)
        Me.pnlTop.TabIndex = 0
        '
        'cmdOutputPath
        '
        Me.cmdOutputPath.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdOutputPath.Location = New System.Drawing.Point(632, 4)
        Me.cmdOutputPath.Name = "cmdOutputPath"
        Me.cmdOutputPath.Size = New System.Drawing.Size(24, 20)
        Me.cmdOutputPath.TabIndex = 2
        Me.cmdOutputPath.Text = "..."
        '
        'lblOutputPath
        '
        Me.lblOutputPath.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOutputPath.Location = New System.Drawing.Point(72, 4)
        Me.lblOutputPath.Name = "lblOutputPath"
        Me.lblOutputPath.Size = New System.Drawing.Size(560, 20)
        Me.lblOutputPath.TabIndex = 1
        '
        'lblOutputPathLabel
        '
        Me.lblOutputPathLabel.Location = New System.Drawing.Point(4, 4)
        Me.lblOutputPathLabel.Name = "lblOutputPathLabel"
        Me.lblOutputPathLabel.Size = New System.Drawing.Size(68, 20)
        Me.lblOutputPathLabel.TabIndex = 0
        Me.lblOutputPathLabel.Text = "Output Path:"
        Me.lblOutputPathLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'gbPlayerStroke
        '
        Me.gbPlayerStroke.Controls.Add(Me.grdReport)
        Me.gbPlayerStroke.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbPlayerStroke.Location = New System.Drawing.Point(4, 24)
        Me.gbPlayerStroke.Name = "gbPlayerStroke"
        Me.gbPlayerStroke.Size = New System.Drawing.Size(652, 188)
        Me.gbPlayerStroke.TabIndex = 1
        Me.gbPlayerStroke.TabStop = False
        Me.gbPlayerStroke.Text = "HTML Report Selection"
        '
        'grdReport
        '
        Me.grdReport.BackColor = System.Drawing.SystemColors.Window
        Me.grdReport.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdReport.Location = New System.Drawing.Point(3, 16)
        Me.grdReport.Name = "grdReport"
        Me.grdReport.Size = New System.Drawing.Size(646, 169)
        Me.grdReport.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & _
            vbTab & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & "Search{BackColor:Highligh" & _
            "t;ForeColor:HighlightText;}" & vbTab & "Frozen{BackColor:Beige;}" & vbTab & "EmptyArea{BackColor:A" & _
            "ppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & vbTab & "GrandTotal{BackColor:Black;ForeColor:W" & _
            "hite;}" & vbTab & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal1{Back" & _
            "Color:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal2{BackColor:ControlDarkDark;ForeColor:W" & _
            "hite;}" & vbTab & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal4{Back" & _
            "Color:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal5{BackColor:ControlDarkDark;ForeColor:W" & _
            "hite;}" & vbTab & "")
        Me.grdReport.TabIndex = 0
        '
        'cmdMatchTree
        '
        Me.cmdMatchTree.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdMatchTree.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMatchTree.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdMatchTree.Location = New System.Drawing.Point(123, 4)
        Me.cmdMatchTree.Name = "cmdMatchTree"
        Me.cmdMatchTree.Size = New System.Drawing.Size(168, 25)
        Me.cmdMatchTree.TabIndex = 0
        Me.cmdMatchTree.TabStop = False
        Me.cmdMatchTree.Text = "Select Match Play Tree Report"
        '
        'chkTeamTeeTime
        '
        Me.chkTeamTeeTime.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTeamTeeTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTeamTeeTime.Location = New System.Drawing.Point(280, 100)
        Me.chkTeamTeeTime.Name = "chkTeamTeeTime"
        Me.chkTeamTeeTime.Size = New System.Drawing.Size(368, 20)
        Me.chkTeamTeeTime.TabIndex = 18
        Me.chkTeamTeeTime.Text = "Show Team Tee Times on Team Stroke Play Reports (if applicable):"
        Me.chkTeamTeeTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmReportOptions
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(660, 506)
        Me.Controls.Add(Me.gbPlayerStroke)
        Me.Controls.Add(Me.gbInclude)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.gbOptions)
        Me.Controls.Add(Me.gbColor)
        Me.Name = "frmReportOptions"
        Me.Text = "TPP Real Time - HTML Report Options"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.gbColor, 0)
        Me.Controls.SetChildIndex(Me.gbOptions, 0)
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.gbInclude, 0)
        Me.Controls.SetChildIndex(Me.gbPlayerStroke, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.gbColor.ResumeLayout(False)
        Me.gbOptions.ResumeLayout(False)
        Me.gbInclude.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.gbPlayerStroke.ResumeLayout(False)
        CType(Me.grdReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents cdColor As System.Windows.Forms.ColorDialog
    Friend WithEvents gbColor As System.Windows.Forms.GroupBox
    Friend WithEvents gbOptions As System.Windows.Forms.GroupBox
    Friend WithEvents chkPlayersOnTeam As System.Windows.Forms.CheckBox
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents chkOnCourseCompleted As System.Windows.Forms.CheckBox
    Friend WithEvents cmdBackOdd As System.Windows.Forms.Button
    Friend WithEvents lblOutputPathLabel As System.Windows.Forms.Label
    Friend WithEvents lblOutputPath As System.Windows.Forms.Label
    Friend WithEvents chkSeparateCut As System.Windows.Forms.CheckBox
    Friend WithEvents txtForeHeader As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblTeamDisplay As System.Windows.Forms.Label
    Friend WithEvents cboTeamNameDisplay As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cmdOutputPath As System.Windows.Forms.Button
    Friend WithEvents cboEndOfRoundSort As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblEndOfRoundSort As System.Windows.Forms.Label
    Friend WithEvents chkIncludeLocal As System.Windows.Forms.CheckBox
    Friend WithEvents cboTeamPlayerSort As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblIncludeHeader As System.Windows.Forms.Label
    Friend WithEvents txtIncludeHeader As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents cmdBackHeader As System.Windows.Forms.Button
    Friend WithEvents cmdIncludeHeader As System.Windows.Forms.Button
    Friend WithEvents lblPlayerTeamSort As System.Windows.Forms.Label
    Friend WithEvents txtBackHeader As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblIncludeFooter As System.Windows.Forms.Label
    Friend WithEvents txtIncludeFooter As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents cmdIncludeFooter As System.Windows.Forms.Button
    Friend WithEvents gbInclude As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRestore As System.Windows.Forms.Button
    Friend WithEvents lblForeRight As System.Windows.Forms.Label
    Friend WithEvents txtForeEven As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtBackEven As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblForeLeft As System.Windows.Forms.Label
    Friend WithEvents lblEvenSep As System.Windows.Forms.Label
    Friend WithEvents cmdBackTitle As System.Windows.Forms.Button
    Friend WithEvents lblBackRight As System.Windows.Forms.Label
    Friend WithEvents txtForeTitle As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblHeaderSep As System.Windows.Forms.Label
    Friend WithEvents txtForeOdd As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtBackTitle As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtBackOdd As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblTitleSep As System.Windows.Forms.Label
    Friend WithEvents lblOddSep As System.Windows.Forms.Label
    Friend WithEvents lblBackLeft As System.Windows.Forms.Label
    Friend WithEvents cmdForeEven As System.Windows.Forms.Button
    Friend WithEvents lblOdd As System.Windows.Forms.Label
    Friend WithEvents cmdForeTitle As System.Windows.Forms.Button
    Friend WithEvents cmdBackEven As System.Windows.Forms.Button
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblEven As System.Windows.Forms.Label
    Friend WithEvents cmdForeOdd As System.Windows.Forms.Button
    Friend WithEvents cmdForeHeader As System.Windows.Forms.Button
    Friend WithEvents gbPlayerStroke As System.Windows.Forms.GroupBox
    Friend WithEvents grdReport As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents fdBrowse As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents fdOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdMatchTree As System.Windows.Forms.Button
    Friend WithEvents cboPlayerName As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboPlayerDetail As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblPlayerDetail As System.Windows.Forms.Label
    Friend WithEvents lblPlayerName As System.Windows.Forms.Label
    Friend WithEvents cboTeamDetail As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTeamDetail As System.Windows.Forms.Label
    Friend WithEvents lblIncludeLocalMessage As System.Windows.Forms.Label
    Friend WithEvents lblRefreshSuffix As System.Windows.Forms.Label
    Friend WithEvents txtHTMLPageRefresh As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblHTMLPageRefresh As System.Windows.Forms.Label
    Friend WithEvents chkSendChanges As System.Windows.Forms.CheckBox
    Friend WithEvents cboScorecards As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblScorecards As System.Windows.Forms.Label
    Friend WithEvents chkTeamTeeTime As System.Windows.Forms.CheckBox

End Class
