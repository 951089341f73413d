Partial Class frmDesigner

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso Not components Is Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents ImgLayout As System.Windows.Forms.ImageList
	Friend WithEvents mnuARControlPaste As System.Windows.Forms.MenuItem
	Friend WithEvents mnuARControlSep1 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuARControlDelete As System.Windows.Forms.MenuItem
	Friend WithEvents mnuARControlSep2 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuARControlFront As System.Windows.Forms.MenuItem
	Friend WithEvents mnuARControlBack As System.Windows.Forms.MenuItem
	Friend WithEvents mnuARControlCut As System.Windows.Forms.MenuItem
	Friend WithEvents mnuARControl As System.Windows.Forms.ContextMenu
	Friend WithEvents Imgtoolbox As System.Windows.Forms.ImageList
	Friend WithEvents pnlFont As System.Windows.Forms.Panel
	Friend WithEvents dsgnAR As DataDynamics.ActiveReports.Design.Designer
	Friend WithEvents splDesigner As System.Windows.Forms.Splitter
	Friend WithEvents lblFont As System.Windows.Forms.Label
	Friend WithEvents pgProperty As System.Windows.Forms.PropertyGrid
	Friend WithEvents cboFont As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
	Friend WithEvents lblSize As System.Windows.Forms.Label
	Friend WithEvents cboSize As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
	Friend WithEvents tbbShape As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbLine As System.Windows.Forms.ToolBarButton
	Friend WithEvents pnlReportToolbar As System.Windows.Forms.Panel
	Friend WithEvents tlbReport As System.Windows.Forms.ToolBar
	Friend WithEvents tbbLine7 As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbViewGrid As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbPicture As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbLine20 As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbBold As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbItalic As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbUnderline As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbTextBox As System.Windows.Forms.ToolBarButton
	Friend WithEvents ImgReport As System.Windows.Forms.ImageList
	Friend WithEvents tbbLine10 As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbPointer As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbAlignLeft As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbCenter As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbAlignRight As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbJustify As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbLine21 As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbDeleteField As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbHole As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbTee As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbHCP As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbPar As System.Windows.Forms.ToolBarButton
	Friend WithEvents tlbARToolbox As System.Windows.Forms.ToolBar
	Friend WithEvents tbbPlayer As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbPace As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbMarker As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbStatistic As System.Windows.Forms.ToolBarButton
	Friend WithEvents tbbTeam As System.Windows.Forms.ToolBarButton
	Friend WithEvents pnlReport As System.Windows.Forms.Panel
	Friend WithEvents mnuARControlCopy As System.Windows.Forms.MenuItem

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDesigner))
		Me.ImgLayout = New System.Windows.Forms.ImageList(Me.components)
		Me.pnlReport = New System.Windows.Forms.Panel
		Me.pnlReportToolbar = New System.Windows.Forms.Panel
		Me.tlbReport = New System.Windows.Forms.ToolBar
		Me.tbbLine7 = New System.Windows.Forms.ToolBarButton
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
		Me.tbbLine20 = New System.Windows.Forms.ToolBarButton
		Me.tbbViewGrid = New System.Windows.Forms.ToolBarButton
		Me.ImgReport = New System.Windows.Forms.ImageList(Me.components)
		Me.pnlFont = New System.Windows.Forms.Panel
		Me.cboSize = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
		Me.lblSize = New System.Windows.Forms.Label
		Me.cboFont = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
		Me.lblFont = New System.Windows.Forms.Label
		Me.tlbARToolbox = New System.Windows.Forms.ToolBar
		Me.tbbPointer = New System.Windows.Forms.ToolBarButton
		Me.tbbTextBox = New System.Windows.Forms.ToolBarButton
		Me.tbbLine = New System.Windows.Forms.ToolBarButton
		Me.tbbPicture = New System.Windows.Forms.ToolBarButton
		Me.tbbShape = New System.Windows.Forms.ToolBarButton
		Me.tbbHole = New System.Windows.Forms.ToolBarButton
		Me.tbbTee = New System.Windows.Forms.ToolBarButton
		Me.tbbHCP = New System.Windows.Forms.ToolBarButton
		Me.tbbPar = New System.Windows.Forms.ToolBarButton
		Me.tbbPlayer = New System.Windows.Forms.ToolBarButton
		Me.tbbPace = New System.Windows.Forms.ToolBarButton
		Me.tbbMarker = New System.Windows.Forms.ToolBarButton
		Me.tbbStatistic = New System.Windows.Forms.ToolBarButton
		Me.Imgtoolbox = New System.Windows.Forms.ImageList(Me.components)
		Me.pgProperty = New System.Windows.Forms.PropertyGrid
		Me.splDesigner = New System.Windows.Forms.Splitter
		Me.dsgnAR = New DataDynamics.ActiveReports.Design.Designer
		Me.mnuARControl = New System.Windows.Forms.ContextMenu
		Me.mnuARControlCut = New System.Windows.Forms.MenuItem
		Me.mnuARControlCopy = New System.Windows.Forms.MenuItem
		Me.mnuARControlPaste = New System.Windows.Forms.MenuItem
		Me.mnuARControlSep1 = New System.Windows.Forms.MenuItem
		Me.mnuARControlDelete = New System.Windows.Forms.MenuItem
		Me.mnuARControlSep2 = New System.Windows.Forms.MenuItem
		Me.mnuARControlFront = New System.Windows.Forms.MenuItem
		Me.mnuARControlBack = New System.Windows.Forms.MenuItem
		Me.tbbTeam = New System.Windows.Forms.ToolBarButton
		Me.pnlButtons.SuspendLayout()
		Me.pnlReport.SuspendLayout()
		Me.pnlReportToolbar.SuspendLayout()
		Me.pnlFont.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(326, 4)
		Me.cmdOK.Name = "cmdOK"
		'
		'pnlButtons
		'
		Me.pnlButtons.DockPadding.Top = 4
		Me.pnlButtons.Location = New System.Drawing.Point(0, 480)
		Me.pnlButtons.Name = "pnlButtons"
		Me.pnlButtons.Size = New System.Drawing.Size(782, 36)
		'
		'cmdCancel
		'
		Me.cmdCancel.Location = New System.Drawing.Point(399, 4)
		Me.cmdCancel.Name = "cmdCancel"
		'
		'ImgLayout
		'
		Me.ImgLayout.ImageSize = New System.Drawing.Size(16, 16)
		Me.ImgLayout.ImageStream = CType(resources.GetObject("ImgLayout.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImgLayout.TransparentColor = System.Drawing.Color.Transparent
		'
		'pnlReport
		'
		Me.pnlReport.Controls.Add(Me.pnlReportToolbar)
		Me.pnlReport.Controls.Add(Me.pnlFont)
		Me.pnlReport.Dock = System.Windows.Forms.DockStyle.Top
		Me.pnlReport.Location = New System.Drawing.Point(0, 0)
		Me.pnlReport.Name = "pnlReport"
		Me.pnlReport.Size = New System.Drawing.Size(782, 28)
		Me.pnlReport.TabIndex = 0
		'
		'pnlReportToolbar
		'
		Me.pnlReportToolbar.Controls.Add(Me.tlbReport)
		Me.pnlReportToolbar.Dock = System.Windows.Forms.DockStyle.Fill
		Me.pnlReportToolbar.Location = New System.Drawing.Point(348, 0)
		Me.pnlReportToolbar.Name = "pnlReportToolbar"
		Me.pnlReportToolbar.Size = New System.Drawing.Size(434, 28)
		Me.pnlReportToolbar.TabIndex = 1010
		'
		'tlbReport
		'
		Me.tlbReport.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
		Me.tlbReport.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbLine7, Me.tbbBold, Me.tbbItalic, Me.tbbUnderline, Me.tbbLine10, Me.tbbAlignLeft, Me.tbbCenter, Me.tbbAlignRight, Me.tbbJustify, Me.tbbLine21, Me.tbbDeleteField, Me.tbbLine20, Me.tbbViewGrid})
		Me.tlbReport.DropDownArrows = True
		Me.tlbReport.ImageList = Me.ImgReport
		Me.tlbReport.Location = New System.Drawing.Point(0, 0)
		Me.tlbReport.Name = "tlbReport"
		Me.tlbReport.ShowToolTips = True
		Me.tlbReport.Size = New System.Drawing.Size(434, 28)
		Me.tlbReport.TabIndex = 0
		'
		'tbbLine7
		'
		Me.tbbLine7.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
		'
		'tbbBold
		'
		Me.tbbBold.ImageIndex = 0
		Me.tbbBold.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
		Me.tbbBold.Tag = "Bold"
		Me.tbbBold.ToolTipText = "Bold"
		'
		'tbbItalic
		'
		Me.tbbItalic.ImageIndex = 1
		Me.tbbItalic.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
		Me.tbbItalic.Tag = "Italic"
		Me.tbbItalic.ToolTipText = "Italic"
		'
		'tbbUnderline
		'
		Me.tbbUnderline.ImageIndex = 2
		Me.tbbUnderline.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
		Me.tbbUnderline.Tag = "Underline"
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
		Me.tbbAlignLeft.Tag = "AlignLeft"
		Me.tbbAlignLeft.ToolTipText = "AlignLeft"
		'
		'tbbCenter
		'
		Me.tbbCenter.ImageIndex = 7
		Me.tbbCenter.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
		Me.tbbCenter.Tag = "AlignCenter"
		Me.tbbCenter.ToolTipText = "Center"
		'
		'tbbAlignRight
		'
		Me.tbbAlignRight.ImageIndex = 8
		Me.tbbAlignRight.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
		Me.tbbAlignRight.Tag = "AlignRight"
		Me.tbbAlignRight.ToolTipText = "AlignRight"
		'
		'tbbJustify
		'
		Me.tbbJustify.ImageIndex = 9
		Me.tbbJustify.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
		Me.tbbJustify.Tag = "AlignJustify"
		Me.tbbJustify.ToolTipText = "Justify"
		'
		'tbbLine21
		'
		Me.tbbLine21.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
		'
		'tbbDeleteField
		'
		Me.tbbDeleteField.ImageIndex = 15
		Me.tbbDeleteField.Tag = "FieldDelete"
		Me.tbbDeleteField.ToolTipText = "Delete Field(s)"
		'
		'tbbLine20
		'
		Me.tbbLine20.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
		'
		'tbbViewGrid
		'
		Me.tbbViewGrid.ImageIndex = 12
		Me.tbbViewGrid.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
		Me.tbbViewGrid.Tag = "ViewGrid"
		Me.tbbViewGrid.ToolTipText = "ViewGrid"
		'
		'ImgReport
		'
		Me.ImgReport.ImageSize = New System.Drawing.Size(16, 16)
		Me.ImgReport.ImageStream = CType(resources.GetObject("ImgReport.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImgReport.TransparentColor = System.Drawing.Color.Silver
		'
		'pnlFont
		'
		Me.pnlFont.Controls.Add(Me.cboSize)
		Me.pnlFont.Controls.Add(Me.lblSize)
		Me.pnlFont.Controls.Add(Me.cboFont)
		Me.pnlFont.Controls.Add(Me.lblFont)
		Me.pnlFont.Dock = System.Windows.Forms.DockStyle.Left
		Me.pnlFont.Location = New System.Drawing.Point(0, 0)
		Me.pnlFont.Name = "pnlFont"
		Me.pnlFont.Size = New System.Drawing.Size(348, 28)
		Me.pnlFont.TabIndex = 0
		'
		'cboSize
		'
		Me.cboSize.AutoComplete = False
		Me.cboSize.DisplayMember = "Text"
		Me.cboSize.DropdownWidthAuto = False
		Me.cboSize.Location = New System.Drawing.Point(280, 4)
		Me.cboSize.Name = "cboSize"
		Me.cboSize.Size = New System.Drawing.Size(68, 21)
		Me.cboSize.TabIndex = 3
		Me.cboSize.TabStop = False
		Me.cboSize.Value = Nothing
		Me.cboSize.ValueMember = "Key"
		'
		'lblSize
		'
		Me.lblSize.Location = New System.Drawing.Point(248, 4)
		Me.lblSize.Name = "lblSize"
		Me.lblSize.Size = New System.Drawing.Size(32, 20)
		Me.lblSize.TabIndex = 2
		Me.lblSize.Text = "Size:"
		Me.lblSize.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'cboFont
		'
		Me.cboFont.AutoComplete = True
		Me.cboFont.DisplayMember = "Text"
		Me.cboFont.DropdownWidthAuto = False
		Me.cboFont.Location = New System.Drawing.Point(32, 4)
		Me.cboFont.Name = "cboFont"
		Me.cboFont.Size = New System.Drawing.Size(216, 21)
		Me.cboFont.TabIndex = 1
		Me.cboFont.TabStop = False
		Me.cboFont.Value = Nothing
		Me.cboFont.ValueMember = "Key"
		'
		'lblFont
		'
		Me.lblFont.Location = New System.Drawing.Point(0, 4)
		Me.lblFont.Name = "lblFont"
		Me.lblFont.Size = New System.Drawing.Size(32, 20)
		Me.lblFont.TabIndex = 0
		Me.lblFont.Text = "Font:"
		Me.lblFont.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'tlbARToolbox
		'
		Me.tlbARToolbox.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
		Me.tlbARToolbox.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbPointer, Me.tbbTextBox, Me.tbbLine, Me.tbbPicture, Me.tbbShape, Me.tbbHole, Me.tbbTee, Me.tbbHCP, Me.tbbPar, Me.tbbPlayer, Me.tbbTeam, Me.tbbPace, Me.tbbMarker, Me.tbbStatistic})
		Me.tlbARToolbox.ButtonSize = New System.Drawing.Size(55, 22)
		Me.tlbARToolbox.Divider = False
		Me.tlbARToolbox.DropDownArrows = True
		Me.tlbARToolbox.ImageList = Me.Imgtoolbox
		Me.tlbARToolbox.Location = New System.Drawing.Point(0, 28)
		Me.tlbARToolbox.Name = "tlbARToolbox"
		Me.tlbARToolbox.ShowToolTips = True
		Me.tlbARToolbox.Size = New System.Drawing.Size(782, 48)
		Me.tlbARToolbox.TabIndex = 1
		Me.tlbARToolbox.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
		'
		'tbbPointer
		'
		Me.tbbPointer.ImageIndex = 0
		Me.tbbPointer.Pushed = True
		Me.tbbPointer.Tag = ""
		Me.tbbPointer.Text = "Pointer"
		Me.tbbPointer.ToolTipText = "Pointer"
		'
		'tbbTextBox
		'
		Me.tbbTextBox.ImageIndex = 2
		Me.tbbTextBox.Tag = "TextItem"
		Me.tbbTextBox.Text = "Text"
		Me.tbbTextBox.ToolTipText = "Data/Text Field"
		'
		'tbbLine
		'
		Me.tbbLine.ImageIndex = 6
		Me.tbbLine.Tag = "Line"
		Me.tbbLine.Text = "Line"
		Me.tbbLine.ToolTipText = "Line"
		'
		'tbbPicture
		'
		Me.tbbPicture.ImageIndex = 4
		Me.tbbPicture.Tag = "Logo"
		Me.tbbPicture.Text = "Logo"
		Me.tbbPicture.ToolTipText = "Logo"
		'
		'tbbShape
		'
		Me.tbbShape.ImageIndex = 5
		Me.tbbShape.Tag = "Box"
		Me.tbbShape.Text = "Box"
		Me.tbbShape.ToolTipText = "Box"
		'
		'tbbHole
		'
		Me.tbbHole.ImageIndex = 10
		Me.tbbHole.Tag = "Hole"
		Me.tbbHole.Text = "Holes"
		Me.tbbHole.ToolTipText = "Scorecard Row of Holes"
		'
		'tbbTee
		'
		Me.tbbTee.ImageIndex = 10
		Me.tbbTee.Tag = "Tee"
		Me.tbbTee.Text = "Yards"
		Me.tbbTee.ToolTipText = "Scorecard Row for Yardage"
		'
		'tbbHCP
		'
		Me.tbbHCP.ImageIndex = 10
		Me.tbbHCP.Tag = "HCP"
		Me.tbbHCP.Text = "HDCP"
		Me.tbbHCP.ToolTipText = "Scorecard Row for Handicap Allocation"
		'
		'tbbPar
		'
		Me.tbbPar.ImageIndex = 10
		Me.tbbPar.Tag = "Par"
		Me.tbbPar.Text = "Par"
		Me.tbbPar.ToolTipText = "Scorecard Row for Par"
		'
		'tbbPlayer
		'
		Me.tbbPlayer.ImageIndex = 10
		Me.tbbPlayer.Tag = "Player"
		Me.tbbPlayer.Text = "Player"
		Me.tbbPlayer.ToolTipText = "Scorecard Row for Player"
		'
		'tbbPace
		'
		Me.tbbPace.ImageIndex = 10
		Me.tbbPace.Tag = "Pace"
		Me.tbbPace.Text = "Pace"
		Me.tbbPace.ToolTipText = "Scorecard Row for Pace of Play"
		'
		'tbbMarker
		'
		Me.tbbMarker.ImageIndex = 10
		Me.tbbMarker.Tag = "Marker"
		Me.tbbMarker.Text = "Marker"
		Me.tbbMarker.ToolTipText = "Scorecard Row for Marker's Notes"
		'
		'tbbStatistic
		'
		Me.tbbStatistic.ImageIndex = 10
		Me.tbbStatistic.Tag = "Statistic"
		Me.tbbStatistic.Text = "Blank"
		Me.tbbStatistic.ToolTipText = "Empty Scorecard Row for Statistics"
		'
		'Imgtoolbox
		'
		Me.Imgtoolbox.ImageSize = New System.Drawing.Size(16, 16)
		Me.Imgtoolbox.ImageStream = CType(resources.GetObject("Imgtoolbox.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.Imgtoolbox.TransparentColor = System.Drawing.Color.Transparent
		'
		'pgProperty
		'
		Me.pgProperty.CommandsVisibleIfAvailable = True
		Me.pgProperty.Dock = System.Windows.Forms.DockStyle.Right
		Me.pgProperty.LargeButtons = False
		Me.pgProperty.LineColor = System.Drawing.SystemColors.ScrollBar
		Me.pgProperty.Location = New System.Drawing.Point(532, 76)
		Me.pgProperty.Name = "pgProperty"
		Me.pgProperty.PropertySort = System.Windows.Forms.PropertySort.Categorized
		Me.pgProperty.Size = New System.Drawing.Size(250, 404)
		Me.pgProperty.TabIndex = 4
		Me.pgProperty.TabStop = False
		Me.pgProperty.Text = "PropertyGrid"
		Me.pgProperty.ToolbarVisible = False
		Me.pgProperty.ViewBackColor = System.Drawing.SystemColors.Window
		Me.pgProperty.ViewForeColor = System.Drawing.SystemColors.WindowText
		'
		'splDesigner
		'
		Me.splDesigner.Dock = System.Windows.Forms.DockStyle.Right
		Me.splDesigner.Location = New System.Drawing.Point(528, 76)
		Me.splDesigner.Name = "splDesigner"
		Me.splDesigner.Size = New System.Drawing.Size(4, 404)
		Me.splDesigner.TabIndex = 3
		Me.splDesigner.TabStop = False
		'
		'dsgnAR
		'
		Me.dsgnAR.DesignUnits = DataDynamics.ActiveReports.Design.MeasurementUnits.Inches
		Me.dsgnAR.Dock = System.Windows.Forms.DockStyle.Fill
		Me.dsgnAR.DrawGrid = True
		Me.dsgnAR.GridX = 16
		Me.dsgnAR.GridY = 16
		Me.dsgnAR.IsDirty = False
		Me.dsgnAR.Location = New System.Drawing.Point(0, 76)
		Me.dsgnAR.LockControls = False
		Me.dsgnAR.Name = "dsgnAR"
		Me.dsgnAR.ShowDataSourceIcon = False
		Me.dsgnAR.Size = New System.Drawing.Size(528, 404)
		Me.dsgnAR.SnapGrid = True
		Me.dsgnAR.TabIndex = 2
		Me.dsgnAR.ToolBoxItem = Nothing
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
		'tbbTeam
		'
		Me.tbbTeam.ImageIndex = 10
		Me.tbbTeam.Tag = "Team"
		Me.tbbTeam.Text = "Team"
		Me.tbbTeam.ToolTipText = "Scorecard Row for Teams"
		'
		'frmDesigner
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(782, 516)
		Me.Controls.Add(Me.dsgnAR)
		Me.Controls.Add(Me.splDesigner)
		Me.Controls.Add(Me.pgProperty)
		Me.Controls.Add(Me.tlbARToolbox)
		Me.Controls.Add(Me.pnlReport)
		Me.MinimumSize = New System.Drawing.Size(700, 500)
		Me.Name = "frmDesigner"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Controls.SetChildIndex(Me.pnlReport, 0)
		Me.Controls.SetChildIndex(Me.tlbARToolbox, 0)
		Me.Controls.SetChildIndex(Me.pnlButtons, 0)
		Me.Controls.SetChildIndex(Me.pgProperty, 0)
		Me.Controls.SetChildIndex(Me.splDesigner, 0)
		Me.Controls.SetChildIndex(Me.dsgnAR, 0)
		Me.pnlButtons.ResumeLayout(False)
		Me.pnlReport.ResumeLayout(False)
		Me.pnlReportToolbar.ResumeLayout(False)
		Me.pnlFont.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
