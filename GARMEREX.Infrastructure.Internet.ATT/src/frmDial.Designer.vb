Partial Class frmDial

    '
    ' Form overrides dispose to clean up the component list.
    '
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    '
    ' Required by the Windows Form Designer
    '
    Private components As System.ComponentModel.IContainer

    '
    ' [---------------------------------------------------------]
    ' [ NOTE:  The following procedure is required by the     ]
    ' [ Windows Form Designer.  It can be modified using the  ]
    ' [ code editor.  Do not modify it using the form editor. ]
    ' [---------------------------------------------------------]
    '
    Friend WithEvents cboModem As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboFormat As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblFormat As System.Windows.Forms.Label
    Friend WithEvents lblPhoneLabel As System.Windows.Forms.Label
    Friend WithEvents lblPhone As System.Windows.Forms.Label
    Friend WithEvents cmdSetNumber As System.Windows.Forms.Button
    Friend WithEvents lblPrefix As System.Windows.Forms.Label
    Friend WithEvents txtPrefix As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblModem As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblWarning As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cboModem = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboFormat = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblFormat = New System.Windows.Forms.Label
        Me.lblPhoneLabel = New System.Windows.Forms.Label
        Me.lblPhone = New System.Windows.Forms.Label
        Me.cmdSetNumber = New System.Windows.Forms.Button
        Me.lblPrefix = New System.Windows.Forms.Label
        Me.txtPrefix = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblModem = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblWarning = New System.Windows.Forms.Label
        Me.pnlButtons.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(296, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Exit"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdSetNumber)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 180)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(410, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdSetNumber, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(223, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "Connect"
        '
        'cboModem
        '
        Me.cboModem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboModem.AutoComplete = False
        Me.cboModem.DisplayMember = "Text"
        Me.cboModem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboModem.DropdownWidthAuto = True
        Me.cboModem.Location = New System.Drawing.Point(92, 4)
        Me.cboModem.Name = "cboModem"
        Me.cboModem.Size = New System.Drawing.Size(310, 21)
        Me.cboModem.TabIndex = 1
        Me.cboModem.Value = Nothing
        Me.cboModem.ValueMember = "Key"
        '
        'cboFormat
        '
        Me.cboFormat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFormat.AutoComplete = False
        Me.cboFormat.DisplayMember = "Text"
        Me.cboFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormat.DropdownWidthAuto = True
        Me.cboFormat.Location = New System.Drawing.Point(92, 52)
        Me.cboFormat.Name = "cboFormat"
        Me.cboFormat.Size = New System.Drawing.Size(310, 21)
        Me.cboFormat.TabIndex = 5
        Me.cboFormat.Value = Nothing
        Me.cboFormat.ValueMember = "Key"
        '
        'lblFormat
        '
        Me.lblFormat.Location = New System.Drawing.Point(4, 52)
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Size = New System.Drawing.Size(88, 20)
        Me.lblFormat.TabIndex = 4
        Me.lblFormat.Text = "Number Format:"
        Me.lblFormat.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPhoneLabel
        '
        Me.lblPhoneLabel.Location = New System.Drawing.Point(4, 28)
        Me.lblPhoneLabel.Name = "lblPhoneLabel"
        Me.lblPhoneLabel.Size = New System.Drawing.Size(88, 20)
        Me.lblPhoneLabel.TabIndex = 2
        Me.lblPhoneLabel.Text = "Phone Number:"
        Me.lblPhoneLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPhone
        '
        Me.lblPhone.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPhone.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPhone.Location = New System.Drawing.Point(92, 28)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Size = New System.Drawing.Size(310, 20)
        Me.lblPhone.TabIndex = 3
        '
        'cmdSetNumber
        '
        Me.cmdSetNumber.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSetNumber.Location = New System.Drawing.Point(55, 4)
        Me.cmdSetNumber.Name = "cmdSetNumber"
        Me.cmdSetNumber.Size = New System.Drawing.Size(160, 25)
        Me.cmdSetNumber.TabIndex = 0
        Me.cmdSetNumber.Text = "Select New Phone Number"
        '
        'lblPrefix
        '
        Me.lblPrefix.Location = New System.Drawing.Point(4, 76)
        Me.lblPrefix.Name = "lblPrefix"
        Me.lblPrefix.Size = New System.Drawing.Size(260, 20)
        Me.lblPrefix.TabIndex = 6
        Me.lblPrefix.Text = "Dialing Prefix: (Number to Reach an Outside Line):"
        Me.lblPrefix.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPrefix
        '
        Me.txtPrefix.AllowSelectAll = True
        Me.txtPrefix.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPrefix.Location = New System.Drawing.Point(264, 76)
        Me.txtPrefix.MaxLength = 20
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.Size = New System.Drawing.Size(138, 20)
        Me.txtPrefix.TabIndex = 7
        Me.txtPrefix.Text = ""
        '
        'lblModem
        '
        Me.lblModem.Location = New System.Drawing.Point(4, 4)
        Me.lblModem.Name = "lblModem"
        Me.lblModem.Size = New System.Drawing.Size(88, 20)
        Me.lblModem.TabIndex = 0
        Me.lblModem.Text = "Modem:"
        Me.lblModem.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblStatus
        '
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(0, 216)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(410, 20)
        Me.lblStatus.TabIndex = 1003
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblStatus.Visible = False
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.lblModem)
        Me.pnlTop.Controls.Add(Me.txtPrefix)
        Me.pnlTop.Controls.Add(Me.lblPrefix)
        Me.pnlTop.Controls.Add(Me.lblPhone)
        Me.pnlTop.Controls.Add(Me.lblPhoneLabel)
        Me.pnlTop.Controls.Add(Me.cboFormat)
        Me.pnlTop.Controls.Add(Me.lblFormat)
        Me.pnlTop.Controls.Add(Me.cboModem)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(410, 100)
        Me.pnlTop.TabIndex = 1004
        '
        'lblWarning
        '
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(8, 104)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(398, 72)
        Me.lblWarning.TabIndex = 1005
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmDial
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(410, 236)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.lblStatus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmDial"
        Me.Text = "Connect"
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.lblWarning, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
