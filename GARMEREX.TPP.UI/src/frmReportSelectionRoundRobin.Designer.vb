<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportSelectionRoundRobin
    Inherits GARMEREX.TPP.UI.frmReportSelectionDynamic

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

    Friend WithEvents lstRR As GARMEREX.Infrastructure.Controls.GARMEREXListbox
    Friend WithEvents lblMatch As System.Windows.Forms.Label
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents cboName As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblSeed As System.Windows.Forms.Label
    Friend WithEvents lblIndex As System.Windows.Forms.Label
    Friend WithEvents cboSeed As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboIndex As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboDate As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents cboCourse As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblCourse As System.Windows.Forms.Label
    Friend WithEvents chkShowFooter As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowHeader As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lstRR = New GARMEREX.Infrastructure.Controls.GARMEREXListbox
        Me.lblMatch = New System.Windows.Forms.Label
        Me.cmdClear = New System.Windows.Forms.Button
        Me.cmdSelectAll = New System.Windows.Forms.Button
        Me.lblName = New System.Windows.Forms.Label
        Me.cboName = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboSeed = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblSeed = New System.Windows.Forms.Label
        Me.cboIndex = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblIndex = New System.Windows.Forms.Label
        Me.cboDate = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblDate = New System.Windows.Forms.Label
        Me.cboCourse = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblCourse = New System.Windows.Forms.Label
        Me.chkShowFooter = New System.Windows.Forms.CheckBox
        Me.chkShowHeader = New System.Windows.Forms.CheckBox
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdAdvancedPrinting
        '
        Me.cmdAdvancedPrinting.Location = New System.Drawing.Point(207, 4)
        Me.cmdAdvancedPrinting.Name = "cmdAdvancedPrinting"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(61, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 300)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(370, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(134, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'lstRR
        '
        Me.lstRR.DisplayMember = "Text"
        Me.lstRR.InClause = ""
        Me.lstRR.IntegralHeight = False
        Me.lstRR.Location = New System.Drawing.Point(92, 4)
        Me.lstRR.Name = "lstRR"
        Me.lstRR.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstRR.Size = New System.Drawing.Size(272, 124)
        Me.lstRR.TabIndex = 1
        Me.lstRR.Value = Nothing
        Me.lstRR.ValueMember = "Key"
        '
        'lblMatch
        '
        Me.lblMatch.Location = New System.Drawing.Point(4, 4)
        Me.lblMatch.Name = "lblMatch"
        Me.lblMatch.Size = New System.Drawing.Size(84, 28)
        Me.lblMatch.TabIndex = 0
        Me.lblMatch.Text = "Round Robin Matches:"
        Me.lblMatch.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdClear
        '
        Me.cmdClear.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdClear.Location = New System.Drawing.Point(228, 128)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(136, 21)
        Me.cmdClear.TabIndex = 3
        Me.cmdClear.Text = "Clear"
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSelectAll.Location = New System.Drawing.Point(92, 128)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(136, 21)
        Me.cmdSelectAll.TabIndex = 2
        Me.cmdSelectAll.Text = "Select All"
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(4, 152)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(84, 20)
        Me.lblName.TabIndex = 4
        Me.lblName.Text = "Name Display:"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboName
        '
        Me.cboName.AutoComplete = False
        Me.cboName.DisplayMember = "Text"
        Me.cboName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboName.DropdownWidthAuto = True
        Me.cboName.Location = New System.Drawing.Point(92, 152)
        Me.cboName.Name = "cboName"
        Me.cboName.Size = New System.Drawing.Size(272, 21)
        Me.cboName.TabIndex = 5
        Me.cboName.Value = Nothing
        Me.cboName.ValueMember = "Key"
        '
        'cboSeed
        '
        Me.cboSeed.AutoComplete = False
        Me.cboSeed.DisplayMember = "Text"
        Me.cboSeed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSeed.DropdownWidthAuto = True
        Me.cboSeed.Location = New System.Drawing.Point(92, 176)
        Me.cboSeed.Name = "cboSeed"
        Me.cboSeed.Size = New System.Drawing.Size(272, 21)
        Me.cboSeed.TabIndex = 7
        Me.cboSeed.Value = Nothing
        Me.cboSeed.ValueMember = "Key"
        '
        'lblSeed
        '
        Me.lblSeed.Location = New System.Drawing.Point(4, 176)
        Me.lblSeed.Name = "lblSeed"
        Me.lblSeed.Size = New System.Drawing.Size(84, 20)
        Me.lblSeed.TabIndex = 6
        Me.lblSeed.Text = "Seed Display:"
        Me.lblSeed.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboIndex
        '
        Me.cboIndex.AutoComplete = False
        Me.cboIndex.DisplayMember = "Text"
        Me.cboIndex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIndex.DropdownWidthAuto = True
        Me.cboIndex.Location = New System.Drawing.Point(92, 200)
        Me.cboIndex.Name = "cboIndex"
        Me.cboIndex.Size = New System.Drawing.Size(272, 21)
        Me.cboIndex.TabIndex = 9
        Me.cboIndex.Value = Nothing
        Me.cboIndex.ValueMember = "Key"
        '
        'lblIndex
        '
        Me.lblIndex.Location = New System.Drawing.Point(4, 200)
        Me.lblIndex.Name = "lblIndex"
        Me.lblIndex.Size = New System.Drawing.Size(84, 20)
        Me.lblIndex.TabIndex = 8
        Me.lblIndex.Text = "Handicap Style:"
        Me.lblIndex.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboDate
        '
        Me.cboDate.AutoComplete = False
        Me.cboDate.DisplayMember = "Text"
        Me.cboDate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDate.DropdownWidthAuto = True
        Me.cboDate.Location = New System.Drawing.Point(92, 224)
        Me.cboDate.Name = "cboDate"
        Me.cboDate.Size = New System.Drawing.Size(272, 21)
        Me.cboDate.TabIndex = 11
        Me.cboDate.Value = Nothing
        Me.cboDate.ValueMember = "Key"
        '
        'lblDate
        '
        Me.lblDate.Location = New System.Drawing.Point(4, 224)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(84, 20)
        Me.lblDate.TabIndex = 10
        Me.lblDate.Text = "Date Format:"
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboCourse
        '
        Me.cboCourse.AutoComplete = False
        Me.cboCourse.DisplayMember = "Text"
        Me.cboCourse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCourse.DropdownWidthAuto = True
        Me.cboCourse.Location = New System.Drawing.Point(92, 248)
        Me.cboCourse.Name = "cboCourse"
        Me.cboCourse.Size = New System.Drawing.Size(272, 21)
        Me.cboCourse.TabIndex = 13
        Me.cboCourse.Value = Nothing
        Me.cboCourse.ValueMember = "Key"
        '
        'lblCourse
        '
        Me.lblCourse.Location = New System.Drawing.Point(4, 248)
        Me.lblCourse.Name = "lblCourse"
        Me.lblCourse.Size = New System.Drawing.Size(84, 20)
        Me.lblCourse.TabIndex = 12
        Me.lblCourse.Text = "Course Display:"
        Me.lblCourse.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkShowFooter
        '
        Me.chkShowFooter.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkShowFooter.Checked = True
        Me.chkShowFooter.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowFooter.Location = New System.Drawing.Point(140, 276)
        Me.chkShowFooter.Name = "chkShowFooter"
        Me.chkShowFooter.Size = New System.Drawing.Size(128, 20)
        Me.chkShowFooter.TabIndex = 15
        Me.chkShowFooter.Text = "Show Report Footer:"
        Me.chkShowFooter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkShowHeader
        '
        Me.chkShowHeader.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkShowHeader.Checked = True
        Me.chkShowHeader.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowHeader.Location = New System.Drawing.Point(4, 276)
        Me.chkShowHeader.Name = "chkShowHeader"
        Me.chkShowHeader.Size = New System.Drawing.Size(132, 20)
        Me.chkShowHeader.TabIndex = 14
        Me.chkShowHeader.Text = "Show Report Header:"
        Me.chkShowHeader.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmReportSelectionRoundRobin
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(370, 336)
        Me.Controls.Add(Me.chkShowHeader)
        Me.Controls.Add(Me.chkShowFooter)
        Me.Controls.Add(Me.cboCourse)
        Me.Controls.Add(Me.lblCourse)
        Me.Controls.Add(Me.cboDate)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.cboIndex)
        Me.Controls.Add(Me.lblIndex)
        Me.Controls.Add(Me.cboSeed)
        Me.Controls.Add(Me.lblSeed)
        Me.Controls.Add(Me.cboName)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdSelectAll)
        Me.Controls.Add(Me.lblMatch)
        Me.Controls.Add(Me.lstRR)
        Me.Name = "frmReportSelectionRoundRobin"
        Me.Controls.SetChildIndex(Me.lstRR, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblMatch, 0)
        Me.Controls.SetChildIndex(Me.cmdSelectAll, 0)
        Me.Controls.SetChildIndex(Me.cmdClear, 0)
        Me.Controls.SetChildIndex(Me.lblName, 0)
        Me.Controls.SetChildIndex(Me.cboName, 0)
        Me.Controls.SetChildIndex(Me.lblSeed, 0)
        Me.Controls.SetChildIndex(Me.cboSeed, 0)
        Me.Controls.SetChildIndex(Me.lblIndex, 0)
        Me.Controls.SetChildIndex(Me.cboIndex, 0)
        Me.Controls.SetChildIndex(Me.lblDate, 0)
        Me.Controls.SetChildIndex(Me.cboDate, 0)
        Me.Controls.SetChildIndex(Me.lblCourse, 0)
        Me.Controls.SetChildIndex(Me.cboCourse, 0)
        Me.Controls.SetChildIndex(Me.chkShowFooter, 0)
        Me.Controls.SetChildIndex(Me.chkShowHeader, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
