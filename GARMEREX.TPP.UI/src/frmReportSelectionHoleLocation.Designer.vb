Imports System.Windows.Forms
Imports GARMEREX.TPP.BusinessLayer
Imports DataDynamics.ActiveReports
Imports GARMEREX.Infrastructure.Controls
Imports System.ComponentModel

Partial Class frmReportSelectionHoleLocation
    Inherits frmReportSelectionDynamic

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents cboRound As ctlComboboxRound
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents lblCourse As System.Windows.Forms.Label
    Friend WithEvents lstCourse As GARMEREX.Infrastructure.Controls.GARMEREXListbox
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents lblFree As System.Windows.Forms.Label
    Friend WithEvents txtFree As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents chkDepth As System.Windows.Forms.CheckBox
    Friend WithEvents chkCenter As System.Windows.Forms.CheckBox
    Friend WithEvents lblDirection As System.Windows.Forms.Label
    Friend WithEvents cboDirection As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents txtFooter As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents chkDefaultFooter As System.Windows.Forms.CheckBox
    Friend WithEvents lblFooter As System.Windows.Forms.Label
    Friend WithEvents lblThick As System.Windows.Forms.Label
    Friend WithEvents cboThickness As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblLeftLogoWidth As System.Windows.Forms.Label
    Friend WithEvents txtLeftLogoWidth As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtLeftLogoHeight As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblLeftLogoHeight As System.Windows.Forms.Label
    Friend WithEvents txtRightLogoHeight As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblRightLogoHeight As System.Windows.Forms.Label
    Friend WithEvents txtRightLogoWidth As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblRightLogoWidth As System.Windows.Forms.Label
    Friend WithEvents txtRoundText As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblRoundDesc As System.Windows.Forms.Label
    Public WithEvents cmdDetails As System.Windows.Forms.Button
    'Required by the Windows Form Designer
    Private components As IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cboRound = New GARMEREX.TPP.UI.ctlComboboxRound
        Me.lblRound = New System.Windows.Forms.Label
        Me.lblCourse = New System.Windows.Forms.Label
        Me.lstCourse = New GARMEREX.Infrastructure.Controls.GARMEREXListbox
        Me.cmdClear = New System.Windows.Forms.Button
        Me.cmdSelectAll = New System.Windows.Forms.Button
        Me.lblFree = New System.Windows.Forms.Label
        Me.txtFree = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.chkDepth = New System.Windows.Forms.CheckBox
        Me.chkCenter = New System.Windows.Forms.CheckBox
        Me.cboDirection = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblDirection = New System.Windows.Forms.Label
        Me.txtFooter = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblFooter = New System.Windows.Forms.Label
        Me.chkDefaultFooter = New System.Windows.Forms.CheckBox
        Me.cboThickness = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblThick = New System.Windows.Forms.Label
        Me.lblLeftLogoWidth = New System.Windows.Forms.Label
        Me.txtLeftLogoWidth = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtLeftLogoHeight = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblLeftLogoHeight = New System.Windows.Forms.Label
        Me.txtRightLogoHeight = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblRightLogoHeight = New System.Windows.Forms.Label
        Me.txtRightLogoWidth = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblRightLogoWidth = New System.Windows.Forms.Label
        Me.txtRoundText = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblRoundDesc = New System.Windows.Forms.Label
        Me.cmdDetails = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdAdvancedPrinting
        '
        Me.cmdAdvancedPrinting.Location = New System.Drawing.Point(197, 4)
        Me.cmdAdvancedPrinting.Name = "cmdAdvancedPrinting"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(51, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdDetails)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 356)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(482, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdAdvancedPrinting, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDetails, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(124, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cboRound
        '
        Me.cboRound.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboRound.AutoComplete = False
        Me.cboRound.DisplayMember = "Text"
        Me.cboRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRound.DropdownWidthAuto = True
        Me.cboRound.Location = New System.Drawing.Point(88, 4)
        Me.cboRound.Name = "cboRound"
        Me.cboRound.Size = New System.Drawing.Size(392, 21)
        Me.cboRound.TabIndex = 1
        Me.cboRound.Value = Nothing
        Me.cboRound.ValueMember = "Key"
        '
        'lblRound
        '
        Me.lblRound.Location = New System.Drawing.Point(44, 4)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(44, 21)
        Me.lblRound.TabIndex = 0
        Me.lblRound.Text = "Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCourse
        '
        Me.lblCourse.Location = New System.Drawing.Point(44, 28)
        Me.lblCourse.Name = "lblCourse"
        Me.lblCourse.Size = New System.Drawing.Size(44, 21)
        Me.lblCourse.TabIndex = 2
        Me.lblCourse.Text = "Course:"
        Me.lblCourse.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lstCourse
        '
        Me.lstCourse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstCourse.DisplayMember = "Text"
        Me.lstCourse.InClause = ""
        Me.lstCourse.IntegralHeight = False
        Me.lstCourse.Location = New System.Drawing.Point(88, 28)
        Me.lstCourse.Name = "lstCourse"
        Me.lstCourse.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstCourse.Size = New System.Drawing.Size(392, 136)
        Me.lstCourse.TabIndex = 3
        Me.lstCourse.Value = Nothing
        Me.lstCourse.ValueMember = "Key"
        '
        'cmdClear
        '
        Me.cmdClear.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdClear.Location = New System.Drawing.Point(284, 164)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(196, 21)
        Me.cmdClear.TabIndex = 5
        Me.cmdClear.Text = "Clear"
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSelectAll.Location = New System.Drawing.Point(88, 164)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(196, 21)
        Me.cmdSelectAll.TabIndex = 4
        Me.cmdSelectAll.Text = "Select All"
        '
        'lblFree
        '
        Me.lblFree.Location = New System.Drawing.Point(8, 212)
        Me.lblFree.Name = "lblFree"
        Me.lblFree.Size = New System.Drawing.Size(80, 21)
        Me.lblFree.TabIndex = 8
        Me.lblFree.Text = "Free Text:"
        Me.lblFree.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtFree
        '
        Me.txtFree.AllowSelectAll = True
        Me.txtFree.Location = New System.Drawing.Point(88, 212)
        Me.txtFree.Name = "txtFree"
        Me.txtFree.Size = New System.Drawing.Size(392, 20)
        Me.txtFree.TabIndex = 9
        Me.txtFree.Text = ""
        '
        'chkDepth
        '
        Me.chkDepth.Location = New System.Drawing.Point(4, 336)
        Me.chkDepth.Name = "chkDepth"
        Me.chkDepth.Size = New System.Drawing.Size(156, 16)
        Me.chkDepth.TabIndex = 24
        Me.chkDepth.Text = "Show Green Depth Labels"
        '
        'chkCenter
        '
        Me.chkCenter.Location = New System.Drawing.Point(160, 336)
        Me.chkCenter.Name = "chkCenter"
        Me.chkCenter.Size = New System.Drawing.Size(176, 16)
        Me.chkCenter.TabIndex = 25
        Me.chkCenter.Text = "Show Center of Green Values"
        '
        'cboDirection
        '
        Me.cboDirection.AutoComplete = False
        Me.cboDirection.DisplayMember = "Text"
        Me.cboDirection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDirection.DropdownWidthAuto = True
        Me.cboDirection.Location = New System.Drawing.Point(88, 236)
        Me.cboDirection.Name = "cboDirection"
        Me.cboDirection.Size = New System.Drawing.Size(392, 21)
        Me.cboDirection.TabIndex = 11
        Me.cboDirection.Value = Nothing
        Me.cboDirection.ValueMember = "Key"
        '
        'lblDirection
        '
        Me.lblDirection.Location = New System.Drawing.Point(8, 236)
        Me.lblDirection.Name = "lblDirection"
        Me.lblDirection.Size = New System.Drawing.Size(80, 32)
        Me.lblDirection.TabIndex = 10
        Me.lblDirection.Text = "Print Direction:"
        Me.lblDirection.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtFooter
        '
        Me.txtFooter.AllowSelectAll = True
        Me.txtFooter.Enabled = False
        Me.txtFooter.Location = New System.Drawing.Point(88, 260)
        Me.txtFooter.Name = "txtFooter"
        Me.txtFooter.Size = New System.Drawing.Size(392, 20)
        Me.txtFooter.TabIndex = 13
        Me.txtFooter.Text = ""
        '
        'lblFooter
        '
        Me.lblFooter.Enabled = False
        Me.lblFooter.Location = New System.Drawing.Point(8, 260)
        Me.lblFooter.Name = "lblFooter"
        Me.lblFooter.Size = New System.Drawing.Size(80, 21)
        Me.lblFooter.TabIndex = 12
        Me.lblFooter.Text = "Footer Text:"
        Me.lblFooter.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkDefaultFooter
        '
        Me.chkDefaultFooter.Checked = True
        Me.chkDefaultFooter.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDefaultFooter.Location = New System.Drawing.Point(336, 336)
        Me.chkDefaultFooter.Name = "chkDefaultFooter"
        Me.chkDefaultFooter.Size = New System.Drawing.Size(144, 16)
        Me.chkDefaultFooter.TabIndex = 26
        Me.chkDefaultFooter.Text = "Use Default Footer Text"
        '
        'cboThickness
        '
        Me.cboThickness.AutoComplete = False
        Me.cboThickness.DisplayMember = "Text"
        Me.cboThickness.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboThickness.DropdownWidthAuto = True
        Me.cboThickness.Location = New System.Drawing.Point(88, 284)
        Me.cboThickness.Name = "cboThickness"
        Me.cboThickness.Size = New System.Drawing.Size(56, 21)
        Me.cboThickness.TabIndex = 15
        Me.cboThickness.Value = Nothing
        Me.cboThickness.ValueMember = "Key"
        '
        'lblThick
        '
        Me.lblThick.Location = New System.Drawing.Point(4, 284)
        Me.lblThick.Name = "lblThick"
        Me.lblThick.Size = New System.Drawing.Size(84, 21)
        Me.lblThick.TabIndex = 14
        Me.lblThick.Text = "Line Thickness:"
        Me.lblThick.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLeftLogoWidth
        '
        Me.lblLeftLogoWidth.Location = New System.Drawing.Point(144, 284)
        Me.lblLeftLogoWidth.Name = "lblLeftLogoWidth"
        Me.lblLeftLogoWidth.Size = New System.Drawing.Size(108, 21)
        Me.lblLeftLogoWidth.TabIndex = 16
        Me.lblLeftLogoWidth.Text = "Left Logo Width (in):"
        Me.lblLeftLogoWidth.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtLeftLogoWidth
        '
        Me.txtLeftLogoWidth.AllowDecimal = True
        Me.txtLeftLogoWidth.AllowNegative = False
        Me.txtLeftLogoWidth.AllowSelectAll = True
        Me.txtLeftLogoWidth.Format = Nothing
        Me.txtLeftLogoWidth.Location = New System.Drawing.Point(252, 284)
        Me.txtLeftLogoWidth.Name = "txtLeftLogoWidth"
        Me.txtLeftLogoWidth.Size = New System.Drawing.Size(40, 20)
        Me.txtLeftLogoWidth.TabIndex = 17
        Me.txtLeftLogoWidth.Text = ""
        '
        'txtLeftLogoHeight
        '
        Me.txtLeftLogoHeight.AllowDecimal = True
        Me.txtLeftLogoHeight.AllowNegative = False
        Me.txtLeftLogoHeight.AllowSelectAll = True
        Me.txtLeftLogoHeight.Format = Nothing
        Me.txtLeftLogoHeight.Location = New System.Drawing.Point(416, 284)
        Me.txtLeftLogoHeight.Name = "txtLeftLogoHeight"
        Me.txtLeftLogoHeight.Size = New System.Drawing.Size(40, 20)
        Me.txtLeftLogoHeight.TabIndex = 19
        Me.txtLeftLogoHeight.Text = ""
        '
        'lblLeftLogoHeight
        '
        Me.lblLeftLogoHeight.Location = New System.Drawing.Point(304, 284)
        Me.lblLeftLogoHeight.Name = "lblLeftLogoHeight"
        Me.lblLeftLogoHeight.Size = New System.Drawing.Size(112, 21)
        Me.lblLeftLogoHeight.TabIndex = 18
        Me.lblLeftLogoHeight.Text = "Left Logo Height (in):"
        Me.lblLeftLogoHeight.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtRightLogoHeight
        '
        Me.txtRightLogoHeight.AllowDecimal = True
        Me.txtRightLogoHeight.AllowNegative = False
        Me.txtRightLogoHeight.AllowSelectAll = True
        Me.txtRightLogoHeight.Format = Nothing
        Me.txtRightLogoHeight.Location = New System.Drawing.Point(416, 308)
        Me.txtRightLogoHeight.Name = "txtRightLogoHeight"
        Me.txtRightLogoHeight.Size = New System.Drawing.Size(40, 20)
        Me.txtRightLogoHeight.TabIndex = 23
        Me.txtRightLogoHeight.Text = ""
        '
        'lblRightLogoHeight
        '
        Me.lblRightLogoHeight.Location = New System.Drawing.Point(296, 308)
        Me.lblRightLogoHeight.Name = "lblRightLogoHeight"
        Me.lblRightLogoHeight.Size = New System.Drawing.Size(120, 21)
        Me.lblRightLogoHeight.TabIndex = 22
        Me.lblRightLogoHeight.Text = "Right Logo Height (in):"
        Me.lblRightLogoHeight.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtRightLogoWidth
        '
        Me.txtRightLogoWidth.AllowDecimal = True
        Me.txtRightLogoWidth.AllowNegative = False
        Me.txtRightLogoWidth.AllowSelectAll = True
        Me.txtRightLogoWidth.Format = Nothing
        Me.txtRightLogoWidth.Location = New System.Drawing.Point(252, 308)
        Me.txtRightLogoWidth.Name = "txtRightLogoWidth"
        Me.txtRightLogoWidth.Size = New System.Drawing.Size(40, 20)
        Me.txtRightLogoWidth.TabIndex = 21
        Me.txtRightLogoWidth.Text = ""
        '
        'lblRightLogoWidth
        '
        Me.lblRightLogoWidth.Location = New System.Drawing.Point(136, 308)
        Me.lblRightLogoWidth.Name = "lblRightLogoWidth"
        Me.lblRightLogoWidth.Size = New System.Drawing.Size(116, 21)
        Me.lblRightLogoWidth.TabIndex = 20
        Me.lblRightLogoWidth.Text = "Right Logo Width (in):"
        Me.lblRightLogoWidth.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtRoundText
        '
        Me.txtRoundText.AllowSelectAll = True
        Me.txtRoundText.Location = New System.Drawing.Point(88, 188)
        Me.txtRoundText.Name = "txtRoundText"
        Me.txtRoundText.Size = New System.Drawing.Size(392, 20)
        Me.txtRoundText.TabIndex = 7
        Me.txtRoundText.Text = ""
        '
        'lblRoundDesc
        '
        Me.lblRoundDesc.Location = New System.Drawing.Point(8, 188)
        Me.lblRoundDesc.Name = "lblRoundDesc"
        Me.lblRoundDesc.Size = New System.Drawing.Size(80, 21)
        Me.lblRoundDesc.TabIndex = 6
        Me.lblRoundDesc.Text = "Round Text:"
        Me.lblRoundDesc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdDetails
        '
        Me.cmdDetails.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDetails.Location = New System.Drawing.Point(313, 4)
        Me.cmdDetails.Name = "cmdDetails"
        Me.cmdDetails.Size = New System.Drawing.Size(124, 25)
        Me.cmdDetails.TabIndex = 1000
        Me.cmdDetails.Text = "Print Blank Template"
        '
        'frmReportSelectionHoleLocation
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(482, 392)
        Me.Controls.Add(Me.txtRoundText)
        Me.Controls.Add(Me.lblRoundDesc)
        Me.Controls.Add(Me.txtRightLogoHeight)
        Me.Controls.Add(Me.lblRightLogoHeight)
        Me.Controls.Add(Me.txtRightLogoWidth)
        Me.Controls.Add(Me.lblRightLogoWidth)
        Me.Controls.Add(Me.txtLeftLogoHeight)
        Me.Controls.Add(Me.lblLeftLogoHeight)
        Me.Controls.Add(Me.txtLeftLogoWidth)
        Me.Controls.Add(Me.lblLeftLogoWidth)
        Me.Controls.Add(Me.lblThick)
        Me.Controls.Add(Me.cboThickness)
        Me.Controls.Add(Me.chkDefaultFooter)
        Me.Controls.Add(Me.txtFooter)
        Me.Controls.Add(Me.lblFooter)
        Me.Controls.Add(Me.lblDirection)
        Me.Controls.Add(Me.cboDirection)
        Me.Controls.Add(Me.chkCenter)
        Me.Controls.Add(Me.chkDepth)
        Me.Controls.Add(Me.txtFree)
        Me.Controls.Add(Me.lblFree)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdSelectAll)
        Me.Controls.Add(Me.lstCourse)
        Me.Controls.Add(Me.lblCourse)
        Me.Controls.Add(Me.cboRound)
        Me.Controls.Add(Me.lblRound)
        Me.Name = "frmReportSelectionHoleLocation"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblRound, 0)
        Me.Controls.SetChildIndex(Me.cboRound, 0)
        Me.Controls.SetChildIndex(Me.lblCourse, 0)
        Me.Controls.SetChildIndex(Me.lstCourse, 0)
        Me.Controls.SetChildIndex(Me.cmdSelectAll, 0)
        Me.Controls.SetChildIndex(Me.cmdClear, 0)
        Me.Controls.SetChildIndex(Me.lblFree, 0)
        Me.Controls.SetChildIndex(Me.txtFree, 0)
        Me.Controls.SetChildIndex(Me.chkDepth, 0)
        Me.Controls.SetChildIndex(Me.chkCenter, 0)
        Me.Controls.SetChildIndex(Me.cboDirection, 0)
        Me.Controls.SetChildIndex(Me.lblDirection, 0)
        Me.Controls.SetChildIndex(Me.lblFooter, 0)
        Me.Controls.SetChildIndex(Me.txtFooter, 0)
        Me.Controls.SetChildIndex(Me.chkDefaultFooter, 0)
        Me.Controls.SetChildIndex(Me.cboThickness, 0)
        Me.Controls.SetChildIndex(Me.lblThick, 0)
        Me.Controls.SetChildIndex(Me.lblLeftLogoWidth, 0)
        Me.Controls.SetChildIndex(Me.txtLeftLogoWidth, 0)
        Me.Controls.SetChildIndex(Me.lblLeftLogoHeight, 0)
        Me.Controls.SetChildIndex(Me.txtLeftLogoHeight, 0)
        Me.Controls.SetChildIndex(Me.lblRightLogoWidth, 0)
        Me.Controls.SetChildIndex(Me.txtRightLogoWidth, 0)
        Me.Controls.SetChildIndex(Me.lblRightLogoHeight, 0)
        Me.Controls.SetChildIndex(Me.txtRightLogoHeight, 0)
        Me.Controls.SetChildIndex(Me.lblRoundDesc, 0)
        Me.Controls.SetChildIndex(Me.txtRoundText, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
