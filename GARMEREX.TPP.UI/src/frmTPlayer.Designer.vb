Partial Class frmTPlayer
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Public WithEvents cmdDetails As System.Windows.Forms.Button
    Friend WithEvents pnlPlayer As System.Windows.Forms.Panel
    Friend WithEvents grdPlayer As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents mpInfo As GARMEREX.TPP.UI.ctlTPlayer
    Public WithEvents cmdPreference As System.Windows.Forms.Button
    Public WithEvents cmdHI As System.Windows.Forms.Button
    Friend WithEvents chkSaveToMaster As System.Windows.Forms.CheckBox
    Public WithEvents cmdUndo As System.Windows.Forms.Button
    Friend WithEvents pnlShow As System.Windows.Forms.Panel
    Friend WithEvents cboShow As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblShow As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdDetails = New System.Windows.Forms.Button
        Me.pnlPlayer = New System.Windows.Forms.Panel
        Me.mpInfo = New GARMEREX.TPP.UI.ctlTPlayer
        Me.grdPlayer = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdPreference = New System.Windows.Forms.Button
        Me.cmdHI = New System.Windows.Forms.Button
        Me.chkSaveToMaster = New System.Windows.Forms.CheckBox
        Me.cmdUndo = New System.Windows.Forms.Button
        Me.pnlShow = New System.Windows.Forms.Panel
        Me.lblShow = New System.Windows.Forms.Label
        Me.cboShow = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.pnlButtons.SuspendLayout()
        Me.pnlPlayer.SuspendLayout()
        CType(Me.grdPlayer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlShow.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(614, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Text = "Save"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdUndo)
        Me.pnlButtons.Controls.Add(Me.chkSaveToMaster)
        Me.pnlButtons.Controls.Add(Me.cmdHI)
        Me.pnlButtons.Controls.Add(Me.cmdPreference)
        Me.pnlButtons.Controls.Add(Me.cmdDelete)
        Me.pnlButtons.Controls.Add(Me.cmdDetails)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 350)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(760, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDetails, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDelete, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdPreference, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdHI, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.chkSaveToMaster, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdUndo, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdCancel.Location = New System.Drawing.Point(687, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "Close"
        '
        'cmdDetails
        '
        Me.cmdDetails.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDetails.Location = New System.Drawing.Point(376, 4)
        Me.cmdDetails.Name = "cmdDetails"
        Me.cmdDetails.Size = New System.Drawing.Size(84, 25)
        Me.cmdDetails.TabIndex = 3
        Me.cmdDetails.Text = "Show Details"
        '
        'pnlPlayer
        '
        Me.pnlPlayer.Controls.Add(Me.mpInfo)
        Me.pnlPlayer.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlPlayer.Location = New System.Drawing.Point(316, 0)
        Me.pnlPlayer.Name = "pnlPlayer"
        Me.pnlPlayer.Size = New System.Drawing.Size(444, 350)
        Me.pnlPlayer.TabIndex = 2
        '
        'mpInfo
        '
        Me.mpInfo.CourseHandicapOverride = False
        Me.mpInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mpInfo.Location = New System.Drawing.Point(0, 0)
        Me.mpInfo.Name = "mpInfo"
        Me.mpInfo.ShowEntryNumber = True
        Me.mpInfo.Size = New System.Drawing.Size(444, 350)
        Me.mpInfo.TabIndex = 0
        '
        'grdPlayer
        '
        Me.grdPlayer.BackColor = System.Drawing.SystemColors.Window
        Me.grdPlayer.ColumnInfo = "10,1,0,0,0,75,Columns:"
        Me.grdPlayer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdPlayer.Location = New System.Drawing.Point(0, 28)
        Me.grdPlayer.Name = "grdPlayer"
        Me.grdPlayer.Size = New System.Drawing.Size(316, 322)
        Me.grdPlayer.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Bot" & _
                "h;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightT" & _
                "ext;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;" & _
                "}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:" & _
                "AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTo" & _
                "tal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:" & _
                "ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:Cont" & _
                "rolDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:Contr" & _
                "olDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:Contr" & _
                "olDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:Contr" & _
                "olDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:Contr" & _
                "olDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9))
        Me.grdPlayer.TabIndex = 1
        '
        'cmdDelete
        '
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDelete.Location = New System.Drawing.Point(541, 4)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(65, 25)
        Me.cmdDelete.TabIndex = 5
        Me.cmdDelete.Text = "Delete"
        '
        'cmdPreference
        '
        Me.cmdPreference.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdPreference.Location = New System.Drawing.Point(208, 4)
        Me.cmdPreference.Name = "cmdPreference"
        Me.cmdPreference.Size = New System.Drawing.Size(160, 25)
        Me.cmdPreference.TabIndex = 2
        Me.cmdPreference.Text = "Preferences / Optional Fields"
        '
        'cmdHI
        '
        Me.cmdHI.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdHI.Location = New System.Drawing.Point(135, 4)
        Me.cmdHI.Name = "cmdHI"
        Me.cmdHI.Size = New System.Drawing.Size(65, 25)
        Me.cmdHI.TabIndex = 1
        Me.cmdHI.Text = "H.I. / C.H."
        '
        'chkSaveToMaster
        '
        Me.chkSaveToMaster.Location = New System.Drawing.Point(15, 4)
        Me.chkSaveToMaster.Name = "chkSaveToMaster"
        Me.chkSaveToMaster.Size = New System.Drawing.Size(112, 28)
        Me.chkSaveToMaster.TabIndex = 0
        Me.chkSaveToMaster.Text = "Save Changes to Master Player"
        '
        'cmdUndo
        '
        Me.cmdUndo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdUndo.Location = New System.Drawing.Point(468, 4)
        Me.cmdUndo.Name = "cmdUndo"
        Me.cmdUndo.Size = New System.Drawing.Size(65, 25)
        Me.cmdUndo.TabIndex = 4
        Me.cmdUndo.Text = "Undo"
        '
        'pnlShow
        '
        Me.pnlShow.Controls.Add(Me.lblShow)
        Me.pnlShow.Controls.Add(Me.cboShow)
        Me.pnlShow.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlShow.DockPadding.Bottom = 12
        Me.pnlShow.DockPadding.Top = 4
        Me.pnlShow.Location = New System.Drawing.Point(0, 0)
        Me.pnlShow.Name = "pnlShow"
        Me.pnlShow.Size = New System.Drawing.Size(316, 28)
        Me.pnlShow.TabIndex = 0
        '
        'lblShow
        '
        Me.lblShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShow.Location = New System.Drawing.Point(4, 4)
        Me.lblShow.Name = "lblShow"
        Me.lblShow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblShow.Size = New System.Drawing.Size(44, 20)
        Me.lblShow.TabIndex = 0
        Me.lblShow.Text = "Show:"
        Me.lblShow.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboShow
        '
        Me.cboShow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboShow.AutoComplete = False
        Me.cboShow.DisplayMember = "Text"
        Me.cboShow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboShow.DropdownWidthAuto = True
        Me.cboShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboShow.Location = New System.Drawing.Point(48, 4)
        Me.cboShow.Name = "cboShow"
        Me.cboShow.Size = New System.Drawing.Size(268, 21)
        Me.cboShow.TabIndex = 1
        Me.cboShow.Value = Nothing
        Me.cboShow.ValueMember = "Key"
        '
        'frmTPlayer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(760, 386)
        Me.Controls.Add(Me.grdPlayer)
        Me.Controls.Add(Me.pnlShow)
        Me.Controls.Add(Me.pnlPlayer)
        Me.MinimumSize = New System.Drawing.Size(768, 420)
        Me.Name = "frmTPlayer"
        Me.Text = "Tournament Player List Management"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlPlayer, 0)
        Me.Controls.SetChildIndex(Me.pnlShow, 0)
        Me.Controls.SetChildIndex(Me.grdPlayer, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlPlayer.ResumeLayout(False)
        CType(Me.grdPlayer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlShow.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
