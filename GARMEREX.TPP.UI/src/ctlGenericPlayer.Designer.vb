<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlGenericPlayer
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    Protected WithEvents pnlDetails As System.Windows.Forms.Panel
    Protected WithEvents dtBirth As C1.Win.C1Input.C1DateEdit
    Protected WithEvents lblBirthdate As System.Windows.Forms.Label
    Protected WithEvents txtSchool As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents lblSchool As System.Windows.Forms.Label
    Protected WithEvents txtClub As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents lblClubName As System.Windows.Forms.Label
    Protected WithEvents txtPhonic As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents lblNamePhonics As System.Windows.Forms.Label
    Protected WithEvents cboCart As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Protected WithEvents lblCaddie As System.Windows.Forms.Label
    Protected WithEvents txtLocker As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents lblLocker As System.Windows.Forms.Label
    Protected WithEvents txtHometown As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents lblHometown As System.Windows.Forms.Label
    Protected WithEvents pnlStandard As System.Windows.Forms.Panel
    Protected WithEvents chkPro As System.Windows.Forms.CheckBox
    Protected WithEvents chkMember As System.Windows.Forms.CheckBox
    Protected WithEvents lblLocal As System.Windows.Forms.Label
    Protected WithEvents txtLocal As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Protected WithEvents cboGender As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Protected WithEvents lblGender As System.Windows.Forms.Label
    Protected WithEvents lblGARMEREXNumber As System.Windows.Forms.Label
    Protected WithEvents txtGARMEREX As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Protected WithEvents txtPhone As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents lblPhone As System.Windows.Forms.Label
    Protected WithEvents txtEmail As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents lblEmail As System.Windows.Forms.Label
    Protected WithEvents txtZip As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents lblZip As System.Windows.Forms.Label
    Protected WithEvents txtState As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents lblState As System.Windows.Forms.Label
    Protected WithEvents txtCity As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents lblCity As System.Windows.Forms.Label
    Protected WithEvents txtAddress As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents lblAddress As System.Windows.Forms.Label
    Protected WithEvents lblSuffix As System.Windows.Forms.Label
    Protected WithEvents lblLast As System.Windows.Forms.Label
    Protected WithEvents lblMiddle As System.Windows.Forms.Label
    Protected WithEvents lblFirst As System.Windows.Forms.Label
    Protected WithEvents lblPrefix As System.Windows.Forms.Label
    Protected WithEvents txtSuffix As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents txtLast As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents txtMiddle As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents txtFirst As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents txtPrefix As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents lblName As System.Windows.Forms.Label
    Protected WithEvents lblEntryNumber As System.Windows.Forms.Label
    Protected WithEvents txtFax As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents lblFax As System.Windows.Forms.Label
    Protected WithEvents txtEntry As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlDetails = New System.Windows.Forms.Panel()
        Me.txtFax = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.lblFax = New System.Windows.Forms.Label()
        Me.dtBirth = New C1.Win.C1Input.C1DateEdit()
        Me.lblBirthdate = New System.Windows.Forms.Label()
        Me.txtSchool = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.lblSchool = New System.Windows.Forms.Label()
        Me.txtClub = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.lblClubName = New System.Windows.Forms.Label()
        Me.txtPhonic = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.lblNamePhonics = New System.Windows.Forms.Label()
        Me.cboCart = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.lblCaddie = New System.Windows.Forms.Label()
        Me.txtLocker = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.lblLocker = New System.Windows.Forms.Label()
        Me.txtHometown = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.lblHometown = New System.Windows.Forms.Label()
        Me.pnlStandard = New System.Windows.Forms.Panel()
        Me.lblEntryNumber = New System.Windows.Forms.Label()
        Me.txtEntry = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric()
        Me.chkPro = New System.Windows.Forms.CheckBox()
        Me.chkMember = New System.Windows.Forms.CheckBox()
        Me.lblLocal = New System.Windows.Forms.Label()
        Me.txtLocal = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric()
        Me.cboGender = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.lblGender = New System.Windows.Forms.Label()
        Me.lblGARMEREXNumber = New System.Windows.Forms.Label()
        Me.txtGARMEREX = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric()
        Me.txtPhone = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.lblPhone = New System.Windows.Forms.Label()
        Me.txtEmail = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.txtZip = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.lblZip = New System.Windows.Forms.Label()
        Me.txtState = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.lblState = New System.Windows.Forms.Label()
        Me.txtCity = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.lblCity = New System.Windows.Forms.Label()
        Me.txtAddress = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.lblAddress = New System.Windows.Forms.Label()
        Me.lblSuffix = New System.Windows.Forms.Label()
        Me.lblLast = New System.Windows.Forms.Label()
        Me.lblMiddle = New System.Windows.Forms.Label()
        Me.lblFirst = New System.Windows.Forms.Label()
        Me.lblPrefix = New System.Windows.Forms.Label()
        Me.txtSuffix = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.txtLast = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.txtMiddle = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.txtFirst = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.txtPrefix = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.pnlDetails.SuspendLayout()
        CType(Me.dtBirth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlStandard.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlDetails
        '
        Me.pnlDetails.Controls.Add(Me.txtFax)
        Me.pnlDetails.Controls.Add(Me.lblFax)
        Me.pnlDetails.Controls.Add(Me.dtBirth)
        Me.pnlDetails.Controls.Add(Me.lblBirthdate)
        Me.pnlDetails.Controls.Add(Me.txtSchool)
        Me.pnlDetails.Controls.Add(Me.lblSchool)
        Me.pnlDetails.Controls.Add(Me.txtClub)
        Me.pnlDetails.Controls.Add(Me.lblClubName)
        Me.pnlDetails.Controls.Add(Me.txtPhonic)
        Me.pnlDetails.Controls.Add(Me.lblNamePhonics)
        Me.pnlDetails.Controls.Add(Me.cboCart)
        Me.pnlDetails.Controls.Add(Me.lblCaddie)
        Me.pnlDetails.Controls.Add(Me.txtLocker)
        Me.pnlDetails.Controls.Add(Me.lblLocker)
        Me.pnlDetails.Controls.Add(Me.txtHometown)
        Me.pnlDetails.Controls.Add(Me.lblHometown)
        Me.pnlDetails.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDetails.Location = New System.Drawing.Point(0, 168)
        Me.pnlDetails.Name = "pnlDetails"
        Me.pnlDetails.Size = New System.Drawing.Size(444, 183)
        Me.pnlDetails.TabIndex = 3
        Me.pnlDetails.Visible = False
        '
        'txtFax
        '
        Me.txtFax.AllowSelectAll = True
        Me.txtFax.AutoSize = False
        Me.txtFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFax.Location = New System.Drawing.Point(80, 0)
        Me.txtFax.MaxLength = 20
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(128, 20)
        Me.txtFax.TabIndex = 1
        Me.txtFax.Text = ""
        '
        'lblFax
        '
        Me.lblFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblFax.Location = New System.Drawing.Point(0, 0)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFax.Size = New System.Drawing.Size(80, 20)
        Me.lblFax.TabIndex = 0
        Me.lblFax.Text = "Fax:"
        Me.lblFax.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dtBirth
        '
        Me.dtBirth.DateTimeInput = False
        Me.dtBirth.FormatType = C1.Win.C1Input.FormatTypeEnum.ShortDate
        Me.dtBirth.Location = New System.Drawing.Point(80, 60)
        Me.dtBirth.Name = "dtBirth"
        Me.dtBirth.NullText = "<None>"
        Me.dtBirth.Size = New System.Drawing.Size(128, 20)
        Me.dtBirth.TabIndex = 17
        Me.dtBirth.Tag = Nothing
        Me.dtBirth.TrimStart = True
        Me.dtBirth.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.DropDown
        '
        'lblBirthdate
        '
        Me.lblBirthdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblBirthdate.Location = New System.Drawing.Point(0, 60)
        Me.lblBirthdate.Name = "lblBirthdate"
        Me.lblBirthdate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBirthdate.Size = New System.Drawing.Size(80, 20)
        Me.lblBirthdate.TabIndex = 16
        Me.lblBirthdate.Text = "Birthdate:"
        Me.lblBirthdate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtSchool
        '
        Me.txtSchool.AllowSelectAll = True
        Me.txtSchool.AutoSize = False
        Me.txtSchool.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSchool.Location = New System.Drawing.Point(308, 20)
        Me.txtSchool.MaxLength = 100
        Me.txtSchool.Name = "txtSchool"
        Me.txtSchool.Size = New System.Drawing.Size(128, 20)
        Me.txtSchool.TabIndex = 11
        Me.txtSchool.Text = ""
        '
        'lblSchool
        '
        Me.lblSchool.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblSchool.Location = New System.Drawing.Point(208, 20)
        Me.lblSchool.Name = "lblSchool"
        Me.lblSchool.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSchool.Size = New System.Drawing.Size(100, 20)
        Me.lblSchool.TabIndex = 10
        Me.lblSchool.Text = "School:"
        Me.lblSchool.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtClub
        '
        Me.txtClub.AllowSelectAll = True
        Me.txtClub.AutoSize = False
        Me.txtClub.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtClub.Location = New System.Drawing.Point(80, 20)
        Me.txtClub.MaxLength = 100
        Me.txtClub.Name = "txtClub"
        Me.txtClub.Size = New System.Drawing.Size(128, 20)
        Me.txtClub.TabIndex = 9
        Me.txtClub.Text = ""
        '
        'lblClubName
        '
        Me.lblClubName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblClubName.Location = New System.Drawing.Point(0, 20)
        Me.lblClubName.Name = "lblClubName"
        Me.lblClubName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblClubName.Size = New System.Drawing.Size(80, 20)
        Me.lblClubName.TabIndex = 8
        Me.lblClubName.Text = "Club:"
        Me.lblClubName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPhonic
        '
        Me.txtPhonic.AllowSelectAll = True
        Me.txtPhonic.AutoSize = False
        Me.txtPhonic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPhonic.Location = New System.Drawing.Point(308, 40)
        Me.txtPhonic.MaxLength = 255
        Me.txtPhonic.Name = "txtPhonic"
        Me.txtPhonic.Size = New System.Drawing.Size(128, 20)
        Me.txtPhonic.TabIndex = 15
        Me.txtPhonic.Text = ""
        '
        'lblNamePhonics
        '
        Me.lblNamePhonics.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblNamePhonics.Location = New System.Drawing.Point(208, 40)
        Me.lblNamePhonics.Name = "lblNamePhonics"
        Me.lblNamePhonics.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNamePhonics.Size = New System.Drawing.Size(100, 20)
        Me.lblNamePhonics.TabIndex = 14
        Me.lblNamePhonics.Text = "Phonetic Name:"
        Me.lblNamePhonics.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboCart
        '
        Me.cboCart.AutoComplete = False
        Me.cboCart.DisplayMember = "Text"
        Me.cboCart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCart.DropdownWidthAuto = True
        Me.cboCart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCart.Location = New System.Drawing.Point(308, 60)
        Me.cboCart.Name = "cboCart"
        Me.cboCart.Size = New System.Drawing.Size(128, 21)
        Me.cboCart.TabIndex = 19
        Me.cboCart.Value = Nothing
        Me.cboCart.ValueMember = "Key"
        '
        'lblCaddie
        '
        Me.lblCaddie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblCaddie.Location = New System.Drawing.Point(208, 60)
        Me.lblCaddie.Name = "lblCaddie"
        Me.lblCaddie.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCaddie.Size = New System.Drawing.Size(100, 20)
        Me.lblCaddie.TabIndex = 18
        Me.lblCaddie.Text = "Cart:"
        Me.lblCaddie.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtLocker
        '
        Me.txtLocker.AllowSelectAll = True
        Me.txtLocker.AutoSize = False
        Me.txtLocker.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLocker.Location = New System.Drawing.Point(308, 0)
        Me.txtLocker.MaxLength = 100
        Me.txtLocker.Name = "txtLocker"
        Me.txtLocker.Size = New System.Drawing.Size(128, 20)
        Me.txtLocker.TabIndex = 3
        Me.txtLocker.Text = ""
        '
        'lblLocker
        '
        Me.lblLocker.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblLocker.Location = New System.Drawing.Point(208, 0)
        Me.lblLocker.Name = "lblLocker"
        Me.lblLocker.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLocker.Size = New System.Drawing.Size(100, 20)
        Me.lblLocker.TabIndex = 2
        Me.lblLocker.Text = "Locker:"
        Me.lblLocker.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtHometown
        '
        Me.txtHometown.AllowSelectAll = True
        Me.txtHometown.AutoSize = False
        Me.txtHometown.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHometown.Location = New System.Drawing.Point(80, 40)
        Me.txtHometown.MaxLength = 100
        Me.txtHometown.Name = "txtHometown"
        Me.txtHometown.Size = New System.Drawing.Size(128, 20)
        Me.txtHometown.TabIndex = 13
        Me.txtHometown.Text = ""
        '
        'lblHometown
        '
        Me.lblHometown.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblHometown.Location = New System.Drawing.Point(0, 40)
        Me.lblHometown.Name = "lblHometown"
        Me.lblHometown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHometown.Size = New System.Drawing.Size(80, 20)
        Me.lblHometown.TabIndex = 12
        Me.lblHometown.Text = "Hometown:"
        Me.lblHometown.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlStandard
        '
        Me.pnlStandard.Controls.Add(Me.lblEntryNumber)
        Me.pnlStandard.Controls.Add(Me.txtEntry)
        Me.pnlStandard.Controls.Add(Me.chkPro)
        Me.pnlStandard.Controls.Add(Me.chkMember)
        Me.pnlStandard.Controls.Add(Me.lblLocal)
        Me.pnlStandard.Controls.Add(Me.txtLocal)
        Me.pnlStandard.Controls.Add(Me.cboGender)
        Me.pnlStandard.Controls.Add(Me.lblGender)
        Me.pnlStandard.Controls.Add(Me.lblGARMEREXNumber)
        Me.pnlStandard.Controls.Add(Me.txtGARMEREX)
        Me.pnlStandard.Controls.Add(Me.txtPhone)
        Me.pnlStandard.Controls.Add(Me.lblPhone)
        Me.pnlStandard.Controls.Add(Me.txtEmail)
        Me.pnlStandard.Controls.Add(Me.lblEmail)
        Me.pnlStandard.Controls.Add(Me.txtZip)
        Me.pnlStandard.Controls.Add(Me.lblZip)
        Me.pnlStandard.Controls.Add(Me.txtState)
        Me.pnlStandard.Controls.Add(Me.lblState)
        Me.pnlStandard.Controls.Add(Me.txtCity)
        Me.pnlStandard.Controls.Add(Me.lblCity)
        Me.pnlStandard.Controls.Add(Me.txtAddress)
        Me.pnlStandard.Controls.Add(Me.lblAddress)
        Me.pnlStandard.Controls.Add(Me.lblSuffix)
        Me.pnlStandard.Controls.Add(Me.lblLast)
        Me.pnlStandard.Controls.Add(Me.lblMiddle)
        Me.pnlStandard.Controls.Add(Me.lblFirst)
        Me.pnlStandard.Controls.Add(Me.lblPrefix)
        Me.pnlStandard.Controls.Add(Me.txtSuffix)
        Me.pnlStandard.Controls.Add(Me.txtLast)
        Me.pnlStandard.Controls.Add(Me.txtMiddle)
        Me.pnlStandard.Controls.Add(Me.txtFirst)
        Me.pnlStandard.Controls.Add(Me.txtPrefix)
        Me.pnlStandard.Controls.Add(Me.lblName)
        Me.pnlStandard.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlStandard.Location = New System.Drawing.Point(0, 0)
        Me.pnlStandard.Name = "pnlStandard"
        Me.pnlStandard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlStandard.Size = New System.Drawing.Size(444, 168)
        Me.pnlStandard.TabIndex = 0
        '
        'lblEntryNumber
        '
        Me.lblEntryNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblEntryNumber.Location = New System.Drawing.Point(148, 24)
        Me.lblEntryNumber.Name = "lblEntryNumber"
        Me.lblEntryNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEntryNumber.Size = New System.Drawing.Size(56, 20)
        Me.lblEntryNumber.TabIndex = 8
        Me.lblEntryNumber.Text = "Entry No."
        Me.lblEntryNumber.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtEntry
        '
        Me.txtEntry.AllowDecimal = False
        Me.txtEntry.AllowNegative = False
        Me.txtEntry.AllowSelectAll = True
        Me.txtEntry.AutoSize = False
        Me.txtEntry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEntry.Format = Nothing
        Me.txtEntry.Location = New System.Drawing.Point(204, 24)
        Me.txtEntry.MaxLength = 6
        Me.txtEntry.Name = "txtEntry"
        Me.txtEntry.Size = New System.Drawing.Size(48, 20)
        Me.txtEntry.TabIndex = 9
        Me.txtEntry.Text = ""
        '
        'chkPro
        '
        Me.chkPro.Location = New System.Drawing.Point(324, 4)
        Me.chkPro.Name = "chkPro"
        Me.chkPro.Size = New System.Drawing.Size(52, 20)
        Me.chkPro.TabIndex = 5
        Me.chkPro.Text = "Pro"
        '
        'chkMember
        '
        Me.chkMember.Location = New System.Drawing.Point(256, 4)
        Me.chkMember.Name = "chkMember"
        Me.chkMember.Size = New System.Drawing.Size(68, 20)
        Me.chkMember.TabIndex = 4
        Me.chkMember.Text = "Member"
        '
        'lblLocal
        '
        Me.lblLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblLocal.Location = New System.Drawing.Point(148, 4)
        Me.lblLocal.Name = "lblLocal"
        Me.lblLocal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLocal.Size = New System.Drawing.Size(56, 20)
        Me.lblLocal.TabIndex = 2
        Me.lblLocal.Text = "Local No."
        Me.lblLocal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtLocal
        '
        Me.txtLocal.AllowDecimal = False
        Me.txtLocal.AllowNegative = False
        Me.txtLocal.AllowSelectAll = True
        Me.txtLocal.AutoSize = False
        Me.txtLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLocal.Format = Nothing
        Me.txtLocal.Location = New System.Drawing.Point(204, 4)
        Me.txtLocal.MaxLength = 6
        Me.txtLocal.Name = "txtLocal"
        Me.txtLocal.Size = New System.Drawing.Size(48, 20)
        Me.txtLocal.TabIndex = 3
        Me.txtLocal.Text = ""
        '
        'cboGender
        '
        Me.cboGender.AutoComplete = False
        Me.cboGender.DisplayMember = "Text"
        Me.cboGender.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGender.DropdownWidthAuto = True
        Me.cboGender.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboGender.Location = New System.Drawing.Point(80, 24)
        Me.cboGender.Name = "cboGender"
        Me.cboGender.Size = New System.Drawing.Size(68, 21)
        Me.cboGender.TabIndex = 7
        Me.cboGender.Value = Nothing
        Me.cboGender.ValueMember = "Key"
        '
        'lblGender
        '
        Me.lblGender.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblGender.Location = New System.Drawing.Point(0, 24)
        Me.lblGender.Name = "lblGender"
        Me.lblGender.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGender.Size = New System.Drawing.Size(80, 20)
        Me.lblGender.TabIndex = 6
        Me.lblGender.Text = "Gender:"
        Me.lblGender.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblGARMEREXNumber
        '
        Me.lblGARMEREXNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblGARMEREXNumber.Location = New System.Drawing.Point(0, 4)
        Me.lblGARMEREXNumber.Name = "lblGARMEREXNumber"
        Me.lblGARMEREXNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGARMEREXNumber.Size = New System.Drawing.Size(80, 20)
        Me.lblGARMEREXNumber.TabIndex = 0
        Me.lblGARMEREXNumber.Text = "GARMEREX Number:"
        Me.lblGARMEREXNumber.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtGARMEREX
        '
        Me.txtGARMEREX.AllowDecimal = False
        Me.txtGARMEREX.AllowNegative = False
        Me.txtGARMEREX.AllowSelectAll = True
        Me.txtGARMEREX.AutoSize = False
        Me.txtGARMEREX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGARMEREX.Format = Nothing
        Me.txtGARMEREX.Location = New System.Drawing.Point(80, 4)
        Me.txtGARMEREX.MaxLength = 7
        Me.txtGARMEREX.Name = "txtGARMEREX"
        Me.txtGARMEREX.Size = New System.Drawing.Size(68, 20)
        Me.txtGARMEREX.TabIndex = 1
        Me.txtGARMEREX.Text = ""
        '
        'txtPhone
        '
        Me.txtPhone.AllowSelectAll = True
        Me.txtPhone.AutoSize = False
        Me.txtPhone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPhone.Location = New System.Drawing.Point(308, 148)
        Me.txtPhone.MaxLength = 20
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.Size = New System.Drawing.Size(128, 20)
        Me.txtPhone.TabIndex = 32
        Me.txtPhone.Text = ""
        '
        'lblPhone
        '
        Me.lblPhone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblPhone.Location = New System.Drawing.Point(208, 148)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPhone.Size = New System.Drawing.Size(100, 20)
        Me.lblPhone.TabIndex = 31
        Me.lblPhone.Text = "Phone:"
        Me.lblPhone.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtEmail
        '
        Me.txtEmail.AllowSelectAll = True
        Me.txtEmail.AutoSize = False
        Me.txtEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmail.Location = New System.Drawing.Point(80, 148)
        Me.txtEmail.MaxLength = 255
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(128, 20)
        Me.txtEmail.TabIndex = 30
        Me.txtEmail.Text = ""
        '
        'lblEmail
        '
        Me.lblEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblEmail.Location = New System.Drawing.Point(0, 148)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEmail.Size = New System.Drawing.Size(80, 20)
        Me.lblEmail.TabIndex = 29
        Me.lblEmail.Text = "Email:"
        Me.lblEmail.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtZip
        '
        Me.txtZip.AllowSelectAll = True
        Me.txtZip.AutoSize = False
        Me.txtZip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZip.Location = New System.Drawing.Point(360, 124)
        Me.txtZip.MaxLength = 10
        Me.txtZip.Name = "txtZip"
        Me.txtZip.Size = New System.Drawing.Size(76, 20)
        Me.txtZip.TabIndex = 28
        Me.txtZip.Text = ""
        '
        'lblZip
        '
        Me.lblZip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblZip.Location = New System.Drawing.Point(336, 124)
        Me.lblZip.Name = "lblZip"
        Me.lblZip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblZip.Size = New System.Drawing.Size(24, 20)
        Me.lblZip.TabIndex = 27
        Me.lblZip.Text = "Zip:"
        Me.lblZip.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtState
        '
        Me.txtState.AllowSelectAll = True
        Me.txtState.AutoSize = False
        Me.txtState.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtState.Location = New System.Drawing.Point(284, 124)
        Me.txtState.MaxLength = 50
        Me.txtState.Name = "txtState"
        Me.txtState.Size = New System.Drawing.Size(48, 20)
        Me.txtState.TabIndex = 26
        Me.txtState.Text = ""
        '
        'lblState
        '
        Me.lblState.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblState.Location = New System.Drawing.Point(248, 124)
        Me.lblState.Name = "lblState"
        Me.lblState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblState.Size = New System.Drawing.Size(36, 20)
        Me.lblState.TabIndex = 25
        Me.lblState.Text = "State:"
        Me.lblState.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCity
        '
        Me.txtCity.AllowSelectAll = True
        Me.txtCity.AutoSize = False
        Me.txtCity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCity.Location = New System.Drawing.Point(80, 124)
        Me.txtCity.MaxLength = 100
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(160, 20)
        Me.txtCity.TabIndex = 24
        Me.txtCity.Text = ""
        '
        'lblCity
        '
        Me.lblCity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblCity.Location = New System.Drawing.Point(0, 124)
        Me.lblCity.Name = "lblCity"
        Me.lblCity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCity.Size = New System.Drawing.Size(80, 20)
        Me.lblCity.TabIndex = 23
        Me.lblCity.Text = "City:"
        Me.lblCity.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAddress
        '
        Me.txtAddress.AllowSelectAll = True
        Me.txtAddress.AutoSize = False
        Me.txtAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddress.Location = New System.Drawing.Point(80, 84)
        Me.txtAddress.MaxLength = 100
        Me.txtAddress.Multiline = True
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(356, 40)
        Me.txtAddress.TabIndex = 22
        Me.txtAddress.Text = ""
        '
        'lblAddress
        '
        Me.lblAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblAddress.Location = New System.Drawing.Point(0, 84)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAddress.Size = New System.Drawing.Size(80, 20)
        Me.lblAddress.TabIndex = 21
        Me.lblAddress.Text = "Address:"
        Me.lblAddress.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSuffix
        '
        Me.lblSuffix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Underline)
        Me.lblSuffix.Location = New System.Drawing.Point(396, 48)
        Me.lblSuffix.Name = "lblSuffix"
        Me.lblSuffix.Size = New System.Drawing.Size(40, 12)
        Me.lblSuffix.TabIndex = 14
        Me.lblSuffix.Text = "Suffix"
        Me.lblSuffix.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblLast
        '
        Me.lblLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Underline)
        Me.lblLast.Location = New System.Drawing.Point(304, 48)
        Me.lblLast.Name = "lblLast"
        Me.lblLast.Size = New System.Drawing.Size(92, 12)
        Me.lblLast.TabIndex = 13
        Me.lblLast.Text = "Last"
        Me.lblLast.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblMiddle
        '
        Me.lblMiddle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Underline)
        Me.lblMiddle.Location = New System.Drawing.Point(212, 48)
        Me.lblMiddle.Name = "lblMiddle"
        Me.lblMiddle.Size = New System.Drawing.Size(92, 12)
        Me.lblMiddle.TabIndex = 12
        Me.lblMiddle.Text = "Middle"
        Me.lblMiddle.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblFirst
        '
        Me.lblFirst.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Underline)
        Me.lblFirst.Location = New System.Drawing.Point(120, 48)
        Me.lblFirst.Name = "lblFirst"
        Me.lblFirst.Size = New System.Drawing.Size(92, 12)
        Me.lblFirst.TabIndex = 11
        Me.lblFirst.Text = "First"
        Me.lblFirst.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblPrefix
        '
        Me.lblPrefix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Underline)
        Me.lblPrefix.Location = New System.Drawing.Point(80, 48)
        Me.lblPrefix.Name = "lblPrefix"
        Me.lblPrefix.Size = New System.Drawing.Size(40, 12)
        Me.lblPrefix.TabIndex = 10
        Me.lblPrefix.Text = "Prefix"
        Me.lblPrefix.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'txtSuffix
        '
        Me.txtSuffix.AllowSelectAll = True
        Me.txtSuffix.AutoSize = False
        Me.txtSuffix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSuffix.Location = New System.Drawing.Point(396, 64)
        Me.txtSuffix.MaxLength = 30
        Me.txtSuffix.Name = "txtSuffix"
        Me.txtSuffix.Size = New System.Drawing.Size(40, 20)
        Me.txtSuffix.TabIndex = 20
        Me.txtSuffix.Text = ""
        '
        'txtLast
        '
        Me.txtLast.AllowSelectAll = True
        Me.txtLast.AutoSize = False
        Me.txtLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLast.Location = New System.Drawing.Point(304, 64)
        Me.txtLast.MaxLength = 30
        Me.txtLast.Name = "txtLast"
        Me.txtLast.Size = New System.Drawing.Size(92, 20)
        Me.txtLast.TabIndex = 19
        Me.txtLast.Text = ""
        '
        'txtMiddle
        '
        Me.txtMiddle.AllowSelectAll = True
        Me.txtMiddle.AutoSize = False
        Me.txtMiddle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMiddle.Location = New System.Drawing.Point(212, 64)
        Me.txtMiddle.MaxLength = 30
        Me.txtMiddle.Name = "txtMiddle"
        Me.txtMiddle.Size = New System.Drawing.Size(92, 20)
        Me.txtMiddle.TabIndex = 18
        Me.txtMiddle.Text = ""
        '
        'txtFirst
        '
        Me.txtFirst.AllowSelectAll = True
        Me.txtFirst.AutoSize = False
        Me.txtFirst.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFirst.Location = New System.Drawing.Point(120, 64)
        Me.txtFirst.MaxLength = 30
        Me.txtFirst.Name = "txtFirst"
        Me.txtFirst.Size = New System.Drawing.Size(92, 20)
        Me.txtFirst.TabIndex = 17
        Me.txtFirst.Text = ""
        '
        'txtPrefix
        '
        Me.txtPrefix.AllowSelectAll = True
        Me.txtPrefix.AutoSize = False
        Me.txtPrefix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrefix.Location = New System.Drawing.Point(80, 64)
        Me.txtPrefix.MaxLength = 30
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.Size = New System.Drawing.Size(40, 20)
        Me.txtPrefix.TabIndex = 16
        Me.txtPrefix.Text = ""
        '
        'lblName
        '
        Me.lblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblName.Location = New System.Drawing.Point(0, 64)
        Me.lblName.Name = "lblName"
        Me.lblName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName.Size = New System.Drawing.Size(80, 20)
        Me.lblName.TabIndex = 15
        Me.lblName.Text = "Name:"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ctlGenericPlayer
        '
        Me.Controls.Add(Me.pnlDetails)
        Me.Controls.Add(Me.pnlStandard)
        Me.Name = "ctlGenericPlayer"
        Me.Size = New System.Drawing.Size(444, 344)
        Me.pnlDetails.ResumeLayout(False)
        CType(Me.dtBirth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlStandard.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
