Partial Class frmPlayerMasterAdd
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

    Friend WithEvents txtOptional4 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblOptional4 As System.Windows.Forms.Label
    Friend WithEvents txtOptional3 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblOptional3 As System.Windows.Forms.Label
    Friend WithEvents txtOptional2 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblOptional2 As System.Windows.Forms.Label
    Friend WithEvents lblOptional As System.Windows.Forms.Label
    Friend WithEvents txtOptional1 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtClub As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblTeam As System.Windows.Forms.Label
    Friend WithEvents lblClubName As System.Windows.Forms.Label
    Friend WithEvents txtIGNNo As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtPhonic As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtIGNAssoc As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblNamePhonics As System.Windows.Forms.Label
    Friend WithEvents lblIGNNo As System.Windows.Forms.Label
    Friend WithEvents cboCart As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblIGNAssoc As System.Windows.Forms.Label
    Friend WithEvents lblCaddie As System.Windows.Forms.Label
    Friend WithEvents lblSchool As System.Windows.Forms.Label
    Friend WithEvents txtFlightPref As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblPreferences As System.Windows.Forms.Label
    Friend WithEvents mpInfo As ctlMasterPlayer
    Friend WithEvents txtLocker As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtSchool As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblPairing As System.Windows.Forms.Label
    Friend WithEvents lblBirthdate As System.Windows.Forms.Label
    Friend WithEvents lblFlight As System.Windows.Forms.Label
    Friend WithEvents txtPairingPref As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents dtBirth As C1.Win.C1Input.C1DateEdit
    Friend WithEvents lblLocker As System.Windows.Forms.Label
    Friend WithEvents lblTeeTime As System.Windows.Forms.Label
    Friend WithEvents lblOptional1 As System.Windows.Forms.Label
    Friend WithEvents txtTeeTimePref As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtHometown As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtTeamPref As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblHometown As System.Windows.Forms.Label
    Public WithEvents cmdDetails As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> private  Sub InitializeComponent()
        Me.cmdDetails = New System.Windows.Forms.Button
        Me.txtOptional4 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblOptional4 = New System.Windows.Forms.Label
        Me.txtOptional3 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblOptional3 = New System.Windows.Forms.Label
        Me.lblOptional2 = New System.Windows.Forms.Label
        Me.lblOptional = New System.Windows.Forms.Label
        Me.txtOptional1 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblOptional1 = New System.Windows.Forms.Label
        Me.dtBirth = New C1.Win.C1Input.C1DateEdit
        Me.lblBirthdate = New System.Windows.Forms.Label
        Me.txtSchool = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblSchool = New System.Windows.Forms.Label
        Me.txtClub = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblClubName = New System.Windows.Forms.Label
        Me.txtTeeTimePref = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblTeeTime = New System.Windows.Forms.Label
        Me.txtPairingPref = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblPairing = New System.Windows.Forms.Label
        Me.txtFlightPref = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblFlight = New System.Windows.Forms.Label
        Me.lblPreferences = New System.Windows.Forms.Label
        Me.txtTeamPref = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblTeam = New System.Windows.Forms.Label
        Me.txtPhonic = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblNamePhonics = New System.Windows.Forms.Label
        Me.txtIGNNo = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.txtIGNAssoc = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblIGNNo = New System.Windows.Forms.Label
        Me.lblIGNAssoc = New System.Windows.Forms.Label
        Me.cboCart = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblCaddie = New System.Windows.Forms.Label
        Me.txtLocker = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblLocker = New System.Windows.Forms.Label
        Me.txtHometown = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblHometown = New System.Windows.Forms.Label
        Me.mpInfo = New ctlMasterPlayer
        Me.pnlButtons.SuspendLayout()
        CType(Me.dtBirth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(275, 4)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Visible = True
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmdDetails})
        Me.pnlButtons.Location = New System.Drawing.Point(0, 372)
        Me.pnlButtons.Size = New System.Drawing.Size(444, 36)
        Me.pnlButtons.Visible = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(202, 4)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Visible = True
        '
        'cmdDetails
        '
        Me.cmdDetails.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDetails.Location = New System.Drawing.Point(110, 4)
        Me.cmdDetails.Name = "cmdDetails"
        Me.cmdDetails.Size = New System.Drawing.Size(84, 25)
        Me.cmdDetails.TabIndex = 0
        Me.cmdDetails.Text = "Show Details"
        '
        'txtOptional4
        '
        Me.txtOptional4.AutoSize = False
        Me.txtOptional4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOptional4.Location = New System.Drawing.Point(308, 160)
        Me.txtOptional4.MaxLength = 255
        Me.txtOptional4.Name = "txtOptional4"
        Me.txtOptional4.Size = New System.Drawing.Size(128, 20)
        Me.txtOptional4.TabIndex = 35
        Me.txtOptional4.Text = ""
        '
        'lblOptional4
        '
        Me.lblOptional4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblOptional4.Location = New System.Drawing.Point(208, 160)
        Me.lblOptional4.Name = "lblOptional4"
        Me.lblOptional4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOptional4.Size = New System.Drawing.Size(100, 20)
        Me.lblOptional4.TabIndex = 34
        Me.lblOptional4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtOptional3
        '
        Me.txtOptional3.AutoSize = False
        Me.txtOptional3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOptional3.Location = New System.Drawing.Point(308, 140)
        Me.txtOptional3.MaxLength = 255
        Me.txtOptional3.Name = "txtOptional3"
        Me.txtOptional3.Size = New System.Drawing.Size(128, 20)
        Me.txtOptional3.TabIndex = 33
        Me.txtOptional3.Text = ""
        '
        'lblOptional3
        '
        Me.lblOptional3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblOptional3.Location = New System.Drawing.Point(208, 140)
        Me.lblOptional3.Name = "lblOptional3"
        Me.lblOptional3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOptional3.Size = New System.Drawing.Size(100, 20)
        Me.lblOptional3.TabIndex = 32
        Me.lblOptional3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOptional2
        '
        Me.lblOptional2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblOptional2.Location = New System.Drawing.Point(208, 120)
        Me.lblOptional2.Name = "lblOptional2"
        Me.lblOptional2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOptional2.Size = New System.Drawing.Size(100, 20)
        Me.lblOptional2.TabIndex = 30
        Me.lblOptional2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOptional
        '
        Me.lblOptional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Underline)
        Me.lblOptional.Location = New System.Drawing.Point(228, 84)
        Me.lblOptional.Name = "lblOptional"
        Me.lblOptional.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOptional.Size = New System.Drawing.Size(80, 16)
        Me.lblOptional.TabIndex = 27
        Me.lblOptional.Text = "Optional Fields"
        Me.lblOptional.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtOptional1
        '
        Me.txtOptional1.AutoSize = False
        Me.txtOptional1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOptional1.Location = New System.Drawing.Point(308, 100)
        Me.txtOptional1.MaxLength = 255
        Me.txtOptional1.Name = "txtOptional1"
        Me.txtOptional1.Size = New System.Drawing.Size(128, 20)
        Me.txtOptional1.TabIndex = 29
        Me.txtOptional1.Text = ""
        '
        'lblOptional1
        '
        Me.lblOptional1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblOptional1.Location = New System.Drawing.Point(208, 100)
        Me.lblOptional1.Name = "lblOptional1"
        Me.lblOptional1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOptional1.Size = New System.Drawing.Size(100, 20)
        Me.lblOptional1.TabIndex = 28
        Me.lblOptional1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtBirth
        '
        Me.dtBirth.DateTimeInput = False
        Me.dtBirth.FormatType = C1.Win.C1Input.FormatTypeEnum.ShortDate
        Me.dtBirth.Location = New System.Drawing.Point(80, 60)
        Me.dtBirth.Name = "dtBirth"
        Me.dtBirth.NullText = "<None>"
        Me.dtBirth.Size = New System.Drawing.Size(128, 20)
        Me.dtBirth.TabIndex = 15
        Me.dtBirth.Tag = Nothing
        Me.dtBirth.TrimStart = True
        '
        'lblBirthdate
        '
        Me.lblBirthdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblBirthdate.Location = New System.Drawing.Point(0, 60)
        Me.lblBirthdate.Name = "lblBirthdate"
        Me.lblBirthdate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBirthdate.Size = New System.Drawing.Size(80, 20)
        Me.lblBirthdate.TabIndex = 14
        Me.lblBirthdate.Text = "Birthdate:"
        Me.lblBirthdate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSchool
        '
        Me.txtSchool.AutoSize = False
        Me.txtSchool.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSchool.Location = New System.Drawing.Point(308, 20)
        Me.txtSchool.MaxLength = 100
        Me.txtSchool.Name = "txtSchool"
        Me.txtSchool.Size = New System.Drawing.Size(128, 20)
        Me.txtSchool.TabIndex = 9
        Me.txtSchool.Text = ""
        '
        'lblSchool
        '
        Me.lblSchool.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblSchool.Location = New System.Drawing.Point(228, 20)
        Me.lblSchool.Name = "lblSchool"
        Me.lblSchool.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSchool.Size = New System.Drawing.Size(80, 20)
        Me.lblSchool.TabIndex = 8
        Me.lblSchool.Text = "School:"
        Me.lblSchool.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtClub
        '
        Me.txtClub.AutoSize = False
        Me.txtClub.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtClub.Location = New System.Drawing.Point(80, 20)
        Me.txtClub.MaxLength = 100
        Me.txtClub.Name = "txtClub"
        Me.txtClub.Size = New System.Drawing.Size(128, 20)
        Me.txtClub.TabIndex = 7
        Me.txtClub.Text = ""
        '
        'lblClubName
        '
        Me.lblClubName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblClubName.Location = New System.Drawing.Point(0, 20)
        Me.lblClubName.Name = "lblClubName"
        Me.lblClubName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblClubName.Size = New System.Drawing.Size(80, 20)
        Me.lblClubName.TabIndex = 6
        Me.lblClubName.Text = "Club:"
        Me.lblClubName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTeeTimePref
        '
        Me.txtTeeTimePref.AutoSize = False
        Me.txtTeeTimePref.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTeeTimePref.Location = New System.Drawing.Point(80, 160)
        Me.txtTeeTimePref.MaxLength = 255
        Me.txtTeeTimePref.Name = "txtTeeTimePref"
        Me.txtTeeTimePref.Size = New System.Drawing.Size(128, 20)
        Me.txtTeeTimePref.TabIndex = 26
        Me.txtTeeTimePref.Text = ""
        '
        'lblTeeTime
        '
        Me.lblTeeTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblTeeTime.Location = New System.Drawing.Point(0, 160)
        Me.lblTeeTime.Name = "lblTeeTime"
        Me.lblTeeTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTeeTime.Size = New System.Drawing.Size(80, 20)
        Me.lblTeeTime.TabIndex = 25
        Me.lblTeeTime.Text = "Tee Time:"
        Me.lblTeeTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPairingPref
        '
        Me.txtPairingPref.AutoSize = False
        Me.txtPairingPref.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPairingPref.Location = New System.Drawing.Point(80, 140)
        Me.txtPairingPref.MaxLength = 255
        Me.txtPairingPref.Name = "txtPairingPref"
        Me.txtPairingPref.Size = New System.Drawing.Size(128, 20)
        Me.txtPairingPref.TabIndex = 24
        Me.txtPairingPref.Text = ""
        '
        'lblPairing
        '
        Me.lblPairing.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblPairing.Location = New System.Drawing.Point(0, 140)
        Me.lblPairing.Name = "lblPairing"
        Me.lblPairing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPairing.Size = New System.Drawing.Size(80, 20)
        Me.lblPairing.TabIndex = 23
        Me.lblPairing.Text = "Pairing:"
        Me.lblPairing.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFlightPref
        '
        Me.txtFlightPref.AutoSize = False
        Me.txtFlightPref.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFlightPref.Location = New System.Drawing.Point(80, 120)
        Me.txtFlightPref.MaxLength = 255
        Me.txtFlightPref.Name = "txtFlightPref"
        Me.txtFlightPref.Size = New System.Drawing.Size(128, 20)
        Me.txtFlightPref.TabIndex = 22
        Me.txtFlightPref.Text = ""
        '
        'lblFlight
        '
        Me.lblFlight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblFlight.Location = New System.Drawing.Point(0, 120)
        Me.lblFlight.Name = "lblFlight"
        Me.lblFlight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFlight.Size = New System.Drawing.Size(80, 20)
        Me.lblFlight.TabIndex = 21
        Me.lblFlight.Text = "Flight:"
        Me.lblFlight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPreferences
        '
        Me.lblPreferences.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Underline)
        Me.lblPreferences.Location = New System.Drawing.Point(0, 84)
        Me.lblPreferences.Name = "lblPreferences"
        Me.lblPreferences.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPreferences.Size = New System.Drawing.Size(80, 16)
        Me.lblPreferences.TabIndex = 18
        Me.lblPreferences.Text = "Preferences"
        Me.lblPreferences.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTeamPref
        '
        Me.txtTeamPref.AutoSize = False
        Me.txtTeamPref.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTeamPref.Location = New System.Drawing.Point(80, 100)
        Me.txtTeamPref.MaxLength = 255
        Me.txtTeamPref.Name = "txtTeamPref"
        Me.txtTeamPref.Size = New System.Drawing.Size(128, 20)
        Me.txtTeamPref.TabIndex = 20
        Me.txtTeamPref.Text = ""
        '
        'lblTeam
        '
        Me.lblTeam.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblTeam.Location = New System.Drawing.Point(0, 100)
        Me.lblTeam.Name = "lblTeam"
        Me.lblTeam.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTeam.Size = New System.Drawing.Size(80, 20)
        Me.lblTeam.TabIndex = 19
        Me.lblTeam.Text = "Team:"
        Me.lblTeam.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPhonic
        '
        Me.txtPhonic.AutoSize = False
        Me.txtPhonic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPhonic.Location = New System.Drawing.Point(308, 40)
        Me.txtPhonic.MaxLength = 255
        Me.txtPhonic.Name = "txtPhonic"
        Me.txtPhonic.Size = New System.Drawing.Size(128, 20)
        Me.txtPhonic.TabIndex = 13
        Me.txtPhonic.Text = ""
        '
        'lblNamePhonics
        '
        Me.lblNamePhonics.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblNamePhonics.Location = New System.Drawing.Point(220, 40)
        Me.lblNamePhonics.Name = "lblNamePhonics"
        Me.lblNamePhonics.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNamePhonics.Size = New System.Drawing.Size(88, 20)
        Me.lblNamePhonics.TabIndex = 12
        Me.lblNamePhonics.Text = "Phonetic Name:"
        Me.lblNamePhonics.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtIGNNo
        '
        Me.txtIGNNo.AllowDecimal = False
        Me.txtIGNNo.AllowNegative = False
        Me.txtIGNNo.AutoSize = False
        Me.txtIGNNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIGNNo.Location = New System.Drawing.Point(208, 0)
        Me.txtIGNNo.MaxLength = 12
        Me.txtIGNNo.Name = "txtIGNNo"
        Me.txtIGNNo.Size = New System.Drawing.Size(88, 20)
        Me.txtIGNNo.TabIndex = 3
        Me.txtIGNNo.Text = ""
        '
        'txtIGNAssoc
        '
        Me.txtIGNAssoc.AllowDecimal = False
        Me.txtIGNAssoc.AllowNegative = False
        Me.txtIGNAssoc.AutoSize = False
        Me.txtIGNAssoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIGNAssoc.Location = New System.Drawing.Point(80, 0)
        Me.txtIGNAssoc.MaxLength = 3
        Me.txtIGNAssoc.Name = "txtIGNAssoc"
        Me.txtIGNAssoc.Size = New System.Drawing.Size(88, 20)
        Me.txtIGNAssoc.TabIndex = 1
        Me.txtIGNAssoc.Text = ""
        '
        'lblIGNNo
        '
        Me.lblIGNNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblIGNNo.Location = New System.Drawing.Point(168, 0)
        Me.lblIGNNo.Name = "lblIGNNo"
        Me.lblIGNNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIGNNo.Size = New System.Drawing.Size(40, 20)
        Me.lblIGNNo.TabIndex = 2
        Me.lblIGNNo.Text = "IGN #:"
        Me.lblIGNNo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblIGNAssoc
        '
        Me.lblIGNAssoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblIGNAssoc.Name = "lblIGNAssoc"
        Me.lblIGNAssoc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIGNAssoc.Size = New System.Drawing.Size(80, 20)
        Me.lblIGNAssoc.TabIndex = 0
        Me.lblIGNAssoc.Text = "IGN Assoc #:"
        Me.lblIGNAssoc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboCart
        '
        Me.cboCart.AutoComplete = False
        Me.cboCart.DisplayMember = "Text"
        Me.cboCart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCart.Location = New System.Drawing.Point(308, 60)
        Me.cboCart.Name = "cboCart"
        Me.cboCart.Size = New System.Drawing.Size(128, 21)
        Me.cboCart.TabIndex = 17
        Me.cboCart.Value = Nothing
        Me.cboCart.ValueMember = "Key"
        '
        'lblCaddie
        '
        Me.lblCaddie.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblCaddie.Location = New System.Drawing.Point(228, 60)
        Me.lblCaddie.Name = "lblCaddie"
        Me.lblCaddie.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCaddie.Size = New System.Drawing.Size(80, 20)
        Me.lblCaddie.TabIndex = 16
        Me.lblCaddie.Text = "Cart:"
        Me.lblCaddie.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtLocker
        '
        Me.txtLocker.AutoSize = False
        Me.txtLocker.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLocker.Location = New System.Drawing.Point(348, 0)
        Me.txtLocker.MaxLength = 100
        Me.txtLocker.Name = "txtLocker"
        Me.txtLocker.Size = New System.Drawing.Size(88, 20)
        Me.txtLocker.TabIndex = 5
        Me.txtLocker.Text = ""
        '
        'lblLocker
        '
        Me.lblLocker.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblLocker.Location = New System.Drawing.Point(296, 0)
        Me.lblLocker.Name = "lblLocker"
        Me.lblLocker.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLocker.Size = New System.Drawing.Size(52, 20)
        Me.lblLocker.TabIndex = 4
        Me.lblLocker.Text = "Locker:"
        Me.lblLocker.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHometown
        '
        Me.txtHometown.AutoSize = False
        Me.txtHometown.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHometown.Location = New System.Drawing.Point(80, 40)
        Me.txtHometown.MaxLength = 100
        Me.txtHometown.Name = "txtHometown"
        Me.txtHometown.Size = New System.Drawing.Size(128, 20)
        Me.txtHometown.TabIndex = 11
        Me.txtHometown.Text = ""
        '
        'lblHometown
        '
        Me.lblHometown.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblHometown.Location = New System.Drawing.Point(0, 40)
        Me.lblHometown.Name = "lblHometown"
        Me.lblHometown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHometown.Size = New System.Drawing.Size(80, 20)
        Me.lblHometown.TabIndex = 10
        Me.lblHometown.Text = "Hometown:"
        Me.lblHometown.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mpInfo
        '
        Me.mpInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.mpInfo.Name = "mpInfo"
        Me.mpInfo.ShowEntryNumber = False
        Me.mpInfo.Size = New System.Drawing.Size(444, 384)
        Me.mpInfo.TabIndex = 1002
        '
        'frmPlayerMasterAdd
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(444, 408)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlButtons, Me.mpInfo})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmPlayerMasterAdd"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Player To Master Player List "
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.dtBirth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
