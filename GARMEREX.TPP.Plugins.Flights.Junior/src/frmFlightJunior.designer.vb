<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmFlightJunior
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
        Me.grpMen = New System.Windows.Forms.GroupBox
        Me.fgaMen = New GARMEREX.TPP.Plugins.Flights.Junior.ctlFlightGenderAge
        Me.grpWomen = New System.Windows.Forms.GroupBox
        Me.fgaWomen = New GARMEREX.TPP.Plugins.Flights.Junior.ctlFlightGenderAge
        Me.pnlAdvanced = New System.Windows.Forms.Panel
        Me.txtFlightGroupNew = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblFlightGroupNew = New System.Windows.Forms.Label
        Me.cboFlightGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblFlightGroup = New System.Windows.Forms.Label
        Me.cmdRename = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdAdvanced = New System.Windows.Forms.Button
        Me.lblNote = New System.Windows.Forms.Label
        Me.pnlButtons.SuspendLayout()
        Me.grpMen.SuspendLayout()
        Me.grpWomen.SuspendLayout()
        Me.pnlAdvanced.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdRename)
        Me.pnlButtons.Controls.Add(Me.cmdDelete)
        Me.pnlButtons.Controls.Add(Me.cmdAdvanced)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 394)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(468, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdAdvanced, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDelete, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdRename, 0)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(325, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 3
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(398, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 4
        '
        'grpMen
        '
        Me.grpMen.Controls.Add(Me.fgaMen)
        Me.grpMen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpMen.Location = New System.Drawing.Point(4, 52)
        Me.grpMen.Name = "grpMen"
        Me.grpMen.Size = New System.Drawing.Size(460, 156)
        Me.grpMen.TabIndex = 1
        Me.grpMen.TabStop = False
        Me.grpMen.Text = "Men/Boys"
        '
        'fgaMen
        '
        Me.fgaMen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fgaMen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgaMen.Gender = GARMEREX.TPP.Infrastructure.TPPGender.Male
        Me.fgaMen.Location = New System.Drawing.Point(4, 20)
        Me.fgaMen.Name = "fgaMen"
        Me.fgaMen.Size = New System.Drawing.Size(452, 132)
        Me.fgaMen.TabIndex = 0
        '
        'grpWomen
        '
        Me.grpWomen.Controls.Add(Me.fgaWomen)
        Me.grpWomen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpWomen.Location = New System.Drawing.Point(4, 212)
        Me.grpWomen.Name = "grpWomen"
        Me.grpWomen.Size = New System.Drawing.Size(460, 156)
        Me.grpWomen.TabIndex = 2
        Me.grpWomen.TabStop = False
        Me.grpWomen.Text = "Women/Girls"
        '
        'fgaWomen
        '
        Me.fgaWomen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fgaWomen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fgaWomen.Gender = GARMEREX.TPP.Infrastructure.TPPGender.Female
        Me.fgaWomen.Location = New System.Drawing.Point(4, 20)
        Me.fgaWomen.Name = "fgaWomen"
        Me.fgaWomen.Size = New System.Drawing.Size(452, 132)
        Me.fgaWomen.TabIndex = 0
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
        Me.pnlAdvanced.Size = New System.Drawing.Size(468, 48)
        Me.pnlAdvanced.TabIndex = 0
        '
        'txtFlightGroupNew
        '
        Me.txtFlightGroupNew.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFlightGroupNew.Location = New System.Drawing.Point(136, 28)
        Me.txtFlightGroupNew.Name = "txtFlightGroupNew"
        Me.txtFlightGroupNew.Size = New System.Drawing.Size(326, 20)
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
        Me.cboFlightGroup.Size = New System.Drawing.Size(326, 21)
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
        'cmdRename
        '
        Me.cmdRename.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRename.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRename.Location = New System.Drawing.Point(225, 4)
        Me.cmdRename.Name = "cmdRename"
        Me.cmdRename.Size = New System.Drawing.Size(92, 25)
        Me.cmdRename.TabIndex = 2
        Me.cmdRename.Text = "Rename Group"
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDelete.Location = New System.Drawing.Point(121, 4)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(96, 25)
        Me.cmdDelete.TabIndex = 1
        Me.cmdDelete.Text = "Remove Flights"
        '
        'cmdAdvanced
        '
        Me.cmdAdvanced.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdvanced.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAdvanced.Location = New System.Drawing.Point(13, 4)
        Me.cmdAdvanced.Name = "cmdAdvanced"
        Me.cmdAdvanced.Size = New System.Drawing.Size(100, 25)
        Me.cmdAdvanced.TabIndex = 0
        Me.cmdAdvanced.Text = "Show Advanced"
        '
        'lblNote
        '
        Me.lblNote.Location = New System.Drawing.Point(4, 372)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(460, 20)
        Me.lblNote.TabIndex = 3
        Me.lblNote.Text = "Note: Players that do not fall within the age ranges specified will not be flight" & _
            "ed."
        Me.lblNote.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmFlightJunior
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(468, 430)
        Me.Controls.Add(Me.lblNote)
        Me.Controls.Add(Me.pnlAdvanced)
        Me.Controls.Add(Me.grpWomen)
        Me.Controls.Add(Me.grpMen)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFlightJunior"
        Me.Text = "Flights by Gender/Age"
        Me.Controls.SetChildIndex(Me.grpMen, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.grpWomen, 0)
        Me.Controls.SetChildIndex(Me.pnlAdvanced, 0)
        Me.Controls.SetChildIndex(Me.lblNote, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.grpMen.ResumeLayout(False)
        Me.grpWomen.ResumeLayout(False)
        Me.pnlAdvanced.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpMen As System.Windows.Forms.GroupBox
    Friend WithEvents fgaMen As GARMEREX.TPP.Plugins.Flights.Junior.ctlFlightGenderAge
    Friend WithEvents grpWomen As System.Windows.Forms.GroupBox
    Friend WithEvents fgaWomen As GARMEREX.TPP.Plugins.Flights.Junior.ctlFlightGenderAge
    Friend WithEvents txtFlightGroupNew As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents pnlAdvanced As System.Windows.Forms.Panel
    Friend WithEvents lblFlightGroupNew As System.Windows.Forms.Label
    Friend WithEvents cboFlightGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblFlightGroup As System.Windows.Forms.Label
    Friend WithEvents cmdRename As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdAdvanced As System.Windows.Forms.Button
    Friend WithEvents lblNote As System.Windows.Forms.Label
End Class
