Partial Class frmCourseManagement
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
    Friend WithEvents lblTurnFront As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtSlope18 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents fg As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents txtRatingBack9 As C1.Win.C1Input.C1TextBox
    Friend WithEvents txtRatingFront9 As C1.Win.C1Input.C1TextBox
    Friend WithEvents txtRating18 As C1.Win.C1Input.C1TextBox
    Friend WithEvents txtSlopeBack9 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents rbGenderFemale As System.Windows.Forms.RadioButton
    Friend WithEvents rbGenderMale As System.Windows.Forms.RadioButton
    Friend WithEvents txtTeeName As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtCourseShortName As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtCourseName As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtClubShortName As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents ctvCourse As ctlTreeviewCourse
    Friend WithEvents pnlTopRight As System.Windows.Forms.Panel
    Friend WithEvents lblClubNameShort As System.Windows.Forms.Label
    Friend WithEvents txtClubName As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents pnlTopLeft As System.Windows.Forms.Panel
    Public WithEvents cmdApply As System.Windows.Forms.Button
    Public WithEvents cmdUndo As System.Windows.Forms.Button
    Public WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents lbl18 As System.Windows.Forms.Label
    Friend WithEvents lblSlope As System.Windows.Forms.Label
    Friend WithEvents lblBack As System.Windows.Forms.Label
    Friend WithEvents lblCourseNameShort As System.Windows.Forms.Label
    Friend WithEvents lblFront As System.Windows.Forms.Label
    Friend WithEvents lblRating As System.Windows.Forms.Label
    Friend WithEvents lblCourseName As System.Windows.Forms.Label
    Friend WithEvents lblTeeName As System.Windows.Forms.Label
    Friend WithEvents txtTurnTimeFront9 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtSlopeFront9 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtTurnTimeBack9 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblClubName As System.Windows.Forms.Label
    Public WithEvents cmdCopyTee As System.Windows.Forms.Button
    Friend WithEvents gbCourse As System.Windows.Forms.GroupBox
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents cmdAdd As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.fg = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pnlTopRight = New System.Windows.Forms.Panel
        Me.gbCourse = New System.Windows.Forms.GroupBox
        Me.txtTurnTimeBack9 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtTurnTimeFront9 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblTurnFront = New System.Windows.Forms.Label
        Me.txtSlopeBack9 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtSlopeFront9 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtSlope18 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtRatingBack9 = New C1.Win.C1Input.C1TextBox
        Me.txtRatingFront9 = New C1.Win.C1Input.C1TextBox
        Me.txtRating18 = New C1.Win.C1Input.C1TextBox
        Me.lbl18 = New System.Windows.Forms.Label
        Me.lblSlope = New System.Windows.Forms.Label
        Me.lblBack = New System.Windows.Forms.Label
        Me.lblFront = New System.Windows.Forms.Label
        Me.rbGenderFemale = New System.Windows.Forms.RadioButton
        Me.rbGenderMale = New System.Windows.Forms.RadioButton
        Me.txtTeeName = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtCourseShortName = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtCourseName = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtClubShortName = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtClubName = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblRating = New System.Windows.Forms.Label
        Me.lblTeeName = New System.Windows.Forms.Label
        Me.lblCourseNameShort = New System.Windows.Forms.Label
        Me.lblCourseName = New System.Windows.Forms.Label
        Me.lblClubNameShort = New System.Windows.Forms.Label
        Me.lblClubName = New System.Windows.Forms.Label
        Me.pnlTopLeft = New System.Windows.Forms.Panel
        Me.ctvCourse = New GARMEREX.TPP.UI.ctlTreeviewCourse
        Me.cmdApply = New System.Windows.Forms.Button
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdUndo = New System.Windows.Forms.Button
        Me.cmdEdit = New System.Windows.Forms.Button
        Me.cmdCopyTee = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        CType(Me.fg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTopRight.SuspendLayout()
        Me.gbCourse.SuspendLayout()
        CType(Me.txtRatingBack9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRatingFront9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRating18, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTopLeft.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(520, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 5
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdCopyTee)
        Me.pnlButtons.Controls.Add(Me.cmdEdit)
        Me.pnlButtons.Controls.Add(Me.cmdUndo)
        Me.pnlButtons.Controls.Add(Me.cmdDelete)
        Me.pnlButtons.Controls.Add(Me.cmdAdd)
        Me.pnlButtons.Controls.Add(Me.cmdApply)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 402)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(782, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdApply, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdAdd, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDelete, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdUndo, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdEdit, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCopyTee, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(593, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 6
        '
        'fg
        '
        Me.fg.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fg.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.fg.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fg.BackColor = System.Drawing.SystemColors.Window
        Me.fg.ColumnInfo = "22,1,0,-1,-1,75,Columns:0{Width:140;AllowSorting:False;Name:""Caption"";Caption:""Hole"";AllowDragging:False;AllowResizing:False;AllowEditing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & vbTab & _
            "1{Width:29;AllowSorting:False;Name:""Hole1"";Caption:""1"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & vbTab & _
            "2{Width:29;AllowSorting:False;Name:""Hole2"";Caption:""2"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & vbTab & _
            "3{Width:29;AllowSorting:False;Name:""Hole3"";Caption:""3"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & vbTab & _
            "4{Width:29;AllowSorting:False;Name:""Hole4"";Caption:""4"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & vbTab & _
            "5{Width:29;AllowSorting:False;Name:""Hole5"";Caption:""5"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & vbTab & _
            "6{Width:29;AllowSorting:False;Name:""Hole6"";Caption:""6"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & vbTab & _
            "7{Width:29;AllowSorting:False;Name:""Hole7"";Caption:""7"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & vbTab & _
            "8{Width:29;AllowSorting:False;Name:""Hole8"";Caption:""8"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & vbTab & _
            "9{Width:29;AllowSorting:False;Name:""Hole9"";Caption:""9"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & vbTab & _
            "10{Width:34;AllowSorting:False;Name:""Out"";Caption:""Out"";AllowDragging:False;AllowResizing:False;AllowEditing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & vbTab & _
            "11{Width:29;AllowSorting:False;Name:""Hole10"";Caption:""10"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & vbTab & _
            "12{Width:29;AllowSorting:False;Name:""Hole11"";Caption:""11"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & vbTab & _
            "13{Width:29;AllowSorting:False;Name:""Hole12"";Caption:""12"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & vbTab & _
            "14{Width:29;AllowSorting:False;Name:""Hole13"";Caption:""13"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & vbTab & _
            "15{Width:29;AllowSorting:False;Name:""Hole14"";Caption:""14"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & vbTab & _
            "16{Width:29;AllowSorting:False;Name:""Hole15"";Caption:""15"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & vbTab & _
            "17{Width:29;AllowSorting:False;Name:""Hole16"";Caption:""16"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & vbTab & _
            "18{Width:29;AllowSorting:False;Name:""Hole17"";Caption:""17"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & vbTab & _
            "19{Width:29;AllowSorting:False;Name:""Hole18"";Caption:""18"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & vbTab & _
            "20{Width:34;AllowSorting:False;Name:""In"";Caption:""In"";AllowDragging:False;AllowResizing:False;AllowEditing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & vbTab & _
            "21{Width:30;AllowSorting:False;Name:""Total"";Caption:""Total"";AllowDragging:False;AllowResizing:False;AllowEditing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & vbTab
        Me.fg.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.fg.ExtendLastCol = True
        Me.fg.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.fg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.fg.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.fg.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fg.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.fg.Location = New System.Drawing.Point(0, 262)
        Me.fg.Name = "fg"
        Me.fg.Rows.Count = 8
        Me.fg.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.fg.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.fg.ShowSort = False
        Me.fg.Size = New System.Drawing.Size(782, 140)
        Me.fg.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Normal{TextAlign:CenterCenter;}" & vbTab & "Alternate{BackColor:Transparent;Margins:1, 1, 1, 1;}" & vbTab & "Fi" & _
            "xed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & vbTab & "Hig" & _
            "hlight{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & "Search{BackColor:Highlight;For" & _
            "eColor:HighlightText;}" & vbTab & "Frozen{BackColor:Beige;}" & vbTab & "EmptyArea{BackColor:AppWorkspace;" & _
            "Border:Flat,1,ControlDarkDark,Both;}" & vbTab & "GrandTotal{BackColor:Black;ForeColor:White;" & _
            "}" & vbTab & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal1{BackColor:Control" & _
            "DarkDark;ForeColor:White;}" & vbTab & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "S" & _
            "ubtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal4{BackColor:ControlDar" & _
            "kDark;ForeColor:White;}" & vbTab & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Cus" & _
            "tomStyle1{TextEffect:Inset;}" & vbTab)
        Me.fg.TabIndex = 16
        '
        'pnlTopRight
        '
        Me.pnlTopRight.BackColor = System.Drawing.Color.Transparent
        Me.pnlTopRight.Controls.Add(Me.gbCourse)
        Me.pnlTopRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTopRight.DockPadding.All = 4
        Me.pnlTopRight.Location = New System.Drawing.Point(216, 0)
        Me.pnlTopRight.Name = "pnlTopRight"
        Me.pnlTopRight.Size = New System.Drawing.Size(566, 262)
        Me.pnlTopRight.TabIndex = 1
        '
        'gbCourse
        '
        Me.gbCourse.BackColor = System.Drawing.SystemColors.Control
        Me.gbCourse.Controls.Add(Me.txtTurnTimeBack9)
        Me.gbCourse.Controls.Add(Me.txtTurnTimeFront9)
        Me.gbCourse.Controls.Add(Me.lblTurnFront)
        Me.gbCourse.Controls.Add(Me.txtSlopeBack9)
        Me.gbCourse.Controls.Add(Me.txtSlopeFront9)
        Me.gbCourse.Controls.Add(Me.txtSlope18)
        Me.gbCourse.Controls.Add(Me.txtRatingBack9)
        Me.gbCourse.Controls.Add(Me.txtRatingFront9)
        Me.gbCourse.Controls.Add(Me.txtRating18)
        Me.gbCourse.Controls.Add(Me.lbl18)
        Me.gbCourse.Controls.Add(Me.lblSlope)
        Me.gbCourse.Controls.Add(Me.lblBack)
        Me.gbCourse.Controls.Add(Me.lblFront)
        Me.gbCourse.Controls.Add(Me.rbGenderFemale)
        Me.gbCourse.Controls.Add(Me.rbGenderMale)
        Me.gbCourse.Controls.Add(Me.txtTeeName)
        Me.gbCourse.Controls.Add(Me.txtCourseShortName)
        Me.gbCourse.Controls.Add(Me.txtCourseName)
        Me.gbCourse.Controls.Add(Me.txtClubShortName)
        Me.gbCourse.Controls.Add(Me.txtClubName)
        Me.gbCourse.Controls.Add(Me.lblRating)
        Me.gbCourse.Controls.Add(Me.lblTeeName)
        Me.gbCourse.Controls.Add(Me.lblCourseNameShort)
        Me.gbCourse.Controls.Add(Me.lblCourseName)
        Me.gbCourse.Controls.Add(Me.lblClubNameShort)
        Me.gbCourse.Controls.Add(Me.lblClubName)
        Me.gbCourse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbCourse.Location = New System.Drawing.Point(4, 4)
        Me.gbCourse.Name = "gbCourse"
        Me.gbCourse.Size = New System.Drawing.Size(558, 254)
        Me.gbCourse.TabIndex = 0
        Me.gbCourse.TabStop = False
        Me.gbCourse.Text = "Course/Tee Information"
        '
        'txtTurnTimeBack9
        '
        Me.txtTurnTimeBack9.AllowDecimal = False
        Me.txtTurnTimeBack9.AllowNegative = False
        Me.txtTurnTimeBack9.AllowSelectAll = True
        Me.txtTurnTimeBack9.Format = Nothing
        Me.txtTurnTimeBack9.Location = New System.Drawing.Point(216, 204)
        Me.txtTurnTimeBack9.MaxLength = 2
        Me.txtTurnTimeBack9.Name = "txtTurnTimeBack9"
        Me.txtTurnTimeBack9.Size = New System.Drawing.Size(48, 20)
        Me.txtTurnTimeBack9.TabIndex = 23
        Me.txtTurnTimeBack9.Text = "0"
        Me.txtTurnTimeBack9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTurnTimeFront9
        '
        Me.txtTurnTimeFront9.AllowDecimal = False
        Me.txtTurnTimeFront9.AllowNegative = False
        Me.txtTurnTimeFront9.AllowSelectAll = True
        Me.txtTurnTimeFront9.Format = Nothing
        Me.txtTurnTimeFront9.Location = New System.Drawing.Point(164, 204)
        Me.txtTurnTimeFront9.MaxLength = 2
        Me.txtTurnTimeFront9.Name = "txtTurnTimeFront9"
        Me.txtTurnTimeFront9.Size = New System.Drawing.Size(48, 20)
        Me.txtTurnTimeFront9.TabIndex = 20
        Me.txtTurnTimeFront9.Text = "0"
        Me.txtTurnTimeFront9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTurnFront
        '
        Me.lblTurnFront.BackColor = System.Drawing.Color.Transparent
        Me.lblTurnFront.Location = New System.Drawing.Point(4, 204)
        Me.lblTurnFront.Name = "lblTurnFront"
        Me.lblTurnFront.Size = New System.Drawing.Size(108, 20)
        Me.lblTurnFront.TabIndex = 15
        Me.lblTurnFront.Text = "Turn Time (min.):"
        Me.lblTurnFront.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtSlopeBack9
        '
        Me.txtSlopeBack9.AllowDecimal = False
        Me.txtSlopeBack9.AllowNegative = False
        Me.txtSlopeBack9.AllowSelectAll = True
        Me.txtSlopeBack9.Format = Nothing
        Me.txtSlopeBack9.Location = New System.Drawing.Point(216, 180)
        Me.txtSlopeBack9.MaxLength = 3
        Me.txtSlopeBack9.Name = "txtSlopeBack9"
        Me.txtSlopeBack9.Size = New System.Drawing.Size(48, 20)
        Me.txtSlopeBack9.TabIndex = 22
        Me.txtSlopeBack9.Text = "113"
        Me.txtSlopeBack9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSlopeFront9
        '
        Me.txtSlopeFront9.AllowDecimal = False
        Me.txtSlopeFront9.AllowNegative = False
        Me.txtSlopeFront9.AllowSelectAll = True
        Me.txtSlopeFront9.Format = Nothing
        Me.txtSlopeFront9.Location = New System.Drawing.Point(164, 180)
        Me.txtSlopeFront9.MaxLength = 3
        Me.txtSlopeFront9.Name = "txtSlopeFront9"
        Me.txtSlopeFront9.Size = New System.Drawing.Size(48, 20)
        Me.txtSlopeFront9.TabIndex = 19
        Me.txtSlopeFront9.Text = "113"
        Me.txtSlopeFront9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSlope18
        '
        Me.txtSlope18.AllowDecimal = False
        Me.txtSlope18.AllowNegative = False
        Me.txtSlope18.AllowSelectAll = True
        Me.txtSlope18.Format = Nothing
        Me.txtSlope18.Location = New System.Drawing.Point(112, 180)
        Me.txtSlope18.MaxLength = 3
        Me.txtSlope18.Name = "txtSlope18"
        Me.txtSlope18.Size = New System.Drawing.Size(48, 20)
        Me.txtSlope18.TabIndex = 17
        Me.txtSlope18.Text = "113"
        Me.txtSlope18.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtRatingBack9
        '
        Me.txtRatingBack9.DataType = GetType(Single)
        Me.txtRatingBack9.DateTimeInput = False
        Me.txtRatingBack9.EditMask = "00.0"
        Me.txtRatingBack9.Location = New System.Drawing.Point(216, 156)
        Me.txtRatingBack9.MaskInfo.AutoTabWhenFilled = True
        Me.txtRatingBack9.MaxLength = 3
        Me.txtRatingBack9.Name = "txtRatingBack9"
        Me.txtRatingBack9.Size = New System.Drawing.Size(48, 20)
        Me.txtRatingBack9.TabIndex = 21
        Me.txtRatingBack9.Tag = Nothing
        Me.txtRatingBack9.Text = "35.0"
        Me.txtRatingBack9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtRatingBack9.TextDetached = True
        '
        'txtRatingFront9
        '
        Me.txtRatingFront9.DataType = GetType(Single)
        Me.txtRatingFront9.DateTimeInput = False
        Me.txtRatingFront9.EditMask = "00.0"
        Me.txtRatingFront9.Location = New System.Drawing.Point(164, 156)
        Me.txtRatingFront9.MaskInfo.AutoTabWhenFilled = True
        Me.txtRatingFront9.Name = "txtRatingFront9"
        Me.txtRatingFront9.Size = New System.Drawing.Size(48, 20)
        Me.txtRatingFront9.TabIndex = 18
        Me.txtRatingFront9.Tag = Nothing
        Me.txtRatingFront9.Text = "35.0"
        Me.txtRatingFront9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtRatingFront9.TextDetached = True
        '
        'txtRating18
        '
        Me.txtRating18.DataType = GetType(Single)
        Me.txtRating18.DateTimeInput = False
        Me.txtRating18.EditMask = "00.0"
        Me.txtRating18.Location = New System.Drawing.Point(112, 156)
        Me.txtRating18.MaskInfo.AutoTabWhenFilled = True
        Me.txtRating18.Name = "txtRating18"
        Me.txtRating18.Size = New System.Drawing.Size(48, 20)
        Me.txtRating18.TabIndex = 16
        Me.txtRating18.Tag = Nothing
        Me.txtRating18.Text = "70.0"
        Me.txtRating18.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtRating18.TextDetached = True
        '
        'lbl18
        '
        Me.lbl18.BackColor = System.Drawing.Color.Transparent
        Me.lbl18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl18.Location = New System.Drawing.Point(112, 144)
        Me.lbl18.Name = "lbl18"
        Me.lbl18.Size = New System.Drawing.Size(48, 12)
        Me.lbl18.TabIndex = 10
        Me.lbl18.Text = "18"
        Me.lbl18.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblSlope
        '
        Me.lblSlope.BackColor = System.Drawing.Color.Transparent
        Me.lblSlope.Location = New System.Drawing.Point(4, 180)
        Me.lblSlope.Name = "lblSlope"
        Me.lblSlope.Size = New System.Drawing.Size(108, 20)
        Me.lblSlope.TabIndex = 14
        Me.lblSlope.Text = "Slope:"
        Me.lblSlope.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBack
        '
        Me.lblBack.BackColor = System.Drawing.Color.Transparent
        Me.lblBack.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBack.Location = New System.Drawing.Point(216, 144)
        Me.lblBack.Name = "lblBack"
        Me.lblBack.Size = New System.Drawing.Size(48, 12)
        Me.lblBack.TabIndex = 12
        Me.lblBack.Text = "Back 9"
        Me.lblBack.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblFront
        '
        Me.lblFront.BackColor = System.Drawing.Color.Transparent
        Me.lblFront.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFront.Location = New System.Drawing.Point(164, 144)
        Me.lblFront.Name = "lblFront"
        Me.lblFront.Size = New System.Drawing.Size(48, 12)
        Me.lblFront.TabIndex = 11
        Me.lblFront.Text = "Front 9"
        Me.lblFront.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'rbGenderFemale
        '
        Me.rbGenderFemale.BackColor = System.Drawing.Color.Transparent
        Me.rbGenderFemale.Location = New System.Drawing.Point(324, 156)
        Me.rbGenderFemale.Name = "rbGenderFemale"
        Me.rbGenderFemale.Size = New System.Drawing.Size(65, 20)
        Me.rbGenderFemale.TabIndex = 25
        Me.rbGenderFemale.Text = "Women"
        '
        'rbGenderMale
        '
        Me.rbGenderMale.BackColor = System.Drawing.Color.Transparent
        Me.rbGenderMale.Checked = True
        Me.rbGenderMale.Location = New System.Drawing.Point(272, 156)
        Me.rbGenderMale.Name = "rbGenderMale"
        Me.rbGenderMale.Size = New System.Drawing.Size(48, 20)
        Me.rbGenderMale.TabIndex = 24
        Me.rbGenderMale.TabStop = True
        Me.rbGenderMale.Text = "Men"
        '
        'txtTeeName
        '
        Me.txtTeeName.AllowSelectAll = True
        Me.txtTeeName.Location = New System.Drawing.Point(112, 116)
        Me.txtTeeName.Name = "txtTeeName"
        Me.txtTeeName.Size = New System.Drawing.Size(112, 20)
        Me.txtTeeName.TabIndex = 9
        Me.txtTeeName.Text = ""
        '
        'txtCourseShortName
        '
        Me.txtCourseShortName.AllowSelectAll = True
        Me.txtCourseShortName.Location = New System.Drawing.Point(112, 92)
        Me.txtCourseShortName.Name = "txtCourseShortName"
        Me.txtCourseShortName.Size = New System.Drawing.Size(74, 20)
        Me.txtCourseShortName.TabIndex = 7
        Me.txtCourseShortName.Text = ""
        '
        'txtCourseName
        '
        Me.txtCourseName.AllowSelectAll = True
        Me.txtCourseName.Location = New System.Drawing.Point(112, 68)
        Me.txtCourseName.Name = "txtCourseName"
        Me.txtCourseName.Size = New System.Drawing.Size(284, 20)
        Me.txtCourseName.TabIndex = 5
        Me.txtCourseName.Text = ""
        '
        'txtClubShortName
        '
        Me.txtClubShortName.AllowSelectAll = True
        Me.txtClubShortName.Location = New System.Drawing.Point(112, 44)
        Me.txtClubShortName.Name = "txtClubShortName"
        Me.txtClubShortName.Size = New System.Drawing.Size(74, 20)
        Me.txtClubShortName.TabIndex = 3
        Me.txtClubShortName.Text = ""
        '
        'txtClubName
        '
        Me.txtClubName.AllowSelectAll = True
        Me.txtClubName.Location = New System.Drawing.Point(112, 20)
        Me.txtClubName.Name = "txtClubName"
        Me.txtClubName.Size = New System.Drawing.Size(284, 20)
        Me.txtClubName.TabIndex = 1
        Me.txtClubName.Text = ""
        '
        'lblRating
        '
        Me.lblRating.BackColor = System.Drawing.Color.Transparent
        Me.lblRating.Location = New System.Drawing.Point(4, 156)
        Me.lblRating.Name = "lblRating"
        Me.lblRating.Size = New System.Drawing.Size(108, 20)
        Me.lblRating.TabIndex = 13
        Me.lblRating.Text = "Rating:"
        Me.lblRating.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTeeName
        '
        Me.lblTeeName.BackColor = System.Drawing.Color.Transparent
        Me.lblTeeName.Location = New System.Drawing.Point(4, 116)
        Me.lblTeeName.Name = "lblTeeName"
        Me.lblTeeName.Size = New System.Drawing.Size(108, 20)
        Me.lblTeeName.TabIndex = 8
        Me.lblTeeName.Text = "Tee Name:"
        Me.lblTeeName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCourseNameShort
        '
        Me.lblCourseNameShort.BackColor = System.Drawing.Color.Transparent
        Me.lblCourseNameShort.Location = New System.Drawing.Point(4, 92)
        Me.lblCourseNameShort.Name = "lblCourseNameShort"
        Me.lblCourseNameShort.Size = New System.Drawing.Size(108, 20)
        Me.lblCourseNameShort.TabIndex = 6
        Me.lblCourseNameShort.Text = "Course Short Name:"
        Me.lblCourseNameShort.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCourseName
        '
        Me.lblCourseName.BackColor = System.Drawing.Color.Transparent
        Me.lblCourseName.Location = New System.Drawing.Point(4, 68)
        Me.lblCourseName.Name = "lblCourseName"
        Me.lblCourseName.Size = New System.Drawing.Size(108, 20)
        Me.lblCourseName.TabIndex = 4
        Me.lblCourseName.Text = "Course Name:"
        Me.lblCourseName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblClubNameShort
        '
        Me.lblClubNameShort.BackColor = System.Drawing.Color.Transparent
        Me.lblClubNameShort.Location = New System.Drawing.Point(4, 44)
        Me.lblClubNameShort.Name = "lblClubNameShort"
        Me.lblClubNameShort.Size = New System.Drawing.Size(108, 20)
        Me.lblClubNameShort.TabIndex = 2
        Me.lblClubNameShort.Text = "Club Short Name:"
        Me.lblClubNameShort.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblClubName
        '
        Me.lblClubName.BackColor = System.Drawing.Color.Transparent
        Me.lblClubName.Location = New System.Drawing.Point(4, 20)
        Me.lblClubName.Name = "lblClubName"
        Me.lblClubName.Size = New System.Drawing.Size(108, 20)
        Me.lblClubName.TabIndex = 0
        Me.lblClubName.Text = "Club Name:"
        Me.lblClubName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlTopLeft
        '
        Me.pnlTopLeft.BackColor = System.Drawing.Color.Transparent
        Me.pnlTopLeft.Controls.Add(Me.ctvCourse)
        Me.pnlTopLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlTopLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopLeft.Name = "pnlTopLeft"
        Me.pnlTopLeft.Size = New System.Drawing.Size(216, 262)
        Me.pnlTopLeft.TabIndex = 0
        '
        'ctvCourse
        '
        Me.ctvCourse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctvCourse.Location = New System.Drawing.Point(0, 0)
        Me.ctvCourse.Name = "ctvCourse"
        Me.ctvCourse.Size = New System.Drawing.Size(216, 262)
        Me.ctvCourse.TabIndex = 0
        Me.ctvCourse.VisibleSide = False
        '
        'cmdApply
        '
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdApply.Location = New System.Drawing.Point(666, 4)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(65, 25)
        Me.cmdApply.TabIndex = 7
        Me.cmdApply.Text = "Apply"
        '
        'cmdAdd
        '
        Me.cmdAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAdd.Location = New System.Drawing.Point(301, 4)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(65, 25)
        Me.cmdAdd.TabIndex = 2
        Me.cmdAdd.Text = "Add"
        '
        'cmdDelete
        '
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDelete.Location = New System.Drawing.Point(374, 4)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(65, 25)
        Me.cmdDelete.TabIndex = 3
        Me.cmdDelete.Text = "Delete"
        '
        'cmdUndo
        '
        Me.cmdUndo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdUndo.Location = New System.Drawing.Point(447, 4)
        Me.cmdUndo.Name = "cmdUndo"
        Me.cmdUndo.Size = New System.Drawing.Size(65, 25)
        Me.cmdUndo.TabIndex = 4
        Me.cmdUndo.Text = "Undo"
        '
        'cmdEdit
        '
        Me.cmdEdit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdEdit.Location = New System.Drawing.Point(189, 4)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(104, 25)
        Me.cmdEdit.TabIndex = 1
        Me.cmdEdit.Text = "Edit Club Details"
        '
        'cmdCopyTee
        '
        Me.cmdCopyTee.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCopyTee.Location = New System.Drawing.Point(57, 4)
        Me.cmdCopyTee.Name = "cmdCopyTee"
        Me.cmdCopyTee.Size = New System.Drawing.Size(124, 25)
        Me.cmdCopyTee.TabIndex = 0
        Me.cmdCopyTee.Text = "Copy Tee Information"
        '
        'frmCourseManagement
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(782, 438)
        Me.Controls.Add(Me.pnlTopRight)
        Me.Controls.Add(Me.pnlTopLeft)
        Me.Controls.Add(Me.fg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MinimumSize = New System.Drawing.Size(788, 470)
        Me.Name = "frmCourseManagement"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Course Management"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.fg, 0)
        Me.Controls.SetChildIndex(Me.pnlTopLeft, 0)
        Me.Controls.SetChildIndex(Me.pnlTopRight, 0)
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.fg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTopRight.ResumeLayout(False)
        Me.gbCourse.ResumeLayout(False)
        CType(Me.txtRatingBack9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRatingFront9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRating18, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTopLeft.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
