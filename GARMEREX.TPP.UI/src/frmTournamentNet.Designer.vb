<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTournamentNet
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        'Since we don't own m_objTournament, we should NOT dispose of it.
        m_objTournament = Nothing

        'clean up managed components.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        'call base dispose.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents gb35 As System.Windows.Forms.GroupBox
    Friend WithEvents cbo35 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents ctvCourse As GARMEREX.TPP.UI.ctlTreeviewCourse
    Friend WithEvents gbTeamPct As System.Windows.Forms.GroupBox
    Friend WithEvents fgLimits As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdBack As System.Windows.Forms.Button
    Friend WithEvents cboLimit As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblLimit As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
Me.gb35 = New System.Windows.Forms.GroupBox
Me.cbo35 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
Me.ctvCourse = New GARMEREX.TPP.UI.ctlTreeviewCourse
Me.gbTeamPct = New System.Windows.Forms.GroupBox
Me.lblLimit = New System.Windows.Forms.Label
Me.cboLimit = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
Me.fgLimits = New C1.Win.C1FlexGrid.C1FlexGrid
Me.cmdBack = New System.Windows.Forms.Button
Me.pnlButtons.SuspendLayout()
Me.gb35.SuspendLayout()
Me.gbTeamPct.SuspendLayout()
CType(Me.fgLimits, System.ComponentModel.ISupportInitialize).BeginInit()
Me.SuspendLayout()
'
'cmdOK
'
Me.cmdOK.Location = New System.Drawing.Point(313, 4)
Me.cmdOK.Name = "cmdOK"
Me.cmdOK.TabIndex = 1
'
'pnlButtons
'
Me.pnlButtons.Controls.Add(Me.cmdBack)
Me.pnlButtons.DockPadding.Top = 4
Me.pnlButtons.Location = New System.Drawing.Point(0, 404)
Me.pnlButtons.Name = "pnlButtons"
Me.pnlButtons.Size = New System.Drawing.Size(686, 36)
Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
Me.pnlButtons.Controls.SetChildIndex(Me.cmdBack, 0)
'
'cmdCancel
'
Me.cmdCancel.Location = New System.Drawing.Point(386, 4)
Me.cmdCancel.Name = "cmdCancel"
Me.cmdCancel.TabIndex = 2
'
'gb35
'
Me.gb35.Controls.Add(Me.cbo35)
Me.gb35.Controls.Add(Me.ctvCourse)
Me.gb35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.gb35.Location = New System.Drawing.Point(408, 4)
Me.gb35.Name = "gb35"
Me.gb35.Size = New System.Drawing.Size(276, 396)
Me.gb35.TabIndex = 2
Me.gb35.TabStop = False
Me.gb35.Text = "Section 3-5"
'
'cbo35
'
Me.cbo35.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.cbo35.AutoComplete = False
Me.cbo35.DisplayMember = "Text"
Me.cbo35.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
Me.cbo35.DropdownWidthAuto = True
Me.cbo35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cbo35.Location = New System.Drawing.Point(8, 20)
Me.cbo35.Name = "cbo35"
Me.cbo35.Size = New System.Drawing.Size(260, 21)
Me.cbo35.TabIndex = 0
Me.cbo35.Value = Nothing
Me.cbo35.ValueMember = "Key"
'
'ctvCourse
'
Me.ctvCourse.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.ctvCourse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.ctvCourse.Location = New System.Drawing.Point(8, 44)
Me.ctvCourse.Name = "ctvCourse"
Me.ctvCourse.Size = New System.Drawing.Size(260, 348)
Me.ctvCourse.TabIndex = 1
Me.ctvCourse.VisibleSide = False
'
'gbTeamPct
'
Me.gbTeamPct.Controls.Add(Me.lblLimit)
Me.gbTeamPct.Controls.Add(Me.cboLimit)
Me.gbTeamPct.Controls.Add(Me.fgLimits)
Me.gbTeamPct.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.gbTeamPct.Location = New System.Drawing.Point(4, 4)
Me.gbTeamPct.Name = "gbTeamPct"
Me.gbTeamPct.Size = New System.Drawing.Size(400, 396)
Me.gbTeamPct.TabIndex = 1
Me.gbTeamPct.TabStop = False
Me.gbTeamPct.Text = "Handicap Limits"
'
'lblLimit
'
Me.lblLimit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblLimit.Location = New System.Drawing.Point(8, 20)
Me.lblLimit.Name = "lblLimit"
Me.lblLimit.Size = New System.Drawing.Size(128, 23)
Me.lblLimit.TabIndex = 2
Me.lblLimit.Text = "Set Handicap Limits by:"
Me.lblLimit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
'
'cboLimit
'
Me.cboLimit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.cboLimit.AutoComplete = False
Me.cboLimit.DisplayMember = "Text"
Me.cboLimit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
Me.cboLimit.DropdownWidthAuto = True
Me.cboLimit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cboLimit.Location = New System.Drawing.Point(136, 20)
Me.cboLimit.Name = "cboLimit"
Me.cboLimit.Size = New System.Drawing.Size(256, 21)
Me.cboLimit.TabIndex = 1
Me.cboLimit.Value = Nothing
Me.cboLimit.ValueMember = "Key"
'
'fgLimits
'
Me.fgLimits.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
Me.fgLimits.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
Me.fgLimits.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
Me.fgLimits.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.fgLimits.BackColor = System.Drawing.SystemColors.Window
Me.fgLimits.ColumnInfo = "5,1,0,0,0,75,Columns:0{Width:40;AllowSorting:False;Name:""Round"";AllowDragging:F" & _
    "alse;AllowResizing:False;AllowMerging:True;AllowEditing:False;DataType:System.St" & _
    "ring;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & ChrW(9) & "1{Width:185;Name:""MenLow" & _
    """;AllowMerging:True;DataType:System.String;TextAlign:CenterCenter;TextAlignFixe" & _
    "d:CenterCenter;}" & ChrW(9) & "2{Width:185;Name:""MenHigh"";AllowMerging:True;DataType:Syste" & _
    "m.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & ChrW(9) & "3{Width:185;Nam" & _
    "e:""WomenLow"";AllowMerging:True;DataType:System.String;TextAlign:CenterCenter;T" & _
    "extAlignFixed:CenterCenter;}" & ChrW(9) & "4{Width:185;Name:""WomenHigh"";AllowMerging:True;Da" & _
    "taType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & ChrW(9)
Me.fgLimits.ExtendLastCol = True
Me.fgLimits.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.fgLimits.ForeColor = System.Drawing.SystemColors.WindowText
Me.fgLimits.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveDownAbsolute
Me.fgLimits.Location = New System.Drawing.Point(8, 44)
Me.fgLimits.Name = "fgLimits"
Me.fgLimits.Rows.Count = 0
Me.fgLimits.Rows.Fixed = 0
Me.fgLimits.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
Me.fgLimits.Size = New System.Drawing.Size(384, 348)
Me.fgLimits.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & ChrW(9) & "H" & _
    "ighlight{BackColor:Highlight;ForeColor:HighlightText;}" & ChrW(9) & "Search{BackColor:Highlight;F" & _
    "oreColor:HighlightText;}" & ChrW(9) & "Frozen{BackColor:Beige;}" & ChrW(9) & "EmptyArea{BackColor:AppWorkspace;B" & _
    "order:Flat,1,ControlDarkDark,Both;}" & ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & ChrW(9) & "S" & _
    "ubtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & ChrW(9) & "Subtotal1{BackColor:ControlDa" & _
    "rkDark;ForeColor:White;}" & ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & ChrW(9) & "S" & _
    "ubtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & ChrW(9) & "Subtotal4{BackColor:ControlDa" & _
    "rkDark;ForeColor:White;}" & ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & ChrW(9))
Me.fgLimits.TabIndex = 0
'
'cmdBack
'
Me.cmdBack.BackColor = System.Drawing.SystemColors.Control
Me.cmdBack.FlatStyle = System.Windows.Forms.FlatStyle.Popup
Me.cmdBack.Location = New System.Drawing.Point(240, 4)
Me.cmdBack.Name = "cmdBack"
Me.cmdBack.Size = New System.Drawing.Size(65, 25)
Me.cmdBack.TabIndex = 0
Me.cmdBack.TabStop = False
Me.cmdBack.Text = "Back"
'
'frmTournamentNet
'
Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
Me.ClientSize = New System.Drawing.Size(686, 440)
Me.Controls.Add(Me.gbTeamPct)
Me.Controls.Add(Me.gb35)
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
Me.MinimumSize = New System.Drawing.Size(692, 388)
Me.Name = "frmTournamentNet"
Me.ShowInTaskbar = False
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
Me.Text = "Tournament Net Information"
Me.Controls.SetChildIndex(Me.gb35, 0)
Me.Controls.SetChildIndex(Me.gbTeamPct, 0)
Me.Controls.SetChildIndex(Me.pnlButtons, 0)
Me.pnlButtons.ResumeLayout(False)
Me.gb35.ResumeLayout(False)
Me.gbTeamPct.ResumeLayout(False)
CType(Me.fgLimits, System.ComponentModel.ISupportInitialize).EndInit()
Me.ResumeLayout(False)

End Sub

End Class
