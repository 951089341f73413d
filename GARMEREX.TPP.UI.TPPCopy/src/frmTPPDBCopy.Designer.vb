<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTPPDBCopy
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

    Friend WithEvents lblCopyMode As System.Windows.Forms.Label
    Friend WithEvents cboCopyMode As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents txtFile As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents cmdFile As System.Windows.Forms.Button
    Friend WithEvents grpFTP As System.Windows.Forms.GroupBox
    Friend WithEvents lblFTPAddress As System.Windows.Forms.Label
    Friend WithEvents txtFTPAddress As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblFTPUser As System.Windows.Forms.Label
    Friend WithEvents txtFTPUser As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblFTPPassword As System.Windows.Forms.Label
    Friend WithEvents txtFTPPassword As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblFTPFolder As System.Windows.Forms.Label
    Friend WithEvents txtFTPFolder As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblFTPPort As System.Windows.Forms.Label
    Friend WithEvents txtFTPPort As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblFTPMode As System.Windows.Forms.Label
    Friend WithEvents cboFTPMode As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents prgCopy As System.Windows.Forms.ProgressBar
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblCopyMode = New System.Windows.Forms.Label
        Me.cboCopyMode = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblFile = New System.Windows.Forms.Label
        Me.txtFile = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.cmdFile = New System.Windows.Forms.Button
        Me.grpFTP = New System.Windows.Forms.GroupBox
        Me.lblFTPAddress = New System.Windows.Forms.Label
        Me.txtFTPAddress = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblFTPUser = New System.Windows.Forms.Label
        Me.txtFTPUser = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblFTPPassword = New System.Windows.Forms.Label
        Me.txtFTPPassword = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblFTPFolder = New System.Windows.Forms.Label
        Me.txtFTPFolder = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblFTPPort = New System.Windows.Forms.Label
        Me.txtFTPPort = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblFTPMode = New System.Windows.Forms.Label
        Me.cboFTPMode = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.prgCopy = New System.Windows.Forms.ProgressBar
        Me.grpFTP.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(132, 4)
        Me.cmdOK.Text = "Run"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(212, 4)
        Me.cmdCancel.Text = "Close"
        '
        'pnlButtons
        '
        Me.pnlButtons.Location = New System.Drawing.Point(0, 262)
        Me.pnlButtons.Size = New System.Drawing.Size(420, 36)
        '
        'lblCopyMode
        '
        Me.lblCopyMode.Location = New System.Drawing.Point(8, 12)
        Me.lblCopyMode.Size = New System.Drawing.Size(72, 20)
        Me.lblCopyMode.Text = "Action:"
        Me.lblCopyMode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboCopyMode
        '
        Me.cboCopyMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCopyMode.Location = New System.Drawing.Point(84, 12)
        Me.cboCopyMode.Size = New System.Drawing.Size(324, 21)
        Me.cboCopyMode.TabIndex = 0
        '
        'lblFile
        '
        Me.lblFile.Location = New System.Drawing.Point(8, 40)
        Me.lblFile.Size = New System.Drawing.Size(72, 20)
        Me.lblFile.Text = "File:"
        Me.lblFile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFile
        '
        Me.txtFile.Location = New System.Drawing.Point(84, 40)
        Me.txtFile.Size = New System.Drawing.Size(292, 20)
        Me.txtFile.TabIndex = 1
        '
        'cmdFile
        '
        Me.cmdFile.Location = New System.Drawing.Point(380, 40)
        Me.cmdFile.Size = New System.Drawing.Size(28, 20)
        Me.cmdFile.TabIndex = 2
        Me.cmdFile.Text = "..."
        '
        'grpFTP
        '
        Me.grpFTP.Controls.Add(Me.lblFTPAddress)
        Me.grpFTP.Controls.Add(Me.txtFTPAddress)
        Me.grpFTP.Controls.Add(Me.lblFTPUser)
        Me.grpFTP.Controls.Add(Me.txtFTPUser)
        Me.grpFTP.Controls.Add(Me.lblFTPPassword)
        Me.grpFTP.Controls.Add(Me.txtFTPPassword)
        Me.grpFTP.Controls.Add(Me.lblFTPFolder)
        Me.grpFTP.Controls.Add(Me.txtFTPFolder)
        Me.grpFTP.Controls.Add(Me.lblFTPPort)
        Me.grpFTP.Controls.Add(Me.txtFTPPort)
        Me.grpFTP.Controls.Add(Me.lblFTPMode)
        Me.grpFTP.Controls.Add(Me.cboFTPMode)
        Me.grpFTP.Location = New System.Drawing.Point(8, 68)
        Me.grpFTP.Size = New System.Drawing.Size(400, 160)
        Me.grpFTP.TabIndex = 3
        Me.grpFTP.TabStop = False
        Me.grpFTP.Text = "FTP Server"
        '
        'lblFTPAddress
        '
        Me.lblFTPAddress.Location = New System.Drawing.Point(4, 20)
        Me.lblFTPAddress.Size = New System.Drawing.Size(68, 20)
        Me.lblFTPAddress.Text = "Address:"
        Me.lblFTPAddress.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFTPAddress
        '
        Me.txtFTPAddress.Location = New System.Drawing.Point(76, 20)
        Me.txtFTPAddress.Size = New System.Drawing.Size(316, 20)
        Me.txtFTPAddress.TabIndex = 0
        '
        'lblFTPUser
        '
        Me.lblFTPUser.Location = New System.Drawing.Point(4, 44)
        Me.lblFTPUser.Size = New System.Drawing.Size(68, 20)
        Me.lblFTPUser.Text = "User:"
        Me.lblFTPUser.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFTPUser
        '
        Me.txtFTPUser.Location = New System.Drawing.Point(76, 44)
        Me.txtFTPUser.Size = New System.Drawing.Size(316, 20)
        Me.txtFTPUser.TabIndex = 1
        '
        'lblFTPPassword
        '
        Me.lblFTPPassword.Location = New System.Drawing.Point(4, 68)
        Me.lblFTPPassword.Size = New System.Drawing.Size(68, 20)
        Me.lblFTPPassword.Text = "Password:"
        Me.lblFTPPassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFTPPassword
        '
        Me.txtFTPPassword.Location = New System.Drawing.Point(76, 68)
        Me.txtFTPPassword.PasswordChar = Microsoft.VisualBasic.ChrW(42)
        Me.txtFTPPassword.Size = New System.Drawing.Size(316, 20)
        Me.txtFTPPassword.TabIndex = 2
        '
        'lblFTPFolder
        '
        Me.lblFTPFolder.Location = New System.Drawing.Point(4, 92)
        Me.lblFTPFolder.Size = New System.Drawing.Size(68, 20)
        Me.lblFTPFolder.Text = "Folder:"
        Me.lblFTPFolder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFTPFolder
        '
        Me.txtFTPFolder.Location = New System.Drawing.Point(76, 92)
        Me.txtFTPFolder.Size = New System.Drawing.Size(316, 20)
        Me.txtFTPFolder.TabIndex = 3
        '
        'lblFTPPort
        '
        Me.lblFTPPort.Location = New System.Drawing.Point(4, 116)
        Me.lblFTPPort.Size = New System.Drawing.Size(68, 20)
        Me.lblFTPPort.Text = "Port:"
        Me.lblFTPPort.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtFTPPort
        '
        Me.txtFTPPort.AllowDecimal = False
        Me.txtFTPPort.AllowNegative = False
        Me.txtFTPPort.Location = New System.Drawing.Point(76, 116)
        Me.txtFTPPort.MaxLength = 5
        Me.txtFTPPort.Size = New System.Drawing.Size(52, 20)
        Me.txtFTPPort.TabIndex = 4
        '
        'lblFTPMode
        '
        Me.lblFTPMode.Location = New System.Drawing.Point(136, 116)
        Me.lblFTPMode.Size = New System.Drawing.Size(48, 20)
        Me.lblFTPMode.Text = "Mode:"
        Me.lblFTPMode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboFTPMode
        '
        Me.cboFTPMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFTPMode.Location = New System.Drawing.Point(188, 116)
        Me.cboFTPMode.Size = New System.Drawing.Size(120, 21)
        Me.cboFTPMode.TabIndex = 5
        '
        'prgCopy
        '
        Me.prgCopy.Location = New System.Drawing.Point(8, 236)
        Me.prgCopy.Size = New System.Drawing.Size(400, 18)
        Me.prgCopy.TabIndex = 4
        '
        'frmTPPDBCopy
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(420, 298)
        Me.Controls.Add(Me.lblCopyMode)
        Me.Controls.Add(Me.cboCopyMode)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.txtFile)
        Me.Controls.Add(Me.cmdFile)
        Me.Controls.Add(Me.grpFTP)
        Me.Controls.Add(Me.prgCopy)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmTPPDBCopy"
        Me.Text = "TPP Database Copy"
        Me.grpFTP.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
