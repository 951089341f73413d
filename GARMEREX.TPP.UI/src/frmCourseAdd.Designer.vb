Partial Class frmCourseAdd
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.gbClub = New System.Windows.Forms.GroupBox
        Me.pnlClub = New System.Windows.Forms.Panel
        Me.chkClubMultiple = New System.Windows.Forms.CheckBox
        Me.grdClub = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblStepClub = New System.Windows.Forms.Label
        Me.optClubSelect = New System.Windows.Forms.RadioButton
        Me.txtClubNameShort = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblClubNameShort = New System.Windows.Forms.Label
        Me.txtClubName = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblClubName = New System.Windows.Forms.Label
        Me.optClubAdd = New System.Windows.Forms.RadioButton
        Me.gbCourse = New System.Windows.Forms.GroupBox
        Me.pnlCourse = New System.Windows.Forms.Panel
        Me.grdCourse = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblStepCourse = New System.Windows.Forms.Label
        Me.optCourseSelect = New System.Windows.Forms.RadioButton
        Me.txtCourseNameShort = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblCourseNameShort = New System.Windows.Forms.Label
        Me.txtCourse = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblCourseName = New System.Windows.Forms.Label
        Me.optCourseAdd = New System.Windows.Forms.RadioButton
        Me.gbTee = New System.Windows.Forms.GroupBox
        Me.pnlTee = New System.Windows.Forms.Panel
        Me.grdTee = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblTee = New System.Windows.Forms.Label
        Me.cmdBack = New System.Windows.Forms.Button
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.gbClub.SuspendLayout()
        Me.pnlClub.SuspendLayout()
        CType(Me.grdClub, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbCourse.SuspendLayout()
        Me.pnlCourse.SuspendLayout()
        CType(Me.grdCourse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTee.SuspendLayout()
        Me.pnlTee.SuspendLayout()
        CType(Me.grdTee, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(375, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 4
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(302, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 3
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdDelete)
        Me.pnlButtons.Controls.Add(Me.cmdAdd)
        Me.pnlButtons.Controls.Add(Me.cmdBack)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 300)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(518, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdBack, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdAdd, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDelete, 0)
        '
        'gbClub
        '
        Me.gbClub.Controls.Add(Me.pnlClub)
        Me.gbClub.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbClub.Location = New System.Drawing.Point(4, 4)
        Me.gbClub.Name = "gbClub"
        Me.gbClub.Size = New System.Drawing.Size(512, 292)
        Me.gbClub.TabIndex = 0
        Me.gbClub.TabStop = False
        Me.gbClub.Text = "Golf Club (Facility) Information"
        '
        'pnlClub
        '
        Me.pnlClub.Controls.Add(Me.chkClubMultiple)
        Me.pnlClub.Controls.Add(Me.grdClub)
        Me.pnlClub.Controls.Add(Me.lblStepClub)
        Me.pnlClub.Controls.Add(Me.optClubSelect)
        Me.pnlClub.Controls.Add(Me.txtClubNameShort)
        Me.pnlClub.Controls.Add(Me.lblClubNameShort)
        Me.pnlClub.Controls.Add(Me.txtClubName)
        Me.pnlClub.Controls.Add(Me.lblClubName)
        Me.pnlClub.Controls.Add(Me.optClubAdd)
        Me.pnlClub.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlClub.DockPadding.All = 4
        Me.pnlClub.Location = New System.Drawing.Point(3, 16)
        Me.pnlClub.Name = "pnlClub"
        Me.pnlClub.Size = New System.Drawing.Size(506, 273)
        Me.pnlClub.TabIndex = 0
        '
        'chkClubMultiple
        '
        Me.chkClubMultiple.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkClubMultiple.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkClubMultiple.Location = New System.Drawing.Point(72, 88)
        Me.chkClubMultiple.Name = "chkClubMultiple"
        Me.chkClubMultiple.Size = New System.Drawing.Size(396, 16)
        Me.chkClubMultiple.TabIndex = 8
        Me.chkClubMultiple.Text = "Does this Golf Club (Facility) have more than 18 holes (multiple courses)?:"
        Me.chkClubMultiple.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grdClub
        '
        Me.grdClub.BackColor = System.Drawing.SystemColors.Window
        Me.grdClub.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdClub.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grdClub.Enabled = False
        Me.grdClub.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdClub.Location = New System.Drawing.Point(4, 129)
        Me.grdClub.Name = "grdClub"
        Me.grdClub.Size = New System.Drawing.Size(498, 140)
        Me.grdClub.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & vbTab & _
                "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
                "Frozen{BackColor:Beige;}" & vbTab & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & vbTab & _
                "GrandTotal{BackColor:Black;ForeColor:White;}" & vbTab & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
                "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
                "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
                "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab)
        Me.grdClub.TabIndex = 7
        '
        'lblStepClub
        '
        Me.lblStepClub.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblStepClub.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStepClub.Location = New System.Drawing.Point(4, 4)
        Me.lblStepClub.Name = "lblStepClub"
        Me.lblStepClub.Size = New System.Drawing.Size(498, 32)
        Me.lblStepClub.TabIndex = 0
        Me.lblStepClub.Text = "Please enter the information for a new Golf Club (Facility) or select an existing" & _
            " Golf Club"
        Me.lblStepClub.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'optClubSelect
        '
        Me.optClubSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optClubSelect.Location = New System.Drawing.Point(4, 108)
        Me.optClubSelect.Name = "optClubSelect"
        Me.optClubSelect.Size = New System.Drawing.Size(224, 20)
        Me.optClubSelect.TabIndex = 6
        Me.optClubSelect.Text = "Select an Existing Golf Club (Facility)"
        '
        'txtClubNameShort
        '
        Me.txtClubNameShort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtClubNameShort.Location = New System.Drawing.Point(388, 64)
        Me.txtClubNameShort.MaxLength = 10
        Me.txtClubNameShort.Name = "txtClubNameShort"
        Me.txtClubNameShort.Size = New System.Drawing.Size(80, 20)
        Me.txtClubNameShort.TabIndex = 5
        Me.txtClubNameShort.Text = ""
        '
        'lblClubNameShort
        '
        Me.lblClubNameShort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClubNameShort.Location = New System.Drawing.Point(320, 64)
        Me.lblClubNameShort.Name = "lblClubNameShort"
        Me.lblClubNameShort.Size = New System.Drawing.Size(68, 20)
        Me.lblClubNameShort.TabIndex = 4
        Me.lblClubNameShort.Text = "Short Name:"
        Me.lblClubNameShort.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtClubName
        '
        Me.txtClubName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtClubName.Location = New System.Drawing.Point(44, 64)
        Me.txtClubName.Name = "txtClubName"
        Me.txtClubName.Size = New System.Drawing.Size(272, 20)
        Me.txtClubName.TabIndex = 3
        Me.txtClubName.Text = ""
        '
        'lblClubName
        '
        Me.lblClubName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClubName.Location = New System.Drawing.Point(4, 64)
        Me.lblClubName.Name = "lblClubName"
        Me.lblClubName.Size = New System.Drawing.Size(40, 20)
        Me.lblClubName.TabIndex = 2
        Me.lblClubName.Text = "Name:"
        Me.lblClubName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'optClubAdd
        '
        Me.optClubAdd.Checked = True
        Me.optClubAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optClubAdd.Location = New System.Drawing.Point(4, 40)
        Me.optClubAdd.Name = "optClubAdd"
        Me.optClubAdd.Size = New System.Drawing.Size(224, 20)
        Me.optClubAdd.TabIndex = 1
        Me.optClubAdd.TabStop = True
        Me.optClubAdd.Text = "Add a new Golf Club (Facility)"
        '
        'gbCourse
        '
        Me.gbCourse.Controls.Add(Me.pnlCourse)
        Me.gbCourse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbCourse.Location = New System.Drawing.Point(4, 4)
        Me.gbCourse.Name = "gbCourse"
        Me.gbCourse.Size = New System.Drawing.Size(512, 292)
        Me.gbCourse.TabIndex = 1
        Me.gbCourse.TabStop = False
        Me.gbCourse.Text = "Course Information"
        '
        'pnlCourse
        '
        Me.pnlCourse.Controls.Add(Me.grdCourse)
        Me.pnlCourse.Controls.Add(Me.lblStepCourse)
        Me.pnlCourse.Controls.Add(Me.optCourseSelect)
        Me.pnlCourse.Controls.Add(Me.txtCourseNameShort)
        Me.pnlCourse.Controls.Add(Me.lblCourseNameShort)
        Me.pnlCourse.Controls.Add(Me.txtCourse)
        Me.pnlCourse.Controls.Add(Me.lblCourseName)
        Me.pnlCourse.Controls.Add(Me.optCourseAdd)
        Me.pnlCourse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCourse.DockPadding.All = 4
        Me.pnlCourse.Location = New System.Drawing.Point(3, 16)
        Me.pnlCourse.Name = "pnlCourse"
        Me.pnlCourse.Size = New System.Drawing.Size(506, 273)
        Me.pnlCourse.TabIndex = 0
        '
        'grdCourse
        '
        Me.grdCourse.BackColor = System.Drawing.SystemColors.Window
        Me.grdCourse.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdCourse.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grdCourse.Enabled = False
        Me.grdCourse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdCourse.Location = New System.Drawing.Point(4, 129)
        Me.grdCourse.Name = "grdCourse"
        Me.grdCourse.Size = New System.Drawing.Size(498, 140)
        Me.grdCourse.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & vbTab & _
                "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
                "Frozen{BackColor:Beige;}" & vbTab & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & vbTab & _
                "GrandTotal{BackColor:Black;ForeColor:White;}" & vbTab & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
                "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
                "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
                "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab)
        Me.grdCourse.TabIndex = 7
        '
        'lblStepCourse
        '
        Me.lblStepCourse.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblStepCourse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStepCourse.Location = New System.Drawing.Point(4, 4)
        Me.lblStepCourse.Name = "lblStepCourse"
        Me.lblStepCourse.Size = New System.Drawing.Size(498, 32)
        Me.lblStepCourse.TabIndex = 0
        Me.lblStepCourse.Text = "Please enter the information for a new course, or select an existing course (leav" & _
            "e blank for single course facility)"
        Me.lblStepCourse.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'optCourseSelect
        '
        Me.optCourseSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCourseSelect.Location = New System.Drawing.Point(4, 108)
        Me.optCourseSelect.Name = "optCourseSelect"
        Me.optCourseSelect.Size = New System.Drawing.Size(224, 20)
        Me.optCourseSelect.TabIndex = 6
        Me.optCourseSelect.Text = "Select a Course"
        '
        'txtCourseNameShort
        '
        Me.txtCourseNameShort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCourseNameShort.Location = New System.Drawing.Point(388, 64)
        Me.txtCourseNameShort.MaxLength = 10
        Me.txtCourseNameShort.Name = "txtCourseNameShort"
        Me.txtCourseNameShort.Size = New System.Drawing.Size(80, 20)
        Me.txtCourseNameShort.TabIndex = 5
        Me.txtCourseNameShort.Text = ""
        '
        'lblCourseNameShort
        '
        Me.lblCourseNameShort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCourseNameShort.Location = New System.Drawing.Point(320, 64)
        Me.lblCourseNameShort.Name = "lblCourseNameShort"
        Me.lblCourseNameShort.Size = New System.Drawing.Size(68, 20)
        Me.lblCourseNameShort.TabIndex = 4
        Me.lblCourseNameShort.Text = "Short Name:"
        Me.lblCourseNameShort.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCourse
        '
        Me.txtCourse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCourse.Location = New System.Drawing.Point(44, 64)
        Me.txtCourse.Name = "txtCourse"
        Me.txtCourse.Size = New System.Drawing.Size(272, 20)
        Me.txtCourse.TabIndex = 3
        Me.txtCourse.Text = ""
        '
        'lblCourseName
        '
        Me.lblCourseName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCourseName.Location = New System.Drawing.Point(4, 64)
        Me.lblCourseName.Name = "lblCourseName"
        Me.lblCourseName.Size = New System.Drawing.Size(40, 20)
        Me.lblCourseName.TabIndex = 2
        Me.lblCourseName.Text = "Name:"
        Me.lblCourseName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'optCourseAdd
        '
        Me.optCourseAdd.Checked = True
        Me.optCourseAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCourseAdd.Location = New System.Drawing.Point(4, 40)
        Me.optCourseAdd.Name = "optCourseAdd"
        Me.optCourseAdd.Size = New System.Drawing.Size(224, 20)
        Me.optCourseAdd.TabIndex = 1
        Me.optCourseAdd.TabStop = True
        Me.optCourseAdd.Text = "Add a new Course"
        '
        'gbTee
        '
        Me.gbTee.Controls.Add(Me.pnlTee)
        Me.gbTee.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbTee.Location = New System.Drawing.Point(4, 4)
        Me.gbTee.Name = "gbTee"
        Me.gbTee.Size = New System.Drawing.Size(512, 292)
        Me.gbTee.TabIndex = 2
        Me.gbTee.TabStop = False
        Me.gbTee.Text = "Tee Information"
        '
        'pnlTee
        '
        Me.pnlTee.Controls.Add(Me.grdTee)
        Me.pnlTee.Controls.Add(Me.lblTee)
        Me.pnlTee.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTee.DockPadding.All = 4
        Me.pnlTee.Location = New System.Drawing.Point(3, 16)
        Me.pnlTee.Name = "pnlTee"
        Me.pnlTee.Size = New System.Drawing.Size(506, 273)
        Me.pnlTee.TabIndex = 0
        '
        'grdTee
        '
        Me.grdTee.BackColor = System.Drawing.SystemColors.Window
        Me.grdTee.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdTee.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grdTee.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdTee.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdTee.Location = New System.Drawing.Point(4, 37)
        Me.grdTee.Name = "grdTee"
        Me.grdTee.Size = New System.Drawing.Size(498, 232)
        Me.grdTee.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & vbTab & _
                "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
                "Frozen{BackColor:Beige;}" & vbTab & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & vbTab & _
                "GrandTotal{BackColor:Black;ForeColor:White;}" & vbTab & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
                "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
                "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
                "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab)
        Me.grdTee.TabIndex = 7
        '
        'lblTee
        '
        Me.lblTee.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTee.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTee.Location = New System.Drawing.Point(4, 4)
        Me.lblTee.Name = "lblTee"
        Me.lblTee.Size = New System.Drawing.Size(498, 32)
        Me.lblTee.TabIndex = 0
        Me.lblTee.Text = "Please use the buttons below to Add or Delete Tees or edit the text below to chan" & _
            "ge tee attributes."
        Me.lblTee.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdBack
        '
        Me.cmdBack.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdBack.Location = New System.Drawing.Point(229, 4)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Size = New System.Drawing.Size(65, 25)
        Me.cmdBack.TabIndex = 2
        Me.cmdBack.Text = "Back"
        '
        'cmdAdd
        '
        Me.cmdAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAdd.Location = New System.Drawing.Point(83, 4)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(65, 25)
        Me.cmdAdd.TabIndex = 0
        Me.cmdAdd.Text = "Add"
        '
        'cmdDelete
        '
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDelete.Location = New System.Drawing.Point(156, 4)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(65, 25)
        Me.cmdDelete.TabIndex = 1
        Me.cmdDelete.Text = "Delete"
        '
        'frmCourseAdd
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(518, 336)
        Me.ControlBox = False
        Me.Controls.Add(Me.gbTee)
        Me.Controls.Add(Me.gbClub)
        Me.Controls.Add(Me.gbCourse)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmCourseAdd"
        Me.Text = "Add Course Wizard"
        Me.Controls.SetChildIndex(Me.gbCourse, 0)
        Me.Controls.SetChildIndex(Me.gbClub, 0)
        Me.Controls.SetChildIndex(Me.gbTee, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.gbClub.ResumeLayout(False)
        Me.pnlClub.ResumeLayout(False)
        CType(Me.grdClub, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbCourse.ResumeLayout(False)
        Me.pnlCourse.ResumeLayout(False)
        CType(Me.grdCourse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTee.ResumeLayout(False)
        Me.pnlTee.ResumeLayout(False)
        CType(Me.grdTee, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents optClubSelect As System.Windows.Forms.RadioButton
    Friend WithEvents txtClubNameShort As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblClubNameShort As System.Windows.Forms.Label
    Friend WithEvents txtClubName As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblClubName As System.Windows.Forms.Label
    Friend WithEvents optClubAdd As System.Windows.Forms.RadioButton
    Friend WithEvents lblStepClub As System.Windows.Forms.Label
    Friend WithEvents lblStepCourse As System.Windows.Forms.Label
    Friend WithEvents optCourseSelect As System.Windows.Forms.RadioButton
    Friend WithEvents txtCourseNameShort As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblCourseNameShort As System.Windows.Forms.Label
    Friend WithEvents txtCourse As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblCourseName As System.Windows.Forms.Label
    Friend WithEvents optCourseAdd As System.Windows.Forms.RadioButton
    Friend WithEvents grdClub As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents grdCourse As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents gbClub As System.Windows.Forms.GroupBox
    Friend WithEvents pnlClub As System.Windows.Forms.Panel
    Friend WithEvents gbCourse As System.Windows.Forms.GroupBox
    Friend WithEvents pnlCourse As System.Windows.Forms.Panel
    Friend WithEvents gbTee As System.Windows.Forms.GroupBox
    Friend WithEvents pnlTee As System.Windows.Forms.Panel
    Friend WithEvents grdTee As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblTee As System.Windows.Forms.Label
    Public WithEvents cmdBack As System.Windows.Forms.Button
    Public WithEvents cmdAdd As System.Windows.Forms.Button
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents chkClubMultiple As System.Windows.Forms.CheckBox

End Class
