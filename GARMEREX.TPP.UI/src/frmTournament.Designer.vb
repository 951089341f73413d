Partial Class frmTournament
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        m_objTournament = Nothing

        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents grdRounds As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents txtTournamentName As System.Windows.Forms.TextBox
    Friend WithEvents gcboGender As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents txtTournamentDescription As System.Windows.Forms.TextBox
    Friend WithEvents txtTournamentHost As System.Windows.Forms.TextBox
    Friend WithEvents gbTournament As System.Windows.Forms.GroupBox
    Friend WithEvents lblGender As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblHost As System.Windows.Forms.Label
    Friend WithEvents txtRound As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents btnSetRounds As System.Windows.Forms.Button
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents cboGrossNet As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents txtSponsor As System.Windows.Forms.TextBox
    Friend WithEvents lblSponsor As System.Windows.Forms.Label
    Friend WithEvents lblEntry As System.Windows.Forms.Label
    Friend WithEvents cneEntryAm As C1.Win.C1Input.C1NumericEdit
    Friend WithEvents cneEntryPro As C1.Win.C1Input.C1NumericEdit
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grdRounds = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.gbTournament = New System.Windows.Forms.GroupBox()
        Me.txtSponsor = New System.Windows.Forms.TextBox()
        Me.lblSponsor = New System.Windows.Forms.Label()
        Me.lblType = New System.Windows.Forms.Label()
        Me.cboGrossNet = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.txtTournamentHost = New System.Windows.Forms.TextBox()
        Me.txtTournamentDescription = New System.Windows.Forms.TextBox()
        Me.lblGender = New System.Windows.Forms.Label()
        Me.gcboGender = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.txtTournamentName = New System.Windows.Forms.TextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblHost = New System.Windows.Forms.Label()
        Me.txtRound = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric()
        Me.lblRound = New System.Windows.Forms.Label()
        Me.btnSetRounds = New System.Windows.Forms.Button()
        Me.lblEntry = New System.Windows.Forms.Label()
        Me.cneEntryAm = New C1.Win.C1Input.C1NumericEdit()
        Me.cneEntryPro = New C1.Win.C1Input.C1NumericEdit()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlButtons.SuspendLayout()
        CType(Me.grdRounds, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbTournament.SuspendLayout()
        CType(Me.cneEntryAm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cneEntryPro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(299, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 1
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 420)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(730, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(372, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        '
        'grdRounds
        '
        Me.grdRounds.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdRounds.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Rows
        Me.grdRounds.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.grdRounds.BackColor = System.Drawing.SystemColors.Window
        Me.grdRounds.ColumnInfo = "13,1,0,0,0,75,Columns:0{Width:25;Name:""Round"";DataType:System.Int32;TextAlign:RightCenter;TextAlignFixed:LeftCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "1{Width:80;AllowSorting:False;Name:""DateBegin"";Caption:""Date Begin"";AllowDragging:False;AllowResizing:False;DataType:System.DateTime;Format:""d"";TextAlign:LeftCenter;TextAlignFixed:LeftCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "2{Width:80;AllowSorting:False;Name:""DateEnd"";Caption:""Date End"";AllowDragging:False;AllowResizing:False;DataType:System.DateTime;Format:""d"";TextAlign:LeftCenter;TextAlignFixed:LeftCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "3{Width:40;AllowSorting:False;Name:""Holes"";Caption:""Holes"";AllowDragging:False;AllowResizing:False;DataType:System.Int32;TextAlign:LeftCenter;TextAlignFixed:LeftCenter;ComboList:""18|9"";}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "4{Width:70;AllowSorting:False;Name:""RoundType"";Caption:""Round Type"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:LeftCenter;TextAlignFixed:LeftCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "5{Width:90;AllowSorting:False;Name:""RoundDetail"";Caption:""Round Detail"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:LeftCenter;TextAlignFixed:LeftCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "6{Width:155;AllowSorting:False;Name:""MenCourse"";Caption:""Men's Course"";AllowDragging:False;AllowResizing:False;TextAlign:LeftCenter;TextAlignFixed:LeftCenter;ComboList:""d|"";}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "7{Width:155;AllowSorting:False;Name:""WomenCourse"";Caption:""Women's Course"";AllowDragging:False;AllowResizing:False;TextAlign:LeftCenter;TextAlignFixed:LeftCenter;ComboList:""d|"";}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "8{Name:""MenCourseIDTree"";Visible:False;DataType:System.String;TextAlign:LeftCenter;TextAlignFixed:LeftCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "9{Name:""WomenCourseIDTree"";Visible:False;DataType:System.String;TextAlign:LeftCenter;TextAlignFixed:LeftCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "10{Name:""MenSide"";Visible:False;DataType:System.Int32;TextAlign:RightCenter;TextAlignFixed:LeftCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "11{Name:""WomenSide"";Visible:False;DataType:System.Int32;TextAlign:RightCenter;TextAlignFixed:LeftCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "12{Name:""BlockCellEdit"";Visible:False;DataType:System.Boolean;TextAlign:LeftCenter;TextAlignFixed:LeftCenter;ImageAlign:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.grdRounds.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grdRounds.ExtendLastCol = True
        Me.grdRounds.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdRounds.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
        Me.grdRounds.Location = New System.Drawing.Point(0, 144)
        Me.grdRounds.Name = "grdRounds"
        Me.grdRounds.Rows.Count = 10
        Me.grdRounds.Rows.MaxSize = 30
        Me.grdRounds.Rows.MinSize = 30
        Me.grdRounds.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grdRounds.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        Me.grdRounds.ShowSort = False
        Me.grdRounds.Size = New System.Drawing.Size(730, 276)
        Me.grdRounds.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Normal{TextAlign:LeftCenter;WordWrap:True;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Highlight{BackColor:Highlight;ForeColor:HighlightText;TextAlign:LeftCenter;TextEffect:Flat;ImageAlign:LeftCenter;ImageSpacing:2;Trimming:None;WordWrap:True;Display:Stack;Format:""d"";}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9))
        Me.grdRounds.TabIndex = 5
        '
        'gbTournament
        '
        Me.gbTournament.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbTournament.Controls.Add(Me.cneEntryPro)
        Me.gbTournament.Controls.Add(Me.Label1)
        Me.gbTournament.Controls.Add(Me.cneEntryAm)
        Me.gbTournament.Controls.Add(Me.lblEntry)
        Me.gbTournament.Controls.Add(Me.txtSponsor)
        Me.gbTournament.Controls.Add(Me.lblSponsor)
        Me.gbTournament.Controls.Add(Me.lblType)
        Me.gbTournament.Controls.Add(Me.cboGrossNet)
        Me.gbTournament.Controls.Add(Me.txtTournamentHost)
        Me.gbTournament.Controls.Add(Me.txtTournamentDescription)
        Me.gbTournament.Controls.Add(Me.lblGender)
        Me.gbTournament.Controls.Add(Me.gcboGender)
        Me.gbTournament.Controls.Add(Me.txtTournamentName)
        Me.gbTournament.Controls.Add(Me.lblName)
        Me.gbTournament.Controls.Add(Me.lblDescription)
        Me.gbTournament.Controls.Add(Me.lblHost)
        Me.gbTournament.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbTournament.Location = New System.Drawing.Point(4, 4)
        Me.gbTournament.Name = "gbTournament"
        Me.gbTournament.Size = New System.Drawing.Size(724, 112)
        Me.gbTournament.TabIndex = 0
        Me.gbTournament.TabStop = False
        Me.gbTournament.Text = "General Tournament Information"
        '
        'txtSponsor
        '
        Me.txtSponsor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSponsor.Location = New System.Drawing.Point(88, 40)
        Me.txtSponsor.Name = "txtSponsor"
        Me.txtSponsor.Size = New System.Drawing.Size(280, 20)
        Me.txtSponsor.TabIndex = 7
        Me.txtSponsor.Text = ""
        '
        'lblSponsor
        '
        Me.lblSponsor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSponsor.Location = New System.Drawing.Point(4, 40)
        Me.lblSponsor.Name = "lblSponsor"
        Me.lblSponsor.Size = New System.Drawing.Size(84, 20)
        Me.lblSponsor.TabIndex = 6
        Me.lblSponsor.Text = "Sponsor:"
        Me.lblSponsor.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblType
        '
        Me.lblType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblType.Location = New System.Drawing.Point(508, 16)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(76, 20)
        Me.lblType.TabIndex = 4
        Me.lblType.Text = "Scoring Type:"
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboGrossNet
        '
        Me.cboGrossNet.AutoComplete = False
        Me.cboGrossNet.DisplayMember = "Text"
        Me.cboGrossNet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGrossNet.DropdownWidthAuto = True
        Me.cboGrossNet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboGrossNet.Location = New System.Drawing.Point(584, 16)
        Me.cboGrossNet.Name = "cboGrossNet"
        Me.cboGrossNet.Size = New System.Drawing.Size(132, 21)
        Me.cboGrossNet.TabIndex = 5
        Me.cboGrossNet.Value = Nothing
        Me.cboGrossNet.ValueMember = "Key"
        '
        'txtTournamentHost
        '
        Me.txtTournamentHost.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTournamentHost.Location = New System.Drawing.Point(420, 40)
        Me.txtTournamentHost.Name = "txtTournamentHost"
        Me.txtTournamentHost.Size = New System.Drawing.Size(296, 20)
        Me.txtTournamentHost.TabIndex = 9
        Me.txtTournamentHost.Text = ""
        '
        'txtTournamentDescription
        '
        Me.txtTournamentDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTournamentDescription.Location = New System.Drawing.Point(88, 64)
        Me.txtTournamentDescription.Name = "txtTournamentDescription"
        Me.txtTournamentDescription.Size = New System.Drawing.Size(628, 20)
        Me.txtTournamentDescription.TabIndex = 11
        Me.txtTournamentDescription.Text = ""
        '
        'lblGender
        '
        Me.lblGender.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGender.Location = New System.Drawing.Point(372, 16)
        Me.lblGender.Name = "lblGender"
        Me.lblGender.Size = New System.Drawing.Size(48, 20)
        Me.lblGender.TabIndex = 2
        Me.lblGender.Text = "Gender:"
        Me.lblGender.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'gcboGender
        '
        Me.gcboGender.AutoComplete = False
        Me.gcboGender.DisplayMember = "Text"
        Me.gcboGender.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.gcboGender.DropdownWidthAuto = True
        Me.gcboGender.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gcboGender.Location = New System.Drawing.Point(420, 16)
        Me.gcboGender.Name = "gcboGender"
        Me.gcboGender.Size = New System.Drawing.Size(84, 21)
        Me.gcboGender.TabIndex = 3
        Me.gcboGender.Value = Nothing
        Me.gcboGender.ValueMember = "Key"
        '
        'txtTournamentName
        '
        Me.txtTournamentName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTournamentName.Location = New System.Drawing.Point(88, 16)
        Me.txtTournamentName.Name = "txtTournamentName"
        Me.txtTournamentName.Size = New System.Drawing.Size(280, 20)
        Me.txtTournamentName.TabIndex = 1
        Me.txtTournamentName.Text = ""
        '
        'lblName
        '
        Me.lblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(4, 16)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(84, 20)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "Name:"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDescription
        '
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(4, 64)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(84, 20)
        Me.lblDescription.TabIndex = 10
        Me.lblDescription.Text = "Description:"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblHost
        '
        Me.lblHost.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHost.Location = New System.Drawing.Point(372, 40)
        Me.lblHost.Name = "lblHost"
        Me.lblHost.Size = New System.Drawing.Size(48, 20)
        Me.lblHost.TabIndex = 8
        Me.lblHost.Text = "Host:"
        Me.lblHost.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtRound
        '
        Me.txtRound.AllowDecimal = False
        Me.txtRound.AllowNegative = False
        Me.txtRound.AllowSelectAll = True
        Me.txtRound.Format = Nothing
        Me.txtRound.Location = New System.Drawing.Point(348, 120)
        Me.txtRound.MaxLength = 3
        Me.txtRound.Name = "txtRound"
        Me.txtRound.Size = New System.Drawing.Size(28, 20)
        Me.txtRound.TabIndex = 3
        Me.txtRound.Text = "1"
        Me.txtRound.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRound
        '
        Me.lblRound.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblRound.Location = New System.Drawing.Point(232, 120)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(110, 20)
        Me.lblRound.TabIndex = 2
        Me.lblRound.Text = "Number of Rounds:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnSetRounds
        '
        Me.btnSetRounds.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnSetRounds.BackColor = System.Drawing.SystemColors.Control
        Me.btnSetRounds.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSetRounds.Location = New System.Drawing.Point(380, 120)
        Me.btnSetRounds.Name = "btnSetRounds"
        Me.btnSetRounds.Size = New System.Drawing.Size(64, 20)
        Me.btnSetRounds.TabIndex = 4
        Me.btnSetRounds.TabStop = False
        Me.btnSetRounds.Text = "Apply"
        '
        'lblEntry
        '
        Me.lblEntry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntry.Location = New System.Drawing.Point(4, 88)
        Me.lblEntry.Name = "lblEntry"
        Me.lblEntry.Size = New System.Drawing.Size(84, 20)
        Me.lblEntry.TabIndex = 12
        Me.lblEntry.Text = "Entry Fee (Am):"
        Me.lblEntry.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cneEntryAm
        '
        Me.cneEntryAm.AllowDbNull = False
        Me.cneEntryAm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cneEntryAm.FormatType = C1.Win.C1Input.FormatTypeEnum.Currency
        Me.cneEntryAm.Location = New System.Drawing.Point(88, 88)
        Me.cneEntryAm.Name = "cneEntryAm"
        Me.cneEntryAm.Size = New System.Drawing.Size(128, 20)
        Me.cneEntryAm.TabIndex = 13
        Me.cneEntryAm.Tag = Nothing
        Me.cneEntryAm.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'cneEntryPro
        '
        Me.cneEntryPro.AllowDbNull = False
        Me.cneEntryPro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cneEntryPro.FormatType = C1.Win.C1Input.FormatTypeEnum.Currency
        Me.cneEntryPro.Location = New System.Drawing.Point(304, 88)
        Me.cneEntryPro.Name = "cneEntryPro"
        Me.cneEntryPro.Size = New System.Drawing.Size(128, 20)
        Me.cneEntryPro.TabIndex = 15
        Me.cneEntryPro.Tag = Nothing
        Me.cneEntryPro.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(220, 88)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 20)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Entry Fee (Pro):"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmTournament
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(730, 456)
        Me.Controls.Add(Me.txtRound)
        Me.Controls.Add(Me.lblRound)
        Me.Controls.Add(Me.gbTournament)
        Me.Controls.Add(Me.btnSetRounds)
        Me.Controls.Add(Me.grdRounds)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MinimumSize = New System.Drawing.Size(736, 472)
        Me.Name = "frmTournament"
        Me.ShowInTaskbar = False
        Me.Text = "Basic Setup"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.grdRounds, 0)
        Me.Controls.SetChildIndex(Me.btnSetRounds, 0)
        Me.Controls.SetChildIndex(Me.gbTournament, 0)
        Me.Controls.SetChildIndex(Me.lblRound, 0)
        Me.Controls.SetChildIndex(Me.txtRound, 0)
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.grdRounds, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbTournament.ResumeLayout(False)
        CType(Me.cneEntryAm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cneEntryPro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
