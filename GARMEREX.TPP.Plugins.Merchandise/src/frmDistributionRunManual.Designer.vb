Partial Class frmDistributionRunManual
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

    Friend WithEvents grpAvailable As System.Windows.Forms.GroupBox
    Friend WithEvents grdAvailable As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents grpGross As System.Windows.Forms.GroupBox
    Friend WithEvents grdGross As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents grpNet As System.Windows.Forms.GroupBox
    Friend WithEvents grdNet As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents cmdNetRemove As System.Windows.Forms.Button
    Public WithEvents cmdNetUp As System.Windows.Forms.Button
    Public WithEvents cmdNetDown As System.Windows.Forms.Button
    Public WithEvents cmdGrossAdd As System.Windows.Forms.Button
    Public WithEvents cmdGrossDown As System.Windows.Forms.Button
    Public WithEvents cmdGrossUp As System.Windows.Forms.Button
    Public WithEvents cmdGrossRemove As System.Windows.Forms.Button
    Public WithEvents cmdNetAdd As System.Windows.Forms.Button
    Friend WithEvents cboFlight As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblFlight As System.Windows.Forms.Label
    Friend WithEvents grpFlight As System.Windows.Forms.GroupBox
    Friend WithEvents lblFlightGroup As System.Windows.Forms.Label
    Friend WithEvents mnuRCAvailable As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuRCAvailConfirmations As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCPlaceSep6 As System.Windows.Forms.MenuItem
    Public WithEvents cmdNetFind As System.Windows.Forms.Button
    Public WithEvents cmdGrossFind As System.Windows.Forms.Button
    Friend WithEvents mnuRCPlaceSep5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCAvailSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCAvailGross As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCAvailNet As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCPlace As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuRCPlaceConfirmations As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCPlaceSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCPlaceReplace As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCPlaceSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCPlaceBreakPrev As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCPlaceBreakNext As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCPlaceCreatePrev As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCPlaceCreateNext As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCPlaceInsertTie As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCPlaceSep3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCPlaceInsertPlace As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCPlaceAdd As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCPlaceDeletePlace As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCPlaceSep4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCPlaceRestore As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCPlaceCancel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCAvailSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRCAvailCancel As System.Windows.Forms.MenuItem
    Friend WithEvents lblFlightGroupLabel As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grpAvailable = New System.Windows.Forms.GroupBox
        Me.grdAvailable = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.grpGross = New System.Windows.Forms.GroupBox
        Me.cmdGrossFind = New System.Windows.Forms.Button
        Me.cmdGrossAdd = New System.Windows.Forms.Button
        Me.cmdGrossDown = New System.Windows.Forms.Button
        Me.cmdGrossUp = New System.Windows.Forms.Button
        Me.cmdGrossRemove = New System.Windows.Forms.Button
        Me.grdGross = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.grpNet = New System.Windows.Forms.GroupBox
        Me.cmdNetFind = New System.Windows.Forms.Button
        Me.cmdNetAdd = New System.Windows.Forms.Button
        Me.cmdNetDown = New System.Windows.Forms.Button
        Me.cmdNetUp = New System.Windows.Forms.Button
        Me.cmdNetRemove = New System.Windows.Forms.Button
        Me.grdNet = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cboFlight = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblFlight = New System.Windows.Forms.Label
        Me.lblFlightGroupLabel = New System.Windows.Forms.Label
        Me.lblFlightGroup = New System.Windows.Forms.Label
        Me.grpFlight = New System.Windows.Forms.GroupBox
        Me.mnuRCAvailable = New System.Windows.Forms.ContextMenu
        Me.mnuRCAvailConfirmations = New System.Windows.Forms.MenuItem
        Me.mnuRCAvailSep1 = New System.Windows.Forms.MenuItem
        Me.mnuRCAvailGross = New System.Windows.Forms.MenuItem
        Me.mnuRCAvailNet = New System.Windows.Forms.MenuItem
        Me.mnuRCAvailSep2 = New System.Windows.Forms.MenuItem
        Me.mnuRCAvailCancel = New System.Windows.Forms.MenuItem
        Me.mnuRCPlace = New System.Windows.Forms.ContextMenu
        Me.mnuRCPlaceConfirmations = New System.Windows.Forms.MenuItem
        Me.mnuRCPlaceSep1 = New System.Windows.Forms.MenuItem
        Me.mnuRCPlaceReplace = New System.Windows.Forms.MenuItem
        Me.mnuRCPlaceSep2 = New System.Windows.Forms.MenuItem
        Me.mnuRCPlaceBreakPrev = New System.Windows.Forms.MenuItem
        Me.mnuRCPlaceBreakNext = New System.Windows.Forms.MenuItem
        Me.mnuRCPlaceCreatePrev = New System.Windows.Forms.MenuItem
        Me.mnuRCPlaceCreateNext = New System.Windows.Forms.MenuItem
        Me.mnuRCPlaceInsertTie = New System.Windows.Forms.MenuItem
        Me.mnuRCPlaceSep3 = New System.Windows.Forms.MenuItem
        Me.mnuRCPlaceInsertPlace = New System.Windows.Forms.MenuItem
        Me.mnuRCPlaceDeletePlace = New System.Windows.Forms.MenuItem
        Me.mnuRCPlaceSep4 = New System.Windows.Forms.MenuItem
        Me.mnuRCPlaceRestore = New System.Windows.Forms.MenuItem
        Me.mnuRCPlaceSep6 = New System.Windows.Forms.MenuItem
        Me.mnuRCPlaceCancel = New System.Windows.Forms.MenuItem
        Me.mnuRCPlaceAdd = New System.Windows.Forms.MenuItem
        Me.mnuRCPlaceSep5 = New System.Windows.Forms.MenuItem
        Me.grpAvailable.SuspendLayout()
        CType(Me.grdAvailable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpGross.SuspendLayout()
        CType(Me.grdGross, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpNet.SuspendLayout()
        CType(Me.grdNet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFlight.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(392, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 368)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(770, 36)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(319, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'grpAvailable
        '
        Me.grpAvailable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpAvailable.Controls.Add(Me.grdAvailable)
        Me.grpAvailable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpAvailable.Location = New System.Drawing.Point(4, 76)
        Me.grpAvailable.Name = "grpAvailable"
        Me.grpAvailable.Size = New System.Drawing.Size(332, 292)
        Me.grpAvailable.TabIndex = 4
        Me.grpAvailable.TabStop = False
        Me.grpAvailable.Text = "Available"
        '
        'grdAvailable
        '
        Me.grdAvailable.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdAvailable.BackColor = System.Drawing.SystemColors.Window
        Me.grdAvailable.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdAvailable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdAvailable.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdAvailable.Location = New System.Drawing.Point(4, 16)
        Me.grdAvailable.Name = "grdAvailable"
        Me.grdAvailable.Size = New System.Drawing.Size(324, 272)
        Me.grdAvailable.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;" & _
                    "}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & _
                    Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,Control" & _
                    "DarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackCo" & _
                    "lor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subt" & _
                    "otal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
                    "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
                    "")
        Me.grdAvailable.TabIndex = 0
        '
        'grpGross
        '
        Me.grpGross.Controls.Add(Me.cmdGrossFind)
        Me.grpGross.Controls.Add(Me.cmdGrossAdd)
        Me.grpGross.Controls.Add(Me.cmdGrossDown)
        Me.grpGross.Controls.Add(Me.cmdGrossUp)
        Me.grpGross.Controls.Add(Me.cmdGrossRemove)
        Me.grpGross.Controls.Add(Me.grdGross)
        Me.grpGross.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpGross.Location = New System.Drawing.Point(340, 4)
        Me.grpGross.Name = "grpGross"
        Me.grpGross.Size = New System.Drawing.Size(428, 160)
        Me.grpGross.TabIndex = 5
        Me.grpGross.TabStop = False
        Me.grpGross.Text = "Gross Results"
        '
        'cmdGrossFind
        '
        Me.cmdGrossFind.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdGrossFind.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdGrossFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGrossFind.Location = New System.Drawing.Point(332, 136)
        Me.cmdGrossFind.Name = "cmdGrossFind"
        Me.cmdGrossFind.Size = New System.Drawing.Size(84, 20)
        Me.cmdGrossFind.TabIndex = 9
        Me.cmdGrossFind.Text = "Find Available"
        '
        'cmdGrossAdd
        '
        Me.cmdGrossAdd.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdGrossAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdGrossAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGrossAdd.Location = New System.Drawing.Point(16, 136)
        Me.cmdGrossAdd.Name = "cmdGrossAdd"
        Me.cmdGrossAdd.Size = New System.Drawing.Size(84, 20)
        Me.cmdGrossAdd.TabIndex = 5
        Me.cmdGrossAdd.Text = "Add Available"
        '
        'cmdGrossDown
        '
        Me.cmdGrossDown.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdGrossDown.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdGrossDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGrossDown.Location = New System.Drawing.Point(248, 136)
        Me.cmdGrossDown.Name = "cmdGrossDown"
        Me.cmdGrossDown.Size = New System.Drawing.Size(80, 20)
        Me.cmdGrossDown.TabIndex = 8
        Me.cmdGrossDown.Text = "Move Down"
        '
        'cmdGrossUp
        '
        Me.cmdGrossUp.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdGrossUp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdGrossUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGrossUp.Location = New System.Drawing.Point(164, 136)
        Me.cmdGrossUp.Name = "cmdGrossUp"
        Me.cmdGrossUp.Size = New System.Drawing.Size(80, 20)
        Me.cmdGrossUp.TabIndex = 7
        Me.cmdGrossUp.Text = "Move Up"
        '
        'cmdGrossRemove
        '
        Me.cmdGrossRemove.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdGrossRemove.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdGrossRemove.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGrossRemove.Location = New System.Drawing.Point(104, 136)
        Me.cmdGrossRemove.Name = "cmdGrossRemove"
        Me.cmdGrossRemove.Size = New System.Drawing.Size(56, 20)
        Me.cmdGrossRemove.TabIndex = 6
        Me.cmdGrossRemove.Text = "Remove"
        '
        'grdGross
        '
        Me.grdGross.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdGross.BackColor = System.Drawing.SystemColors.Window
        Me.grdGross.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdGross.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdGross.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdGross.Location = New System.Drawing.Point(4, 16)
        Me.grdGross.Name = "grdGross"
        Me.grdGross.Size = New System.Drawing.Size(420, 116)
        Me.grdGross.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;" & _
                    "}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & _
                    Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,Control" & _
                    "DarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackCo" & _
                    "lor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subt" & _
                    "otal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
                    "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
                    "")
        Me.grdGross.TabIndex = 0
        '
        'grpNet
        '
        Me.grpNet.Controls.Add(Me.cmdNetFind)
        Me.grpNet.Controls.Add(Me.cmdNetAdd)
        Me.grpNet.Controls.Add(Me.cmdNetDown)
        Me.grpNet.Controls.Add(Me.cmdNetUp)
        Me.grpNet.Controls.Add(Me.cmdNetRemove)
        Me.grpNet.Controls.Add(Me.grdNet)
        Me.grpNet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpNet.Location = New System.Drawing.Point(340, 168)
        Me.grpNet.Name = "grpNet"
        Me.grpNet.Size = New System.Drawing.Size(428, 192)
        Me.grpNet.TabIndex = 6
        Me.grpNet.TabStop = False
        Me.grpNet.Text = "Net Results"
        '
        'cmdNetFind
        '
        Me.cmdNetFind.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdNetFind.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdNetFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNetFind.Location = New System.Drawing.Point(332, 168)
        Me.cmdNetFind.Name = "cmdNetFind"
        Me.cmdNetFind.Size = New System.Drawing.Size(84, 20)
        Me.cmdNetFind.TabIndex = 10
        Me.cmdNetFind.Text = "Find Available"
        '
        'cmdNetAdd
        '
        Me.cmdNetAdd.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdNetAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdNetAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNetAdd.Location = New System.Drawing.Point(16, 168)
        Me.cmdNetAdd.Name = "cmdNetAdd"
        Me.cmdNetAdd.Size = New System.Drawing.Size(84, 20)
        Me.cmdNetAdd.TabIndex = 1
        Me.cmdNetAdd.Text = "Add Available"
        '
        'cmdNetDown
        '
        Me.cmdNetDown.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdNetDown.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdNetDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNetDown.Location = New System.Drawing.Point(248, 168)
        Me.cmdNetDown.Name = "cmdNetDown"
        Me.cmdNetDown.Size = New System.Drawing.Size(80, 20)
        Me.cmdNetDown.TabIndex = 4
        Me.cmdNetDown.Text = "Move Down"
        '
        'cmdNetUp
        '
        Me.cmdNetUp.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdNetUp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdNetUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNetUp.Location = New System.Drawing.Point(164, 168)
        Me.cmdNetUp.Name = "cmdNetUp"
        Me.cmdNetUp.Size = New System.Drawing.Size(80, 20)
        Me.cmdNetUp.TabIndex = 3
        Me.cmdNetUp.Text = "Move Up"
        '
        'cmdNetRemove
        '
        Me.cmdNetRemove.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdNetRemove.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdNetRemove.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNetRemove.Location = New System.Drawing.Point(104, 168)
        Me.cmdNetRemove.Name = "cmdNetRemove"
        Me.cmdNetRemove.Size = New System.Drawing.Size(56, 20)
        Me.cmdNetRemove.TabIndex = 2
        Me.cmdNetRemove.Text = "Remove"
        '
        'grdNet
        '
        Me.grdNet.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdNet.BackColor = System.Drawing.SystemColors.Window
        Me.grdNet.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdNet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdNet.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdNet.Location = New System.Drawing.Point(4, 16)
        Me.grdNet.Name = "grdNet"
        Me.grdNet.Size = New System.Drawing.Size(420, 148)
        Me.grdNet.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;" & _
                    "}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & _
                    Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,Control" & _
                    "DarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackCo" & _
                    "lor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subt" & _
                    "otal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
                    "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
                    "")
        Me.grdNet.TabIndex = 0
        '
        'cboFlight
        '
        Me.cboFlight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFlight.AutoComplete = False
        Me.cboFlight.DisplayMember = "Text"
        Me.cboFlight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlight.DropdownWidthAuto = True
        Me.cboFlight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFlight.ItemHeight = 13
        Me.cboFlight.Location = New System.Drawing.Point(76, 44)
        Me.cboFlight.Name = "cboFlight"
        Me.cboFlight.Size = New System.Drawing.Size(248, 21)
        Me.cboFlight.Sorted = True
        Me.cboFlight.TabIndex = 3
        Me.cboFlight.Value = Nothing
        Me.cboFlight.ValueMember = "Key"
        '
        'lblFlight
        '
        Me.lblFlight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFlight.Location = New System.Drawing.Point(4, 44)
        Me.lblFlight.Name = "lblFlight"
        Me.lblFlight.Size = New System.Drawing.Size(72, 20)
        Me.lblFlight.TabIndex = 2
        Me.lblFlight.Text = "Flight:"
        Me.lblFlight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFlightGroupLabel
        '
        Me.lblFlightGroupLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFlightGroupLabel.Location = New System.Drawing.Point(4, 20)
        Me.lblFlightGroupLabel.Name = "lblFlightGroupLabel"
        Me.lblFlightGroupLabel.Size = New System.Drawing.Size(72, 20)
        Me.lblFlightGroupLabel.TabIndex = 0
        Me.lblFlightGroupLabel.Text = "Flight Group:"
        Me.lblFlightGroupLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFlightGroup
        '
        Me.lblFlightGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFlightGroup.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFlightGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFlightGroup.Location = New System.Drawing.Point(76, 20)
        Me.lblFlightGroup.Name = "lblFlightGroup"
        Me.lblFlightGroup.Size = New System.Drawing.Size(248, 20)
        Me.lblFlightGroup.TabIndex = 1
        '
        'grpFlight
        '
        Me.grpFlight.Controls.Add(Me.cboFlight)
        Me.grpFlight.Controls.Add(Me.lblFlight)
        Me.grpFlight.Controls.Add(Me.lblFlightGroupLabel)
        Me.grpFlight.Controls.Add(Me.lblFlightGroup)
        Me.grpFlight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFlight.Location = New System.Drawing.Point(4, 4)
        Me.grpFlight.Name = "grpFlight"
        Me.grpFlight.Size = New System.Drawing.Size(332, 72)
        Me.grpFlight.TabIndex = 0
        Me.grpFlight.TabStop = False
        Me.grpFlight.Text = "Flight Selection"
        '
        'mnuRCAvailable
        '
        Me.mnuRCAvailable.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRCAvailConfirmations, Me.mnuRCAvailSep1, Me.mnuRCAvailGross, Me.mnuRCAvailNet, Me.mnuRCAvailSep2, Me.mnuRCAvailCancel})
        '
        'mnuRCAvailConfirmations
        '
        Me.mnuRCAvailConfirmations.Index = 0
        Me.mnuRCAvailConfirmations.Text = "Confirmations"
        '
        'mnuRCAvailSep1
        '
        Me.mnuRCAvailSep1.Index = 1
        Me.mnuRCAvailSep1.Text = "-"
        '
        'mnuRCAvailGross
        '
        Me.mnuRCAvailGross.Index = 2
        Me.mnuRCAvailGross.Text = "Insert Gross"
        '
        'mnuRCAvailNet
        '
        Me.mnuRCAvailNet.Index = 3
        Me.mnuRCAvailNet.Text = "Insert Net"
        '
        'mnuRCAvailSep2
        '
        Me.mnuRCAvailSep2.Index = 4
        Me.mnuRCAvailSep2.Text = "-"
        '
        'mnuRCAvailCancel
        '
        Me.mnuRCAvailCancel.Index = 5
        Me.mnuRCAvailCancel.Text = "Cancel"
        '
        'mnuRCPlace
        '
        Me.mnuRCPlace.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRCPlaceConfirmations, Me.mnuRCPlaceSep1, Me.mnuRCPlaceReplace, Me.mnuRCPlaceSep2, Me.mnuRCPlaceBreakPrev, Me.mnuRCPlaceBreakNext, Me.mnuRCPlaceCreatePrev, Me.mnuRCPlaceCreateNext, Me.mnuRCPlaceInsertTie, Me.mnuRCPlaceSep3, Me.mnuRCPlaceInsertPlace, Me.mnuRCPlaceDeletePlace, Me.mnuRCPlaceSep4, Me.mnuRCPlaceAdd, Me.mnuRCPlaceSep5, Me.mnuRCPlaceRestore, Me.mnuRCPlaceSep6, Me.mnuRCPlaceCancel})
        '
        'mnuRCPlaceConfirmations
        '
        Me.mnuRCPlaceConfirmations.Index = 0
        Me.mnuRCPlaceConfirmations.Text = "Confirmations"
        '
        'mnuRCPlaceSep1
        '
        Me.mnuRCPlaceSep1.Index = 1
        Me.mnuRCPlaceSep1.Text = "-"
        '
        'mnuRCPlaceReplace
        '
        Me.mnuRCPlaceReplace.Index = 2
        Me.mnuRCPlaceReplace.Text = "Replace"
        '
        'mnuRCPlaceSep2
        '
        Me.mnuRCPlaceSep2.Index = 3
        Me.mnuRCPlaceSep2.Text = "-"
        '
        'mnuRCPlaceBreakPrev
        '
        Me.mnuRCPlaceBreakPrev.Index = 4
        Me.mnuRCPlaceBreakPrev.Text = "Break Tie"
        '
        'mnuRCPlaceBreakNext
        '
        Me.mnuRCPlaceBreakNext.Index = 5
        Me.mnuRCPlaceBreakNext.Text = "Break Tie"
        '
        'mnuRCPlaceCreatePrev
        '
        Me.mnuRCPlaceCreatePrev.Index = 6
        Me.mnuRCPlaceCreatePrev.Text = "Create Tie"
        '
        'mnuRCPlaceCreateNext
        '
        Me.mnuRCPlaceCreateNext.Index = 7
        Me.mnuRCPlaceCreateNext.Text = "&Create Tie"
        '
        'mnuRCPlaceInsertTie
        '
        Me.mnuRCPlaceInsertTie.Index = 8
        Me.mnuRCPlaceInsertTie.Text = "&Insert Tie"
        '
        'mnuRCPlaceSep3
        '
        Me.mnuRCPlaceSep3.Index = 9
        Me.mnuRCPlaceSep3.Text = "-"
        '
        'mnuRCPlaceInsertPlace
        '
        Me.mnuRCPlaceInsertPlace.Index = 10
        Me.mnuRCPlaceInsertPlace.Text = "Insert Place"
        '
        'mnuRCPlaceDeletePlace
        '
        Me.mnuRCPlaceDeletePlace.Index = 11
        Me.mnuRCPlaceDeletePlace.Text = "Delete Place"
        '
        'mnuRCPlaceSep4
        '
        Me.mnuRCPlaceSep4.Index = 12
        Me.mnuRCPlaceSep4.Text = "-"
        '
        'mnuRCPlaceRestore
        '
        Me.mnuRCPlaceRestore.Index = 15
        Me.mnuRCPlaceRestore.Text = "Restore &Defaults"
        '
        'mnuRCPlaceSep6
        '
        Me.mnuRCPlaceSep6.Index = 16
        Me.mnuRCPlaceSep6.Text = "-"
        '
        'mnuRCPlaceCancel
        '
        Me.mnuRCPlaceCancel.Index = 17
        Me.mnuRCPlaceCancel.Text = "Cancel"
        '
        'mnuRCPlaceAdd
        '
        Me.mnuRCPlaceAdd.Index = 13
        Me.mnuRCPlaceAdd.Text = "Add To Rankings"
        '
        'mnuRCPlaceSep5
        '
        Me.mnuRCPlaceSep5.Index = 14
        Me.mnuRCPlaceSep5.Text = "-"
        '
        'frmDistributionRunManual
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(770, 404)
        Me.ControlBox = False
        Me.Controls.Add(Me.grpFlight)
        Me.Controls.Add(Me.grpNet)
        Me.Controls.Add(Me.grpGross)
        Me.Controls.Add(Me.grpAvailable)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmDistributionRunManual"
        Me.Text = "Review Merchandise/Points Results"
        Me.Controls.SetChildIndex(Me.grpAvailable, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.grpGross, 0)
        Me.Controls.SetChildIndex(Me.grpNet, 0)
        Me.Controls.SetChildIndex(Me.grpFlight, 0)
        Me.grpAvailable.ResumeLayout(False)
        CType(Me.grdAvailable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpGross.ResumeLayout(False)
        CType(Me.grdGross, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpNet.ResumeLayout(False)
        CType(Me.grdNet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFlight.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
