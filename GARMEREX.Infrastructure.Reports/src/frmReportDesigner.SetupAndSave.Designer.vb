Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Utilities.Utilities
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Design

Partial Public Class frmReportDesigner
  Inherits frmTemplateButtonsOnBottom

  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmReportDesigner))
    Me.ImgReport = New System.Windows.Forms.ImageList(Me.components)
    Me.Imgtoolbox = New System.Windows.Forms.ImageList(Me.components)
    Me.ImgLayout = New System.Windows.Forms.ImageList(Me.components)
    Me.tlbLayout = New System.Windows.Forms.ToolBar
    Me.tbbAligntoGrid = New System.Windows.Forms.ToolBarButton
    Me.tbbLine1 = New System.Windows.Forms.ToolBarButton
    Me.tbbAlignLefts = New System.Windows.Forms.ToolBarButton
    Me.tbbAlignCenters = New System.Windows.Forms.ToolBarButton
    Me.tbbAlignRights = New System.Windows.Forms.ToolBarButton
    Me.tbbLine2 = New System.Windows.Forms.ToolBarButton
    Me.tbbAlignTops = New System.Windows.Forms.ToolBarButton
    Me.tbbAlignMiddles = New System.Windows.Forms.ToolBarButton
    Me.tbbAlignBottoms = New System.Windows.Forms.ToolBarButton
    Me.tbbLine3 = New System.Windows.Forms.ToolBarButton
    Me.tbbMakeSameWidth = New System.Windows.Forms.ToolBarButton
    Me.tbbSizeToGrid = New System.Windows.Forms.ToolBarButton
    Me.tbbMakeSameHeight = New System.Windows.Forms.ToolBarButton
    Me.tbbMakeSameSize = New System.Windows.Forms.ToolBarButton
    Me.tbbLine4 = New System.Windows.Forms.ToolBarButton
    Me.tbbMakeHorizSpaceEqual = New System.Windows.Forms.ToolBarButton
    Me.tbbIncreaseHorizSpace = New System.Windows.Forms.ToolBarButton
    Me.tbbDecreaseHorizSpace = New System.Windows.Forms.ToolBarButton
    Me.tbbRemoveHorizSpace = New System.Windows.Forms.ToolBarButton
    Me.tbbLine5 = New System.Windows.Forms.ToolBarButton
    Me.tbbMakeVertSpaceEqual = New System.Windows.Forms.ToolBarButton
    Me.tbbIncreaseVertSpace = New System.Windows.Forms.ToolBarButton
    Me.tbbDecreaseVertSpace = New System.Windows.Forms.ToolBarButton
    Me.tbbRemoveVertSpace = New System.Windows.Forms.ToolBarButton
    Me.tbbLine6 = New System.Windows.Forms.ToolBarButton
    Me.tbbCenterHoriz = New System.Windows.Forms.ToolBarButton
    Me.tbbCenterVert = New System.Windows.Forms.ToolBarButton
    Me.tbbLine30 = New System.Windows.Forms.ToolBarButton
    Me.tbbBringToFront = New System.Windows.Forms.ToolBarButton
    Me.tbbSendToBack = New System.Windows.Forms.ToolBarButton
    Me.pnlToolbar = New System.Windows.Forms.Panel
    Me.tlbReport = New System.Windows.Forms.ToolBar
    Me.tbbLine7 = New System.Windows.Forms.ToolBarButton
    Me.tbbViewGrid = New System.Windows.Forms.ToolBarButton
    Me.tbbLine20 = New System.Windows.Forms.ToolBarButton
    Me.tbbAddGroup = New System.Windows.Forms.ToolBarButton
    Me.tbbReorderGroups = New System.Windows.Forms.ToolBarButton
    Me.tbbRemoveGroup = New System.Windows.Forms.ToolBarButton
    Me.tbbLine8 = New System.Windows.Forms.ToolBarButton
    Me.tbbBold = New System.Windows.Forms.ToolBarButton
    Me.tbbItalic = New System.Windows.Forms.ToolBarButton
    Me.tbbUnderline = New System.Windows.Forms.ToolBarButton
    Me.tbbLine10 = New System.Windows.Forms.ToolBarButton
    Me.tbbAlignLeft = New System.Windows.Forms.ToolBarButton
    Me.tbbCenter = New System.Windows.Forms.ToolBarButton
    Me.tbbAlignRight = New System.Windows.Forms.ToolBarButton
    Me.tbbJustify = New System.Windows.Forms.ToolBarButton
    Me.tbbLine21 = New System.Windows.Forms.ToolBarButton
    Me.tbbDeleteField = New System.Windows.Forms.ToolBarButton
    Me.cboSize = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Me.cboFont = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Me.panAdd = New System.Windows.Forms.Panel
    Me.tlbARToolbox = New System.Windows.Forms.ToolBar
    Me.tbbPointer = New System.Windows.Forms.ToolBarButton
    Me.tbbLabel = New System.Windows.Forms.ToolBarButton
    Me.tbbTextBox = New System.Windows.Forms.ToolBarButton
    Me.tbbSpecialty = New System.Windows.Forms.ToolBarButton
    Me.tbbConcat = New System.Windows.Forms.ToolBarButton
    Me.tbbPicture = New System.Windows.Forms.ToolBarButton
    Me.tbbLine = New System.Windows.Forms.ToolBarButton
    Me.tbbShape = New System.Windows.Forms.ToolBarButton
    Me.pnlProperty = New System.Windows.Forms.Panel
    Me.pgProperty = New System.Windows.Forms.PropertyGrid
    Me.pnlDesigner = New System.Windows.Forms.Panel
    Me.dsgnAR = New DataDynamics.ActiveReports.Design.Designer
    Me.splDesigner = New System.Windows.Forms.Splitter
    Me.mnuARControl = New System.Windows.Forms.ContextMenu
    Me.mnuARControlCut = New System.Windows.Forms.MenuItem
    Me.mnuARControlCopy = New System.Windows.Forms.MenuItem
    Me.mnuARControlPaste = New System.Windows.Forms.MenuItem
    Me.mnuARControlSep1 = New System.Windows.Forms.MenuItem
    Me.mnuARControlDelete = New System.Windows.Forms.MenuItem
    Me.mnuARControlSep2 = New System.Windows.Forms.MenuItem
    Me.mnuARControlFront = New System.Windows.Forms.MenuItem
    Me.mnuARControlBack = New System.Windows.Forms.MenuItem
    Me.cmdSort = New System.Windows.Forms.Button
    Me.cmdRun = New System.Windows.Forms.Button
    Me.pnlButtons.SuspendLayout()
    Me.pnlToolbar.SuspendLayout()
    Me.panAdd.SuspendLayout()
    Me.pnlProperty.SuspendLayout()
    Me.pnlDesigner.SuspendLayout()
    Me.SuspendLayout()
    '
    'cmdOK
    '
    Me.cmdOK.Location = New System.Drawing.Point(423, 4)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.TabIndex = 2
    Me.cmdOK.Text = "Save"
    '
    'cmdCancel
    '
    Me.cmdCancel.Location = New System.Drawing.Point(496, 4)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.TabIndex = 3
    Me.cmdCancel.Text = "Exit"
    '
    'pnlButtons
    '
    Me.pnlButtons.Controls.Add(Me.cmdRun)
    Me.pnlButtons.Controls.Add(Me.cmdSort)
    Me.pnlButtons.DockPadding.Top = 4
    Me.pnlButtons.Location = New System.Drawing.Point(0, 480)
    Me.pnlButtons.Name = "pnlButtons"
    Me.pnlButtons.Size = New System.Drawing.Size(780, 36)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdSort, 0)
    Me.pnlButtons.Controls.SetChildIndex(Me.cmdRun, 0)
    '
    'ImgReport
    '
    Me.ImgReport.ImageSize = New System.Drawing.Size(16, 16)
    Me.ImgReport.ImageStream = CType(resources.GetObject("ImgReport.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.ImgReport.TransparentColor = System.Drawing.Color.Silver
    '
    'Imgtoolbox
    '
    Me.Imgtoolbox.ImageSize = New System.Drawing.Size(16, 16)
    Me.Imgtoolbox.ImageStream = CType(resources.GetObject("Imgtoolbox.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.Imgtoolbox.TransparentColor = System.Drawing.Color.Transparent
    '
    'ImgLayout
    '
    Me.ImgLayout.ImageSize = New System.Drawing.Size(16, 16)
    Me.ImgLayout.ImageStream = CType(resources.GetObject("ImgLayout.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.ImgLayout.TransparentColor = System.Drawing.Color.Transparent
    '
    'tlbLayout
    '
    Me.tlbLayout.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
    Me.tlbLayout.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbAligntoGrid, Me.tbbLine1, Me.tbbAlignLefts, Me.tbbAlignCenters, Me.tbbAlignRights, Me.tbbLine2, Me.tbbAlignTops, Me.tbbAlignMiddles, Me.tbbAlignBottoms, Me.tbbLine3, Me.tbbMakeSameWidth, Me.tbbSizeToGrid, Me.tbbMakeSameHeight, Me.tbbMakeSameSize, Me.tbbLine4, Me.tbbMakeHorizSpaceEqual, Me.tbbIncreaseHorizSpace, Me.tbbDecreaseHorizSpace, Me.tbbRemoveHorizSpace, Me.tbbLine5, Me.tbbMakeVertSpaceEqual, Me.tbbIncreaseVertSpace, Me.tbbDecreaseVertSpace, Me.tbbRemoveVertSpace, Me.tbbLine6, Me.tbbCenterHoriz, Me.tbbCenterVert, Me.tbbLine30, Me.tbbBringToFront, Me.tbbSendToBack})
    Me.tlbLayout.DropDownArrows = True
    Me.tlbLayout.ImageList = Me.ImgLayout
    Me.tlbLayout.Location = New System.Drawing.Point(0, 0)
    Me.tlbLayout.Name = "tlbLayout"
    Me.tlbLayout.ShowToolTips = True
    Me.tlbLayout.Size = New System.Drawing.Size(780, 28)
    Me.tlbLayout.TabIndex = 0
    '
    'tbbAligntoGrid
    '
    Me.tbbAligntoGrid.ImageIndex = 0
    Me.tbbAligntoGrid.Tag = "0"
    Me.tbbAligntoGrid.ToolTipText = "Align Item to Grid"
    '
    'tbbLine1
    '
    Me.tbbLine1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
    '
    'tbbAlignLefts
    '
    Me.tbbAlignLefts.ImageIndex = 1
    Me.tbbAlignLefts.Tag = "1"
    Me.tbbAlignLefts.ToolTipText = "Align Left Edges"
    '
    'tbbAlignCenters
    '
    Me.tbbAlignCenters.ImageIndex = 2
    Me.tbbAlignCenters.Tag = "2"
    Me.tbbAlignCenters.ToolTipText = "Align Centers"
    '
    'tbbAlignRights
    '
    Me.tbbAlignRights.ImageIndex = 3
    Me.tbbAlignRights.Tag = "3"
    Me.tbbAlignRights.ToolTipText = "Align Right Edges"
    '
    'tbbLine2
    '
    Me.tbbLine2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
    '
    'tbbAlignTops
    '
    Me.tbbAlignTops.ImageIndex = 4
    Me.tbbAlignTops.Tag = "4"
    Me.tbbAlignTops.ToolTipText = "Align Top Edges"
    '
    'tbbAlignMiddles
    '
    Me.tbbAlignMiddles.ImageIndex = 5
    Me.tbbAlignMiddles.Tag = "5"
    Me.tbbAlignMiddles.ToolTipText = "Align Middles"
    '
    'tbbAlignBottoms
    '
    Me.tbbAlignBottoms.ImageIndex = 6
    Me.tbbAlignBottoms.Tag = "6"
    Me.tbbAlignBottoms.ToolTipText = "Align Bottom Edges"
    '
    'tbbLine3
    '
    Me.tbbLine3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
    '
    'tbbMakeSameWidth
    '
    Me.tbbMakeSameWidth.ImageIndex = 7
    Me.tbbMakeSameWidth.Tag = "7"
    Me.tbbMakeSameWidth.ToolTipText = "Make Fields Same Width"
    '
    'tbbSizeToGrid
    '
    Me.tbbSizeToGrid.ImageIndex = 8
    Me.tbbSizeToGrid.Tag = "8"
    Me.tbbSizeToGrid.ToolTipText = "Size Fields to the Grid "
    '
    'tbbMakeSameHeight
    '
    Me.tbbMakeSameHeight.ImageIndex = 9
    Me.tbbMakeSameHeight.Tag = "9"
    Me.tbbMakeSameHeight.ToolTipText = "Make Fields Same Height"
    '
    'tbbMakeSameSize
    '
    Me.tbbMakeSameSize.ImageIndex = 10
    Me.tbbMakeSameSize.Tag = "10"
    Me.tbbMakeSameSize.ToolTipText = "Make Fields Same Size"
    '
    'tbbLine4
    '
    Me.tbbLine4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
    '
    'tbbMakeHorizSpaceEqual
    '
    Me.tbbMakeHorizSpaceEqual.ImageIndex = 11
    Me.tbbMakeHorizSpaceEqual.Tag = "11"
    Me.tbbMakeHorizSpaceEqual.ToolTipText = "Make Horizontal Space Equal"
    '
    'tbbIncreaseHorizSpace
    '
    Me.tbbIncreaseHorizSpace.ImageIndex = 12
    Me.tbbIncreaseHorizSpace.Tag = "12"
    Me.tbbIncreaseHorizSpace.ToolTipText = "Increase Horizontal Spacing"
    '
    'tbbDecreaseHorizSpace
    '
    Me.tbbDecreaseHorizSpace.ImageIndex = 13
    Me.tbbDecreaseHorizSpace.Tag = "13"
    Me.tbbDecreaseHorizSpace.ToolTipText = "Decrease Horizontal Spacing"
    '
    'tbbRemoveHorizSpace
    '
    Me.tbbRemoveHorizSpace.ImageIndex = 14
    Me.tbbRemoveHorizSpace.Tag = "14"
    Me.tbbRemoveHorizSpace.ToolTipText = "Remove Horizontal Spacing"
    '
    'tbbLine5
    '
    Me.tbbLine5.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
    '
    'tbbMakeVertSpaceEqual
    '
    Me.tbbMakeVertSpaceEqual.ImageIndex = 15
    Me.tbbMakeVertSpaceEqual.Tag = "15"
    Me.tbbMakeVertSpaceEqual.ToolTipText = "Make Vertical Space Equal"
    '
    'tbbIncreaseVertSpace
    '
    Me.tbbIncreaseVertSpace.ImageIndex = 16
    Me.tbbIncreaseVertSpace.Tag = "16"
    Me.tbbIncreaseVertSpace.ToolTipText = "Increase Vertical Spacing"
    '
    'tbbDecreaseVertSpace
    '
    Me.tbbDecreaseVertSpace.ImageIndex = 17
    Me.tbbDecreaseVertSpace.Tag = "17"
    Me.tbbDecreaseVertSpace.ToolTipText = "Decrease Vertical Spacing"
    '
    'tbbRemoveVertSpace
    '
    Me.tbbRemoveVertSpace.ImageIndex = 18
    Me.tbbRemoveVertSpace.Tag = "18"
    Me.tbbRemoveVertSpace.ToolTipText = "Remove Vertical Spacing"
    '
    'tbbLine6
    '
    Me.tbbLine6.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
    '
    'tbbCenterHoriz
    '
    Me.tbbCenterHoriz.ImageIndex = 19
    Me.tbbCenterHoriz.Tag = "19"
    Me.tbbCenterHoriz.ToolTipText = "Center Fields Horizontally"
    '
    'tbbCenterVert
    '
    Me.tbbCenterVert.ImageIndex = 20
    Me.tbbCenterVert.Tag = "20"
    Me.tbbCenterVert.ToolTipText = "Center Fields Vertically"
    '
    'tbbLine30
    '
    Me.tbbLine30.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
    '
    'tbbBringToFront
    '
    Me.tbbBringToFront.ImageIndex = 21
    Me.tbbBringToFront.Tag = "21"
    Me.tbbBringToFront.ToolTipText = "Bring Field To Front"
    '
    'tbbSendToBack
    '
    Me.tbbSendToBack.ImageIndex = 22
    Me.tbbSendToBack.Tag = "22"
    Me.tbbSendToBack.ToolTipText = "Send Field to Back"
    '
    'pnlToolbar
    '
    Me.pnlToolbar.Controls.Add(Me.tlbReport)
    Me.pnlToolbar.Controls.Add(Me.cboSize)
    Me.pnlToolbar.Controls.Add(Me.cboFont)
    Me.pnlToolbar.Dock = System.Windows.Forms.DockStyle.Top
    Me.pnlToolbar.Location = New System.Drawing.Point(0, 28)
    Me.pnlToolbar.Name = "pnlToolbar"
    Me.pnlToolbar.Size = New System.Drawing.Size(780, 26)
    Me.pnlToolbar.TabIndex = 9
    '
    'tlbReport
    '
    Me.tlbReport.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
    Me.tlbReport.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbLine7, Me.tbbViewGrid, Me.tbbLine20, Me.tbbAddGroup, Me.tbbReorderGroups, Me.tbbRemoveGroup, Me.tbbLine8, Me.tbbBold, Me.tbbItalic, Me.tbbUnderline, Me.tbbLine10, Me.tbbAlignLeft, Me.tbbCenter, Me.tbbAlignRight, Me.tbbJustify, Me.tbbLine21, Me.tbbDeleteField})
    Me.tlbReport.Dock = System.Windows.Forms.DockStyle.Fill
    Me.tlbReport.DropDownArrows = True
    Me.tlbReport.ImageList = Me.ImgReport
    Me.tlbReport.Location = New System.Drawing.Point(284, 0)
    Me.tlbReport.Name = "tlbReport"
    Me.tlbReport.ShowToolTips = True
    Me.tlbReport.Size = New System.Drawing.Size(496, 28)
    Me.tlbReport.TabIndex = 2
    '
    'tbbLine7
    '
    Me.tbbLine7.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
    '
    'tbbViewGrid
    '
    Me.tbbViewGrid.ImageIndex = 12
    Me.tbbViewGrid.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
    Me.tbbViewGrid.Tag = "0"
    Me.tbbViewGrid.ToolTipText = "Show Grid"
    '
    'tbbLine20
    '
    Me.tbbLine20.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
    '
    'tbbAddGroup
    '
    Me.tbbAddGroup.ImageIndex = 13
    Me.tbbAddGroup.Tag = "9"
    Me.tbbAddGroup.ToolTipText = "Add Group Header/Footer"
    '
    'tbbReorderGroups
    '
    Me.tbbReorderGroups.ImageIndex = 11
    Me.tbbReorderGroups.Tag = "1"
    Me.tbbReorderGroups.ToolTipText = "Reorder Group Header/Footers"
    '
    'tbbRemoveGroup
    '
    Me.tbbRemoveGroup.Enabled = False
    Me.tbbRemoveGroup.ImageIndex = 14
    Me.tbbRemoveGroup.Tag = "10"
    Me.tbbRemoveGroup.ToolTipText = "Remove Group Header/Footer"
    '
    'tbbLine8
    '
    Me.tbbLine8.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
    '
    'tbbBold
    '
    Me.tbbBold.ImageIndex = 0
    Me.tbbBold.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
    Me.tbbBold.Tag = "2"
    Me.tbbBold.ToolTipText = "Bold"
    '
    'tbbItalic
    '
    Me.tbbItalic.ImageIndex = 1
    Me.tbbItalic.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
    Me.tbbItalic.Tag = "3"
    Me.tbbItalic.ToolTipText = "Italic"
    '
    'tbbUnderline
    '
    Me.tbbUnderline.ImageIndex = 2
    Me.tbbUnderline.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
    Me.tbbUnderline.Tag = "4"
    Me.tbbUnderline.ToolTipText = "Underline"
    '
    'tbbLine10
    '
    Me.tbbLine10.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
    '
    'tbbAlignLeft
    '
    Me.tbbAlignLeft.ImageIndex = 6
    Me.tbbAlignLeft.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
    Me.tbbAlignLeft.Tag = "5"
    Me.tbbAlignLeft.ToolTipText = "Align Text Left"
    '
    'tbbCenter
    '
    Me.tbbCenter.ImageIndex = 7
    Me.tbbCenter.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
    Me.tbbCenter.Tag = "6"
    Me.tbbCenter.ToolTipText = "Align Text Center"
    '
    'tbbAlignRight
    '
    Me.tbbAlignRight.ImageIndex = 8
    Me.tbbAlignRight.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
    Me.tbbAlignRight.Tag = "7"
    Me.tbbAlignRight.ToolTipText = "Align Text Right"
    '
    'tbbJustify
    '
    Me.tbbJustify.ImageIndex = 9
    Me.tbbJustify.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
    Me.tbbJustify.Tag = "8"
    Me.tbbJustify.ToolTipText = "Justify Text"
    '
    'tbbLine21
    '
    Me.tbbLine21.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
    '
    'tbbDeleteField
    '
    Me.tbbDeleteField.ImageIndex = 15
    Me.tbbDeleteField.Tag = "11"
    Me.tbbDeleteField.ToolTipText = "Delete Field"
    '
    'cboSize
    '
    Me.cboSize.AutoComplete = False
    Me.cboSize.DisplayMember = "Text"
    Me.cboSize.Dock = System.Windows.Forms.DockStyle.Left
    Me.cboSize.DropdownWidthAuto = False
    Me.cboSize.Location = New System.Drawing.Point(216, 0)
    Me.cboSize.Name = "cboSize"
    Me.cboSize.Size = New System.Drawing.Size(68, 21)
    Me.cboSize.TabIndex = 1
    Me.cboSize.TabStop = False
    Me.cboSize.Value = Nothing
    Me.cboSize.ValueMember = "Key"
    '
    'cboFont
    '
    Me.cboFont.AutoComplete = True
    Me.cboFont.DisplayMember = "Text"
    Me.cboFont.Dock = System.Windows.Forms.DockStyle.Left
    Me.cboFont.DropdownWidthAuto = False
    Me.cboFont.Location = New System.Drawing.Point(0, 0)
    Me.cboFont.Name = "cboFont"
    Me.cboFont.Size = New System.Drawing.Size(216, 21)
    Me.cboFont.TabIndex = 0
    Me.cboFont.TabStop = False
    Me.cboFont.Value = Nothing
    Me.cboFont.ValueMember = "Key"
    '
    'panAdd
    '
    Me.panAdd.Controls.Add(Me.tlbARToolbox)
    Me.panAdd.Dock = System.Windows.Forms.DockStyle.Top
    Me.panAdd.Location = New System.Drawing.Point(0, 56)
    Me.panAdd.Name = "panAdd"
    Me.panAdd.Size = New System.Drawing.Size(780, 26)
    Me.panAdd.TabIndex = 10
    '
    'tlbARToolbox
    '
    Me.tlbARToolbox.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
    Me.tlbARToolbox.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbPointer, Me.tbbLabel, Me.tbbTextBox, Me.tbbSpecialty, Me.tbbConcat, Me.tbbPicture, Me.tbbLine, Me.tbbShape})
    Me.tlbARToolbox.Divider = False
    Me.tlbARToolbox.Dock = System.Windows.Forms.DockStyle.Fill
    Me.tlbARToolbox.DropDownArrows = True
    Me.tlbARToolbox.ImageList = Me.Imgtoolbox
    Me.tlbARToolbox.Location = New System.Drawing.Point(0, 0)
    Me.tlbARToolbox.Name = "tlbARToolbox"
    Me.tlbARToolbox.ShowToolTips = True
    Me.tlbARToolbox.Size = New System.Drawing.Size(780, 26)
    Me.tlbARToolbox.TabIndex = 0
    Me.tlbARToolbox.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
    '
    'tbbPointer
    '
    Me.tbbPointer.ImageIndex = 0
    Me.tbbPointer.Pushed = True
    Me.tbbPointer.Tag = "-1"
    Me.tbbPointer.Text = "Pointer"
    Me.tbbPointer.ToolTipText = "Pointer"
    '
    'tbbLabel
    '
    Me.tbbLabel.ImageIndex = 1
    Me.tbbLabel.Tag = "1"
    Me.tbbLabel.Text = "Free Text"
    Me.tbbLabel.ToolTipText = "Free Text Field"
    '
    'tbbTextBox
    '
    Me.tbbTextBox.ImageIndex = 2
    Me.tbbTextBox.Tag = "0"
    Me.tbbTextBox.Text = "Data"
    Me.tbbTextBox.ToolTipText = "Data Field"
    '
    'tbbSpecialty
    '
    Me.tbbSpecialty.ImageIndex = 2
    Me.tbbSpecialty.Tag = "4"
    Me.tbbSpecialty.Text = "Specialty"
    Me.tbbSpecialty.ToolTipText = "Specialty Field"
    '
    'tbbConcat
    '
    Me.tbbConcat.ImageIndex = 10
    Me.tbbConcat.Tag = "7"
    Me.tbbConcat.Text = "Multiple Field"
    Me.tbbConcat.ToolTipText = "More than 1 item combined into a single field"
    '
    'tbbPicture
    '
    Me.tbbPicture.ImageIndex = 4
    Me.tbbPicture.Tag = "3"
    Me.tbbPicture.Text = "Logo"
    Me.tbbPicture.ToolTipText = "Logo"
    '
    'tbbLine
    '
    Me.tbbLine.ImageIndex = 6
    Me.tbbLine.Tag = "2"
    Me.tbbLine.Text = "Line"
    Me.tbbLine.ToolTipText = "Line"
    '
    'tbbShape
    '
    Me.tbbShape.ImageIndex = 5
    Me.tbbShape.Tag = "5"
    Me.tbbShape.Text = "Shape"
    Me.tbbShape.ToolTipText = "Shape"
    '
    'pnlProperty
    '
    Me.pnlProperty.Controls.Add(Me.pgProperty)
    Me.pnlProperty.Dock = System.Windows.Forms.DockStyle.Right
    Me.pnlProperty.Location = New System.Drawing.Point(530, 80)
    Me.pnlProperty.Name = "pnlProperty"
    Me.pnlProperty.Size = New System.Drawing.Size(250, 400)
    Me.pnlProperty.TabIndex = 1
    '
    'pgProperty
    '
    Me.pgProperty.CommandsVisibleIfAvailable = True
    Me.pgProperty.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pgProperty.LargeButtons = False
    Me.pgProperty.LineColor = System.Drawing.SystemColors.ScrollBar
    Me.pgProperty.Location = New System.Drawing.Point(0, 0)
    Me.pgProperty.Name = "pgProperty"
    Me.pgProperty.PropertySort = System.Windows.Forms.PropertySort.Categorized
    Me.pgProperty.Size = New System.Drawing.Size(250, 400)
    Me.pgProperty.TabIndex = 0
    Me.pgProperty.TabStop = False
    Me.pgProperty.Text = "PropertyGrid"
    Me.pgProperty.ToolbarVisible = False
    Me.pgProperty.ViewBackColor = System.Drawing.SystemColors.Window
    Me.pgProperty.ViewForeColor = System.Drawing.SystemColors.WindowText
    '
    'pnlDesigner
    '
    Me.pnlDesigner.Controls.Add(Me.dsgnAR)
    Me.pnlDesigner.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pnlDesigner.Location = New System.Drawing.Point(0, 80)
    Me.pnlDesigner.Name = "pnlDesigner"
    Me.pnlDesigner.Size = New System.Drawing.Size(530, 400)
    Me.pnlDesigner.TabIndex = 0
    '
    'dsgnAR
    '
    Me.dsgnAR.DesignUnits = DataDynamics.ActiveReports.Design.MeasurementUnits.Inches
    Me.dsgnAR.Dock = System.Windows.Forms.DockStyle.Fill
    Me.dsgnAR.DrawGrid = True
    Me.dsgnAR.GridX = 16
    Me.dsgnAR.GridY = 16
    Me.dsgnAR.IsDirty = False
    Me.dsgnAR.Location = New System.Drawing.Point(0, 0)
    Me.dsgnAR.LockControls = False
    Me.dsgnAR.Name = "dsgnAR"
    Me.dsgnAR.ShowDataSourceIcon = False
    Me.dsgnAR.Size = New System.Drawing.Size(530, 400)
    Me.dsgnAR.SnapGrid = True
    Me.dsgnAR.TabIndex = 0
    Me.dsgnAR.ToolBoxItem = Nothing
    '
    'splDesigner
    '
    Me.splDesigner.Dock = System.Windows.Forms.DockStyle.Right
    Me.splDesigner.Location = New System.Drawing.Point(526, 80)
    Me.splDesigner.Name = "splDesigner"
    Me.splDesigner.Size = New System.Drawing.Size(4, 400)
    Me.splDesigner.TabIndex = 4
    Me.splDesigner.TabStop = False
    '
    'mnuARControl
    '
    Me.mnuARControl.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuARControlCut, Me.mnuARControlCopy, Me.mnuARControlPaste, Me.mnuARControlSep1, Me.mnuARControlDelete, Me.mnuARControlSep2, Me.mnuARControlFront, Me.mnuARControlBack})
    '
    'mnuARControlCut
    '
    Me.mnuARControlCut.Index = 0
    Me.mnuARControlCut.Shortcut = System.Windows.Forms.Shortcut.CtrlX
    Me.mnuARControlCut.Text = "Cu&t"
    '
    'mnuARControlCopy
    '
    Me.mnuARControlCopy.Index = 1
    Me.mnuARControlCopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
    Me.mnuARControlCopy.Text = "&Copy"
    '
    'mnuARControlPaste
    '
    Me.mnuARControlPaste.Index = 2
    Me.mnuARControlPaste.Shortcut = System.Windows.Forms.Shortcut.CtrlV
    Me.mnuARControlPaste.Text = "&Paste"
    '
    'mnuARControlSep1
    '
    Me.mnuARControlSep1.Index = 3
    Me.mnuARControlSep1.Text = "-"
    '
    'mnuARControlDelete
    '
    Me.mnuARControlDelete.Index = 4
    Me.mnuARControlDelete.Shortcut = System.Windows.Forms.Shortcut.Del
    Me.mnuARControlDelete.Text = "&Delete"
    '
    'mnuARControlSep2
    '
    Me.mnuARControlSep2.Index = 5
    Me.mnuARControlSep2.Text = "-"
    '
    'mnuARControlFront
    '
    Me.mnuARControlFront.Index = 6
    Me.mnuARControlFront.Text = "&Bring to Front"
    '
    'mnuARControlBack
    '
    Me.mnuARControlBack.Index = 7
    Me.mnuARControlBack.Text = "&Send to Back"
    '
    'cmdSort
    '
    Me.cmdSort.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.cmdSort.Location = New System.Drawing.Point(331, 4)
    Me.cmdSort.Name = "cmdSort"
    Me.cmdSort.Size = New System.Drawing.Size(84, 25)
    Me.cmdSort.TabIndex = 1
    Me.cmdSort.Text = "Sort Criteria"
    '
    'cmdRun
    '
    Me.cmdRun.FlatStyle = System.Windows.Forms.FlatStyle.Popup
    Me.cmdRun.Location = New System.Drawing.Point(227, 4)
    Me.cmdRun.Name = "cmdRun"
    Me.cmdRun.Size = New System.Drawing.Size(96, 25)
    Me.cmdRun.TabIndex = 0
    Me.cmdRun.Text = "Preview Report"
    '
    'frmReportDesigner
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(780, 516)
    Me.Controls.Add(Me.splDesigner)
    Me.Controls.Add(Me.pnlDesigner)
    Me.Controls.Add(Me.pnlProperty)
    Me.Controls.Add(Me.panAdd)
    Me.Controls.Add(Me.pnlToolbar)
    Me.Controls.Add(Me.tlbLayout)
    Me.MinimumSize = New System.Drawing.Size(700, 500)
    Me.Name = "frmReportDesigner"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "GARMEREX Report Designer"
    Me.Controls.SetChildIndex(Me.pnlButtons, 0)
    Me.Controls.SetChildIndex(Me.tlbLayout, 0)
    Me.Controls.SetChildIndex(Me.pnlToolbar, 0)
    Me.Controls.SetChildIndex(Me.panAdd, 0)
    Me.Controls.SetChildIndex(Me.pnlProperty, 0)
    Me.Controls.SetChildIndex(Me.pnlDesigner, 0)
    Me.Controls.SetChildIndex(Me.splDesigner, 0)
    Me.pnlButtons.ResumeLayout(False)
    Me.pnlToolbar.ResumeLayout(False)
    Me.panAdd.ResumeLayout(False)
    Me.pnlProperty.ResumeLayout(False)
    Me.pnlDesigner.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

End Class
