Partial Class frmWaitingListMgmt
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

    Friend WithEvents grdWaiting As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblShow As System.Windows.Forms.Label
    Friend WithEvents cboShow As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents cmdAddWaiting As System.Windows.Forms.Button
    Friend WithEvents mnuAdd As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuAddMaster As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddTournament As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grdWaiting = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblShow = New System.Windows.Forms.Label
        Me.cboShow = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdAddWaiting = New System.Windows.Forms.Button
        Me.mnuAdd = New System.Windows.Forms.ContextMenu
        Me.mnuAddMaster = New System.Windows.Forms.MenuItem
        Me.mnuAddTournament = New System.Windows.Forms.MenuItem
        Me.pnlButtons.SuspendLayout()
        CType(Me.grdWaiting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdDelete)
        Me.pnlButtons.Controls.Add(Me.cmdAddWaiting)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 382)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(464, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdAddWaiting, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDelete, 0)
        '
        'cmdOK
        '
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(112, 25)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "Add to Tournament"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(393, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Close"
        '
        'grdWaiting
        '
        Me.grdWaiting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdWaiting.BackColor = System.Drawing.SystemColors.Window
        Me.grdWaiting.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdWaiting.Location = New System.Drawing.Point(0, 32)
        Me.grdWaiting.Name = "grdWaiting"
        Me.grdWaiting.Size = New System.Drawing.Size(464, 352)
        Me.grdWaiting.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Normal{Font:Microsoft Sans Serif, 8.25pt;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & _
                    "" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Hi" & _
                    "ghlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWo" & _
                    "rkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subt" & _
                    "otal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;F" & _
                    "oreColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;F" & _
                    "oreColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "")
        Me.grdWaiting.TabIndex = 2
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
        Me.cboShow.Size = New System.Drawing.Size(208, 21)
        Me.cboShow.TabIndex = 1
        Me.cboShow.Value = Nothing
        Me.cboShow.ValueMember = "Key"
        '
        'cmdDelete
        '
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDelete.Location = New System.Drawing.Point(130, 4)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(135, 25)
        Me.cmdDelete.TabIndex = 1
        Me.cmdDelete.Text = "Delete from Waiting List"
        '
        'cmdAddWaiting
        '
        Me.cmdAddWaiting.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAddWaiting.Location = New System.Drawing.Point(13, 4)
        Me.cmdAddWaiting.Name = "cmdAddWaiting"
        Me.cmdAddWaiting.Size = New System.Drawing.Size(109, 25)
        Me.cmdAddWaiting.TabIndex = 0
        Me.cmdAddWaiting.Text = "Add to Waiting List"
        '
        'mnuAdd
        '
        Me.mnuAdd.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAddMaster, Me.mnuAddTournament})
        '
        'mnuAddMaster
        '
        Me.mnuAddMaster.Index = 0
        Me.mnuAddMaster.Text = "From Master Player List"
        '
        'mnuAddTournament
        '
        Me.mnuAddTournament.Index = 1
        Me.mnuAddTournament.Text = "From Tournament (Remove from Tournament)"
        '
        'frmWaitingListMgmt
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(464, 418)
        Me.Controls.Add(Me.lblShow)
        Me.Controls.Add(Me.cboShow)
        Me.Controls.Add(Me.grdWaiting)
        Me.MinimizeBox = False
        Me.Name = "frmWaitingListMgmt"
        Me.Text = "Waiting List Management"
        Me.Controls.SetChildIndex(Me.grdWaiting, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.cboShow, 0)
        Me.Controls.SetChildIndex(Me.lblShow, 0)
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.grdWaiting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
