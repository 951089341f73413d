Partial Class frmHoleLocations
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
   Friend WithEvents btnUndo As System.Windows.Forms.Button
   Friend WithEvents btnApply As System.Windows.Forms.Button
   Friend WithEvents fgHoles As C1.Win.C1FlexGrid.C1FlexGrid
   Friend WithEvents cboCourse As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
   Friend WithEvents cboRound As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
   Friend WithEvents lblCourse As System.Windows.Forms.Label
   Friend WithEvents lblRound As System.Windows.Forms.Label

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   'NOTE: The following procedure is required by the Windows Form Designer
   'It can be modified using the Windows Form Designer.  
   'Do not modify it using the code editor.
   <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
      Me.btnUndo = New System.Windows.Forms.Button()
      Me.btnApply = New System.Windows.Forms.Button()
      Me.fgHoles = New C1.Win.C1FlexGrid.C1FlexGrid()
      Me.lblCourse = New System.Windows.Forms.Label()
      Me.cboCourse = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
      Me.lblRound = New System.Windows.Forms.Label()
      Me.cboRound = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
      Me.pnlButtons.SuspendLayout()
      CType(Me.fgHoles, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'cmdCancel
      '
      Me.cmdCancel.Location = New System.Drawing.Point(216, 4)
      Me.cmdCancel.Name = "cmdCancel"
      Me.cmdCancel.TabIndex = 2
      '
      'pnlButtons
      '
      Me.pnlButtons.Controls.Add(Me.btnApply)
      Me.pnlButtons.Controls.Add(Me.btnUndo)
      Me.pnlButtons.DockPadding.Top = 4
      Me.pnlButtons.Location = New System.Drawing.Point(0, 402)
      Me.pnlButtons.Name = "pnlButtons"
      Me.pnlButtons.Size = New System.Drawing.Size(418, 36)
      Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
      Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
      Me.pnlButtons.Controls.SetChildIndex(Me.btnUndo, 0)
      Me.pnlButtons.Controls.SetChildIndex(Me.btnApply, 0)
      '
      'cmdOK
      '
      Me.cmdOK.Location = New System.Drawing.Point(143, 4)
      Me.cmdOK.Name = "cmdOK"
      Me.cmdOK.TabIndex = 1
      '
      'btnUndo
      '
      Me.btnUndo.Anchor = System.Windows.Forms.AnchorStyles.Top
      Me.btnUndo.BackColor = System.Drawing.SystemColors.Control
      Me.btnUndo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
      Me.btnUndo.Location = New System.Drawing.Point(71, 4)
      Me.btnUndo.Name = "btnUndo"
      Me.btnUndo.Size = New System.Drawing.Size(65, 25)
      Me.btnUndo.TabIndex = 0
      Me.btnUndo.TabStop = False
      Me.btnUndo.Text = "Undo"
      '
      'btnApply
      '
      Me.btnApply.Anchor = System.Windows.Forms.AnchorStyles.Top
      Me.btnApply.BackColor = System.Drawing.SystemColors.Control
      Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.Popup
      Me.btnApply.Location = New System.Drawing.Point(290, 4)
      Me.btnApply.Name = "btnApply"
      Me.btnApply.Size = New System.Drawing.Size(65, 25)
      Me.btnApply.TabIndex = 3
      Me.btnApply.TabStop = False
      Me.btnApply.Text = "Apply"
      '
      'fgHoles
      '
      Me.fgHoles.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
      Me.fgHoles.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly
      Me.fgHoles.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
      Me.fgHoles.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
      Me.fgHoles.Anchor = System.Windows.Forms.AnchorStyles.Top
      Me.fgHoles.AutoResize = False
      Me.fgHoles.BackColor = System.Drawing.SystemColors.Window
      Me.fgHoles.ColumnInfo = "6,1,0,0,0,75,Columns:0{Width:65;AllowSorting:False;Name:""Hole"";Caption:""Hole"";A" & _
      "llowDragging:False;AllowResizing:False;AllowMerging:True;AllowEditing:False;Data" & _
      "Type:System.String;TextAlign:RightCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:65;AllowS" & _
      "orting:False;Name:""GreenDepth"";Caption:""Green"";AllowDragging:False;AllowResizin" & _
      "g:False;AllowMerging:True;DataType:System.Int32;TextAlign:RightCenter;TextAlignF" & _
      "ixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "2{Width:65;AllowSorting:False;Name:""FromFront"";Caption:""From"";AllowDragging:False;AllowResizing:False;AllowMergin" & _
      "g:True;DataType:System.Int32;TextAlign:RightCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "3{Width:65;Al" & _
      "lowSorting:False;Name:""FromLeft"";Caption:""From"";AllowDragging:False;AllowResizin" & _
      "g:False;AllowMerging:True;DataType:System.String;TextAlign:RightCenter;TextAlign" & _
      "Fixed:CenterCenter;ImageAlign:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "4{Width:65;AllowSorting:False;Name:""FromCent" & _
      "er"";Caption:""From"";AllowDragging:False;AllowResizing:False;AllowMerging:True;Da" & _
      "taType:System.Int32;TextAlign:RightCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & "5{Width:65;Name:" & _
      """FromRight"";DataType:System.Int32;TextAlign:RightCenter;TextAlignFixed:CenterCen" & _
      "ter;}" & Global.Microsoft.VisualBasic.ChrW(9)
      Me.fgHoles.ExtendLastCol = True
      Me.fgHoles.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
      Me.fgHoles.Location = New System.Drawing.Point(4, 56)
      Me.fgHoles.Name = "fgHoles"
      Me.fgHoles.Rows.Count = 20
      Me.fgHoles.Rows.Fixed = 2
      Me.fgHoles.Rows.MaxSize = 17
      Me.fgHoles.Rows.MinSize = 17
      Me.fgHoles.Size = New System.Drawing.Size(412, 344)
      Me.fgHoles.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;WordWrap:True;Border:Flat,1,Cont" & _
      "rolDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:High" & _
      "light;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWo" & _
      "rkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:Con" & _
      "trolDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:Cont" & _
      "rolDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:Cont" & _
      "rolDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9))
      Me.fgHoles.TabIndex = 4
      '
      'lblCourse
      '
      Me.lblCourse.Location = New System.Drawing.Point(4, 4)
      Me.lblCourse.Name = "lblCourse"
      Me.lblCourse.Size = New System.Drawing.Size(48, 24)
      Me.lblCourse.TabIndex = 0
      Me.lblCourse.Text = "Course:"
      Me.lblCourse.TextAlign = System.Drawing.ContentAlignment.TopRight
      '
      'cboCourse
      '
      Me.cboCourse.Anchor = System.Windows.Forms.AnchorStyles.Top
      Me.cboCourse.AutoComplete = False
      Me.cboCourse.DisplayMember = "Text"
      Me.cboCourse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
      Me.cboCourse.DropdownWidthAuto = True
      Me.cboCourse.Location = New System.Drawing.Point(52, 4)
      Me.cboCourse.Name = "cboCourse"
      Me.cboCourse.Size = New System.Drawing.Size(364, 21)
      Me.cboCourse.TabIndex = 1
      Me.cboCourse.TabStop = False
      Me.cboCourse.Value = Nothing
      Me.cboCourse.ValueMember = "Key"
      '
      'lblRound
      '
      Me.lblRound.Anchor = System.Windows.Forms.AnchorStyles.Top
      Me.lblRound.Location = New System.Drawing.Point(4, 28)
      Me.lblRound.Name = "lblRound"
      Me.lblRound.Size = New System.Drawing.Size(48, 24)
      Me.lblRound.TabIndex = 2
      Me.lblRound.Text = "Round:"
      Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
      '
      'cboRound
      '
      Me.cboRound.Anchor = System.Windows.Forms.AnchorStyles.Top
      Me.cboRound.AutoComplete = False
      Me.cboRound.DisplayMember = "Text"
      Me.cboRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
      Me.cboRound.DropdownWidthAuto = True
      Me.cboRound.Location = New System.Drawing.Point(52, 28)
      Me.cboRound.Name = "cboRound"
      Me.cboRound.Size = New System.Drawing.Size(364, 21)
      Me.cboRound.TabIndex = 3
      Me.cboRound.TabStop = False
      Me.cboRound.Value = Nothing
      Me.cboRound.ValueMember = "Key"
      '
      'frmHoleLocations
      '
      Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
      Me.ClientSize = New System.Drawing.Size(418, 438)
      Me.Controls.Add(Me.lblCourse)
      Me.Controls.Add(Me.cboCourse)
      Me.Controls.Add(Me.lblRound)
      Me.Controls.Add(Me.cboRound)
      Me.Controls.Add(Me.fgHoles)
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
      Me.MinimizeBox = False
      Me.MinimumSize = New System.Drawing.Size(424, 470)
      Me.Name = "frmHoleLocations"
      Me.Text = "Tournament Hole Locations"
      Me.Controls.SetChildIndex(Me.pnlButtons, 0)
      Me.Controls.SetChildIndex(Me.fgHoles, 0)
      Me.Controls.SetChildIndex(Me.cboRound, 0)
      Me.Controls.SetChildIndex(Me.lblRound, 0)
      Me.Controls.SetChildIndex(Me.cboCourse, 0)
      Me.Controls.SetChildIndex(Me.lblCourse, 0)
      Me.pnlButtons.ResumeLayout(False)
      CType(Me.fgHoles, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)

   End Sub

End Class
