Partial Class frmTournamentExportFTP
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
    Friend WithEvents grpFTP As System.Windows.Forms.GroupBox
    Friend WithEvents pnlFTP As System.Windows.Forms.Panel
    Friend WithEvents txtPassword As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtUsername As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblUsername As System.Windows.Forms.Label
    Friend WithEvents txtFTPPath As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblFTP As System.Windows.Forms.Label
    Friend WithEvents txtPort As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents txtIP As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblIP As System.Windows.Forms.Label
    Friend WithEvents cboMode As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblMode As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grpFTP = New System.Windows.Forms.GroupBox
        Me.pnlFTP = New System.Windows.Forms.Panel
        Me.txtPassword = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.txtUsername = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblUsername = New System.Windows.Forms.Label
        Me.txtFTPPath = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblFTP = New System.Windows.Forms.Label
        Me.txtPort = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblPort = New System.Windows.Forms.Label
        Me.txtIP = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblIP = New System.Windows.Forms.Label
        Me.cboMode = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblMode = New System.Windows.Forms.Label
        Me.grpFTP.SuspendLayout()
        Me.pnlFTP.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(304, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(231, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 96)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(594, 36)
        '
        'grpFTP
        '
        Me.grpFTP.Controls.Add(Me.pnlFTP)
        Me.grpFTP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFTP.Location = New System.Drawing.Point(4, 4)
        Me.grpFTP.Name = "grpFTP"
        Me.grpFTP.Size = New System.Drawing.Size(588, 92)
        Me.grpFTP.TabIndex = 0
        Me.grpFTP.TabStop = False
        Me.grpFTP.Text = "FTP Setup"
        '
        'pnlFTP
        '
        Me.pnlFTP.Controls.Add(Me.cboMode)
        Me.pnlFTP.Controls.Add(Me.lblMode)
        Me.pnlFTP.Controls.Add(Me.txtPassword)
        Me.pnlFTP.Controls.Add(Me.lblPassword)
        Me.pnlFTP.Controls.Add(Me.txtUsername)
        Me.pnlFTP.Controls.Add(Me.lblUsername)
        Me.pnlFTP.Controls.Add(Me.txtFTPPath)
        Me.pnlFTP.Controls.Add(Me.lblFTP)
        Me.pnlFTP.Controls.Add(Me.txtPort)
        Me.pnlFTP.Controls.Add(Me.lblPort)
        Me.pnlFTP.Controls.Add(Me.txtIP)
        Me.pnlFTP.Controls.Add(Me.lblIP)
        Me.pnlFTP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFTP.DockPadding.All = 4
        Me.pnlFTP.Location = New System.Drawing.Point(3, 16)
        Me.pnlFTP.Name = "pnlFTP"
        Me.pnlFTP.Size = New System.Drawing.Size(582, 73)
        Me.pnlFTP.TabIndex = 0
        '
        'txtPassword
        '
        Me.txtPassword.AllowSelectAll = True
        Me.txtPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.Location = New System.Drawing.Point(240, 48)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.TabIndex = 9
        Me.txtPassword.Text = ""
        '
        'lblPassword
        '
        Me.lblPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPassword.Location = New System.Drawing.Point(180, 48)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(60, 20)
        Me.lblPassword.TabIndex = 8
        Me.lblPassword.Text = "Password:"
        Me.lblPassword.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtUsername
        '
        Me.txtUsername.AllowSelectAll = True
        Me.txtUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsername.Location = New System.Drawing.Point(76, 48)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.TabIndex = 7
        Me.txtUsername.Text = ""
        '
        'lblUsername
        '
        Me.lblUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUsername.Location = New System.Drawing.Point(0, 48)
        Me.lblUsername.Name = "lblUsername"
        Me.lblUsername.Size = New System.Drawing.Size(76, 20)
        Me.lblUsername.TabIndex = 6
        Me.lblUsername.Text = "Username:"
        Me.lblUsername.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtFTPPath
        '
        Me.txtFTPPath.AllowSelectAll = True
        Me.txtFTPPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFTPPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFTPPath.Location = New System.Drawing.Point(76, 24)
        Me.txtFTPPath.Name = "txtFTPPath"
        Me.txtFTPPath.Size = New System.Drawing.Size(504, 20)
        Me.txtFTPPath.TabIndex = 5
        Me.txtFTPPath.Text = ""
        '
        'lblFTP
        '
        Me.lblFTP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFTP.Location = New System.Drawing.Point(0, 24)
        Me.lblFTP.Name = "lblFTP"
        Me.lblFTP.Size = New System.Drawing.Size(76, 20)
        Me.lblFTP.TabIndex = 4
        Me.lblFTP.Text = "FTP Path:"
        Me.lblFTP.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPort
        '
        Me.txtPort.AllowDecimal = False
        Me.txtPort.AllowNegative = False
        Me.txtPort.AllowSelectAll = True
        Me.txtPort.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPort.Format = Nothing
        Me.txtPort.Location = New System.Drawing.Point(544, 0)
        Me.txtPort.MaxLength = 5
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(36, 20)
        Me.txtPort.TabIndex = 3
        Me.txtPort.Text = ""
        '
        'lblPort
        '
        Me.lblPort.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPort.Location = New System.Drawing.Point(512, 0)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(31, 20)
        Me.lblPort.TabIndex = 2
        Me.lblPort.Text = "Port:"
        Me.lblPort.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtIP
        '
        Me.txtIP.AllowSelectAll = True
        Me.txtIP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIP.Location = New System.Drawing.Point(76, 0)
        Me.txtIP.Name = "txtIP"
        Me.txtIP.Size = New System.Drawing.Size(432, 20)
        Me.txtIP.TabIndex = 1
        Me.txtIP.Text = ""
        '
        'lblIP
        '
        Me.lblIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIP.Location = New System.Drawing.Point(0, 0)
        Me.lblIP.Name = "lblIP"
        Me.lblIP.Size = New System.Drawing.Size(76, 20)
        Me.lblIP.TabIndex = 0
        Me.lblIP.Text = "IP Address:"
        Me.lblIP.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboMode
        '
        Me.cboMode.AutoComplete = False
        Me.cboMode.DisplayMember = "Text"
        Me.cboMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMode.DropdownWidthAuto = True
        Me.cboMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMode.Location = New System.Drawing.Point(420, 48)
        Me.cboMode.Name = "cboMode"
        Me.cboMode.Size = New System.Drawing.Size(160, 21)
        Me.cboMode.TabIndex = 11
        Me.cboMode.Value = Nothing
        Me.cboMode.ValueMember = "Key"
        '
        'lblMode
        '
        Me.lblMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMode.Location = New System.Drawing.Point(360, 48)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(60, 20)
        Me.lblMode.TabIndex = 10
        Me.lblMode.Text = "FTP Mode:"
        Me.lblMode.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmTournamentExportFTP
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(594, 132)
        Me.ControlBox = False
        Me.Controls.Add(Me.grpFTP)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTournamentExportFTP"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Send Export File to FTP Server"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.grpFTP, 0)
        Me.grpFTP.ResumeLayout(False)
        Me.pnlFTP.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
