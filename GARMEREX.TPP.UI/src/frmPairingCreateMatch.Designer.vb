Partial Class frmPairingCreateMatch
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

    Friend WithEvents pnlWizard As System.Windows.Forms.Panel
    Friend WithEvents cboFlightGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents grpWave As System.Windows.Forms.GroupBox
    Friend WithEvents lblRoundLabel As System.Windows.Forms.Label
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents grpGeneralConfigure As System.Windows.Forms.GroupBox
    Friend WithEvents grpFlightConfigure As System.Windows.Forms.GroupBox
    Friend WithEvents grdFlightConfigure As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents gsFlight As GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection
    Public WithEvents cmdBack As System.Windows.Forms.Button
    Friend WithEvents lblFlightGroupLabel As System.Windows.Forms.Label
    Friend WithEvents lblFlightGroup As System.Windows.Forms.Label
    Friend WithEvents lblFlightGroupLabel2 As System.Windows.Forms.Label
    Friend WithEvents grpPairing As System.Windows.Forms.GroupBox
    Friend WithEvents chkReverse As System.Windows.Forms.CheckBox
    Friend WithEvents txtStartersTime As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblStartersTime As System.Windows.Forms.Label
    Friend WithEvents txtInterval2 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblIntervalSep As System.Windows.Forms.Label
    Friend WithEvents txtInterval1 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblInterval As System.Windows.Forms.Label
    Friend WithEvents cboMethod As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblMethod As System.Windows.Forms.Label
    Friend WithEvents cboTee As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTee As System.Windows.Forms.Label
    Friend WithEvents cdeDate As C1.Win.C1Input.C1DateEdit
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents txtSize As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblMatches As System.Windows.Forms.Label
    Friend WithEvents grpFlight As System.Windows.Forms.GroupBox
    Public WithEvents cmdMoveUp As System.Windows.Forms.Button
    Friend WithEvents grdFlightOrder As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents cmdMoveDown As System.Windows.Forms.Button
    Friend WithEvents chkQS As System.Windows.Forms.CheckBox
    Friend WithEvents lblPlayDate As System.Windows.Forms.Label
    Friend WithEvents lblPlayDateLabel As System.Windows.Forms.Label
    Friend WithEvents cdeDate36 As C1.Win.C1Input.C1DateEdit
    Friend WithEvents lblTime36 As System.Windows.Forms.Label
    Friend WithEvents pnlPairingDetail As System.Windows.Forms.Panel
    Friend WithEvents chkRotate As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllRounds As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlWizard = New System.Windows.Forms.Panel
        Me.grpGeneralConfigure = New System.Windows.Forms.GroupBox
        Me.chkAllRounds = New System.Windows.Forms.CheckBox
        Me.chkRotate = New System.Windows.Forms.CheckBox
        Me.chkQS = New System.Windows.Forms.CheckBox
        Me.cboFlightGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblFlightGroupLabel = New System.Windows.Forms.Label
        Me.gsFlight = New GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection
        Me.grpFlightConfigure = New System.Windows.Forms.GroupBox
        Me.lblFlightGroup = New System.Windows.Forms.Label
        Me.lblFlightGroupLabel2 = New System.Windows.Forms.Label
        Me.grdFlightConfigure = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.grpWave = New System.Windows.Forms.GroupBox
        Me.lblPlayDate = New System.Windows.Forms.Label
        Me.lblPlayDateLabel = New System.Windows.Forms.Label
        Me.grpFlight = New System.Windows.Forms.GroupBox
        Me.cmdMoveDown = New System.Windows.Forms.Button
        Me.cmdMoveUp = New System.Windows.Forms.Button
        Me.grdFlightOrder = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.grpPairing = New System.Windows.Forms.GroupBox
        Me.pnlPairingDetail = New System.Windows.Forms.Panel
        Me.chkReverse = New System.Windows.Forms.CheckBox
        Me.txtStartersTime = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblStartersTime = New System.Windows.Forms.Label
        Me.txtInterval2 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblIntervalSep = New System.Windows.Forms.Label
        Me.txtInterval1 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblInterval = New System.Windows.Forms.Label
        Me.cboMethod = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblMethod = New System.Windows.Forms.Label
        Me.cboTee = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTee = New System.Windows.Forms.Label
        Me.cdeDate36 = New C1.Win.C1Input.C1DateEdit
        Me.lblTime36 = New System.Windows.Forms.Label
        Me.cdeDate = New C1.Win.C1Input.C1DateEdit
        Me.lblTime = New System.Windows.Forms.Label
        Me.txtSize = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblMatches = New System.Windows.Forms.Label
        Me.lblRound = New System.Windows.Forms.Label
        Me.lblRoundLabel = New System.Windows.Forms.Label
        Me.cmdBack = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.pnlWizard.SuspendLayout()
        Me.grpGeneralConfigure.SuspendLayout()
        Me.grpFlightConfigure.SuspendLayout()
        CType(Me.grdFlightConfigure, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpWave.SuspendLayout()
        Me.grpFlight.SuspendLayout()
        CType(Me.grdFlightOrder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPairing.SuspendLayout()
        Me.pnlPairingDetail.SuspendLayout()
        CType(Me.cdeDate36, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cdeDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(225, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(154, 25)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "Next >>"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdBack)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 288)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(598, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdBack, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(387, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        '
        'pnlWizard
        '
        Me.pnlWizard.Controls.Add(Me.grpGeneralConfigure)
        Me.pnlWizard.Controls.Add(Me.grpFlightConfigure)
        Me.pnlWizard.Controls.Add(Me.grpWave)
        Me.pnlWizard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlWizard.DockPadding.All = 4
        Me.pnlWizard.Location = New System.Drawing.Point(0, 0)
        Me.pnlWizard.Name = "pnlWizard"
        Me.pnlWizard.Size = New System.Drawing.Size(598, 288)
        Me.pnlWizard.TabIndex = 0
        '
        'grpGeneralConfigure
        '
        Me.grpGeneralConfigure.Controls.Add(Me.chkAllRounds)
        Me.grpGeneralConfigure.Controls.Add(Me.chkRotate)
        Me.grpGeneralConfigure.Controls.Add(Me.chkQS)
        Me.grpGeneralConfigure.Controls.Add(Me.cboFlightGroup)
        Me.grpGeneralConfigure.Controls.Add(Me.lblFlightGroupLabel)
        Me.grpGeneralConfigure.Controls.Add(Me.gsFlight)
        Me.grpGeneralConfigure.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpGeneralConfigure.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpGeneralConfigure.Location = New System.Drawing.Point(4, 4)
        Me.grpGeneralConfigure.Name = "grpGeneralConfigure"
        Me.grpGeneralConfigure.Size = New System.Drawing.Size(590, 280)
        Me.grpGeneralConfigure.TabIndex = 0
        Me.grpGeneralConfigure.TabStop = False
        Me.grpGeneralConfigure.Text = "Please Select One or More Flights"
        '
        'chkAllRounds
        '
        Me.chkAllRounds.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAllRounds.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAllRounds.Location = New System.Drawing.Point(280, 20)
        Me.chkAllRounds.Name = "chkAllRounds"
        Me.chkAllRounds.Size = New System.Drawing.Size(168, 16)
        Me.chkAllRounds.TabIndex = 2
        Me.chkAllRounds.Text = "Use Maximum Bracket Size:"
        Me.chkAllRounds.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkRotate
        '
        Me.chkRotate.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkRotate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRotate.Location = New System.Drawing.Point(308, 20)
        Me.chkRotate.Name = "chkRotate"
        Me.chkRotate.Size = New System.Drawing.Size(140, 16)
        Me.chkRotate.TabIndex = 3
        Me.chkRotate.Text = "Rotate Shotgun Holes:"
        Me.chkRotate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkQS
        '
        Me.chkQS.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkQS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkQS.Location = New System.Drawing.Point(452, 20)
        Me.chkQS.Name = "chkQS"
        Me.chkQS.Size = New System.Drawing.Size(132, 16)
        Me.chkQS.TabIndex = 4
        Me.chkQS.Text = "Set Qualifying Score:"
        Me.chkQS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboFlightGroup
        '
        Me.cboFlightGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFlightGroup.AutoComplete = False
        Me.cboFlightGroup.DisplayMember = "Text"
        Me.cboFlightGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlightGroup.DropdownWidthAuto = True
        Me.cboFlightGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFlightGroup.Location = New System.Drawing.Point(76, 20)
        Me.cboFlightGroup.Name = "cboFlightGroup"
        Me.cboFlightGroup.Size = New System.Drawing.Size(204, 21)
        Me.cboFlightGroup.TabIndex = 1
        Me.cboFlightGroup.Value = Nothing
        Me.cboFlightGroup.ValueMember = "Key"
        '
        'lblFlightGroupLabel
        '
        Me.lblFlightGroupLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFlightGroupLabel.Location = New System.Drawing.Point(4, 20)
        Me.lblFlightGroupLabel.Name = "lblFlightGroupLabel"
        Me.lblFlightGroupLabel.Size = New System.Drawing.Size(72, 20)
        Me.lblFlightGroupLabel.TabIndex = 0
        Me.lblFlightGroupLabel.Text = "Flight Group:"
        Me.lblFlightGroupLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'gsFlight
        '
        Me.gsFlight.AllowSorting = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionAllowSort.MultiColumn
        Me.gsFlight.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gsFlight.AutoResize = True
        Me.gsFlight.ButtonStyle = System.Windows.Forms.FlatStyle.Popup
        Me.gsFlight.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gsFlight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gsFlight.KeyActionEnter = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionKeyActionEnter.None
        Me.gsFlight.Location = New System.Drawing.Point(4, 48)
        Me.gsFlight.Name = "gsFlight"
        Me.gsFlight.Redraw = True
        Me.gsFlight.SelectionLimit = 0
        Me.gsFlight.ShowMoveAllButtons = True
        Me.gsFlight.ShowMoveButtons = True
        Me.gsFlight.ShowUpDownButtons = True
        Me.gsFlight.Size = New System.Drawing.Size(582, 228)
        Me.gsFlight.TabIndex = 5
        '
        'grpFlightConfigure
        '
        Me.grpFlightConfigure.Controls.Add(Me.lblFlightGroup)
        Me.grpFlightConfigure.Controls.Add(Me.lblFlightGroupLabel2)
        Me.grpFlightConfigure.Controls.Add(Me.grdFlightConfigure)
        Me.grpFlightConfigure.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpFlightConfigure.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFlightConfigure.Location = New System.Drawing.Point(4, 4)
        Me.grpFlightConfigure.Name = "grpFlightConfigure"
        Me.grpFlightConfigure.Size = New System.Drawing.Size(590, 280)
        Me.grpFlightConfigure.TabIndex = 0
        Me.grpFlightConfigure.TabStop = False
        Me.grpFlightConfigure.Text = "Flight Configuration"
        '
        'lblFlightGroup
        '
        Me.lblFlightGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFlightGroup.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFlightGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFlightGroup.Location = New System.Drawing.Point(76, 20)
        Me.lblFlightGroup.Name = "lblFlightGroup"
        Me.lblFlightGroup.Size = New System.Drawing.Size(508, 20)
        Me.lblFlightGroup.TabIndex = 1
        '
        'lblFlightGroupLabel2
        '
        Me.lblFlightGroupLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFlightGroupLabel2.Location = New System.Drawing.Point(4, 20)
        Me.lblFlightGroupLabel2.Name = "lblFlightGroupLabel2"
        Me.lblFlightGroupLabel2.Size = New System.Drawing.Size(72, 20)
        Me.lblFlightGroupLabel2.TabIndex = 0
        Me.lblFlightGroupLabel2.Text = "Flight Group:"
        Me.lblFlightGroupLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'grdFlightConfigure
        '
        Me.grdFlightConfigure.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdFlightConfigure.BackColor = System.Drawing.SystemColors.Window
        Me.grdFlightConfigure.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdFlightConfigure.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdFlightConfigure.Location = New System.Drawing.Point(4, 48)
        Me.grdFlightConfigure.Name = "grdFlightConfigure"
        Me.grdFlightConfigure.Size = New System.Drawing.Size(582, 228)
        Me.grdFlightConfigure.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9))
        Me.grdFlightConfigure.TabIndex = 3
        '
        'grpWave
        '
        Me.grpWave.Controls.Add(Me.lblPlayDate)
        Me.grpWave.Controls.Add(Me.lblPlayDateLabel)
        Me.grpWave.Controls.Add(Me.grpFlight)
        Me.grpWave.Controls.Add(Me.grpPairing)
        Me.grpWave.Controls.Add(Me.lblRound)
        Me.grpWave.Controls.Add(Me.lblRoundLabel)
        Me.grpWave.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpWave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpWave.Location = New System.Drawing.Point(4, 4)
        Me.grpWave.Name = "grpWave"
        Me.grpWave.Size = New System.Drawing.Size(590, 280)
        Me.grpWave.TabIndex = 2
        Me.grpWave.TabStop = False
        Me.grpWave.Text = "Configure Pairings"
        '
        'lblPlayDate
        '
        Me.lblPlayDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPlayDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPlayDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlayDate.Location = New System.Drawing.Point(460, 20)
        Me.lblPlayDate.Name = "lblPlayDate"
        Me.lblPlayDate.Size = New System.Drawing.Size(124, 20)
        Me.lblPlayDate.TabIndex = 2
        '
        'lblPlayDateLabel
        '
        Me.lblPlayDateLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlayDateLabel.Location = New System.Drawing.Point(404, 20)
        Me.lblPlayDateLabel.Name = "lblPlayDateLabel"
        Me.lblPlayDateLabel.Size = New System.Drawing.Size(56, 20)
        Me.lblPlayDateLabel.TabIndex = 1
        Me.lblPlayDateLabel.Text = "Play Date:"
        Me.lblPlayDateLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'grpFlight
        '
        Me.grpFlight.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFlight.Controls.Add(Me.cmdMoveDown)
        Me.grpFlight.Controls.Add(Me.cmdMoveUp)
        Me.grpFlight.Controls.Add(Me.grdFlightOrder)
        Me.grpFlight.Location = New System.Drawing.Point(260, 44)
        Me.grpFlight.Name = "grpFlight"
        Me.grpFlight.Size = New System.Drawing.Size(324, 228)
        Me.grpFlight.TabIndex = 3
        Me.grpFlight.TabStop = False
        Me.grpFlight.Text = "Flight Order"
        '
        'cmdMoveDown
        '
        Me.cmdMoveDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdMoveDown.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdMoveDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMoveDown.Location = New System.Drawing.Point(108, 200)
        Me.cmdMoveDown.Name = "cmdMoveDown"
        Me.cmdMoveDown.Size = New System.Drawing.Size(80, 20)
        Me.cmdMoveDown.TabIndex = 2
        Me.cmdMoveDown.Text = "Move Down"
        '
        'cmdMoveUp
        '
        Me.cmdMoveUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdMoveUp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdMoveUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMoveUp.Location = New System.Drawing.Point(24, 200)
        Me.cmdMoveUp.Name = "cmdMoveUp"
        Me.cmdMoveUp.Size = New System.Drawing.Size(68, 20)
        Me.cmdMoveUp.TabIndex = 1
        Me.cmdMoveUp.Text = "Move Up"
        '
        'grdFlightOrder
        '
        Me.grdFlightOrder.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdFlightOrder.BackColor = System.Drawing.SystemColors.Window
        Me.grdFlightOrder.ColumnInfo = "2,0,0,0,0,85,Columns:"
        Me.grdFlightOrder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdFlightOrder.Location = New System.Drawing.Point(8, 20)
        Me.grdFlightOrder.Name = "grdFlightOrder"
        Me.grdFlightOrder.Size = New System.Drawing.Size(312, 180)
        Me.grdFlightOrder.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Microsoft.VisualBasic.ChrW(9))
        Me.grdFlightOrder.TabIndex = 0
        '
        'grpPairing
        '
        Me.grpPairing.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpPairing.Controls.Add(Me.pnlPairingDetail)
        Me.grpPairing.Controls.Add(Me.cdeDate36)
        Me.grpPairing.Controls.Add(Me.lblTime36)
        Me.grpPairing.Controls.Add(Me.cdeDate)
        Me.grpPairing.Controls.Add(Me.lblTime)
        Me.grpPairing.Controls.Add(Me.txtSize)
        Me.grpPairing.Controls.Add(Me.lblMatches)
        Me.grpPairing.Location = New System.Drawing.Point(8, 44)
        Me.grpPairing.Name = "grpPairing"
        Me.grpPairing.Size = New System.Drawing.Size(248, 228)
        Me.grpPairing.TabIndex = 0
        Me.grpPairing.TabStop = False
        Me.grpPairing.Text = "Pairings Setup"
        '
        'pnlPairingDetail
        '
        Me.pnlPairingDetail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlPairingDetail.Controls.Add(Me.chkReverse)
        Me.pnlPairingDetail.Controls.Add(Me.txtStartersTime)
        Me.pnlPairingDetail.Controls.Add(Me.lblStartersTime)
        Me.pnlPairingDetail.Controls.Add(Me.txtInterval2)
        Me.pnlPairingDetail.Controls.Add(Me.lblIntervalSep)
        Me.pnlPairingDetail.Controls.Add(Me.txtInterval1)
        Me.pnlPairingDetail.Controls.Add(Me.lblInterval)
        Me.pnlPairingDetail.Controls.Add(Me.cboMethod)
        Me.pnlPairingDetail.Controls.Add(Me.lblMethod)
        Me.pnlPairingDetail.Controls.Add(Me.cboTee)
        Me.pnlPairingDetail.Controls.Add(Me.lblTee)
        Me.pnlPairingDetail.Location = New System.Drawing.Point(4, 92)
        Me.pnlPairingDetail.Name = "pnlPairingDetail"
        Me.pnlPairingDetail.Size = New System.Drawing.Size(240, 116)
        Me.pnlPairingDetail.TabIndex = 17
        '
        'chkReverse
        '
        Me.chkReverse.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkReverse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReverse.Location = New System.Drawing.Point(46, 96)
        Me.chkReverse.Name = "chkReverse"
        Me.chkReverse.Size = New System.Drawing.Size(72, 16)
        Me.chkReverse.TabIndex = 16
        Me.chkReverse.Text = "Reverse:"
        Me.chkReverse.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtStartersTime
        '
        Me.txtStartersTime.AllowDecimal = False
        Me.txtStartersTime.AllowNegative = False
        Me.txtStartersTime.AllowSelectAll = True
        Me.txtStartersTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStartersTime.Format = Nothing
        Me.txtStartersTime.Location = New System.Drawing.Point(104, 72)
        Me.txtStartersTime.MaxLength = 2
        Me.txtStartersTime.Name = "txtStartersTime"
        Me.txtStartersTime.Size = New System.Drawing.Size(52, 20)
        Me.txtStartersTime.TabIndex = 15
        Me.txtStartersTime.Text = ""
        '
        'lblStartersTime
        '
        Me.lblStartersTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartersTime.Location = New System.Drawing.Point(4, 72)
        Me.lblStartersTime.Name = "lblStartersTime"
        Me.lblStartersTime.Size = New System.Drawing.Size(100, 20)
        Me.lblStartersTime.TabIndex = 14
        Me.lblStartersTime.Text = "Starter's Time:"
        Me.lblStartersTime.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtInterval2
        '
        Me.txtInterval2.AllowDecimal = False
        Me.txtInterval2.AllowNegative = False
        Me.txtInterval2.AllowSelectAll = True
        Me.txtInterval2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInterval2.Format = Nothing
        Me.txtInterval2.Location = New System.Drawing.Point(176, 48)
        Me.txtInterval2.MaxLength = 2
        Me.txtInterval2.Name = "txtInterval2"
        Me.txtInterval2.Size = New System.Drawing.Size(52, 20)
        Me.txtInterval2.TabIndex = 13
        Me.txtInterval2.Text = ""
        '
        'lblIntervalSep
        '
        Me.lblIntervalSep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIntervalSep.Location = New System.Drawing.Point(156, 48)
        Me.lblIntervalSep.Name = "lblIntervalSep"
        Me.lblIntervalSep.Size = New System.Drawing.Size(20, 20)
        Me.lblIntervalSep.TabIndex = 12
        Me.lblIntervalSep.Text = "/"
        Me.lblIntervalSep.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtInterval1
        '
        Me.txtInterval1.AllowDecimal = False
        Me.txtInterval1.AllowNegative = False
        Me.txtInterval1.AllowSelectAll = True
        Me.txtInterval1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInterval1.Format = Nothing
        Me.txtInterval1.Location = New System.Drawing.Point(104, 48)
        Me.txtInterval1.MaxLength = 2
        Me.txtInterval1.Name = "txtInterval1"
        Me.txtInterval1.Size = New System.Drawing.Size(52, 20)
        Me.txtInterval1.TabIndex = 11
        Me.txtInterval1.Text = ""
        '
        'lblInterval
        '
        Me.lblInterval.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInterval.Location = New System.Drawing.Point(4, 48)
        Me.lblInterval.Name = "lblInterval"
        Me.lblInterval.Size = New System.Drawing.Size(100, 20)
        Me.lblInterval.TabIndex = 10
        Me.lblInterval.Text = "Interval:"
        Me.lblInterval.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboMethod
        '
        Me.cboMethod.AutoComplete = False
        Me.cboMethod.DisplayMember = "Text"
        Me.cboMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMethod.DropdownWidthAuto = True
        Me.cboMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMethod.ItemHeight = 13
        Me.cboMethod.Location = New System.Drawing.Point(104, 24)
        Me.cboMethod.Name = "cboMethod"
        Me.cboMethod.Size = New System.Drawing.Size(124, 21)
        Me.cboMethod.TabIndex = 9
        Me.cboMethod.Value = Nothing
        Me.cboMethod.ValueMember = "Key"
        '
        'lblMethod
        '
        Me.lblMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMethod.Location = New System.Drawing.Point(4, 24)
        Me.lblMethod.Name = "lblMethod"
        Me.lblMethod.Size = New System.Drawing.Size(100, 20)
        Me.lblMethod.TabIndex = 8
        Me.lblMethod.Text = "Method:"
        Me.lblMethod.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboTee
        '
        Me.cboTee.AutoComplete = False
        Me.cboTee.DisplayMember = "Text"
        Me.cboTee.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTee.DropdownWidthAuto = True
        Me.cboTee.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTee.ItemHeight = 13
        Me.cboTee.Location = New System.Drawing.Point(104, 0)
        Me.cboTee.Name = "cboTee"
        Me.cboTee.Size = New System.Drawing.Size(124, 21)
        Me.cboTee.TabIndex = 7
        Me.cboTee.Value = Nothing
        Me.cboTee.ValueMember = "Key"
        '
        'lblTee
        '
        Me.lblTee.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTee.Location = New System.Drawing.Point(4, 0)
        Me.lblTee.Name = "lblTee"
        Me.lblTee.Size = New System.Drawing.Size(100, 20)
        Me.lblTee.TabIndex = 6
        Me.lblTee.Text = "Starting Tee:"
        Me.lblTee.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cdeDate36
        '
        Me.cdeDate36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cdeDate36.FormatType = C1.Win.C1Input.FormatTypeEnum.ShortTime
        Me.cdeDate36.Location = New System.Drawing.Point(108, 68)
        Me.cdeDate36.Name = "cdeDate36"
        Me.cdeDate36.Size = New System.Drawing.Size(124, 20)
        Me.cdeDate36.TabIndex = 5
        Me.cdeDate36.Tag = Nothing
        Me.cdeDate36.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.UpDown
        '
        'lblTime36
        '
        Me.lblTime36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTime36.Location = New System.Drawing.Point(4, 68)
        Me.lblTime36.Name = "lblTime36"
        Me.lblTime36.Size = New System.Drawing.Size(104, 20)
        Me.lblTime36.TabIndex = 4
        Me.lblTime36.Text = "Starting Time (36):"
        Me.lblTime36.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cdeDate
        '
        Me.cdeDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cdeDate.FormatType = C1.Win.C1Input.FormatTypeEnum.ShortTime
        Me.cdeDate.Location = New System.Drawing.Point(108, 44)
        Me.cdeDate.Name = "cdeDate"
        Me.cdeDate.Size = New System.Drawing.Size(124, 20)
        Me.cdeDate.TabIndex = 3
        Me.cdeDate.Tag = Nothing
        Me.cdeDate.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.UpDown
        '
        'lblTime
        '
        Me.lblTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTime.Location = New System.Drawing.Point(4, 44)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(104, 20)
        Me.lblTime.TabIndex = 2
        Me.lblTime.Text = "Starting Time:"
        Me.lblTime.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtSize
        '
        Me.txtSize.AllowDecimal = False
        Me.txtSize.AllowNegative = False
        Me.txtSize.AllowSelectAll = True
        Me.txtSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSize.Format = Nothing
        Me.txtSize.Location = New System.Drawing.Point(108, 20)
        Me.txtSize.MaxLength = 2
        Me.txtSize.Name = "txtSize"
        Me.txtSize.Size = New System.Drawing.Size(52, 20)
        Me.txtSize.TabIndex = 1
        Me.txtSize.Text = ""
        '
        'lblMatches
        '
        Me.lblMatches.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMatches.Location = New System.Drawing.Point(4, 20)
        Me.lblMatches.Name = "lblMatches"
        Me.lblMatches.Size = New System.Drawing.Size(104, 20)
        Me.lblMatches.TabIndex = 0
        Me.lblMatches.Text = "Matches per Group:"
        Me.lblMatches.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRound
        '
        Me.lblRound.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRound.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRound.Location = New System.Drawing.Point(116, 20)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(304, 20)
        Me.lblRound.TabIndex = 0
        '
        'lblRoundLabel
        '
        Me.lblRoundLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRoundLabel.Location = New System.Drawing.Point(12, 20)
        Me.lblRoundLabel.Name = "lblRoundLabel"
        Me.lblRoundLabel.Size = New System.Drawing.Size(104, 20)
        Me.lblRoundLabel.TabIndex = 0
        Me.lblRoundLabel.Text = "Round:"
        Me.lblRoundLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdBack
        '
        Me.cmdBack.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdBack.Location = New System.Drawing.Point(152, 4)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Size = New System.Drawing.Size(65, 25)
        Me.cmdBack.TabIndex = 0
        Me.cmdBack.Text = "<< Back"
        '
        'frmPairingCreateMatch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(598, 324)
        Me.Controls.Add(Me.pnlWizard)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmPairingCreateMatch"
        Me.Text = "Create Matches and Pairings"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlWizard, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlWizard.ResumeLayout(False)
        Me.grpGeneralConfigure.ResumeLayout(False)
        Me.grpFlightConfigure.ResumeLayout(False)
        CType(Me.grdFlightConfigure, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpWave.ResumeLayout(False)
        Me.grpFlight.ResumeLayout(False)
        CType(Me.grdFlightOrder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPairing.ResumeLayout(False)
        Me.pnlPairingDetail.ResumeLayout(False)
        CType(Me.cdeDate36, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cdeDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
