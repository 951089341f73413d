Partial Public Class frmTPlayerFromMaster
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents gsPlayer As GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblShow As System.Windows.Forms.Label
    Friend WithEvents lblSelected As System.Windows.Forms.Label
    Friend WithEvents lblAvailable As System.Windows.Forms.Label
    Friend WithEvents lblSelectedCount As System.Windows.Forms.Label
    Friend WithEvents lblAvailableCount As System.Windows.Forms.Label
    Friend WithEvents cboShow As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblFilter As System.Windows.Forms.Label
    Friend WithEvents cboFilter As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.gsPlayer = New GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.lblFilter = New System.Windows.Forms.Label()
        Me.cboFilter = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.lblAvailableCount = New System.Windows.Forms.Label()
        Me.lblSelectedCount = New System.Windows.Forms.Label()
        Me.lblAvailable = New System.Windows.Forms.Label()
        Me.lblSelected = New System.Windows.Forms.Label()
        Me.cboShow = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.lblShow = New System.Windows.Forms.Label()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(381, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Close"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(301, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(72, 25)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "Add Guest"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 382)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(740, 36)
        '
        'gsPlayer
        '
        Me.gsPlayer.AllowSorting = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionAllowSort.SingleColumn
        Me.gsPlayer.AutoResize = True
        Me.gsPlayer.ButtonStyle = System.Windows.Forms.FlatStyle.Popup
        Me.gsPlayer.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gsPlayer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gsPlayer.KeyActionEnter = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionKeyActionEnter.None
        Me.gsPlayer.Location = New System.Drawing.Point(0, 28)
        Me.gsPlayer.Name = "gsPlayer"
        Me.gsPlayer.Redraw = True
        Me.gsPlayer.SelectionLimit = 0
        Me.gsPlayer.ShowMoveAllButtons = False
        Me.gsPlayer.ShowMoveButtons = True
        Me.gsPlayer.ShowUpDownButtons = False
        Me.gsPlayer.Size = New System.Drawing.Size(740, 354)
        Me.gsPlayer.TabIndex = 1
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblFilter)
        Me.pnlTop.Controls.Add(Me.cboFilter)
        Me.pnlTop.Controls.Add(Me.lblAvailableCount)
        Me.pnlTop.Controls.Add(Me.lblSelectedCount)
        Me.pnlTop.Controls.Add(Me.lblAvailable)
        Me.pnlTop.Controls.Add(Me.lblSelected)
        Me.pnlTop.Controls.Add(Me.cboShow)
        Me.pnlTop.Controls.Add(Me.lblShow)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(740, 28)
        Me.pnlTop.TabIndex = 0
        '
        'lblFilter
        '
        Me.lblFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilter.Location = New System.Drawing.Point(268, 4)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFilter.Size = New System.Drawing.Size(44, 20)
        Me.lblFilter.TabIndex = 2
        Me.lblFilter.Text = "Filter:"
        Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboFilter
        '
        Me.cboFilter.AutoComplete = False
        Me.cboFilter.DisplayMember = "Text"
        Me.cboFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFilter.DropdownWidthAuto = True
        Me.cboFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFilter.Location = New System.Drawing.Point(312, 4)
        Me.cboFilter.Name = "cboFilter"
        Me.cboFilter.Size = New System.Drawing.Size(216, 21)
        Me.cboFilter.TabIndex = 3
        Me.cboFilter.Value = Nothing
        Me.cboFilter.ValueMember = "Key"
        '
        'lblAvailableCount
        '
        Me.lblAvailableCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAvailableCount.Location = New System.Drawing.Point(592, 4)
        Me.lblAvailableCount.Name = "lblAvailableCount"
        Me.lblAvailableCount.Size = New System.Drawing.Size(44, 20)
        Me.lblAvailableCount.TabIndex = 5
        '
        'lblSelectedCount
        '
        Me.lblSelectedCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSelectedCount.Location = New System.Drawing.Point(692, 4)
        Me.lblSelectedCount.Name = "lblSelectedCount"
        Me.lblSelectedCount.Size = New System.Drawing.Size(44, 20)
        Me.lblSelectedCount.TabIndex = 7
        '
        'lblAvailable
        '
        Me.lblAvailable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAvailable.Location = New System.Drawing.Point(536, 4)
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
        Me.lblSelected.Location = New System.Drawing.Point(640, 4)
        Me.lblSelected.Name = "lblSelected"
        Me.lblSelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSelected.Size = New System.Drawing.Size(52, 20)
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
        Me.cboShow.Location = New System.Drawing.Point(48, 4)
        Me.cboShow.Name = "cboShow"
        Me.cboShow.Size = New System.Drawing.Size(216, 21)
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
        Me.lblShow.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmTPlayerFromMaster
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(740, 418)
        Me.Controls.Add(Me.gsPlayer)
        Me.Controls.Add(Me.pnlTop)
        Me.MinimumSize = New System.Drawing.Size(748, 452)
        Me.Name = "frmTPlayerFromMaster"
        Me.Text = "Add/Remove Players from Master Player List"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.gsPlayer, 0)
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
