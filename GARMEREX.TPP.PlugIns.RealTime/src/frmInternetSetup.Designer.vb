Partial Class frmInternetSetup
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

    Friend WithEvents lblConnectionType As Label
    Friend WithEvents cboConnectionMethod As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents grpRAS As GroupBox
    Friend WithEvents pnlRAS As Panel
    Friend WithEvents lstRAS As GARMEREX.Infrastructure.Controls.GARMEREXListbox
    Friend WithEvents grpFTP As GroupBox
    Friend WithEvents pnlFTP As Panel
    Friend WithEvents lblIP As Label
    Friend WithEvents txtIP As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblPort As Label
    Friend WithEvents txtPort As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtFTPPath As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblFTP As Label
    Friend WithEvents txtUsername As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblUsername As Label
    Friend WithEvents txtPassword As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblPassword As Label
    Friend WithEvents lblSeconds As Label
    Friend WithEvents txtInterval As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblInterval As Label
    Friend WithEvents cboMode As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblMode As Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblConnectionType = New System.Windows.Forms.Label()
        Me.cboConnectionMethod = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.grpRAS = New System.Windows.Forms.GroupBox()
        Me.pnlRAS = New System.Windows.Forms.Panel()
        Me.lstRAS = New GARMEREX.Infrastructure.Controls.GARMEREXListbox()
        Me.grpFTP = New System.Windows.Forms.GroupBox()
        Me.pnlFTP = New System.Windows.Forms.Panel()
        Me.txtPassword = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtUsername = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.lblUsername = New System.Windows.Forms.Label()
        Me.txtFTPPath = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.lblFTP = New System.Windows.Forms.Label()
        Me.txtPort = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.txtIP = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.lblIP = New System.Windows.Forms.Label()
        Me.lblSeconds = New System.Windows.Forms.Label()
        Me.txtInterval = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric()
        Me.lblInterval = New System.Windows.Forms.Label()
        Me.cboMode = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.grpRAS.SuspendLayout()
        Me.pnlRAS.SuspendLayout()
        Me.grpFTP.SuspendLayout()
        Me.pnlFTP.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(282, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(209, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 240)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(550, 36)
        '
        'lblConnectionType
        '
        Me.lblConnectionType.Location = New System.Drawing.Point(4, 8)
        Me.lblConnectionType.Name = "lblConnectionType"
        Me.lblConnectionType.Size = New System.Drawing.Size(108, 20)
        Me.lblConnectionType.TabIndex = 0
        Me.lblConnectionType.Text = "Connection Method:"
        Me.lblConnectionType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboConnectionMethod
        '
        Me.cboConnectionMethod.AutoComplete = False
        Me.cboConnectionMethod.DisplayMember = "Text"
        Me.cboConnectionMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConnectionMethod.DropdownWidthAuto = True
        Me.cboConnectionMethod.Location = New System.Drawing.Point(112, 8)
        Me.cboConnectionMethod.Name = "cboConnectionMethod"
        Me.cboConnectionMethod.Size = New System.Drawing.Size(192, 21)
        Me.cboConnectionMethod.TabIndex = 1
        Me.cboConnectionMethod.Value = Nothing
        Me.cboConnectionMethod.ValueMember = "Key"
        '
        'grpRAS
        '
        Me.grpRAS.Controls.Add(Me.pnlRAS)
        Me.grpRAS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpRAS.Location = New System.Drawing.Point(4, 32)
        Me.grpRAS.Name = "grpRAS"
        Me.grpRAS.Size = New System.Drawing.Size(544, 108)
        Me.grpRAS.TabIndex = 5
        Me.grpRAS.TabStop = False
        Me.grpRAS.Text = "Select Dial-Up Internet Connection"
        '
        'pnlRAS
        '
        Me.pnlRAS.Controls.Add(Me.lstRAS)
        Me.pnlRAS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRAS.DockPadding.All = 4
        Me.pnlRAS.Location = New System.Drawing.Point(3, 16)
        Me.pnlRAS.Name = "pnlRAS"
        Me.pnlRAS.Size = New System.Drawing.Size(538, 89)
        Me.pnlRAS.TabIndex = 0
        '
        'lstRAS
        '
        Me.lstRAS.DisplayMember = "Text"
        Me.lstRAS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstRAS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstRAS.InClause = ""
        Me.lstRAS.IntegralHeight = False
        Me.lstRAS.Location = New System.Drawing.Point(4, 4)
        Me.lstRAS.Name = "lstRAS"
        Me.lstRAS.Size = New System.Drawing.Size(530, 81)
        Me.lstRAS.TabIndex = 0
        Me.lstRAS.Value = Nothing
        Me.lstRAS.ValueMember = "Key"
        '
        'grpFTP
        '
        Me.grpFTP.Controls.Add(Me.pnlFTP)
        Me.grpFTP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFTP.Location = New System.Drawing.Point(4, 144)
        Me.grpFTP.Name = "grpFTP"
        Me.grpFTP.Size = New System.Drawing.Size(544, 92)
        Me.grpFTP.TabIndex = 6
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
        Me.pnlFTP.Size = New System.Drawing.Size(538, 73)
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
        Me.txtFTPPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFTPPath.Location = New System.Drawing.Point(76, 24)
        Me.txtFTPPath.Name = "txtFTPPath"
        Me.txtFTPPath.Size = New System.Drawing.Size(456, 20)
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
        Me.txtPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPort.Format = Nothing
        Me.txtPort.Location = New System.Drawing.Point(496, 0)
        Me.txtPort.MaxLength = 5
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(36, 20)
        Me.txtPort.TabIndex = 3
        Me.txtPort.Text = ""
        '
        'lblPort
        '
        Me.lblPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPort.Location = New System.Drawing.Point(464, 0)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(31, 20)
        Me.lblPort.TabIndex = 2
        Me.lblPort.Text = "Port:"
        Me.lblPort.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtIP
        '
        Me.txtIP.AllowSelectAll = True
        Me.txtIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIP.Location = New System.Drawing.Point(76, 0)
        Me.txtIP.Name = "txtIP"
        Me.txtIP.Size = New System.Drawing.Size(384, 20)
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
        'lblSeconds
        '
        Me.lblSeconds.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeconds.Location = New System.Drawing.Point(428, 8)
        Me.lblSeconds.Name = "lblSeconds"
        Me.lblSeconds.Size = New System.Drawing.Size(51, 20)
        Me.lblSeconds.TabIndex = 4
        Me.lblSeconds.Text = "Seconds"
        '
        'txtInterval
        '
        Me.txtInterval.AllowDecimal = False
        Me.txtInterval.AllowNegative = False
        Me.txtInterval.AllowSelectAll = True
        Me.txtInterval.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInterval.Format = Nothing
        Me.txtInterval.Location = New System.Drawing.Point(384, 8)
        Me.txtInterval.MaxLength = 4
        Me.txtInterval.Name = "txtInterval"
        Me.txtInterval.Size = New System.Drawing.Size(40, 20)
        Me.txtInterval.TabIndex = 3
        Me.txtInterval.Text = ""
        '
        'lblInterval
        '
        Me.lblInterval.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInterval.Location = New System.Drawing.Point(308, 8)
        Me.lblInterval.Name = "lblInterval"
        Me.lblInterval.Size = New System.Drawing.Size(76, 20)
        Me.lblInterval.TabIndex = 2
        Me.lblInterval.Text = "Refresh Rate:"
        Me.lblInterval.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboMode
        '
        Me.cboMode.AutoComplete = False
        Me.cboMode.DisplayMember = "Text"
        Me.cboMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMode.DropdownWidthAuto = True
        Me.cboMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMode.Location = New System.Drawing.Point(404, 48)
        Me.cboMode.Name = "cboMode"
        Me.cboMode.Size = New System.Drawing.Size(128, 21)
        Me.cboMode.TabIndex = 11
        Me.cboMode.Value = Nothing
        Me.cboMode.ValueMember = "Key"
        '
        'lblMode
        '
        Me.lblMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMode.Location = New System.Drawing.Point(344, 48)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(60, 20)
        Me.lblMode.TabIndex = 10
        Me.lblMode.Text = "FTP Mode:"
        Me.lblMode.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmInternetSetup
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(550, 276)
        Me.Controls.Add(Me.lblSeconds)
        Me.Controls.Add(Me.txtInterval)
        Me.Controls.Add(Me.lblInterval)
        Me.Controls.Add(Me.grpFTP)
        Me.Controls.Add(Me.grpRAS)
        Me.Controls.Add(Me.cboConnectionMethod)
        Me.Controls.Add(Me.lblConnectionType)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmInternetSetup"
        Me.Text = "TPP Real Time - Setup Real Time Connection"
        Me.Controls.SetChildIndex(Me.lblConnectionType, 0)
        Me.Controls.SetChildIndex(Me.cboConnectionMethod, 0)
        Me.Controls.SetChildIndex(Me.grpRAS, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.grpFTP, 0)
        Me.Controls.SetChildIndex(Me.lblInterval, 0)
        Me.Controls.SetChildIndex(Me.txtInterval, 0)
        Me.Controls.SetChildIndex(Me.lblSeconds, 0)
        Me.grpRAS.ResumeLayout(False)
        Me.pnlRAS.ResumeLayout(False)
        Me.grpFTP.ResumeLayout(False)
        Me.pnlFTP.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
