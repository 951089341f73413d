Partial Class frmClubNumber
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

    Friend WithEvents lblPasswordConfirm As System.Windows.Forms.Label
    Friend WithEvents lblAssociation4 As System.Windows.Forms.Label
    Friend WithEvents txtAssociation4 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblClub4 As System.Windows.Forms.Label
    Friend WithEvents grpClub1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtClub4 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblAssociation1 As System.Windows.Forms.Label
    Friend WithEvents txtAssociation1 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtClub1 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblClub1 As System.Windows.Forms.Label
    Friend WithEvents grpClub2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtClub2 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblClub2 As System.Windows.Forms.Label
    Friend WithEvents txtAssociation2 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtAssociation3 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblAssociation2 As System.Windows.Forms.Label
    Friend WithEvents chkDual As System.Windows.Forms.CheckBox
    Friend WithEvents grpPassword As System.Windows.Forms.GroupBox
    Friend WithEvents grpClub4 As System.Windows.Forms.GroupBox
    Friend WithEvents lblAssociation3 As System.Windows.Forms.Label
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtPasswordConfirm As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Public WithEvents cmdEO As System.Windows.Forms.Button
    Friend WithEvents chkTri As System.Windows.Forms.CheckBox
    Friend WithEvents chkQuad As System.Windows.Forms.CheckBox
    Friend WithEvents grpClub3 As System.Windows.Forms.GroupBox
    Friend WithEvents lblClub3 As System.Windows.Forms.Label
    Friend WithEvents txtClub3 As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grpClub1 = New System.Windows.Forms.GroupBox
        Me.txtClub1 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblClub1 = New System.Windows.Forms.Label
        Me.txtAssociation1 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblAssociation1 = New System.Windows.Forms.Label
        Me.grpClub2 = New System.Windows.Forms.GroupBox
        Me.txtClub2 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblClub2 = New System.Windows.Forms.Label
        Me.txtAssociation2 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblAssociation2 = New System.Windows.Forms.Label
        Me.chkDual = New System.Windows.Forms.CheckBox
        Me.grpPassword = New System.Windows.Forms.GroupBox
        Me.txtPasswordConfirm = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtPassword = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblPasswordConfirm = New System.Windows.Forms.Label
        Me.lblPassword = New System.Windows.Forms.Label
        Me.cmdEO = New System.Windows.Forms.Button
        Me.chkTri = New System.Windows.Forms.CheckBox
        Me.grpClub3 = New System.Windows.Forms.GroupBox
        Me.txtClub3 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblClub3 = New System.Windows.Forms.Label
        Me.txtAssociation3 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblAssociation3 = New System.Windows.Forms.Label
        Me.chkQuad = New System.Windows.Forms.CheckBox
        Me.grpClub4 = New System.Windows.Forms.GroupBox
        Me.txtClub4 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblClub4 = New System.Windows.Forms.Label
        Me.txtAssociation4 = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblAssociation4 = New System.Windows.Forms.Label
        Me.pnlButtons.SuspendLayout()
        Me.grpClub1.SuspendLayout()
        Me.grpClub2.SuspendLayout()
        Me.grpPassword.SuspendLayout()
        Me.grpClub3.SuspendLayout()
        Me.grpClub4.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(129, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 1
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdEO)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 350)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(288, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdEO, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(202, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        '
        'grpClub1
        '
        Me.grpClub1.Controls.Add(Me.txtClub1)
        Me.grpClub1.Controls.Add(Me.lblClub1)
        Me.grpClub1.Controls.Add(Me.txtAssociation1)
        Me.grpClub1.Controls.Add(Me.lblAssociation1)
        Me.grpClub1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpClub1.Location = New System.Drawing.Point(4, 4)
        Me.grpClub1.Name = "grpClub1"
        Me.grpClub1.Size = New System.Drawing.Size(280, 48)
        Me.grpClub1.TabIndex = 0
        Me.grpClub1.TabStop = False
        Me.grpClub1.Text = "Association/Club Number"
        '
        'txtClub1
        '
        Me.txtClub1.AllowDecimal = False
        Me.txtClub1.AllowNegative = False
        Me.txtClub1.AllowSelectAll = True
        Me.txtClub1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtClub1.Format = Nothing
        Me.txtClub1.Location = New System.Drawing.Point(208, 20)
        Me.txtClub1.MaxLength = 4
        Me.txtClub1.Name = "txtClub1"
        Me.txtClub1.Size = New System.Drawing.Size(52, 20)
        Me.txtClub1.TabIndex = 3
        Me.txtClub1.Text = ""
        '
        'lblClub1
        '
        Me.lblClub1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClub1.Location = New System.Drawing.Point(168, 20)
        Me.lblClub1.Name = "lblClub1"
        Me.lblClub1.Size = New System.Drawing.Size(38, 20)
        Me.lblClub1.TabIndex = 2
        Me.lblClub1.Text = "Club:"
        Me.lblClub1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAssociation1
        '
        Me.txtAssociation1.AllowDecimal = False
        Me.txtAssociation1.AllowNegative = False
        Me.txtAssociation1.AllowSelectAll = True
        Me.txtAssociation1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAssociation1.Format = Nothing
        Me.txtAssociation1.Location = New System.Drawing.Point(84, 20)
        Me.txtAssociation1.MaxLength = 2
        Me.txtAssociation1.Name = "txtAssociation1"
        Me.txtAssociation1.Size = New System.Drawing.Size(52, 20)
        Me.txtAssociation1.TabIndex = 1
        Me.txtAssociation1.Text = ""
        '
        'lblAssociation1
        '
        Me.lblAssociation1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAssociation1.Location = New System.Drawing.Point(12, 20)
        Me.lblAssociation1.Name = "lblAssociation1"
        Me.lblAssociation1.Size = New System.Drawing.Size(72, 20)
        Me.lblAssociation1.TabIndex = 0
        Me.lblAssociation1.Text = "Association:"
        Me.lblAssociation1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'grpClub2
        '
        Me.grpClub2.Controls.Add(Me.txtClub2)
        Me.grpClub2.Controls.Add(Me.lblClub2)
        Me.grpClub2.Controls.Add(Me.txtAssociation2)
        Me.grpClub2.Controls.Add(Me.lblAssociation2)
        Me.grpClub2.Enabled = False
        Me.grpClub2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpClub2.Location = New System.Drawing.Point(4, 76)
        Me.grpClub2.Name = "grpClub2"
        Me.grpClub2.Size = New System.Drawing.Size(280, 48)
        Me.grpClub2.TabIndex = 2
        Me.grpClub2.TabStop = False
        Me.grpClub2.Text = "Second Association/Club Number"
        '
        'txtClub2
        '
        Me.txtClub2.AllowDecimal = False
        Me.txtClub2.AllowNegative = False
        Me.txtClub2.AllowSelectAll = True
        Me.txtClub2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtClub2.Format = Nothing
        Me.txtClub2.Location = New System.Drawing.Point(208, 20)
        Me.txtClub2.MaxLength = 4
        Me.txtClub2.Name = "txtClub2"
        Me.txtClub2.Size = New System.Drawing.Size(52, 20)
        Me.txtClub2.TabIndex = 3
        Me.txtClub2.Text = ""
        '
        'lblClub2
        '
        Me.lblClub2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClub2.Location = New System.Drawing.Point(168, 20)
        Me.lblClub2.Name = "lblClub2"
        Me.lblClub2.Size = New System.Drawing.Size(38, 20)
        Me.lblClub2.TabIndex = 2
        Me.lblClub2.Text = "Club:"
        Me.lblClub2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAssociation2
        '
        Me.txtAssociation2.AllowDecimal = False
        Me.txtAssociation2.AllowNegative = False
        Me.txtAssociation2.AllowSelectAll = True
        Me.txtAssociation2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAssociation2.Format = Nothing
        Me.txtAssociation2.Location = New System.Drawing.Point(84, 20)
        Me.txtAssociation2.MaxLength = 2
        Me.txtAssociation2.Name = "txtAssociation2"
        Me.txtAssociation2.Size = New System.Drawing.Size(52, 20)
        Me.txtAssociation2.TabIndex = 1
        Me.txtAssociation2.Text = ""
        '
        'lblAssociation2
        '
        Me.lblAssociation2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAssociation2.Location = New System.Drawing.Point(12, 20)
        Me.lblAssociation2.Name = "lblAssociation2"
        Me.lblAssociation2.Size = New System.Drawing.Size(72, 20)
        Me.lblAssociation2.TabIndex = 0
        Me.lblAssociation2.Text = "Association:"
        Me.lblAssociation2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkDual
        '
        Me.chkDual.Location = New System.Drawing.Point(4, 56)
        Me.chkDual.Name = "chkDual"
        Me.chkDual.Size = New System.Drawing.Size(276, 16)
        Me.chkDual.TabIndex = 1
        Me.chkDual.Text = "This club is a member of more than 1 Association"
        '
        'grpPassword
        '
        Me.grpPassword.Controls.Add(Me.txtPasswordConfirm)
        Me.grpPassword.Controls.Add(Me.txtPassword)
        Me.grpPassword.Controls.Add(Me.lblPasswordConfirm)
        Me.grpPassword.Controls.Add(Me.lblPassword)
        Me.grpPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpPassword.Location = New System.Drawing.Point(4, 276)
        Me.grpPassword.Name = "grpPassword"
        Me.grpPassword.Size = New System.Drawing.Size(280, 72)
        Me.grpPassword.TabIndex = 7
        Me.grpPassword.TabStop = False
        Me.grpPassword.Text = "Club Password"
        '
        'txtPasswordConfirm
        '
        Me.txtPasswordConfirm.AllowSelectAll = True
        Me.txtPasswordConfirm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPasswordConfirm.Location = New System.Drawing.Point(84, 44)
        Me.txtPasswordConfirm.MaxLength = 50
        Me.txtPasswordConfirm.Name = "txtPasswordConfirm"
        Me.txtPasswordConfirm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPasswordConfirm.Size = New System.Drawing.Size(176, 20)
        Me.txtPasswordConfirm.TabIndex = 3
        Me.txtPasswordConfirm.Text = ""
        '
        'txtPassword
        '
        Me.txtPassword.AllowSelectAll = True
        Me.txtPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.Location = New System.Drawing.Point(84, 20)
        Me.txtPassword.MaxLength = 50
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(176, 20)
        Me.txtPassword.TabIndex = 1
        Me.txtPassword.Text = ""
        '
        'lblPasswordConfirm
        '
        Me.lblPasswordConfirm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPasswordConfirm.Location = New System.Drawing.Point(12, 44)
        Me.lblPasswordConfirm.Name = "lblPasswordConfirm"
        Me.lblPasswordConfirm.Size = New System.Drawing.Size(72, 20)
        Me.lblPasswordConfirm.TabIndex = 2
        Me.lblPasswordConfirm.Text = "Confirm:"
        Me.lblPasswordConfirm.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPassword
        '
        Me.lblPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPassword.Location = New System.Drawing.Point(12, 20)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(72, 20)
        Me.lblPassword.TabIndex = 0
        Me.lblPassword.Text = "Password:"
        Me.lblPassword.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdEO
        '
        Me.cmdEO.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdEO.Location = New System.Drawing.Point(29, 4)
        Me.cmdEO.Name = "cmdEO"
        Me.cmdEO.Size = New System.Drawing.Size(92, 25)
        Me.cmdEO.TabIndex = 0
        Me.cmdEO.Text = "Copy from CALSAVIA"
        '
        'chkTri
        '
        Me.chkTri.Location = New System.Drawing.Point(4, 128)
        Me.chkTri.Name = "chkTri"
        Me.chkTri.Size = New System.Drawing.Size(276, 16)
        Me.chkTri.TabIndex = 3
        Me.chkTri.Text = "This club is a member of more than 2 Associations"
        '
        'grpClub3
        '
        Me.grpClub3.Controls.Add(Me.txtClub3)
        Me.grpClub3.Controls.Add(Me.lblClub3)
        Me.grpClub3.Controls.Add(Me.txtAssociation3)
        Me.grpClub3.Controls.Add(Me.lblAssociation3)
        Me.grpClub3.Enabled = False
        Me.grpClub3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpClub3.Location = New System.Drawing.Point(4, 148)
        Me.grpClub3.Name = "grpClub3"
        Me.grpClub3.Size = New System.Drawing.Size(280, 48)
        Me.grpClub3.TabIndex = 4
        Me.grpClub3.TabStop = False
        Me.grpClub3.Text = "Third Association/Club Number"
        '
        'txtClub3
        '
        Me.txtClub3.AllowDecimal = False
        Me.txtClub3.AllowNegative = False
        Me.txtClub3.AllowSelectAll = True
        Me.txtClub3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtClub3.Format = Nothing
        Me.txtClub3.Location = New System.Drawing.Point(208, 20)
        Me.txtClub3.MaxLength = 4
        Me.txtClub3.Name = "txtClub3"
        Me.txtClub3.Size = New System.Drawing.Size(52, 20)
        Me.txtClub3.TabIndex = 3
        Me.txtClub3.Text = ""
        '
        'lblClub3
        '
        Me.lblClub3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClub3.Location = New System.Drawing.Point(168, 20)
        Me.lblClub3.Name = "lblClub3"
        Me.lblClub3.Size = New System.Drawing.Size(38, 20)
        Me.lblClub3.TabIndex = 2
        Me.lblClub3.Text = "Club:"
        Me.lblClub3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAssociation3
        '
        Me.txtAssociation3.AllowDecimal = False
        Me.txtAssociation3.AllowNegative = False
        Me.txtAssociation3.AllowSelectAll = True
        Me.txtAssociation3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAssociation3.Format = Nothing
        Me.txtAssociation3.Location = New System.Drawing.Point(84, 20)
        Me.txtAssociation3.MaxLength = 2
        Me.txtAssociation3.Name = "txtAssociation3"
        Me.txtAssociation3.Size = New System.Drawing.Size(52, 20)
        Me.txtAssociation3.TabIndex = 1
        Me.txtAssociation3.Text = ""
        '
        'lblAssociation3
        '
        Me.lblAssociation3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAssociation3.Location = New System.Drawing.Point(12, 20)
        Me.lblAssociation3.Name = "lblAssociation3"
        Me.lblAssociation3.Size = New System.Drawing.Size(72, 20)
        Me.lblAssociation3.TabIndex = 0
        Me.lblAssociation3.Text = "Association:"
        Me.lblAssociation3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkQuad
        '
        Me.chkQuad.Location = New System.Drawing.Point(4, 200)
        Me.chkQuad.Name = "chkQuad"
        Me.chkQuad.Size = New System.Drawing.Size(276, 16)
        Me.chkQuad.TabIndex = 5
        Me.chkQuad.Text = "This club is a member of more than 3 Associations"
        '
        'grpClub4
        '
        Me.grpClub4.Controls.Add(Me.txtClub4)
        Me.grpClub4.Controls.Add(Me.lblClub4)
        Me.grpClub4.Controls.Add(Me.txtAssociation4)
        Me.grpClub4.Controls.Add(Me.lblAssociation4)
        Me.grpClub4.Enabled = False
        Me.grpClub4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpClub4.Location = New System.Drawing.Point(4, 220)
        Me.grpClub4.Name = "grpClub4"
        Me.grpClub4.Size = New System.Drawing.Size(280, 48)
        Me.grpClub4.TabIndex = 6
        Me.grpClub4.TabStop = False
        Me.grpClub4.Text = "Fourth Association/Club Number"
        '
        'txtClub4
        '
        Me.txtClub4.AllowDecimal = False
        Me.txtClub4.AllowNegative = False
        Me.txtClub4.AllowSelectAll = True
        Me.txtClub4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtClub4.Format = Nothing
        Me.txtClub4.Location = New System.Drawing.Point(208, 20)
        Me.txtClub4.MaxLength = 4
        Me.txtClub4.Name = "txtClub4"
        Me.txtClub4.Size = New System.Drawing.Size(52, 20)
        Me.txtClub4.TabIndex = 3
        Me.txtClub4.Text = ""
        '
        'lblClub4
        '
        Me.lblClub4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClub4.Location = New System.Drawing.Point(168, 20)
        Me.lblClub4.Name = "lblClub4"
        Me.lblClub4.Size = New System.Drawing.Size(38, 20)
        Me.lblClub4.TabIndex = 2
        Me.lblClub4.Text = "Club:"
        Me.lblClub4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAssociation4
        '
        Me.txtAssociation4.AllowDecimal = False
        Me.txtAssociation4.AllowNegative = False
        Me.txtAssociation4.AllowSelectAll = True
        Me.txtAssociation4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAssociation4.Format = Nothing
        Me.txtAssociation4.Location = New System.Drawing.Point(84, 20)
        Me.txtAssociation4.MaxLength = 2
        Me.txtAssociation4.Name = "txtAssociation4"
        Me.txtAssociation4.Size = New System.Drawing.Size(52, 20)
        Me.txtAssociation4.TabIndex = 1
        Me.txtAssociation4.Text = ""
        '
        'lblAssociation4
        '
        Me.lblAssociation4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAssociation4.Location = New System.Drawing.Point(12, 20)
        Me.lblAssociation4.Name = "lblAssociation4"
        Me.lblAssociation4.Size = New System.Drawing.Size(72, 20)
        Me.lblAssociation4.TabIndex = 0
        Me.lblAssociation4.Text = "Association:"
        Me.lblAssociation4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmClubNumber
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(288, 386)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkQuad)
        Me.Controls.Add(Me.grpClub4)
        Me.Controls.Add(Me.chkTri)
        Me.Controls.Add(Me.grpClub3)
        Me.Controls.Add(Me.grpPassword)
        Me.Controls.Add(Me.chkDual)
        Me.Controls.Add(Me.grpClub2)
        Me.Controls.Add(Me.grpClub1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmClubNumber"
        Me.Text = "Enter Club Number"
        Me.Controls.SetChildIndex(Me.grpClub1, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.grpClub2, 0)
        Me.Controls.SetChildIndex(Me.chkDual, 0)
        Me.Controls.SetChildIndex(Me.grpPassword, 0)
        Me.Controls.SetChildIndex(Me.grpClub3, 0)
        Me.Controls.SetChildIndex(Me.chkTri, 0)
        Me.Controls.SetChildIndex(Me.grpClub4, 0)
        Me.Controls.SetChildIndex(Me.chkQuad, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.grpClub1.ResumeLayout(False)
        Me.grpClub2.ResumeLayout(False)
        Me.grpPassword.ResumeLayout(False)
        Me.grpClub3.ResumeLayout(False)
        Me.grpClub4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
