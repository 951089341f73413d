Partial Class frmGroupManagementInfo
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents split As System.Windows.Forms.Splitter
    Friend WithEvents txtSize As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents pnlInfoTop As System.Windows.Forms.Panel
    Friend WithEvents cmdApplySize As System.Windows.Forms.Button
    Friend WithEvents grdInfo As C1.Win.C1FlexGrid.C1FlexGrid

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlInfoTop = New System.Windows.Forms.Panel
        Me.cmdApplySize = New System.Windows.Forms.Button
        Me.txtSize = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblSize = New System.Windows.Forms.Label
        Me.grdInfo = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.split = New System.Windows.Forms.Splitter
        Me.pnlInfo.SuspendLayout()
        Me.pnlInfoTop.SuspendLayout()
        CType(Me.grdInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdUndo
        '
        Me.cmdUndo.Name = "cmdUndo"
        Me.cmdUndo.TabIndex = 2
        '
        'pnlInfo
        '
        Me.pnlInfo.Controls.Add(Me.grdInfo)
        Me.pnlInfo.Controls.Add(Me.pnlInfoTop)
        Me.pnlInfo.Location = New System.Drawing.Point(262, 0)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Size = New System.Drawing.Size(518, 400)
        '
        'pnlAvailable
        '
        Me.pnlAvailable.DockPadding.Left = 4
        Me.pnlAvailable.DockPadding.Right = 4
        Me.pnlAvailable.Name = "pnlAvailable"
        '
        'pnlAvailableBottom
        '
        Me.pnlAvailableBottom.Location = New System.Drawing.Point(4, 400)
        Me.pnlAvailableBottom.Name = "pnlAvailableBottom"
        Me.pnlAvailableBottom.Size = New System.Drawing.Size(252, 0)
        '
        'cmdApply
        '
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.TabIndex = 5
        '
        'pnlAvailableTopGroup
        '
        Me.pnlAvailableTopGroup.Name = "pnlAvailableTopGroup"
        Me.pnlAvailableTopGroup.Size = New System.Drawing.Size(252, 25)
        '
        'cmdCancel
        '
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 4
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Name = "pnlButtons"
        '
        'cmdOK
        '
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 3
        '
        'pnlInfoTop
        '
        Me.pnlInfoTop.Controls.Add(Me.cmdApplySize)
        Me.pnlInfoTop.Controls.Add(Me.txtSize)
        Me.pnlInfoTop.Controls.Add(Me.lblSize)
        Me.pnlInfoTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlInfoTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlInfoTop.Name = "pnlInfoTop"
        Me.pnlInfoTop.Size = New System.Drawing.Size(518, 28)
        Me.pnlInfoTop.TabIndex = 0
        '
        'cmdApplySize
        '
        Me.cmdApplySize.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdApplySize.Location = New System.Drawing.Point(196, 4)
        Me.cmdApplySize.Name = "cmdApplySize"
        Me.cmdApplySize.Size = New System.Drawing.Size(63, 20)
        Me.cmdApplySize.TabIndex = 2
        Me.cmdApplySize.Tag = "44"
        Me.cmdApplySize.Text = "Apply"
        '
        'txtSize
        '
        Me.txtSize.AllowDecimal = False
        Me.txtSize.AllowNegative = False
        Me.txtSize.Location = New System.Drawing.Point(148, 4)
        Me.txtSize.MaxLength = 2
        Me.txtSize.Name = "txtSize"
        Me.txtSize.Size = New System.Drawing.Size(48, 20)
        Me.txtSize.TabIndex = 1
        Me.txtSize.Text = ""
        '
        'lblSize
        '
        Me.lblSize.Location = New System.Drawing.Point(4, 4)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(144, 20)
        Me.lblSize.TabIndex = 0
        Me.lblSize.Text = "Players per Team:"
        Me.lblSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grdInfo
        '
        Me.grdInfo.BackColor = System.Drawing.SystemColors.Window
        Me.grdInfo.ColumnInfo = "10,1,0,0,0,75,Columns:"
        Me.grdInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdInfo.Location = New System.Drawing.Point(0, 28)
        Me.grdInfo.Name = "grdInfo"
        Me.grdInfo.Size = New System.Drawing.Size(518, 372)
        Me.grdInfo.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
            "Focus{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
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
        Me.grdInfo.TabIndex = 1
        '
        'split
        '
        Me.split.Location = New System.Drawing.Point(260, 0)
        Me.split.MinExtra = 300
        Me.split.MinSize = 200
        Me.split.Name = "split"
        Me.split.Size = New System.Drawing.Size(2, 400)
        Me.split.TabIndex = 1002
        Me.split.TabStop = False
        '
        'frmGroupManagementInfo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(780, 436)
        Me.Controls.Add(Me.split)
        Me.Name = "frmGroupManagementInfo"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlAvailable, 0)
        Me.Controls.SetChildIndex(Me.split, 0)
        Me.Controls.SetChildIndex(Me.pnlInfo, 0)
        Me.pnlInfo.ResumeLayout(False)
        Me.pnlInfoTop.ResumeLayout(False)
        CType(Me.grdInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
