<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDataPath

#Region "Windows Form Designer generated code "
    Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDataPath))
        Me.grpPath = New System.Windows.Forms.GroupBox
        Me.pnlPath = New System.Windows.Forms.Panel
        Me.lstPath = New GARMEREX.Infrastructure.Controls.GARMEREXListbox
        Me.grpDataPath = New System.Windows.Forms.GroupBox
        Me.cmdDataPath = New System.Windows.Forms.Button
        Me.txtDataPath = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblDataPath = New System.Windows.Forms.Label
        Me.txtUsername = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblUsername = New System.Windows.Forms.Label
        Me.cmdReports = New System.Windows.Forms.Button
        Me.txtReports = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblReports = New System.Windows.Forms.Label
        Me.txtInstance = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblInstance = New System.Windows.Forms.Label
        Me.txtServer = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblServer = New System.Windows.Forms.Label
        Me.txtPW = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblPW = New System.Windows.Forms.Label
        Me.txtName = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblName = New System.Windows.Forms.Label
        Me.fbdBrowse = New System.Windows.Forms.FolderBrowserDialog
        Me.cmdNew = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdApply = New System.Windows.Forms.Button
        Me.cmdAdvanced = New System.Windows.Forms.Button
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.grpPath.SuspendLayout()
        Me.pnlPath.SuspendLayout()
        Me.grpDataPath.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpPath
        '
        Me.grpPath.Controls.Add(Me.pnlPath)
        Me.grpPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpPath.Location = New System.Drawing.Point(4, 4)
        Me.grpPath.Name = "grpPath"
        Me.grpPath.Size = New System.Drawing.Size(484, 136)
        Me.grpPath.TabIndex = 0
        Me.grpPath.TabStop = False
        Me.grpPath.Text = "Please Select a TPP Data Path"
        '
        'pnlPath
        '
        Me.pnlPath.Controls.Add(Me.lstPath)
        Me.pnlPath.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPath.DockPadding.All = 4
        Me.pnlPath.Location = New System.Drawing.Point(3, 16)
        Me.pnlPath.Name = "pnlPath"
        Me.pnlPath.Size = New System.Drawing.Size(478, 117)
        Me.pnlPath.TabIndex = 0
        '
        'lstPath
        '
        Me.lstPath.DisplayMember = "Text"
        Me.lstPath.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPath.InClause = ""
        Me.lstPath.IntegralHeight = False
        Me.lstPath.Location = New System.Drawing.Point(4, 4)
        Me.lstPath.Name = "lstPath"
        Me.lstPath.Size = New System.Drawing.Size(470, 109)
        Me.lstPath.Sorted = True
        Me.lstPath.TabIndex = 0
        Me.lstPath.Value = Nothing
        Me.lstPath.ValueMember = "Key"
        '
        'grpDataPath
        '
        Me.grpDataPath.Controls.Add(Me.cmdDataPath)
        Me.grpDataPath.Controls.Add(Me.txtDataPath)
        Me.grpDataPath.Controls.Add(Me.lblDataPath)
        Me.grpDataPath.Controls.Add(Me.txtUsername)
        Me.grpDataPath.Controls.Add(Me.lblUsername)
        Me.grpDataPath.Controls.Add(Me.cmdReports)
        Me.grpDataPath.Controls.Add(Me.txtReports)
        Me.grpDataPath.Controls.Add(Me.lblReports)
        Me.grpDataPath.Controls.Add(Me.txtInstance)
        Me.grpDataPath.Controls.Add(Me.lblInstance)
        Me.grpDataPath.Controls.Add(Me.txtServer)
        Me.grpDataPath.Controls.Add(Me.lblServer)
        Me.grpDataPath.Controls.Add(Me.txtPW)
        Me.grpDataPath.Controls.Add(Me.lblPW)
        Me.grpDataPath.Controls.Add(Me.txtName)
        Me.grpDataPath.Controls.Add(Me.lblName)
        Me.grpDataPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpDataPath.Location = New System.Drawing.Point(4, 144)
        Me.grpDataPath.Name = "grpDataPath"
        Me.grpDataPath.Size = New System.Drawing.Size(484, 244)
        Me.grpDataPath.TabIndex = 1
        Me.grpDataPath.TabStop = False
        Me.grpDataPath.Text = "Data Path Information"
        '
        'cmdDataPath
        '
        Me.cmdDataPath.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDataPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDataPath.Location = New System.Drawing.Point(448, 144)
        Me.cmdDataPath.Name = "cmdDataPath"
        Me.cmdDataPath.Size = New System.Drawing.Size(28, 20)
        Me.cmdDataPath.TabIndex = 12
        Me.cmdDataPath.Text = "..."
        '
        'txtDataPath
        '
        Me.txtDataPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDataPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDataPath.Location = New System.Drawing.Point(96, 144)
        Me.txtDataPath.Multiline = True
        Me.txtDataPath.Name = "txtDataPath"
        Me.txtDataPath.ReadOnly = True
        Me.txtDataPath.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDataPath.Size = New System.Drawing.Size(352, 44)
        Me.txtDataPath.TabIndex = 11
        Me.txtDataPath.Text = ""
        '
        'lblDataPath
        '
        Me.lblDataPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataPath.Location = New System.Drawing.Point(16, 144)
        Me.lblDataPath.Name = "lblDataPath"
        Me.lblDataPath.Size = New System.Drawing.Size(76, 32)
        Me.lblDataPath.TabIndex = 10
        Me.lblDataPath.Text = "Data/Update Path:"
        Me.lblDataPath.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtUsername
        '
        Me.txtUsername.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsername.Location = New System.Drawing.Point(96, 48)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(380, 20)
        Me.txtUsername.TabIndex = 3
        Me.txtUsername.Text = ""
        '
        'lblUsername
        '
        Me.lblUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUsername.Location = New System.Drawing.Point(12, 48)
        Me.lblUsername.Name = "lblUsername"
        Me.lblUsername.Size = New System.Drawing.Size(80, 20)
        Me.lblUsername.TabIndex = 2
        Me.lblUsername.Text = "Username:"
        Me.lblUsername.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdReports
        '
        Me.cmdReports.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdReports.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReports.Location = New System.Drawing.Point(448, 192)
        Me.cmdReports.Name = "cmdReports"
        Me.cmdReports.Size = New System.Drawing.Size(28, 20)
        Me.cmdReports.TabIndex = 15
        Me.cmdReports.Text = "..."
        '
        'txtReports
        '
        Me.txtReports.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReports.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReports.Location = New System.Drawing.Point(96, 192)
        Me.txtReports.Multiline = True
        Me.txtReports.Name = "txtReports"
        Me.txtReports.ReadOnly = True
        Me.txtReports.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtReports.Size = New System.Drawing.Size(352, 44)
        Me.txtReports.TabIndex = 14
        Me.txtReports.Text = ""
        '
        'lblReports
        '
        Me.lblReports.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReports.Location = New System.Drawing.Point(8, 192)
        Me.lblReports.Name = "lblReports"
        Me.lblReports.Size = New System.Drawing.Size(84, 40)
        Me.lblReports.TabIndex = 13
        Me.lblReports.Text = "Report Database Path:"
        Me.lblReports.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtInstance
        '
        Me.txtInstance.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInstance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInstance.Location = New System.Drawing.Point(96, 120)
        Me.txtInstance.Name = "txtInstance"
        Me.txtInstance.Size = New System.Drawing.Size(380, 20)
        Me.txtInstance.TabIndex = 9
        Me.txtInstance.Text = ""
        '
        'lblInstance
        '
        Me.lblInstance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInstance.Location = New System.Drawing.Point(12, 120)
        Me.lblInstance.Name = "lblInstance"
        Me.lblInstance.Size = New System.Drawing.Size(80, 20)
        Me.lblInstance.TabIndex = 8
        Me.lblInstance.Text = "DB Name:"
        Me.lblInstance.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtServer
        '
        Me.txtServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServer.Location = New System.Drawing.Point(96, 96)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(380, 20)
        Me.txtServer.TabIndex = 7
        Me.txtServer.Text = ""
        '
        'lblServer
        '
        Me.lblServer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServer.Location = New System.Drawing.Point(12, 96)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(80, 20)
        Me.lblServer.TabIndex = 6
        Me.lblServer.Text = "Server Name:"
        Me.lblServer.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPW
        '
        Me.txtPW.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPW.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPW.Location = New System.Drawing.Point(96, 72)
        Me.txtPW.Name = "txtPW"
        Me.txtPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPW.Size = New System.Drawing.Size(380, 20)
        Me.txtPW.TabIndex = 5
        Me.txtPW.Text = ""
        '
        'lblPW
        '
        Me.lblPW.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPW.Location = New System.Drawing.Point(12, 72)
        Me.lblPW.Name = "lblPW"
        Me.lblPW.Size = New System.Drawing.Size(80, 20)
        Me.lblPW.TabIndex = 4
        Me.lblPW.Text = "Password:"
        Me.lblPW.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.Location = New System.Drawing.Point(96, 24)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(380, 20)
        Me.txtName.TabIndex = 1
        Me.txtName.Text = ""
        '
        'lblName
        '
        Me.lblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(12, 24)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(80, 20)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "Name:"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdNew
        '
        Me.cmdNew.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdNew.Location = New System.Drawing.Point(120, 4)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.Size = New System.Drawing.Size(65, 25)
        Me.cmdNew.TabIndex = 3
        Me.cmdNew.Text = "New"
        '
        'cmdDelete
        '
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDelete.Location = New System.Drawing.Point(192, 4)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(65, 25)
        Me.cmdDelete.TabIndex = 4
        Me.cmdDelete.Text = "Delete"
        '
        'cmdOK
        '
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdOK.Location = New System.Drawing.Point(264, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(65, 25)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCancel.Location = New System.Drawing.Point(336, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(65, 25)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdApply
        '
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdApply.Location = New System.Drawing.Point(408, 4)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(65, 25)
        Me.cmdApply.TabIndex = 7
        Me.cmdApply.Text = "Apply"
        '
        'cmdAdvanced
        '
        Me.cmdAdvanced.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAdvanced.Location = New System.Drawing.Point(12, 4)
        Me.cmdAdvanced.Name = "cmdAdvanced"
        Me.cmdAdvanced.Size = New System.Drawing.Size(100, 25)
        Me.cmdAdvanced.TabIndex = 2
        Me.cmdAdvanced.Text = "Show Advanced"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdAdvanced)
        Me.pnlButtons.Controls.Add(Me.cmdApply)
        Me.pnlButtons.Controls.Add(Me.cmdCancel)
        Me.pnlButtons.Controls.Add(Me.cmdOK)
        Me.pnlButtons.Controls.Add(Me.cmdDelete)
        Me.pnlButtons.Controls.Add(Me.cmdNew)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Location = New System.Drawing.Point(0, 392)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(490, 36)
        Me.pnlButtons.TabIndex = 8
        '
        'frmDataPath
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(490, 428)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.grpDataPath)
        Me.Controls.Add(Me.grpPath)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmDataPath"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Tournament Pairing Program Data Path Changer"
        Me.grpPath.ResumeLayout(False)
        Me.pnlPath.ResumeLayout(False)
        Me.grpDataPath.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents grpPath As System.Windows.Forms.GroupBox
    Friend WithEvents pnlPath As System.Windows.Forms.Panel
    Friend WithEvents lstPath As GARMEREX.Infrastructure.Controls.GARMEREXListbox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtReports As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtName As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtPW As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblPW As System.Windows.Forms.Label
    Friend WithEvents txtServer As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents txtInstance As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblInstance As System.Windows.Forms.Label
    Friend WithEvents fbdBrowse As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cmdNew As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents grpDataPath As System.Windows.Forms.GroupBox
    Friend WithEvents lblReports As System.Windows.Forms.Label
    Friend WithEvents txtUsername As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblUsername As System.Windows.Forms.Label
    Friend WithEvents cmdReports As System.Windows.Forms.Button
    Friend WithEvents cmdDataPath As System.Windows.Forms.Button
    Friend WithEvents txtDataPath As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblDataPath As System.Windows.Forms.Label
    Friend WithEvents cmdAdvanced As System.Windows.Forms.Button
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
#End Region

End Class
