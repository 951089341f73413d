Partial Class frmTPlayerCopy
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.gsPlayer = New GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblInclude = New System.Windows.Forms.Label
        Me.chkSS = New System.Windows.Forms.CheckBox
        Me.chkPro = New System.Windows.Forms.CheckBox
        Me.chkEntry = New System.Windows.Forms.CheckBox
        Me.lblTournament = New System.Windows.Forms.Label
        Me.cboTournament = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblAvailableCount = New System.Windows.Forms.Label
        Me.lblSelectedCount = New System.Windows.Forms.Label
        Me.lblAvailable = New System.Windows.Forms.Label
        Me.lblSelected = New System.Windows.Forms.Label
        Me.cboShow = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblShow = New System.Windows.Forms.Label
        Me.pnlButtons.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(301, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 25)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "Save"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 382)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(740, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(381, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Close"
        '
        'gsPlayer
        '
        Me.gsPlayer.AllowSorting = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionAllowSort.SingleColumn
        Me.gsPlayer.AutoResize = True
        Me.gsPlayer.ButtonStyle = System.Windows.Forms.FlatStyle.Popup
        Me.gsPlayer.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gsPlayer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gsPlayer.KeyActionEnter = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionKeyActionEnter.MoveToSelected
        Me.gsPlayer.Location = New System.Drawing.Point(0, 52)
        Me.gsPlayer.Name = "gsPlayer"
        Me.gsPlayer.Redraw = True
        Me.gsPlayer.SelectionLimit = 0
        Me.gsPlayer.ShowMoveAllButtons = True
        Me.gsPlayer.ShowMoveButtons = True
        Me.gsPlayer.ShowUpDownButtons = False
        Me.gsPlayer.Size = New System.Drawing.Size(740, 330)
        Me.gsPlayer.TabIndex = 1
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblInclude)
        Me.pnlTop.Controls.Add(Me.chkSS)
        Me.pnlTop.Controls.Add(Me.chkPro)
        Me.pnlTop.Controls.Add(Me.chkEntry)
        Me.pnlTop.Controls.Add(Me.lblTournament)
        Me.pnlTop.Controls.Add(Me.cboTournament)
        Me.pnlTop.Controls.Add(Me.lblAvailableCount)
        Me.pnlTop.Controls.Add(Me.lblSelectedCount)
        Me.pnlTop.Controls.Add(Me.lblAvailable)
        Me.pnlTop.Controls.Add(Me.lblSelected)
        Me.pnlTop.Controls.Add(Me.cboShow)
        Me.pnlTop.Controls.Add(Me.lblShow)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(740, 52)
        Me.pnlTop.TabIndex = 0
        '
        'lblInclude
        '
        Me.lblInclude.Location = New System.Drawing.Point(320, 4)
        Me.lblInclude.Name = "lblInclude"
        Me.lblInclude.Size = New System.Drawing.Size(48, 20)
        Me.lblInclude.TabIndex = 4
        Me.lblInclude.Text = "Include:"
        Me.lblInclude.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkSS
        '
        Me.chkSS.Location = New System.Drawing.Point(552, 4)
        Me.chkSS.Name = "chkSS"
        Me.chkSS.Size = New System.Drawing.Size(108, 20)
        Me.chkSS.TabIndex = 8
        Me.chkSS.Text = "Sort Sequences"
        '
        'chkPro
        '
        Me.chkPro.Location = New System.Drawing.Point(468, 4)
        Me.chkPro.Name = "chkPro"
        Me.chkPro.Size = New System.Drawing.Size(80, 20)
        Me.chkPro.TabIndex = 6
        Me.chkPro.Text = "Pro Status"
        '
        'chkEntry
        '
        Me.chkEntry.Location = New System.Drawing.Point(368, 4)
        Me.chkEntry.Name = "chkEntry"
        Me.chkEntry.Size = New System.Drawing.Size(96, 20)
        Me.chkEntry.TabIndex = 5
        Me.chkEntry.Text = "Entry Number"
        '
        'lblTournament
        '
        Me.lblTournament.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTournament.Location = New System.Drawing.Point(4, 4)
        Me.lblTournament.Name = "lblTournament"
        Me.lblTournament.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTournament.Size = New System.Drawing.Size(72, 20)
        Me.lblTournament.TabIndex = 0
        Me.lblTournament.Text = "Tournament:"
        Me.lblTournament.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboTournament
        '
        Me.cboTournament.AutoComplete = False
        Me.cboTournament.DisplayMember = "Text"
        Me.cboTournament.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTournament.DropdownWidthAuto = True
        Me.cboTournament.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTournament.Location = New System.Drawing.Point(76, 4)
        Me.cboTournament.Name = "cboTournament"
        Me.cboTournament.Size = New System.Drawing.Size(236, 21)
        Me.cboTournament.Sorted = True
        Me.cboTournament.TabIndex = 1
        Me.cboTournament.Value = Nothing
        Me.cboTournament.ValueMember = "Key"
        '
        'lblAvailableCount
        '
        Me.lblAvailableCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAvailableCount.Location = New System.Drawing.Point(376, 28)
        Me.lblAvailableCount.Name = "lblAvailableCount"
        Me.lblAvailableCount.Size = New System.Drawing.Size(44, 20)
        Me.lblAvailableCount.TabIndex = 5
        '
        'lblSelectedCount
        '
        Me.lblSelectedCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSelectedCount.Location = New System.Drawing.Point(480, 28)
        Me.lblSelectedCount.Name = "lblSelectedCount"
        Me.lblSelectedCount.Size = New System.Drawing.Size(44, 20)
        Me.lblSelectedCount.TabIndex = 7
        '
        'lblAvailable
        '
        Me.lblAvailable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAvailable.Location = New System.Drawing.Point(320, 28)
        Me.lblAvailable.Name = "lblAvailable"
        Me.lblAvailable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAvailable.Size = New System.Drawing.Size(56, 20)
        Me.lblAvailable.TabIndex = 4
        Me.lblAvailable.Text = "Available:"
        Me.lblAvailable.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSelected
        '
        Me.lblSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelected.Location = New System.Drawing.Point(424, 28)
        Me.lblSelected.Name = "lblSelected"
        Me.lblSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSelected.Size = New System.Drawing.Size(56, 20)
        Me.lblSelected.TabIndex = 6
        Me.lblSelected.Text = "Selected:"
        Me.lblSelected.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboShow
        '
        Me.cboShow.AutoComplete = False
        Me.cboShow.DisplayMember = "Text"
        Me.cboShow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboShow.DropdownWidthAuto = True
        Me.cboShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboShow.Location = New System.Drawing.Point(76, 28)
        Me.cboShow.Name = "cboShow"
        Me.cboShow.Size = New System.Drawing.Size(236, 21)
        Me.cboShow.TabIndex = 3
        Me.cboShow.Value = Nothing
        Me.cboShow.ValueMember = "Key"
        '
        'lblShow
        '
        Me.lblShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShow.Location = New System.Drawing.Point(32, 28)
        Me.lblShow.Name = "lblShow"
        Me.lblShow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblShow.Size = New System.Drawing.Size(42, 20)
        Me.lblShow.TabIndex = 2
        Me.lblShow.Text = "Show:"
        Me.lblShow.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmTPlayerCopy
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(740, 418)
        Me.Controls.Add(Me.gsPlayer)
        Me.Controls.Add(Me.pnlTop)
        Me.MinimumSize = New System.Drawing.Size(748, 452)
        Me.Name = "frmTPlayerCopy"
        Me.Text = "Copy Players from Existing Tournament"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.gsPlayer, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gsPlayer As GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblShow As System.Windows.Forms.Label
    Friend WithEvents lblSelected As System.Windows.Forms.Label
    Friend WithEvents lblAvailable As System.Windows.Forms.Label
    Friend WithEvents lblSelectedCount As System.Windows.Forms.Label
    Friend WithEvents lblAvailableCount As System.Windows.Forms.Label
    Friend WithEvents cboShow As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTournament As System.Windows.Forms.Label
    Friend WithEvents cboTournament As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents chkEntry As System.Windows.Forms.CheckBox
    Friend WithEvents chkPro As System.Windows.Forms.CheckBox
    Friend WithEvents chkSS As System.Windows.Forms.CheckBox
    Friend WithEvents lblInclude As System.Windows.Forms.Label
End Class
