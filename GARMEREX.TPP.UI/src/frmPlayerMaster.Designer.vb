<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPlayerMaster
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdDetails = New System.Windows.Forms.Button
        Me.pnlPlayer = New System.Windows.Forms.Panel
        Me.mpInfo = New GARMEREX.TPP.UI.ctlMasterPlayer
        Me.grdPlayer = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdUndo = New System.Windows.Forms.Button
        Me.pnlShow = New System.Windows.Forms.Panel
        Me.lblCount = New System.Windows.Forms.Label
        Me.lblCountLabel = New System.Windows.Forms.Label
        Me.lblFilter = New System.Windows.Forms.Label
        Me.cboFilter = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblShow = New System.Windows.Forms.Label
        Me.cboShow = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cmdAddTournament = New System.Windows.Forms.Button
        Me.cmdReactivate = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.pnlPlayer.SuspendLayout()
        CType(Me.grdPlayer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlShow.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(570, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Text = "Save"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdCancel.Location = New System.Drawing.Point(643, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "Close"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdReactivate)
        Me.pnlButtons.Controls.Add(Me.cmdAddTournament)
        Me.pnlButtons.Controls.Add(Me.cmdUndo)
        Me.pnlButtons.Controls.Add(Me.cmdAdd)
        Me.pnlButtons.Controls.Add(Me.cmdDelete)
        Me.pnlButtons.Controls.Add(Me.cmdDetails)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 370)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(760, 36)
        Me.pnlButtons.TabIndex = 3
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDetails, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDelete, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdAdd, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdUndo, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdAddTournament, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdReactivate, 0)
        '
        'cmdDetails
        '
        Me.cmdDetails.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDetails.Location = New System.Drawing.Point(179, 4)
        Me.cmdDetails.Name = "cmdDetails"
        Me.cmdDetails.Size = New System.Drawing.Size(84, 25)
        Me.cmdDetails.TabIndex = 1
        Me.cmdDetails.Text = "Show Details"
        '
        'pnlPlayer
        '
        Me.pnlPlayer.Controls.Add(Me.mpInfo)
        Me.pnlPlayer.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlPlayer.Location = New System.Drawing.Point(316, 0)
        Me.pnlPlayer.Name = "pnlPlayer"
        Me.pnlPlayer.Size = New System.Drawing.Size(444, 370)
        Me.pnlPlayer.TabIndex = 2
        '
        'mpInfo
        '
        Me.mpInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mpInfo.Location = New System.Drawing.Point(0, 0)
        Me.mpInfo.Name = "mpInfo"
        Me.mpInfo.ShowEntryNumber = True
        Me.mpInfo.Size = New System.Drawing.Size(444, 370)
        Me.mpInfo.TabIndex = 0
        '
        'grdPlayer
        '
        Me.grdPlayer.BackColor = System.Drawing.SystemColors.Window
        Me.grdPlayer.ColumnInfo = "10,1,0,0,0,75,Columns:"
        Me.grdPlayer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdPlayer.Location = New System.Drawing.Point(0, 52)
        Me.grdPlayer.Name = "grdPlayer"
        Me.grdPlayer.Size = New System.Drawing.Size(316, 318)
        Me.grdPlayer.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & _
                    "" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & _
                    "" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & _
                    "" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & _
                    "" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & _
                    "" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & _
                    "" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & _
                    "" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & _
                    "" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & _
                    "" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & _
                    "" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & _
                    "" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & _
                    "" & Global.Microsoft.VisualBasic.ChrW(9) & "")
        Me.grdPlayer.TabIndex = 1
        '
        'cmdDelete
        '
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDelete.Location = New System.Drawing.Point(424, 4)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(65, 25)
        Me.cmdDelete.TabIndex = 4
        Me.cmdDelete.Text = "Delete"
        '
        'cmdAdd
        '
        Me.cmdAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAdd.Location = New System.Drawing.Point(271, 4)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(65, 25)
        Me.cmdAdd.TabIndex = 2
        Me.cmdAdd.Text = "Add"
        '
        'cmdUndo
        '
        Me.cmdUndo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdUndo.Location = New System.Drawing.Point(497, 4)
        Me.cmdUndo.Name = "cmdUndo"
        Me.cmdUndo.Size = New System.Drawing.Size(65, 25)
        Me.cmdUndo.TabIndex = 5
        Me.cmdUndo.Text = "Undo"
        '
        'pnlShow
        '
        Me.pnlShow.Controls.Add(Me.lblCount)
        Me.pnlShow.Controls.Add(Me.lblCountLabel)
        Me.pnlShow.Controls.Add(Me.lblFilter)
        Me.pnlShow.Controls.Add(Me.cboFilter)
        Me.pnlShow.Controls.Add(Me.lblShow)
        Me.pnlShow.Controls.Add(Me.cboShow)
        Me.pnlShow.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlShow.DockPadding.Bottom = 12
        Me.pnlShow.DockPadding.Top = 4
        Me.pnlShow.Location = New System.Drawing.Point(0, 0)
        Me.pnlShow.Name = "pnlShow"
        Me.pnlShow.Size = New System.Drawing.Size(316, 52)
        Me.pnlShow.TabIndex = 0
        '
        'lblCount
        '
        Me.lblCount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCount.Location = New System.Drawing.Point(272, 28)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCount.Size = New System.Drawing.Size(44, 20)
        Me.lblCount.TabIndex = 5
        Me.lblCount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCountLabel
        '
        Me.lblCountLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCountLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountLabel.Location = New System.Drawing.Point(228, 28)
        Me.lblCountLabel.Name = "lblCountLabel"
        Me.lblCountLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCountLabel.Size = New System.Drawing.Size(44, 20)
        Me.lblCountLabel.TabIndex = 4
        Me.lblCountLabel.Text = "Count:"
        Me.lblCountLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFilter
        '
        Me.lblFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilter.Location = New System.Drawing.Point(2, 28)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFilter.Size = New System.Drawing.Size(44, 20)
        Me.lblFilter.TabIndex = 2
        Me.lblFilter.Text = "Filter:"
        Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboFilter
        '
        Me.cboFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFilter.AutoComplete = False
        Me.cboFilter.DisplayMember = "Text"
        Me.cboFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFilter.DropdownWidthAuto = True
        Me.cboFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFilter.Location = New System.Drawing.Point(48, 28)
        Me.cboFilter.Name = "cboFilter"
        Me.cboFilter.Size = New System.Drawing.Size(176, 21)
        Me.cboFilter.TabIndex = 3
        Me.cboFilter.Value = Nothing
        Me.cboFilter.ValueMember = "Key"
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
        'cmdAddTournament
        '
        Me.cmdAddTournament.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAddTournament.Location = New System.Drawing.Point(59, 4)
        Me.cmdAddTournament.Name = "cmdAddTournament"
        Me.cmdAddTournament.Size = New System.Drawing.Size(112, 25)
        Me.cmdAddTournament.TabIndex = 0
        Me.cmdAddTournament.Text = "Add to Tournament"
        '
        'cmdReactivate
        '
        Me.cmdReactivate.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdReactivate.Location = New System.Drawing.Point(344, 4)
        Me.cmdReactivate.Name = "cmdReactivate"
        Me.cmdReactivate.Size = New System.Drawing.Size(72, 25)
        Me.cmdReactivate.TabIndex = 3
        Me.cmdReactivate.Text = "Reactivate"
        '
        'frmPlayerMaster
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(760, 406)
        Me.Controls.Add(Me.grdPlayer)
        Me.Controls.Add(Me.pnlShow)
        Me.Controls.Add(Me.pnlPlayer)
        Me.MinimumSize = New System.Drawing.Size(768, 440)
        Me.Name = "frmPlayerMaster"
        Me.Text = "Master Player List Management"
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
    Public WithEvents cmdDetails As System.Windows.Forms.Button
    Friend WithEvents pnlPlayer As System.Windows.Forms.Panel
    Friend WithEvents grdPlayer As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents mpInfo As GARMEREX.TPP.UI.ctlMasterPlayer
    Public WithEvents cmdUndo As System.Windows.Forms.Button
    Friend WithEvents pnlShow As System.Windows.Forms.Panel
    Friend WithEvents lblShow As System.Windows.Forms.Label
    Friend WithEvents cboShow As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Public WithEvents cmdReactivate As System.Windows.Forms.Button
    Friend WithEvents lblFilter As System.Windows.Forms.Label
    Friend WithEvents cboFilter As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblCountLabel As System.Windows.Forms.Label
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Public WithEvents cmdAddTournament As System.Windows.Forms.Button

End Class
