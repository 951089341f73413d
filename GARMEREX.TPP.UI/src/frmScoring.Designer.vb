#Region " Imports "
Imports C1.Win.C1FlexGrid
Imports DateUtil = GARMEREX.Infrastructure.Utilities.Date
Imports GARMEREX.Infrastructure.Encryption
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.UI.Components
#End Region

Partial Public Class frmScoring
  Inherits frmTemplateButtonsOnBottom

#Region " Windows Form Designer generated code "

  ' NOTE: The following procedure is required by the Windows Form Designer
  ' It can be modified using the Windows Form Designer.  
  ' Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.pnlTools = New System.Windows.Forms.Panel
    Me.cboRound = New ctlComboboxRound
    Me.lblShow = New System.Windows.Forms.Label
    Me.ddcShow = New C1.Win.C1Input.C1DropDownControl
    Me.lblListOrder = New System.Windows.Forms.Label
    Me.cboGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Me.lblRound = New System.Windows.Forms.Label
    Me.cboHandicap = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Me.grdScoring = New C1.Win.C1FlexGrid.C1FlexGrid
    Me.grdPlayers = New C1.Win.C1FlexGrid.C1FlexGrid
    Me.mnuOptions = New System.Windows.Forms.ContextMenu
    Me.mnuOptionsTimeTee = New System.Windows.Forms.MenuItem
    Me.mnuOptionsTeeTime = New System.Windows.Forms.MenuItem
    Me.mnuOptionsSep1 = New System.Windows.Forms.MenuItem
    Me.mnuOptionsPosition = New System.Windows.Forms.MenuItem
    Me.mnuOptionsSep2 = New System.Windows.Forms.MenuItem
    Me.mnuOptionsOnlyShowPlayersWithNoScore = New System.Windows.Forms.MenuItem
    Me.mnuOptionsRefreshPlayersWithNoScore = New System.Windows.Forms.MenuItem
    Me.mnuOptionsSep3 = New System.Windows.Forms.MenuItem
    Me.mnuOptionsAutoSave = New System.Windows.Forms.MenuItem
    Me.mnuOptionsSep4 = New System.Windows.Forms.MenuItem
    Me.mnuOptionsMostLikely = New System.Windows.Forms.MenuItem
    Me.cmdAutoScore = New System.Windows.Forms.Button
    Me.cmdRefresh = New System.Windows.Forms.Button
    Me.pnlButtons.SuspendLayout()
    Me.pnlTools.SuspendLayout()
    CType(Me.ddcShow, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.grdScoring, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.grdPlayers, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'cmdCancel
    '
    Me.cmdCancel.Location = New System.Drawing.Point(480, 4)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.TabIndex = 3
    Me.cmdCancel.Text = "Close"
    '
    'cmdOK
    '
    Me.cmdOK.Location = New System.Drawing.Point(407, 4)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.TabIndex = 2
    Me.cmdOK.Visible = False
    '
    'pnlButtons
    '
    Me.pnlButtons.Controls.Add(Me.cmdRefresh)
    Me.pnlButtons.Controls.Add(Me.cmdAutoScore)
    Me.pnlButtons.DockPadding.Top = 4
    Me.pnlButtons.Location = New System.Drawing.Point(0, 400)
    Me.pnlButtons.Name = "pnlButtons"
    Me.pnlButtons.Size = New System.Drawing.Size(784, 36)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdAutoScore, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdRefresh, 0)
    '
    'pnlTools
    '
    Me.pnlTools.Controls.Add(Me.cboRound)
    Me.pnlTools.Controls.Add(Me.lblShow)
    Me.pnlTools.Controls.Add(Me.ddcShow)
    Me.pnlTools.Controls.Add(Me.lblListOrder)
    Me.pnlTools.Controls.Add(Me.cboGroup)
    Me.pnlTools.Controls.Add(Me.lblRound)
    Me.pnlTools.Dock = System.Windows.Forms.DockStyle.Top
    Me.pnlTools.Location = New System.Drawing.Point(0, 0)
    Me.pnlTools.Name = "pnlTools"
    Me.pnlTools.Size = New System.Drawing.Size(784, 21)
    Me.pnlTools.TabIndex = 18
    '
    'cboRound
    '
    Me.cboRound.AutoComplete = False
    Me.cboRound.DisplayMember = "Text"
    Me.cboRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboRound.DropdownWidthAuto = True
    Me.cboRound.Location = New System.Drawing.Point(80, 0)
    Me.cboRound.Name = "cboRound"
    Me.cboRound.Size = New System.Drawing.Size(136, 21)
    Me.cboRound.TabIndex = 1
    Me.cboRound.Value = Nothing
    Me.cboRound.ValueMember = "Key"
    '
    'lblShow
    '
    Me.lblShow.Anchor = System.Windows.Forms.AnchorStyles.Top
    Me.lblShow.Location = New System.Drawing.Point(437, 4)
    Me.lblShow.Name = "lblShow"
    Me.lblShow.Size = New System.Drawing.Size(75, 16)
    Me.lblShow.TabIndex = 4
    Me.lblShow.Text = "Show:"
    Me.lblShow.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'ddcShow
    '
    Me.ddcShow.Anchor = System.Windows.Forms.AnchorStyles.Top
    Me.ddcShow.DropDownFormClassName = "GARMEREX.TPP.UI.frmScoreShowDropDown"
    Me.ddcShow.Location = New System.Drawing.Point(514, 0)
    Me.ddcShow.Name = "ddcShow"
    Me.ddcShow.Size = New System.Drawing.Size(264, 20)
    Me.ddcShow.TabIndex = 5
    Me.ddcShow.TabStop = False
    Me.ddcShow.Tag = Nothing
    Me.ddcShow.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.DropDown
    '
    'lblListOrder
    '
    Me.lblListOrder.Anchor = System.Windows.Forms.AnchorStyles.Top
    Me.lblListOrder.Location = New System.Drawing.Point(222, 4)
    Me.lblListOrder.Name = "lblListOrder"
    Me.lblListOrder.Size = New System.Drawing.Size(75, 16)
    Me.lblListOrder.TabIndex = 2
    Me.lblListOrder.Text = "List Order:"
    Me.lblListOrder.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'cboGroup
    '
    Me.cboGroup.Anchor = System.Windows.Forms.AnchorStyles.Top
    Me.cboGroup.AutoComplete = False
    Me.cboGroup.DisplayMember = "Text"
    Me.cboGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboGroup.DropdownWidthAuto = True
    Me.cboGroup.Location = New System.Drawing.Point(297, 0)
    Me.cboGroup.Name = "cboGroup"
    Me.cboGroup.Size = New System.Drawing.Size(140, 21)
    Me.cboGroup.TabIndex = 3
    Me.cboGroup.TabStop = False
    Me.cboGroup.Value = Nothing
    Me.cboGroup.ValueMember = "Key"
    '
    'lblRound
    '
    Me.lblRound.Anchor = System.Windows.Forms.AnchorStyles.Top
    Me.lblRound.Location = New System.Drawing.Point(2, 4)
    Me.lblRound.Name = "lblRound"
    Me.lblRound.Size = New System.Drawing.Size(80, 16)
    Me.lblRound.TabIndex = 0
    Me.lblRound.Text = "Round:"
    Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'cboHandicap
    '
    Me.cboHandicap.AutoComplete = False
    Me.cboHandicap.DisplayMember = "Text"
    Me.cboHandicap.DropdownWidthAuto = True
    Me.cboHandicap.Location = New System.Drawing.Point(0, 0)
    Me.cboHandicap.Name = "cboHandicap"
    Me.cboHandicap.TabIndex = 0
    Me.cboHandicap.Value = Nothing
    Me.cboHandicap.ValueMember = "Key"
    '
    'grdScoring
    '
    Me.grdScoring.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
    Me.grdScoring.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
    Me.grdScoring.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
    Me.grdScoring.Anchor = System.Windows.Forms.AnchorStyles.Bottom
    Me.grdScoring.BackColor = System.Drawing.SystemColors.Control
    Me.grdScoring.ColumnInfo = "24,1,0,-1,-1,75,Columns:0{Width:156;AllowSorting:False;Name:""Caption"";Caption:""Hole"";AllowDragging:False;AllowResizing:False;AllowEditing:False;DataType:System.String;TextAlign:RightCenter;TextAlignFixed:RightCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "1{Width:29;AllowSorting:False;Name:""Hole1"";Caption:""1"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "2{Width:29;AllowSorting:False;Name:""Hole2"";Caption:""2"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "3{Width:29;AllowSorting:False;Name:""Hole3"";Caption:""3"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "4{Width:29;AllowSorting:False;Name:""Hole4"";Caption:""4"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "5{Width:29;AllowSorting:False;Name:""Hole5"";Caption:""5"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "6{Width:29;AllowSorting:False;Name:""Hole6"";Caption:""6"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "7{Width:29;AllowSorting:False;Name:""Hole7"";Caption:""7"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "8{Width:29;AllowSorting:False;Name:""Hole8"";Caption:""8"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "9{Width:29;AllowSorting:False;Name:""Hole9"";Caption:""9"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "10{Width:34;AllowSorting:False;Name:""Out"";Caption:""Out"";AllowDragging:False;AllowResizing:False;AllowEditing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "11{Width:29;AllowSorting:False;Name:""Hole10"";Caption:""10"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "12{Width:29;AllowSorting:False;Name:""Hole11"";Caption:""11"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "13{Width:29;AllowSorting:False;Name:""Hole12"";Caption:""12"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "14{Width:29;AllowSorting:False;Name:""Hole13"";Caption:""13"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "15{Width:29;AllowSorting:False;Name:""Hole14"";Caption:""14"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "16{Width:29;AllowSorting:False;Name:""Hole15"";Caption:""15"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "17{Width:29;AllowSorting:False;Name:""Hole16"";Caption:""16"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "18{Width:29;AllowSorting:False;Name:""Hole17"";Caption:""17"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "19{Width:29;AllowSorting:False;Name:""Hole18"";Caption:""18"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "20{Width:34;AllowSorting:False;Name:""In"";Caption:""In"";AllowDragging:False;AllowResizing:False;AllowEditing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "21{Width:34;Name:""Total"";Caption:""Total"";DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "22{Width:34;AllowSorting:False;Name:""TotalNet"";Caption:""Net"";Visible:False;AllowDragging:False;AllowResizing:False;AllowEditing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "23{Width:34;Name:""ESCTotal"";Caption:""ESC"";Visible:False;DataType:System.String;TextAlign:LeftCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9)
    Me.grdScoring.ExtendLastCol = True
    Me.grdScoring.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
    Me.grdScoring.ForeColor = System.Drawing.SystemColors.WindowText
    Me.grdScoring.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
    Me.grdScoring.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
    Me.grdScoring.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
    Me.grdScoring.Location = New System.Drawing.Point(2, 192)
    Me.grdScoring.Name = "grdScoring"
    Me.grdScoring.Rows.Count = 12
    Me.grdScoring.Rows.Fixed = 3
    Me.grdScoring.ScrollBars = System.Windows.Forms.ScrollBars.None
    Me.grdScoring.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
    Me.grdScoring.Size = New System.Drawing.Size(780, 208)
    Me.grdScoring.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Normal{BackColor:Control;TextAlign:CenterCenter;Border:Flat,1,ControlDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Alternate{Margins:1, 1, 1, 1;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Fixed{ForeColor:ControlText;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Focus{Border:Flat,1,Black,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "UnderPar{BackColor:Window;ForeColor:Red;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "EvenPar{BackColor:Window;ForeColor:Blue;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "OverPar{BackColor:Window;ForeColor:Black;}" & Global.Microsoft.VisualBasic.ChrW(9))
    Me.grdScoring.TabIndex = 1
    '
    'grdPlayers
    '
    Me.grdPlayers.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
    Me.grdPlayers.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.RestrictAll
    Me.grdPlayers.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
    Me.grdPlayers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.grdPlayers.AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
    Me.grdPlayers.BackColor = System.Drawing.SystemColors.Window
    Me.grdPlayers.ColumnInfo = "23,5,0,-1,-1,75,Columns:0{Width:25;Name:""ID"";Visible:False;DataType:System.Int32;TextAlign:RightCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "1{Width:16;Name:""FlightSort"";Visible:False;DataType:System.String;TextAlign:LeftCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "2{Width:20;Name:""TeamSort"";Visible:False;DataType:System.String;TextAlign:LeftCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "3{Width:30;Name:""Flight"";Caption:""Flight"";Visible:False;AllowMerging:True;AllowEditing:False;DataType:System.String;TextAlign:LeftCenter;TextAlignFixed:LeftCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "4{Width:39;Name:""Team"";Caption:""Team"";Visible:False;AllowMerging:True;AllowEditing:False;DataType:System.String;TextAlign:CenterCenter;TextAlignFixed:LeftCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "5{Width:56;Name:""StartingTime"";Caption:""Time/Tee"";Visible:False;AllowMerging:True;AllowEditing:False;DataType:System.String;Format:""t"";TextAlign:LeftCenter;TextAlignFixed:LeftCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "6{Width:33;Name:""Tee"";Caption:""Tee/Time"";Visible:False;AllowMerging:True;AllowEditing:False;DataType:System.String;Format:""t"";TextAlign:LeftCenter;TextAlignFixed:LeftCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "7{Width:56;Name:""Time2"";Caption:""Time"";Visible:False;AllowMerging:True;AllowEditing:False;DataType:System.DateTime;Format:""t"";TextAlign:LeftCenter;TextAlignFixed:LeftCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "8{Width:33;Name:""EntryNumber"";Caption:""Player"";Visible:False;DataType:System.Int32;Format:""t"";TextAlign:RightCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "9{Name:""TeeSort"";Caption:""Player"";Visible:False;DataType:System.String;Format:""t"";TextAlign:LeftCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "10{Name:""TeeSort"";Caption:""Player"";Visible:False;DataType:System.Int32;Format:""t"";TextAlign:RightCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "11{Name:""TeeSort"";Caption:""Player"";Visible:False;DataType:System.Int32;TextAlign:RightCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "12{Width:490;Name:""Player"";Caption:""Player"";AllowDragging:False;AllowResizing:False;AllowEditing:False;DataType:System.String;TextAlign:LeftCenter;TextAlignFixed:LeftCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "13{Width:29;Name:""CourseHandicap"";Caption:""CH"";AllowDragging:False;AllowResizing:False;AllowEditing:False;DataType:System.String;TextAlign:RightCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "14{Width:29;Name:""TeamHandicap"";Caption:""TH"";AllowDragging:False;AllowResizing:False;AllowEditing:False;DataType:System.String;TextAlign:RightCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "15{Width:29;Name:""Gross"";Caption:""G"";AllowEditing:False;DataType:System.String;TextAlign:RightCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "16{Width:29;Name:""Net"";Caption:""N"";AllowDragging:False;AllowResizing:False;AllowEditing:False;DataType:System.String;TextAlign:RightCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "17{Width:29;Name:""ESC"";Caption:""ESC"";AllowDragging:False;AllowResizing:False;AllowEditing:False;DataType:System.String;TextAlign:RightCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "18{Width:29;Name:""TotalGross"";Caption:""TG"";DataType:System.String;TextAlign:RightCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "19{Width:29;Name:""TotalNet"";Caption:""TN"";DataType:System.String;TextAlign:RightCenter;TextAlignFixed:CenterCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "20{Width:75;Name:""Status"";Caption:""Status"";AllowDragging:False;AllowResizing:False;DataType:System.String;TextAlign:LeftCenter;TextAlignFixed:LeftCenter;ComboList:""Active|Cut"";}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "21{Width:75;AllowSorting:False;Name:""PlayDate"";Caption:""Play Date"";AllowDragging:False;AllowResizing:False;DataType:System.DateTime;Format:""d"";TextAlign:LeftCenter;TextAlignFixed:LeftCenter;ComboList:""Active|Cut"";}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "22{Name:""TeamSortSecondary"";Visible:False;DataType:System.Int32;TextAlign:RightCenter;}" & Global.Microsoft.VisualBasic.ChrW(9)
    Me.grdPlayers.ExtendLastCol = True
    Me.grdPlayers.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
    Me.grdPlayers.ForeColor = System.Drawing.SystemColors.WindowText
    Me.grdPlayers.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
    Me.grdPlayers.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcross
    Me.grdPlayers.Location = New System.Drawing.Point(0, 21)
    Me.grdPlayers.Name = "grdPlayers"
    Me.grdPlayers.Rows.Count = 8
    Me.grdPlayers.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.grdPlayers.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
    Me.grdPlayers.Size = New System.Drawing.Size(784, 171)
    Me.grdPlayers.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Normal{TextAlign:GeneralCenter;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Alternate{BackColor:Transparent;Margins:1, 1, 1, 1;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Highlight{BackColor:Highlight;ForeColor:HighlightText;TextAlign:GeneralCenter;TextEffect:Flat;ImageAlign:LeftCenter;ImageSpacing:2;Trimming:None;WordWrap:True;Border:Flat,1,ControlDark,Both;Display:Stack;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
        "CustomStyle1{TextEffect:Inset;}" & Global.Microsoft.VisualBasic.ChrW(9))
    Me.grdPlayers.TabIndex = 0
    '
    'mnuOptions
    '
    Me.mnuOptions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOptionsTimeTee, Me.mnuOptionsTeeTime, Me.mnuOptionsSep1, Me.mnuOptionsPosition, Me.mnuOptionsSep2, Me.mnuOptionsOnlyShowPlayersWithNoScore, Me.mnuOptionsRefreshPlayersWithNoScore, Me.mnuOptionsSep3, Me.mnuOptionsAutoSave, Me.mnuOptionsSep4, Me.mnuOptionsMostLikely})
    '
    'mnuOptionsTimeTee
    '
    Me.mnuOptionsTimeTee.Checked = True
    Me.mnuOptionsTimeTee.Index = 0
    Me.mnuOptionsTimeTee.Text = "Time, Tee"
    '
    'mnuOptionsTeeTime
    '
    Me.mnuOptionsTeeTime.Index = 1
    Me.mnuOptionsTeeTime.Text = "Tee, Time"
    '
    'mnuOptionsSep1
    '
    Me.mnuOptionsSep1.Index = 2
    Me.mnuOptionsSep1.Text = "-"
    '
    'mnuOptionsPosition
    '
    Me.mnuOptionsPosition.Index = 3
    Me.mnuOptionsPosition.Text = "Position Cursor At Starting Hole"
    '
    'mnuOptionsSep2
    '
    Me.mnuOptionsSep2.Index = 4
    Me.mnuOptionsSep2.Text = "-"
    '
    'mnuOptionsOnlyShowPlayersWithNoScore
    '
    Me.mnuOptionsOnlyShowPlayersWithNoScore.Index = 5
    Me.mnuOptionsOnlyShowPlayersWithNoScore.Text = "Only Show Players With No Score"
    '
    'mnuOptionsRefreshPlayersWithNoScore
    '
    Me.mnuOptionsRefreshPlayersWithNoScore.Index = 6
    Me.mnuOptionsRefreshPlayersWithNoScore.Text = "Refresh Players With No Score"
    '
    'mnuOptionsSep3
    '
    Me.mnuOptionsSep3.Index = 7
    Me.mnuOptionsSep3.Text = "-"
    '
    'mnuOptionsAutoSave
    '
    Me.mnuOptionsAutoSave.Index = 8
    Me.mnuOptionsAutoSave.Text = "Automatically Save Scores"
    '
    'mnuOptionsSep4
    '
    Me.mnuOptionsSep4.Index = 9
    Me.mnuOptionsSep4.Text = "-"
    '
    'mnuOptionsMostLikely
    '
    Me.mnuOptionsMostLikely.Index = 10
    Me.mnuOptionsMostLikely.Text = "Allow Most Likely Scores"
    '
    'cmdAutoScore
    '
    Me.cmdAutoScore.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.cmdAutoScore.Location = New System.Drawing.Point(246, 4)
    Me.cmdAutoScore.Name = "cmdAutoScore"
    Me.cmdAutoScore.Size = New System.Drawing.Size(80, 25)
    Me.cmdAutoScore.TabIndex = 0
    Me.cmdAutoScore.Text = "Auto Score"
    Me.cmdAutoScore.Visible = False
    '
    'cmdRefresh
    '
    Me.cmdRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.cmdRefresh.Location = New System.Drawing.Point(334, 4)
    Me.cmdRefresh.Name = "cmdRefresh"
    Me.cmdRefresh.Size = New System.Drawing.Size(65, 25)
    Me.cmdRefresh.TabIndex = 1
    Me.cmdRefresh.Text = "Refresh"
    '
    'frmScoring
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(784, 436)
    Me.Controls.Add(Me.grdPlayers)
    Me.Controls.Add(Me.grdScoring)
    Me.Controls.Add(Me.pnlTools)
    Me.MinimumSize = New System.Drawing.Size(792, 470)
    Me.Name = "frmScoring"
    Me.Text = "Stroke Play Scoring"
    Me.Controls.SetChildIndex(Me.pnlTools, 0)
    Me.Controls.SetChildIndex(Me.pnlButtons, 0)
    Me.Controls.SetChildIndex(Me.grdScoring, 0)
    Me.Controls.SetChildIndex(Me.grdPlayers, 0)
    Me.pnlButtons.ResumeLayout(False)
    Me.pnlTools.ResumeLayout(False)
    CType(Me.ddcShow, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.grdScoring, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.grdPlayers, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub

#End Region

End Class
