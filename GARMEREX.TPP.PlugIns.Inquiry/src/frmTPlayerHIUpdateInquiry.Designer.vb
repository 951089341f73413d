Partial Public Class frmTPlayerHIUpdateInquiry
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

#Region " Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.gsPlayer = New GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.dteRevDate = New C1.Win.C1Input.C1DateEdit
        Me.cboReconcile = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblMM = New System.Windows.Forms.Label
        Me.lblRevDate = New System.Windows.Forms.Label
        Me.cboMethod = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblMethod = New System.Windows.Forms.Label
        Me.cboRound = New GARMEREX.TPP.UI.ctlComboboxRound
        Me.lblRound = New System.Windows.Forms.Label
        Me.pnlTop.SuspendLayout()
        CType(Me.dteRevDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 1
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 294)
        Me.pnlButtons.Name = "pnlButtons"
        '
        'cmdCancel
        '
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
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
        Me.gsPlayer.Size = New System.Drawing.Size(676, 242)
        Me.gsPlayer.TabIndex = 1
        Me.gsPlayer.Tag = "Skip"
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.dteRevDate)
        Me.pnlTop.Controls.Add(Me.cboReconcile)
        Me.pnlTop.Controls.Add(Me.lblMM)
        Me.pnlTop.Controls.Add(Me.lblRevDate)
        Me.pnlTop.Controls.Add(Me.cboMethod)
        Me.pnlTop.Controls.Add(Me.lblMethod)
        Me.pnlTop.Controls.Add(Me.cboRound)
        Me.pnlTop.Controls.Add(Me.lblRound)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(676, 52)
        Me.pnlTop.TabIndex = 0
        '
        'dteRevDate
        '
        Me.dteRevDate.DateTimeInput = False
        Me.dteRevDate.FormatType = C1.Win.C1Input.FormatTypeEnum.ShortDateWithLongTime
        Me.dteRevDate.Location = New System.Drawing.Point(88, 28)
        Me.dteRevDate.Name = "dteRevDate"
        Me.dteRevDate.NullText = "<Use Current Revision>"
        Me.dteRevDate.Size = New System.Drawing.Size(140, 20)
        Me.dteRevDate.TabIndex = 5
        Me.dteRevDate.Tag = Nothing
        Me.dteRevDate.TrimStart = True
        Me.dteRevDate.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.DropDown
        '
        'cboReconcile
        '
        Me.cboReconcile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboReconcile.AutoComplete = False
        Me.cboReconcile.DisplayMember = "Text"
        Me.cboReconcile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReconcile.DropdownWidthAuto = True
        Me.cboReconcile.Location = New System.Drawing.Point(480, 28)
        Me.cboReconcile.Name = "cboReconcile"
        Me.cboReconcile.Size = New System.Drawing.Size(192, 21)
        Me.cboReconcile.TabIndex = 7
        Me.cboReconcile.Value = Nothing
        Me.cboReconcile.ValueMember = "Key"
        '
        'lblMM
        '
        Me.lblMM.Location = New System.Drawing.Point(228, 28)
        Me.lblMM.Name = "lblMM"
        Me.lblMM.Size = New System.Drawing.Size(252, 20)
        Me.lblMM.TabIndex = 6
        Me.lblMM.Text = "Multi-Member Handicap Index Selection Method:"
        Me.lblMM.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRevDate
        '
        Me.lblRevDate.Location = New System.Drawing.Point(4, 28)
        Me.lblRevDate.Name = "lblRevDate"
        Me.lblRevDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRevDate.Size = New System.Drawing.Size(84, 20)
        Me.lblRevDate.TabIndex = 4
        Me.lblRevDate.Text = "Revision Date:"
        Me.lblRevDate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboMethod
        '
        Me.cboMethod.AutoComplete = False
        Me.cboMethod.DisplayMember = "Text"
        Me.cboMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMethod.DropdownWidthAuto = True
        Me.cboMethod.Location = New System.Drawing.Point(88, 4)
        Me.cboMethod.Name = "cboMethod"
        Me.cboMethod.Size = New System.Drawing.Size(140, 21)
        Me.cboMethod.TabIndex = 1
        Me.cboMethod.Value = Nothing
        Me.cboMethod.ValueMember = "Key"
        '
        'lblMethod
        '
        Me.lblMethod.Location = New System.Drawing.Point(4, 4)
        Me.lblMethod.Name = "lblMethod"
        Me.lblMethod.Size = New System.Drawing.Size(84, 20)
        Me.lblMethod.TabIndex = 0
        Me.lblMethod.Text = "Inquiry Method:"
        Me.lblMethod.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboRound
        '
        Me.cboRound.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboRound.AutoComplete = False
        Me.cboRound.DisplayMember = "Text"
        Me.cboRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRound.DropdownWidthAuto = True
        Me.cboRound.Location = New System.Drawing.Point(480, 4)
        Me.cboRound.Name = "cboRound"
        Me.cboRound.Size = New System.Drawing.Size(192, 21)
        Me.cboRound.TabIndex = 3
        Me.cboRound.Value = Nothing
        Me.cboRound.ValueMember = "Key"
        '
        'lblRound
        '
        Me.lblRound.Location = New System.Drawing.Point(232, 4)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(248, 20)
        Me.lblRound.TabIndex = 2
        Me.lblRound.Text = "Apply Handicap Index Starting with Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmTPlayerHIUpdateInquiry
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(676, 330)
        Me.Controls.Add(Me.gsPlayer)
        Me.Controls.Add(Me.pnlTop)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(668, 364)
        Me.Name = "frmTPlayerHIUpdateInquiry"
        Me.Text = "Update Handicap Index via Inquiry"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.gsPlayer, 0)
        Me.pnlTop.ResumeLayout(False)
        CType(Me.dteRevDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gsPlayer As GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents cboRound As GARMEREX.TPP.UI.ctlComboboxRound
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents cboMethod As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblMethod As System.Windows.Forms.Label
    Friend WithEvents lblRevDate As System.Windows.Forms.Label
    Friend WithEvents lblMM As System.Windows.Forms.Label
    Friend WithEvents cboReconcile As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Protected WithEvents dteRevDate As C1.Win.C1Input.C1DateEdit

#End Region

End Class
