Partial Class frmTPlayerSubstitute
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
    Friend WithEvents pnlPlayer As System.Windows.Forms.Panel
    Friend WithEvents pnlPlayerTitle As System.Windows.Forms.Panel
    Friend WithEvents lblPlayerTitle As System.Windows.Forms.Label
    Friend WithEvents grdPlayer As C1.Win.C1FlexGrid.C1FlexGrid

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents pnlSub As System.Windows.Forms.Panel
    Friend WithEvents grdSub As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents pnlSubTitle As System.Windows.Forms.Panel
    Friend WithEvents lblSubTitle As System.Windows.Forms.Label
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents cboShow As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblShow As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlPlayer = New System.Windows.Forms.Panel
        Me.grdPlayer = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pnlPlayerTitle = New System.Windows.Forms.Panel
        Me.lblPlayerTitle = New System.Windows.Forms.Label
        Me.pnlSub = New System.Windows.Forms.Panel
        Me.grdSub = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pnlSubTitle = New System.Windows.Forms.Panel
        Me.lblSubTitle = New System.Windows.Forms.Label
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.cboShow = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblShow = New System.Windows.Forms.Label
        Me.cmdGuest = New System.Windows.Forms.Button
        Me.cmdMaster = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.pnlPlayer.SuspendLayout()
        CType(Me.grdPlayer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPlayerTitle.SuspendLayout()
        Me.pnlSub.SuspendLayout()
        CType(Me.grdSub, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSubTitle.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(371, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(144, 25)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "Substitute Player/Member"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdMaster)
        Me.pnlButtons.Controls.Add(Me.cmdGuest)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 354)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(632, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdGuest, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdMaster, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(523, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Close"
        '
        'pnlPlayer
        '
        Me.pnlPlayer.Controls.Add(Me.grdPlayer)
        Me.pnlPlayer.Controls.Add(Me.pnlPlayerTitle)
        Me.pnlPlayer.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlPlayer.Location = New System.Drawing.Point(320, 28)
        Me.pnlPlayer.Name = "pnlPlayer"
        Me.pnlPlayer.Size = New System.Drawing.Size(312, 326)
        Me.pnlPlayer.TabIndex = 2
        '
        'grdPlayer
        '
        Me.grdPlayer.BackColor = System.Drawing.SystemColors.Window
        Me.grdPlayer.ColumnInfo = "10,1,0,0,0,75,Columns:"
        Me.grdPlayer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdPlayer.Location = New System.Drawing.Point(0, 20)
        Me.grdPlayer.Name = "grdPlayer"
        Me.grdPlayer.Size = New System.Drawing.Size(312, 306)
        Me.grdPlayer.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;" & _
                "}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Se" & _
                "arch{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Fr" & _
                "ozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Bor" & _
                "der:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:Con" & _
                "trolDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{" & _
                "BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "S" & _
                "ubtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9))
        Me.grdPlayer.TabIndex = 1
        '
        'pnlPlayerTitle
        '
        Me.pnlPlayerTitle.Controls.Add(Me.lblPlayerTitle)
        Me.pnlPlayerTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPlayerTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlPlayerTitle.Name = "pnlPlayerTitle"
        Me.pnlPlayerTitle.Size = New System.Drawing.Size(312, 20)
        Me.pnlPlayerTitle.TabIndex = 0
        '
        'lblPlayerTitle
        '
        Me.lblPlayerTitle.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblPlayerTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlayerTitle.Location = New System.Drawing.Point(0, 4)
        Me.lblPlayerTitle.Name = "lblPlayerTitle"
        Me.lblPlayerTitle.Size = New System.Drawing.Size(312, 16)
        Me.lblPlayerTitle.TabIndex = 0
        Me.lblPlayerTitle.Text = "Tournament Players"
        Me.lblPlayerTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlSub
        '
        Me.pnlSub.Controls.Add(Me.grdSub)
        Me.pnlSub.Controls.Add(Me.pnlSubTitle)
        Me.pnlSub.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSub.Location = New System.Drawing.Point(0, 28)
        Me.pnlSub.Name = "pnlSub"
        Me.pnlSub.Size = New System.Drawing.Size(312, 326)
        Me.pnlSub.TabIndex = 1
        '
        'grdSub
        '
        Me.grdSub.BackColor = System.Drawing.SystemColors.Window
        Me.grdSub.ColumnInfo = "10,1,0,0,0,75,Columns:"
        Me.grdSub.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdSub.Location = New System.Drawing.Point(0, 20)
        Me.grdSub.Name = "grdSub"
        Me.grdSub.Size = New System.Drawing.Size(312, 306)
        Me.grdSub.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;" & _
                "}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Se" & _
                "arch{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Fr" & _
                "ozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Bor" & _
                "der:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:Con" & _
                "trolDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{" & _
                "BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "S" & _
                "ubtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9))
        Me.grdSub.TabIndex = 1
        '
        'pnlSubTitle
        '
        Me.pnlSubTitle.Controls.Add(Me.lblSubTitle)
        Me.pnlSubTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSubTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlSubTitle.Name = "pnlSubTitle"
        Me.pnlSubTitle.Size = New System.Drawing.Size(312, 20)
        Me.pnlSubTitle.TabIndex = 0
        '
        'lblSubTitle
        '
        Me.lblSubTitle.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblSubTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubTitle.Location = New System.Drawing.Point(0, 4)
        Me.lblSubTitle.Name = "lblSubTitle"
        Me.lblSubTitle.Size = New System.Drawing.Size(312, 16)
        Me.lblSubTitle.TabIndex = 0
        Me.lblSubTitle.Text = "Club Players"
        Me.lblSubTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.cboShow)
        Me.pnlTop.Controls.Add(Me.lblShow)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(632, 28)
        Me.pnlTop.TabIndex = 0
        '
        'cboShow
        '
        Me.cboShow.AutoComplete = False
        Me.cboShow.DisplayMember = "Text"
        Me.cboShow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboShow.DropdownWidthAuto = True
        Me.cboShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboShow.Location = New System.Drawing.Point(48, 4)
        Me.cboShow.Name = "cboShow"
        Me.cboShow.Size = New System.Drawing.Size(224, 21)
        Me.cboShow.TabIndex = 1
        Me.cboShow.Value = Nothing
        Me.cboShow.ValueMember = "Key"
        '
        'lblShow
        '
        Me.lblShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShow.Location = New System.Drawing.Point(4, 4)
        Me.lblShow.Name = "lblShow"
        Me.lblShow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblShow.Size = New System.Drawing.Size(42, 20)
        Me.lblShow.TabIndex = 0
        Me.lblShow.Text = "Show:"
        Me.lblShow.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdGuest
        '
        Me.cmdGuest.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdGuest.Location = New System.Drawing.Point(51, 4)
        Me.cmdGuest.Name = "cmdGuest"
        Me.cmdGuest.Size = New System.Drawing.Size(132, 25)
        Me.cmdGuest.TabIndex = 0
        Me.cmdGuest.Text = "Substitute Player/Guest"
        '
        'cmdMaster
        '
        Me.cmdMaster.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdMaster.Location = New System.Drawing.Point(191, 4)
        Me.cmdMaster.Name = "cmdMaster"
        Me.cmdMaster.Size = New System.Drawing.Size(172, 25)
        Me.cmdMaster.TabIndex = 1
        Me.cmdMaster.Text = "Substitute Player/Master Player"
        '
        'frmTPlayerSubstitute
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(632, 390)
        Me.Controls.Add(Me.pnlSub)
        Me.Controls.Add(Me.pnlPlayer)
        Me.Controls.Add(Me.pnlTop)
        Me.Name = "frmTPlayerSubstitute"
        Me.Text = "Player Substitution"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.pnlPlayer, 0)
        Me.Controls.SetChildIndex(Me.pnlSub, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlPlayer.ResumeLayout(False)
        CType(Me.grdPlayer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPlayerTitle.ResumeLayout(False)
        Me.pnlSub.ResumeLayout(False)
        CType(Me.grdSub, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSubTitle.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdGuest As System.Windows.Forms.Button
    Public WithEvents cmdMaster As System.Windows.Forms.Button

End Class
