Partial Public Class frmTPlayerHI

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents txtIndexAll As GARMEREX.Infrastructure.Controls.GARMEREXTextboxHI
    Friend WithEvents lblIndexAll As System.Windows.Forms.Label
    Friend WithEvents lblGARMEREX As System.Windows.Forms.Label
    Friend WithEvents lblGARMEREXLabel As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblNameLabel As System.Windows.Forms.Label
    Friend WithEvents grdHI As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Public WithEvents cmdApplyIndex As System.Windows.Forms.Button
    Friend WithEvents cboRound As ctlComboboxRound
    Friend WithEvents chkCHOverride As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.cboRound = New ctlComboboxRound
        Me.lblRound = New System.Windows.Forms.Label
        Me.txtIndexAll = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxHI
        Me.lblIndexAll = New System.Windows.Forms.Label
        Me.lblGARMEREX = New System.Windows.Forms.Label
        Me.lblGARMEREXLabel = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.lblNameLabel = New System.Windows.Forms.Label
        Me.grdHI = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdApplyIndex = New System.Windows.Forms.Button
        Me.chkCHOverride = New System.Windows.Forms.CheckBox
        Me.pnlButtons.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        CType(Me.grdHI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(275, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 1
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdApplyIndex)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 290)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(578, 36)
        Me.pnlButtons.TabIndex = 2
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdApplyIndex, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(348, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.chkCHOverride)
        Me.pnlTop.Controls.Add(Me.cboRound)
        Me.pnlTop.Controls.Add(Me.lblRound)
        Me.pnlTop.Controls.Add(Me.txtIndexAll)
        Me.pnlTop.Controls.Add(Me.lblIndexAll)
        Me.pnlTop.Controls.Add(Me.lblGARMEREX)
        Me.pnlTop.Controls.Add(Me.lblGARMEREXLabel)
        Me.pnlTop.Controls.Add(Me.lblName)
        Me.pnlTop.Controls.Add(Me.lblNameLabel)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(578, 52)
        Me.pnlTop.TabIndex = 0
        '
        'cboRound
        '
        Me.cboRound.AutoComplete = False
        Me.cboRound.DisplayMember = "Text"
        Me.cboRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRound.DropdownWidthAuto = True
        Me.cboRound.Location = New System.Drawing.Point(368, 28)
        Me.cboRound.Name = "cboRound"
        Me.cboRound.Size = New System.Drawing.Size(208, 21)
        Me.cboRound.TabIndex = 7
        Me.cboRound.Value = Nothing
        Me.cboRound.ValueMember = "Key"
        '
        'lblRound
        '
        Me.lblRound.Location = New System.Drawing.Point(264, 28)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(104, 20)
        Me.lblRound.TabIndex = 6
        Me.lblRound.Text = "Apply Starting With:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtIndexAll
        '
        Me.txtIndexAll.AllowSelectAll = True
        Me.txtIndexAll.Location = New System.Drawing.Point(92, 28)
        Me.txtIndexAll.Name = "txtIndexAll"
        Me.txtIndexAll.Size = New System.Drawing.Size(44, 20)
        Me.txtIndexAll.TabIndex = 5
        Me.txtIndexAll.Text = "NH"
        '
        'lblIndexAll
        '
        Me.lblIndexAll.Location = New System.Drawing.Point(4, 28)
        Me.lblIndexAll.Name = "lblIndexAll"
        Me.lblIndexAll.Size = New System.Drawing.Size(88, 20)
        Me.lblIndexAll.TabIndex = 4
        Me.lblIndexAll.Text = "Handicap Index:"
        Me.lblIndexAll.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGARMEREX
        '
        Me.lblGARMEREX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGARMEREX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGARMEREX.Location = New System.Drawing.Point(524, 4)
        Me.lblGARMEREX.Name = "lblGARMEREX"
        Me.lblGARMEREX.Size = New System.Drawing.Size(52, 20)
        Me.lblGARMEREX.TabIndex = 3
        '
        'lblGARMEREXLabel
        '
        Me.lblGARMEREXLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGARMEREXLabel.Location = New System.Drawing.Point(444, 4)
        Me.lblGARMEREXLabel.Name = "lblGARMEREXLabel"
        Me.lblGARMEREXLabel.Size = New System.Drawing.Size(80, 20)
        Me.lblGARMEREXLabel.TabIndex = 2
        Me.lblGARMEREXLabel.Text = "GARMEREX Number:"
        Me.lblGARMEREXLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblName
        '
        Me.lblName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblName.Location = New System.Drawing.Point(92, 4)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(348, 20)
        Me.lblName.TabIndex = 1
        '
        'lblNameLabel
        '
        Me.lblNameLabel.Location = New System.Drawing.Point(4, 4)
        Me.lblNameLabel.Name = "lblNameLabel"
        Me.lblNameLabel.Size = New System.Drawing.Size(88, 20)
        Me.lblNameLabel.TabIndex = 0
        Me.lblNameLabel.Text = "Name:"
        Me.lblNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grdHI
        '
        Me.grdHI.BackColor = System.Drawing.SystemColors.Window
        Me.grdHI.ColumnInfo = "10,1,0,0,0,75,Columns:"
        Me.grdHI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdHI.Location = New System.Drawing.Point(0, 52)
        Me.grdHI.Name = "grdHI"
        Me.grdHI.Size = New System.Drawing.Size(578, 238)
        Me.grdHI.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Bot" & _
                "h;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor" & _
                ":Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Bo" & _
                "th;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDa" & _
                "rkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtota" & _
                "l2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
                "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
                "")
        Me.grdHI.TabIndex = 1
        '
        'cmdApplyIndex
        '
        Me.cmdApplyIndex.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdApplyIndex.Location = New System.Drawing.Point(171, 4)
        Me.cmdApplyIndex.Name = "cmdApplyIndex"
        Me.cmdApplyIndex.Size = New System.Drawing.Size(96, 25)
        Me.cmdApplyIndex.TabIndex = 0
        Me.cmdApplyIndex.Text = "Apply to Rounds"
        '
        'chkCHOverride
        '
        Me.chkCHOverride.Location = New System.Drawing.Point(140, 28)
        Me.chkCHOverride.Name = "chkCHOverride"
        Me.chkCHOverride.Size = New System.Drawing.Size(124, 16)
        Me.chkCHOverride.TabIndex = 8
        Me.chkCHOverride.Text = "Enter C.H. Directly"
        '
        'frmTPlayerHI
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(578, 326)
        Me.ControlBox = False
        Me.Controls.Add(Me.grdHI)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "frmTPlayerHI"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Handicap Indexes"
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.grdHI, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        CType(Me.grdHI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
