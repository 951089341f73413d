Partial Class ctlMasterPlayer
    Inherits ctlGenericPlayer

    'ctlMasterPlayer overrides dispose to clean up the component list.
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

    Friend WithEvents poPreference As ctlPlayerOptional
    Friend WithEvents lblPreferences As System.Windows.Forms.Label
    Friend WithEvents poOptional As ctlPlayerOptional
    Friend WithEvents lblOptionalFields As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.poPreference = New ctlPlayerOptional
        Me.poOptional = New ctlPlayerOptional
        Me.lblPreferences = New System.Windows.Forms.Label
        Me.lblOptionalFields = New System.Windows.Forms.Label
        Me.pnlStandard.SuspendLayout()
        CType(Me.dtBirth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkMember
        '
        Me.chkMember.Name = "chkMember"
        '
        'chkPro
        '
        Me.chkPro.Name = "chkPro"
        '
        'txtLast
        '
        Me.txtLast.Name = "txtLast"
        '
        'pnlStandard
        '
        Me.pnlStandard.Name = "pnlStandard"
        '
        'lblHometown
        '
        Me.lblHometown.Name = "lblHometown"
        Me.lblHometown.Text = "Hometown:" & vbLf
        '
        'txtHometown
        '
        Me.txtHometown.Name = "txtHometown"
        '
        'lblLocker
        '
        Me.lblLocker.Name = "lblLocker"
        Me.lblLocker.Text = "Locker:" & vbLf
        '
        'txtLocker
        '
        Me.txtLocker.Name = "txtLocker"
        '
        'lblCaddie
        '
        Me.lblCaddie.Name = "lblCaddie"
        Me.lblCaddie.Text = "Cart:" & vbLf
        '
        'txtLocal
        '
        Me.txtLocal.Name = "txtLocal"
        '
        'cboGender
        '
        Me.cboGender.Name = "cboGender"
        Me.cboGender.Size = New System.Drawing.Size(68, 21)
        '
        'txtSuffix
        '
        Me.txtSuffix.Name = "txtSuffix"
        '
        'cboCart
        '
        Me.cboCart.ItemHeight = 13
        Me.cboCart.Name = "cboCart"
        Me.cboCart.Size = New System.Drawing.Size(128, 21)
        '
        'lblNamePhonics
        '
        Me.lblNamePhonics.Name = "lblNamePhonics"
        Me.lblNamePhonics.Text = "Phonetic Name:" & vbLf
        '
        'txtPhonic
        '
        Me.txtPhonic.Name = "txtPhonic"
        '
        'lblClubName
        '
        Me.lblClubName.Name = "lblClubName"
        Me.lblClubName.Text = "Club:" & vbLf
        '
        'lblPrefix
        '
        Me.lblPrefix.Name = "lblPrefix"
        '
        'lblGender
        '
        Me.lblGender.Name = "lblGender"
        Me.lblGender.Text = "Gender:" & vbLf
        '
        'lblGARMEREXNumber
        '
        Me.lblGARMEREXNumber.Name = "lblGARMEREXNumber"
        Me.lblGARMEREXNumber.Text = "GARMEREX Number:" & vbLf
        '
        'txtGARMEREX
        '
        Me.txtGARMEREX.Name = "txtGARMEREX"
        '
        'txtClub
        '
        Me.txtClub.Name = "txtClub"
        '
        'txtPhone
        '
        Me.txtPhone.Name = "txtPhone"
        '
        'lblPhone
        '
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Text = "Phone:" & vbLf
        '
        'txtEmail
        '
        Me.txtEmail.Name = "txtEmail"
        '
        'lblEmail
        '
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Text = "Email:" & vbLf
        '
        'txtZip
        '
        Me.txtZip.Name = "txtZip"
        '
        'lblZip
        '
        Me.lblZip.Name = "lblZip"
        Me.lblZip.Text = "Zip:" & vbLf
        '
        'lblSchool
        '
        Me.lblSchool.Name = "lblSchool"
        Me.lblSchool.Text = "School:" & vbLf
        '
        'txtSchool
        '
        Me.txtSchool.Name = "txtSchool"
        '
        'lblBirthdate
        '
        Me.lblBirthdate.Name = "lblBirthdate"
        Me.lblBirthdate.Text = "Birthdate:" & vbLf
        '
        'dtBirth
        '
        Me.dtBirth.Name = "dtBirth"
        '
        'pnlDetails
        '
        Me.pnlDetails.Controls.Add(Me.lblOptionalFields)
        Me.pnlDetails.Controls.Add(Me.lblPreferences)
        Me.pnlDetails.Controls.Add(Me.poOptional)
        Me.pnlDetails.Controls.Add(Me.poPreference)
        Me.pnlDetails.Name = "pnlDetails"
        Me.pnlDetails.Size = New System.Drawing.Size(444, 200)
        Me.pnlDetails.Controls.SetChildIndex(Me.poPreference, 0)
        Me.pnlDetails.Controls.SetChildIndex(Me.poOptional, 0)
        Me.pnlDetails.Controls.SetChildIndex(Me.lblPreferences, 0)
        Me.pnlDetails.Controls.SetChildIndex(Me.lblOptionalFields, 0)
        Me.pnlDetails.Controls.SetChildIndex(Me.lblHometown, 0)
        Me.pnlDetails.Controls.SetChildIndex(Me.txtHometown, 0)
        Me.pnlDetails.Controls.SetChildIndex(Me.lblLocker, 0)
        Me.pnlDetails.Controls.SetChildIndex(Me.txtLocker, 0)
        Me.pnlDetails.Controls.SetChildIndex(Me.lblCaddie, 0)
        Me.pnlDetails.Controls.SetChildIndex(Me.cboCart, 0)
        Me.pnlDetails.Controls.SetChildIndex(Me.lblNamePhonics, 0)
        Me.pnlDetails.Controls.SetChildIndex(Me.txtPhonic, 0)
        Me.pnlDetails.Controls.SetChildIndex(Me.lblClubName, 0)
        Me.pnlDetails.Controls.SetChildIndex(Me.txtClub, 0)
        Me.pnlDetails.Controls.SetChildIndex(Me.lblSchool, 0)
        Me.pnlDetails.Controls.SetChildIndex(Me.txtSchool, 0)
        Me.pnlDetails.Controls.SetChildIndex(Me.lblBirthdate, 0)
        Me.pnlDetails.Controls.SetChildIndex(Me.dtBirth, 0)
        Me.pnlDetails.Controls.SetChildIndex(Me.lblFax, 0)
        Me.pnlDetails.Controls.SetChildIndex(Me.txtFax, 0)
        '
        'txtState
        '
        Me.txtState.Name = "txtState"
        '
        'lblLocal
        '
        Me.lblLocal.Name = "lblLocal"
        Me.lblLocal.Text = "Local No.:"
        '
        'lblState
        '
        Me.lblState.Name = "lblState"
        Me.lblState.Text = "State:" & vbLf
        '
        'lblFirst
        '
        Me.lblFirst.Name = "lblFirst"
        '
        'lblMiddle
        '
        Me.lblMiddle.Name = "lblMiddle"
        '
        'lblLast
        '
        Me.lblLast.Name = "lblLast"
        '
        'txtFirst
        '
        Me.txtFirst.Name = "txtFirst"
        '
        'lblSuffix
        '
        Me.lblSuffix.Name = "lblSuffix"
        '
        'txtPrefix
        '
        Me.txtPrefix.Name = "txtPrefix"
        '
        'lblName
        '
        Me.lblName.Name = "lblName"
        Me.lblName.Text = "Name:" & vbLf
        '
        'lblEntryNumber
        '
        Me.lblEntryNumber.Name = "lblEntryNumber"
        Me.lblEntryNumber.Text = "Entry No.:"
        '
        'txtCity
        '
        Me.txtCity.Name = "txtCity"
        '
        'txtFax
        '
        Me.txtFax.Name = "txtFax"
        '
        'lblFax
        '
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Text = "Fax:" & vbLf
        '
        'lblAddress
        '
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Text = "Address:" & vbLf
        '
        'txtAddress
        '
        Me.txtAddress.Name = "txtAddress"
        '
        'lblCity
        '
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Text = "City:" & vbLf
        '
        'txtEntry
        '
        Me.txtEntry.Name = "txtEntry"
        '
        'txtMiddle
        '
        Me.txtMiddle.Name = "txtMiddle"
        '
        'poPreference
        '
        Me.poPreference.LabelField1 = "Team:"
        Me.poPreference.LabelField2 = "Flight:"
        Me.poPreference.LabelField3 = "Pairing:"
        Me.poPreference.LabelField4 = "Tee Time:"
        Me.poPreference.LabelWidth = 80
        Me.poPreference.Location = New System.Drawing.Point(0, 96)
        Me.poPreference.Name = "poPreference"
        Me.poPreference.Size = New System.Drawing.Size(208, 80)
        Me.poPreference.TabIndex = 18
        Me.poPreference.TextField1 = ""
        Me.poPreference.TextField2 = ""
        Me.poPreference.TextField3 = ""
        Me.poPreference.TextField4 = ""
        '
        'poOptional
        '
        Me.poOptional.LabelField1 = ""
        Me.poOptional.LabelField2 = ""
        Me.poOptional.LabelField3 = ""
        Me.poOptional.LabelField4 = ""
        Me.poOptional.LabelWidth = 100
        Me.poOptional.Location = New System.Drawing.Point(208, 96)
        Me.poOptional.Name = "poOptional"
        Me.poOptional.Size = New System.Drawing.Size(228, 80)
        Me.poOptional.TabIndex = 19
        Me.poOptional.TextField1 = ""
        Me.poOptional.TextField2 = ""
        Me.poOptional.TextField3 = ""
        Me.poOptional.TextField4 = ""
        '
        'lblPreferences
        '
        Me.lblPreferences.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPreferences.Location = New System.Drawing.Point(0, 80)
        Me.lblPreferences.Name = "lblPreferences"
        Me.lblPreferences.Size = New System.Drawing.Size(80, 16)
        Me.lblPreferences.TabIndex = 20
        Me.lblPreferences.Text = "Preferences"
        Me.lblPreferences.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblOptionalFields
        '
        Me.lblOptionalFields.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOptionalFields.Location = New System.Drawing.Point(208, 80)
        Me.lblOptionalFields.Name = "lblOptionalFields"
        Me.lblOptionalFields.Size = New System.Drawing.Size(100, 16)
        Me.lblOptionalFields.TabIndex = 21
        Me.lblOptionalFields.Text = "Optional Fields"
        Me.lblOptionalFields.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ctlMasterPlayer
        '
        Me.Name = "ctlMasterPlayer"
        Me.Size = New System.Drawing.Size(444, 348)
        Me.pnlStandard.ResumeLayout(False)
        CType(Me.dtBirth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDetails.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
