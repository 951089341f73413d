Partial Class frmDistributionMultiple
    Inherits GARMEREX.Infrastructure.Reports.frmReportCriteria

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grpTournament = New System.Windows.Forms.GroupBox
        Me.grdTournament = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.grpGlobal = New System.Windows.Forms.GroupBox
        Me.cboDist = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblDist = New System.Windows.Forms.Label
        Me.cboTieBreak = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTieBreak = New System.Windows.Forms.Label
        Me.cboHCP = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblHCP = New System.Windows.Forms.Label
        Me.cboTypeOfScore = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTypeOfScore = New System.Windows.Forms.Label
        Me.cmdTournamentAdd = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog
        Me.cboSetup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblSetup = New System.Windows.Forms.Label
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdBonus = New System.Windows.Forms.Button
        Me.cmdUndo = New System.Windows.Forms.Button
        Me.grpReport = New System.Windows.Forms.GroupBox
        Me.cboReduce = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblReduce = New System.Windows.Forms.Label
        Me.lblTop = New System.Windows.Forms.Label
        Me.txtTop = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.cboOverall = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblOverall = New System.Windows.Forms.Label
        Me.pnlButtons.SuspendLayout()
        Me.grpTournament.SuspendLayout()
        CType(Me.grdTournament, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpGlobal.SuspendLayout()
        Me.grpReport.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(658, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 6
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdUndo)
        Me.pnlButtons.Controls.Add(Me.cmdBonus)
        Me.pnlButtons.Controls.Add(Me.cmdDelete)
        Me.pnlButtons.Controls.Add(Me.cmdSave)
        Me.pnlButtons.Controls.Add(Me.cmdTournamentAdd)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 392)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(770, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdTournamentAdd, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdSave, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDelete, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdBonus, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdUndo, 0)
        '
        'cmdOK
        '
        Me.cmdOK.Enabled = False
        Me.cmdOK.Location = New System.Drawing.Point(585, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 5
        '
        'grpTournament
        '
        Me.grpTournament.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grpTournament.Controls.Add(Me.grdTournament)
        Me.grpTournament.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpTournament.Location = New System.Drawing.Point(4, 28)
        Me.grpTournament.Name = "grpTournament"
        Me.grpTournament.Size = New System.Drawing.Size(764, 256)
        Me.grpTournament.TabIndex = 2
        Me.grpTournament.TabStop = False
        Me.grpTournament.Text = "Tournament Setup"
        '
        'grdTournament
        '
        Me.grdTournament.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdTournament.BackColor = System.Drawing.SystemColors.Window
        Me.grdTournament.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdTournament.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdTournament.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdTournament.Location = New System.Drawing.Point(4, 16)
        Me.grdTournament.Name = "grdTournament"
        Me.grdTournament.Size = New System.Drawing.Size(756, 236)
        Me.grdTournament.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & vbTab & _
            "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
            "Search{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
            "Frozen{BackColor:Beige;}" & vbTab & _
            "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & vbTab & _
            "GrandTotal{BackColor:Black;ForeColor:White;}" & vbTab & _
            "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab)
        Me.grdTournament.TabIndex = 0
        Me.grdTournament.Tag = "Skip"
        '
        'grpGlobal
        '
        Me.grpGlobal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpGlobal.Controls.Add(Me.cboDist)
        Me.grpGlobal.Controls.Add(Me.lblDist)
        Me.grpGlobal.Controls.Add(Me.cboTieBreak)
        Me.grpGlobal.Controls.Add(Me.lblTieBreak)
        Me.grpGlobal.Controls.Add(Me.cboHCP)
        Me.grpGlobal.Controls.Add(Me.lblHCP)
        Me.grpGlobal.Controls.Add(Me.cboTypeOfScore)
        Me.grpGlobal.Controls.Add(Me.lblTypeOfScore)
        Me.grpGlobal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpGlobal.Location = New System.Drawing.Point(4, 284)
        Me.grpGlobal.Name = "grpGlobal"
        Me.grpGlobal.Size = New System.Drawing.Size(764, 68)
        Me.grpGlobal.TabIndex = 3
        Me.grpGlobal.TabStop = False
        Me.grpGlobal.Text = "Default Tournament Options"
        '
        'cboDist
        '
        Me.cboDist.AutoComplete = False
        Me.cboDist.DisplayMember = "Text"
        Me.cboDist.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDist.DropdownWidthAuto = True
        Me.cboDist.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDist.Location = New System.Drawing.Point(448, 20)
        Me.cboDist.Name = "cboDist"
        Me.cboDist.Size = New System.Drawing.Size(200, 21)
        Me.cboDist.TabIndex = 5
        Me.cboDist.Tag = "Skip"
        Me.cboDist.Value = Nothing
        Me.cboDist.ValueMember = "Key"
        '
        'lblDist
        '
        Me.lblDist.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDist.Location = New System.Drawing.Point(320, 20)
        Me.lblDist.Name = "lblDist"
        Me.lblDist.Size = New System.Drawing.Size(128, 20)
        Me.lblDist.TabIndex = 4
        Me.lblDist.Text = "Tournament Distribution:"
        Me.lblDist.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboTieBreak
        '
        Me.cboTieBreak.AutoComplete = False
        Me.cboTieBreak.DisplayMember = "Text"
        Me.cboTieBreak.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTieBreak.DropdownWidthAuto = True
        Me.cboTieBreak.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTieBreak.Location = New System.Drawing.Point(108, 44)
        Me.cboTieBreak.Name = "cboTieBreak"
        Me.cboTieBreak.Size = New System.Drawing.Size(200, 21)
        Me.cboTieBreak.TabIndex = 3
        Me.cboTieBreak.Tag = "Skip"
        Me.cboTieBreak.Value = Nothing
        Me.cboTieBreak.ValueMember = "Key"
        '
        'lblTieBreak
        '
        Me.lblTieBreak.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTieBreak.Location = New System.Drawing.Point(4, 44)
        Me.lblTieBreak.Name = "lblTieBreak"
        Me.lblTieBreak.Size = New System.Drawing.Size(104, 20)
        Me.lblTieBreak.TabIndex = 2
        Me.lblTieBreak.Text = "Tie Break Method:"
        Me.lblTieBreak.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboHCP
        '
        Me.cboHCP.AutoComplete = False
        Me.cboHCP.DisplayMember = "Text"
        Me.cboHCP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHCP.DropdownWidthAuto = True
        Me.cboHCP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboHCP.Location = New System.Drawing.Point(448, 44)
        Me.cboHCP.Name = "cboHCP"
        Me.cboHCP.Size = New System.Drawing.Size(200, 21)
        Me.cboHCP.TabIndex = 7
        Me.cboHCP.Tag = "Skip"
        Me.cboHCP.Value = Nothing
        Me.cboHCP.ValueMember = "Key"
        '
        'lblHCP
        '
        Me.lblHCP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHCP.Location = New System.Drawing.Point(320, 44)
        Me.lblHCP.Name = "lblHCP"
        Me.lblHCP.Size = New System.Drawing.Size(128, 20)
        Me.lblHCP.TabIndex = 6
        Me.lblHCP.Text = "Handicapping System:"
        Me.lblHCP.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboTypeOfScore
        '
        Me.cboTypeOfScore.AutoComplete = False
        Me.cboTypeOfScore.DisplayMember = "Text"
        Me.cboTypeOfScore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTypeOfScore.DropdownWidthAuto = True
        Me.cboTypeOfScore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTypeOfScore.Location = New System.Drawing.Point(108, 20)
        Me.cboTypeOfScore.Name = "cboTypeOfScore"
        Me.cboTypeOfScore.Size = New System.Drawing.Size(200, 21)
        Me.cboTypeOfScore.TabIndex = 1
        Me.cboTypeOfScore.Tag = "Skip"
        Me.cboTypeOfScore.Value = Nothing
        Me.cboTypeOfScore.ValueMember = "Key"
        '
        'lblTypeOfScore
        '
        Me.lblTypeOfScore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTypeOfScore.Location = New System.Drawing.Point(4, 20)
        Me.lblTypeOfScore.Name = "lblTypeOfScore"
        Me.lblTypeOfScore.Size = New System.Drawing.Size(104, 20)
        Me.lblTypeOfScore.TabIndex = 0
        Me.lblTypeOfScore.Text = "Type of Score:"
        Me.lblTypeOfScore.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdTournamentAdd
        '
        Me.cmdTournamentAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdTournamentAdd.Location = New System.Drawing.Point(461, 4)
        Me.cmdTournamentAdd.Name = "cmdTournamentAdd"
        Me.cmdTournamentAdd.Size = New System.Drawing.Size(116, 25)
        Me.cmdTournamentAdd.TabIndex = 4
        Me.cmdTournamentAdd.Text = "Select Tournaments"
        '
        'cmdSave
        '
        Me.cmdSave.Enabled = False
        Me.cmdSave.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSave.Location = New System.Drawing.Point(148, 4)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(88, 25)
        Me.cmdSave.TabIndex = 1
        Me.cmdSave.Text = "Save Settings"
        '
        'cboSetup
        '
        Me.cboSetup.AutoComplete = False
        Me.cboSetup.DisplayMember = "Text"
        Me.cboSetup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSetup.DropdownWidthAuto = True
        Me.cboSetup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSetup.Location = New System.Drawing.Point(132, 4)
        Me.cboSetup.Name = "cboSetup"
        Me.cboSetup.Size = New System.Drawing.Size(232, 21)
        Me.cboSetup.Sorted = True
        Me.cboSetup.TabIndex = 1
        Me.cboSetup.Value = Nothing
        Me.cboSetup.ValueMember = "Key"
        '
        'lblSetup
        '
        Me.lblSetup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSetup.Location = New System.Drawing.Point(4, 4)
        Me.lblSetup.Name = "lblSetup"
        Me.lblSetup.Size = New System.Drawing.Size(128, 20)
        Me.lblSetup.TabIndex = 0
        Me.lblSetup.Text = "Season Points Settings:"
        Me.lblSetup.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdDelete
        '
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDelete.Location = New System.Drawing.Point(244, 4)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(136, 25)
        Me.cmdDelete.TabIndex = 2
        Me.cmdDelete.Text = "Delete Selected Settings"
        '
        'cmdBonus
        '
        Me.cmdBonus.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdBonus.Location = New System.Drawing.Point(52, 4)
        Me.cmdBonus.Name = "cmdBonus"
        Me.cmdBonus.Size = New System.Drawing.Size(88, 25)
        Me.cmdBonus.TabIndex = 0
        Me.cmdBonus.Text = "Manual Points"
        '
        'cmdUndo
        '
        Me.cmdUndo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdUndo.Location = New System.Drawing.Point(388, 4)
        Me.cmdUndo.Name = "cmdUndo"
        Me.cmdUndo.Size = New System.Drawing.Size(65, 25)
        Me.cmdUndo.TabIndex = 3
        Me.cmdUndo.Text = "Undo"
        '
        'grpReport
        '
        Me.grpReport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpReport.Controls.Add(Me.cboReduce)
        Me.grpReport.Controls.Add(Me.lblReduce)
        Me.grpReport.Controls.Add(Me.lblTop)
        Me.grpReport.Controls.Add(Me.txtTop)
        Me.grpReport.Controls.Add(Me.cboOverall)
        Me.grpReport.Controls.Add(Me.lblOverall)
        Me.grpReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpReport.Location = New System.Drawing.Point(4, 352)
        Me.grpReport.Name = "grpReport"
        Me.grpReport.Size = New System.Drawing.Size(764, 40)
        Me.grpReport.TabIndex = 4
        Me.grpReport.TabStop = False
        Me.grpReport.Text = "Report Options"
        '
        'cboReduce
        '
        Me.cboReduce.AutoComplete = False
        Me.cboReduce.DisplayMember = "Text"
        Me.cboReduce.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReduce.DropdownWidthAuto = True
        Me.cboReduce.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboReduce.Location = New System.Drawing.Point(448, 16)
        Me.cboReduce.Name = "cboReduce"
        Me.cboReduce.Size = New System.Drawing.Size(200, 21)
        Me.cboReduce.TabIndex = 3
        Me.cboReduce.Tag = ""
        Me.cboReduce.Value = Nothing
        Me.cboReduce.ValueMember = "Key"
        '
        'lblReduce
        '
        Me.lblReduce.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReduce.Location = New System.Drawing.Point(324, 16)
        Me.lblReduce.Name = "lblReduce"
        Me.lblReduce.Size = New System.Drawing.Size(124, 20)
        Me.lblReduce.TabIndex = 2
        Me.lblReduce.Text = "Reduce Result Size:"
        Me.lblReduce.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTop
        '
        Me.lblTop.Enabled = False
        Me.lblTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTop.Location = New System.Drawing.Point(652, 16)
        Me.lblTop.Name = "lblTop"
        Me.lblTop.Size = New System.Drawing.Size(28, 20)
        Me.lblTop.TabIndex = 4
        Me.lblTop.Text = "Top:"
        Me.lblTop.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtTop
        '
        Me.txtTop.AllowDecimal = False
        Me.txtTop.AllowNegative = False
        Me.txtTop.Enabled = False
        Me.txtTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTop.Format = Nothing
        Me.txtTop.Location = New System.Drawing.Point(680, 16)
        Me.txtTop.Name = "txtTop"
        Me.txtTop.Size = New System.Drawing.Size(52, 20)
        Me.txtTop.TabIndex = 5
        Me.txtTop.Text = ""
        '
        'cboOverall
        '
        Me.cboOverall.AutoComplete = False
        Me.cboOverall.DisplayMember = "Text"
        Me.cboOverall.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOverall.DropdownWidthAuto = True
        Me.cboOverall.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboOverall.Location = New System.Drawing.Point(108, 16)
        Me.cboOverall.Name = "cboOverall"
        Me.cboOverall.Size = New System.Drawing.Size(200, 21)
        Me.cboOverall.TabIndex = 1
        Me.cboOverall.Tag = ""
        Me.cboOverall.Value = Nothing
        Me.cboOverall.ValueMember = "Key"
        '
        'lblOverall
        '
        Me.lblOverall.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOverall.Location = New System.Drawing.Point(4, 16)
        Me.lblOverall.Name = "lblOverall"
        Me.lblOverall.Size = New System.Drawing.Size(104, 20)
        Me.lblOverall.TabIndex = 0
        Me.lblOverall.Text = "Overall Distribution:"
        Me.lblOverall.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmDistributionMultiple
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(770, 428)
        Me.Controls.Add(Me.grpReport)
        Me.Controls.Add(Me.cboSetup)
        Me.Controls.Add(Me.lblSetup)
        Me.Controls.Add(Me.grpGlobal)
        Me.Controls.Add(Me.grpTournament)
        Me.Name = "frmDistributionMultiple"
        Me.Text = "Season Long Points"
        Me.Controls.SetChildIndex(Me.grpTournament, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.grpGlobal, 0)
        Me.Controls.SetChildIndex(Me.lblSetup, 0)
        Me.Controls.SetChildIndex(Me.cboSetup, 0)
        Me.Controls.SetChildIndex(Me.grpReport, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.grpTournament.ResumeLayout(False)
        CType(Me.grdTournament, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpGlobal.ResumeLayout(False)
        Me.grpReport.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpTournament As System.Windows.Forms.GroupBox
    Friend WithEvents grdTournament As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents grpGlobal As System.Windows.Forms.GroupBox
    Friend WithEvents lblDist As System.Windows.Forms.Label
    Friend WithEvents cboTieBreak As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTieBreak As System.Windows.Forms.Label
    Friend WithEvents cboHCP As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblHCP As System.Windows.Forms.Label
    Friend WithEvents cboTypeOfScore As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTypeOfScore As System.Windows.Forms.Label
    Friend WithEvents cboDist As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Public WithEvents cmdTournamentAdd As System.Windows.Forms.Button
    Public WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cboSetup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblSetup As System.Windows.Forms.Label
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents cmdBonus As System.Windows.Forms.Button
    Public WithEvents cmdUndo As System.Windows.Forms.Button
    Friend WithEvents grpReport As System.Windows.Forms.GroupBox
    Friend WithEvents lblOverall As System.Windows.Forms.Label
    Friend WithEvents lblTop As System.Windows.Forms.Label
    Friend WithEvents txtTop As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents cboOverall As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboReduce As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblReduce As System.Windows.Forms.Label

End Class
