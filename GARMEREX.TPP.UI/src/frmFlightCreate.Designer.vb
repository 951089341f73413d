Partial Class frmFlightCreate

#Region "Windows Form Designer generated code"

    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Friend WithEvents pnlAdvanced As Windows.Forms.Panel
    Friend WithEvents cboFlightGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblFlightGroup As System.Windows.Forms.Label
    Friend WithEvents pnlTeam As System.Windows.Forms.Panel
    Friend WithEvents cboTeamGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTeamGroup As System.Windows.Forms.Label
    Friend WithEvents pnlDetail As System.Windows.Forms.Panel
    Friend WithEvents chkGroupByGender As System.Windows.Forms.CheckBox
    Friend WithEvents txtSize As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents cboMethod As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblMethod As System.Windows.Forms.Label
    Friend WithEvents cboCreationStyle As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblCreationStyle As System.Windows.Forms.Label
    Friend WithEvents txtFlightGroupNew As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblFlightGroupNew As System.Windows.Forms.Label
    Friend WithEvents pnlFlight As System.Windows.Forms.Panel
    Friend WithEvents grdFlight As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblFlightConfiguration As System.Windows.Forms.Label
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents cmdAdvanced As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdRename As System.Windows.Forms.Button
    Friend WithEvents chkExempt As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlAdvanced = New System.Windows.Forms.Panel
        Me.txtFlightGroupNew = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblFlightGroupNew = New System.Windows.Forms.Label
        Me.cboFlightGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblFlightGroup = New System.Windows.Forms.Label
        Me.pnlTeam = New System.Windows.Forms.Panel
        Me.cboTeamGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTeamGroup = New System.Windows.Forms.Label
        Me.pnlDetail = New System.Windows.Forms.Panel
        Me.chkExempt = New System.Windows.Forms.CheckBox
        Me.cmdApply = New System.Windows.Forms.Button
        Me.chkGroupByGender = New System.Windows.Forms.CheckBox
        Me.txtSize = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblSize = New System.Windows.Forms.Label
        Me.cboMethod = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblMethod = New System.Windows.Forms.Label
        Me.cboCreationStyle = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblCreationStyle = New System.Windows.Forms.Label
        Me.pnlFlight = New System.Windows.Forms.Panel
        Me.grdFlight = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblFlightConfiguration = New System.Windows.Forms.Label
        Me.cmdAdvanced = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdRename = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.pnlAdvanced.SuspendLayout()
        Me.pnlTeam.SuspendLayout()
        Me.pnlDetail.SuspendLayout()
        Me.pnlFlight.SuspendLayout()
        CType(Me.grdFlight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(408, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Close"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdRename)
        Me.pnlButtons.Controls.Add(Me.cmdDelete)
        Me.pnlButtons.Controls.Add(Me.cmdAdvanced)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 384)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(490, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdAdvanced, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDelete, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdRename, 0)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(335, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "Build"
        '
        'pnlAdvanced
        '
        Me.pnlAdvanced.Controls.Add(Me.txtFlightGroupNew)
        Me.pnlAdvanced.Controls.Add(Me.lblFlightGroupNew)
        Me.pnlAdvanced.Controls.Add(Me.cboFlightGroup)
        Me.pnlAdvanced.Controls.Add(Me.lblFlightGroup)
        Me.pnlAdvanced.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAdvanced.Location = New System.Drawing.Point(0, 0)
        Me.pnlAdvanced.Name = "pnlAdvanced"
        Me.pnlAdvanced.Size = New System.Drawing.Size(490, 48)
        Me.pnlAdvanced.TabIndex = 0
        '
        'txtFlightGroupNew
        '
        Me.txtFlightGroupNew.AllowSelectAll = True
        Me.txtFlightGroupNew.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFlightGroupNew.Location = New System.Drawing.Point(136, 28)
        Me.txtFlightGroupNew.Name = "txtFlightGroupNew"
        Me.txtFlightGroupNew.Size = New System.Drawing.Size(348, 20)
        Me.txtFlightGroupNew.TabIndex = 3
        Me.txtFlightGroupNew.Text = ""
        '
        'lblFlightGroupNew
        '
        Me.lblFlightGroupNew.Location = New System.Drawing.Point(4, 28)
        Me.lblFlightGroupNew.Name = "lblFlightGroupNew"
        Me.lblFlightGroupNew.Size = New System.Drawing.Size(132, 20)
        Me.lblFlightGroupNew.TabIndex = 2
        Me.lblFlightGroupNew.Text = "New Flight Group Name:"
        Me.lblFlightGroupNew.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboFlightGroup
        '
        Me.cboFlightGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFlightGroup.AutoComplete = False
        Me.cboFlightGroup.DisplayMember = "Text"
        Me.cboFlightGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlightGroup.DropdownWidthAuto = True
        Me.cboFlightGroup.Location = New System.Drawing.Point(136, 4)
        Me.cboFlightGroup.Name = "cboFlightGroup"
        Me.cboFlightGroup.Size = New System.Drawing.Size(348, 21)
        Me.cboFlightGroup.TabIndex = 1
        Me.cboFlightGroup.Value = Nothing
        Me.cboFlightGroup.ValueMember = "Key"
        '
        'lblFlightGroup
        '
        Me.lblFlightGroup.Location = New System.Drawing.Point(4, 4)
        Me.lblFlightGroup.Name = "lblFlightGroup"
        Me.lblFlightGroup.Size = New System.Drawing.Size(130, 20)
        Me.lblFlightGroup.TabIndex = 0
        Me.lblFlightGroup.Text = "Flight Group:"
        Me.lblFlightGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlTeam
        '
        Me.pnlTeam.Controls.Add(Me.cboTeamGroup)
        Me.pnlTeam.Controls.Add(Me.lblTeamGroup)
        Me.pnlTeam.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTeam.Location = New System.Drawing.Point(0, 48)
        Me.pnlTeam.Name = "pnlTeam"
        Me.pnlTeam.Size = New System.Drawing.Size(490, 25)
        Me.pnlTeam.TabIndex = 1
        '
        'cboTeamGroup
        '
        Me.cboTeamGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboTeamGroup.AutoComplete = False
        Me.cboTeamGroup.DisplayMember = "Text"
        Me.cboTeamGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTeamGroup.DropdownWidthAuto = True
        Me.cboTeamGroup.Location = New System.Drawing.Point(136, 4)
        Me.cboTeamGroup.Name = "cboTeamGroup"
        Me.cboTeamGroup.Size = New System.Drawing.Size(348, 21)
        Me.cboTeamGroup.TabIndex = 1
        Me.cboTeamGroup.Value = Nothing
        Me.cboTeamGroup.ValueMember = "Key"
        '
        'lblTeamGroup
        '
        Me.lblTeamGroup.Location = New System.Drawing.Point(4, 4)
        Me.lblTeamGroup.Name = "lblTeamGroup"
        Me.lblTeamGroup.Size = New System.Drawing.Size(130, 20)
        Me.lblTeamGroup.TabIndex = 0
        Me.lblTeamGroup.Text = "Team Group:"
        Me.lblTeamGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlDetail
        '
        Me.pnlDetail.Controls.Add(Me.chkExempt)
        Me.pnlDetail.Controls.Add(Me.cmdApply)
        Me.pnlDetail.Controls.Add(Me.chkGroupByGender)
        Me.pnlDetail.Controls.Add(Me.txtSize)
        Me.pnlDetail.Controls.Add(Me.lblSize)
        Me.pnlDetail.Controls.Add(Me.cboMethod)
        Me.pnlDetail.Controls.Add(Me.lblMethod)
        Me.pnlDetail.Controls.Add(Me.cboCreationStyle)
        Me.pnlDetail.Controls.Add(Me.lblCreationStyle)
        Me.pnlDetail.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDetail.Location = New System.Drawing.Point(0, 73)
        Me.pnlDetail.Name = "pnlDetail"
        Me.pnlDetail.Size = New System.Drawing.Size(490, 72)
        Me.pnlDetail.TabIndex = 2
        '
        'chkExempt
        '
        Me.chkExempt.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkExempt.Location = New System.Drawing.Point(240, 52)
        Me.chkExempt.Name = "chkExempt"
        Me.chkExempt.Size = New System.Drawing.Size(124, 20)
        Me.chkExempt.TabIndex = 7
        Me.chkExempt.Text = "Flight Exempt First:"
        Me.chkExempt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdApply
        '
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdApply.Location = New System.Drawing.Point(184, 52)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(52, 20)
        Me.cmdApply.TabIndex = 6
        Me.cmdApply.Tag = "44"
        Me.cmdApply.Text = "Apply"
        Me.cmdApply.Visible = False
        '
        'chkGroupByGender
        '
        Me.chkGroupByGender.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGroupByGender.Location = New System.Drawing.Point(368, 52)
        Me.chkGroupByGender.Name = "chkGroupByGender"
        Me.chkGroupByGender.Size = New System.Drawing.Size(116, 20)
        Me.chkGroupByGender.TabIndex = 8
        Me.chkGroupByGender.Text = "Group By Gender:"
        Me.chkGroupByGender.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSize
        '
        Me.txtSize.AllowDecimal = False
        Me.txtSize.AllowNegative = False
        Me.txtSize.AllowSelectAll = True
        Me.txtSize.Format = Nothing
        Me.txtSize.Location = New System.Drawing.Point(136, 52)
        Me.txtSize.MaxLength = 2
        Me.txtSize.Name = "txtSize"
        Me.txtSize.Size = New System.Drawing.Size(48, 20)
        Me.txtSize.TabIndex = 5
        Me.txtSize.Text = ""
        '
        'lblSize
        '
        Me.lblSize.Location = New System.Drawing.Point(4, 52)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(130, 20)
        Me.lblSize.TabIndex = 4
        Me.lblSize.Text = "Flight Size:"
        Me.lblSize.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboMethod
        '
        Me.cboMethod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMethod.AutoComplete = False
        Me.cboMethod.DisplayMember = "Text"
        Me.cboMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMethod.DropdownWidthAuto = True
        Me.cboMethod.Location = New System.Drawing.Point(136, 28)
        Me.cboMethod.Name = "cboMethod"
        Me.cboMethod.Size = New System.Drawing.Size(348, 21)
        Me.cboMethod.TabIndex = 3
        Me.cboMethod.Value = Nothing
        Me.cboMethod.ValueMember = "Key"
        '
        'lblMethod
        '
        Me.lblMethod.Location = New System.Drawing.Point(4, 28)
        Me.lblMethod.Name = "lblMethod"
        Me.lblMethod.Size = New System.Drawing.Size(130, 20)
        Me.lblMethod.TabIndex = 2
        Me.lblMethod.Text = "Creation Method:"
        Me.lblMethod.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboCreationStyle
        '
        Me.cboCreationStyle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboCreationStyle.AutoComplete = False
        Me.cboCreationStyle.DisplayMember = "Text"
        Me.cboCreationStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCreationStyle.DropdownWidthAuto = True
        Me.cboCreationStyle.Location = New System.Drawing.Point(136, 4)
        Me.cboCreationStyle.Name = "cboCreationStyle"
        Me.cboCreationStyle.Size = New System.Drawing.Size(348, 21)
        Me.cboCreationStyle.TabIndex = 1
        Me.cboCreationStyle.Value = Nothing
        Me.cboCreationStyle.ValueMember = "Key"
        '
        'lblCreationStyle
        '
        Me.lblCreationStyle.Location = New System.Drawing.Point(4, 4)
        Me.lblCreationStyle.Name = "lblCreationStyle"
        Me.lblCreationStyle.Size = New System.Drawing.Size(130, 20)
        Me.lblCreationStyle.TabIndex = 0
        Me.lblCreationStyle.Text = "Creation of Flights:"
        Me.lblCreationStyle.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlFlight
        '
        Me.pnlFlight.Controls.Add(Me.grdFlight)
        Me.pnlFlight.Controls.Add(Me.lblFlightConfiguration)
        Me.pnlFlight.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFlight.DockPadding.Bottom = 4
        Me.pnlFlight.DockPadding.Top = 4
        Me.pnlFlight.Location = New System.Drawing.Point(0, 145)
        Me.pnlFlight.Name = "pnlFlight"
        Me.pnlFlight.Size = New System.Drawing.Size(490, 235)
        Me.pnlFlight.TabIndex = 3
        '
        'grdFlight
        '
        Me.grdFlight.BackColor = System.Drawing.SystemColors.Window
        Me.grdFlight.ColumnInfo = "10,1,0,0,0,75,Columns:"
        Me.grdFlight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdFlight.Location = New System.Drawing.Point(0, 24)
        Me.grdFlight.Name = "grdFlight"
        Me.grdFlight.Size = New System.Drawing.Size(490, 207)
        Me.grdFlight.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & vbTab & _
                "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
                "Frozen{BackColor:Beige;}" & vbTab & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & vbTab & _
                "GrandTotal{BackColor:Black;ForeColor:White;}" & vbTab & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
                "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
                "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
                "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab)
        Me.grdFlight.TabIndex = 1
        '
        'lblFlightConfiguration
        '
        Me.lblFlightConfiguration.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblFlightConfiguration.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFlightConfiguration.Location = New System.Drawing.Point(0, 4)
        Me.lblFlightConfiguration.Name = "lblFlightConfiguration"
        Me.lblFlightConfiguration.Size = New System.Drawing.Size(490, 20)
        Me.lblFlightConfiguration.TabIndex = 0
        Me.lblFlightConfiguration.Text = "Flight Configuration"
        Me.lblFlightConfiguration.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdAdvanced
        '
        Me.cmdAdvanced.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdvanced.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAdvanced.Location = New System.Drawing.Point(23, 4)
        Me.cmdAdvanced.Name = "cmdAdvanced"
        Me.cmdAdvanced.Size = New System.Drawing.Size(100, 25)
        Me.cmdAdvanced.TabIndex = 0
        Me.cmdAdvanced.TabStop = False
        Me.cmdAdvanced.Text = "Show Advanced"
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDelete.Location = New System.Drawing.Point(131, 4)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(96, 25)
        Me.cmdDelete.TabIndex = 1
        Me.cmdDelete.TabStop = False
        Me.cmdDelete.Text = "Remove Flights"
        '
        'cmdRename
        '
        Me.cmdRename.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRename.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRename.Location = New System.Drawing.Point(235, 4)
        Me.cmdRename.Name = "cmdRename"
        Me.cmdRename.Size = New System.Drawing.Size(92, 25)
        Me.cmdRename.TabIndex = 2
        Me.cmdRename.TabStop = False
        Me.cmdRename.Text = "Rename Group"
        '
        'frmFlightCreate
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(490, 420)
        Me.Controls.Add(Me.pnlFlight)
        Me.Controls.Add(Me.pnlDetail)
        Me.Controls.Add(Me.pnlTeam)
        Me.Controls.Add(Me.pnlAdvanced)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmFlightCreate"
        Me.Text = "Create Flights"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlAdvanced, 0)
        Me.Controls.SetChildIndex(Me.pnlTeam, 0)
        Me.Controls.SetChildIndex(Me.pnlDetail, 0)
        Me.Controls.SetChildIndex(Me.pnlFlight, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlAdvanced.ResumeLayout(False)
        Me.pnlTeam.ResumeLayout(False)
        Me.pnlDetail.ResumeLayout(False)
        Me.pnlFlight.ResumeLayout(False)
        CType(Me.grdFlight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
