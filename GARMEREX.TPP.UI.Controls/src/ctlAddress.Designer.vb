Partial Class ctlAddress
    Inherits System.Windows.Forms.UserControl

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Protected WithEvents lblEmail As System.Windows.Forms.Label
    Protected WithEvents txtZip As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents lblZip As System.Windows.Forms.Label
    Protected WithEvents txtState As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents lblFax As System.Windows.Forms.Label
    Protected WithEvents lblAddress As System.Windows.Forms.Label
    Protected WithEvents txtAddress As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents lblCity As System.Windows.Forms.Label
    Protected WithEvents lblState As System.Windows.Forms.Label
    Protected WithEvents lblPhone As System.Windows.Forms.Label
    Protected WithEvents txtEmail As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents txtFax As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents txtPhone As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents txtCity As GARMEREX.Infrastructure.Controls.GARMEREXTextbox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblEmail = New System.Windows.Forms.Label
        Me.txtZip = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblZip = New System.Windows.Forms.Label
        Me.txtState = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblState = New System.Windows.Forms.Label
        Me.lblCity = New System.Windows.Forms.Label
        Me.txtAddress = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblAddress = New System.Windows.Forms.Label
        Me.txtPhone = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblPhone = New System.Windows.Forms.Label
        Me.txtEmail = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtCity = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtFax = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblFax = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblEmail
        '
        Me.lblEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblEmail.Location = New System.Drawing.Point(0, 60)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEmail.Size = New System.Drawing.Size(48, 20)
        Me.lblEmail.TabIndex = 8
        Me.lblEmail.Text = "Email:"
        Me.lblEmail.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtZip
        '
        Me.txtZip.AutoSize = False
        Me.txtZip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZip.Location = New System.Drawing.Point(284, 40)
        Me.txtZip.MaxLength = 10
        Me.txtZip.Name = "txtZip"
        Me.txtZip.Size = New System.Drawing.Size(68, 20)
        Me.txtZip.TabIndex = 7
        Me.txtZip.Text = ""
        '
        'lblZip
        '
        Me.lblZip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblZip.Location = New System.Drawing.Point(260, 40)
        Me.lblZip.Name = "lblZip"
        Me.lblZip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblZip.Size = New System.Drawing.Size(24, 20)
        Me.lblZip.TabIndex = 6
        Me.lblZip.Text = "Zip:"
        Me.lblZip.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtState
        '
        Me.txtState.AutoSize = False
        Me.txtState.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtState.Location = New System.Drawing.Point(208, 40)
        Me.txtState.MaxLength = 50
        Me.txtState.Name = "txtState"
        Me.txtState.Size = New System.Drawing.Size(44, 20)
        Me.txtState.TabIndex = 5
        Me.txtState.Text = ""
        '
        'lblState
        '
        Me.lblState.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblState.Location = New System.Drawing.Point(172, 40)
        Me.lblState.Name = "lblState"
        Me.lblState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblState.Size = New System.Drawing.Size(36, 20)
        Me.lblState.TabIndex = 4
        Me.lblState.Text = "State:"
        Me.lblState.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCity
        '
        Me.lblCity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblCity.Location = New System.Drawing.Point(0, 40)
        Me.lblCity.Name = "lblCity"
        Me.lblCity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCity.Size = New System.Drawing.Size(48, 20)
        Me.lblCity.TabIndex = 2
        Me.lblCity.Text = "City:"
        Me.lblCity.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAddress
        '
        Me.txtAddress.AutoSize = False
        Me.txtAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddress.Location = New System.Drawing.Point(48, 0)
        Me.txtAddress.MaxLength = 100
        Me.txtAddress.Multiline = True
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(304, 40)
        Me.txtAddress.TabIndex = 1
        Me.txtAddress.Text = ""
        '
        'lblAddress
        '
        Me.lblAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblAddress.Location = New System.Drawing.Point(0, 0)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAddress.Size = New System.Drawing.Size(48, 20)
        Me.lblAddress.TabIndex = 0
        Me.lblAddress.Text = "Address:"
        Me.lblAddress.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPhone
        '
        Me.txtPhone.AutoSize = False
        Me.txtPhone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPhone.Location = New System.Drawing.Point(48, 80)
        Me.txtPhone.MaxLength = 20
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.Size = New System.Drawing.Size(108, 20)
        Me.txtPhone.TabIndex = 11
        Me.txtPhone.Text = ""
        '
        'lblPhone
        '
        Me.lblPhone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblPhone.Location = New System.Drawing.Point(0, 80)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPhone.Size = New System.Drawing.Size(48, 20)
        Me.lblPhone.TabIndex = 10
        Me.lblPhone.Text = "Phone:"
        Me.lblPhone.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtEmail
        '
        Me.txtEmail.AutoSize = False
        Me.txtEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmail.Location = New System.Drawing.Point(48, 60)
        Me.txtEmail.MaxLength = 255
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(304, 20)
        Me.txtEmail.TabIndex = 9
        Me.txtEmail.Text = ""
        '
        'txtCity
        '
        Me.txtCity.AutoSize = False
        Me.txtCity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCity.Location = New System.Drawing.Point(48, 40)
        Me.txtCity.MaxLength = 100
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(120, 20)
        Me.txtCity.TabIndex = 3
        Me.txtCity.Text = ""
        '
        'txtFax
        '
        Me.txtFax.AutoSize = False
        Me.txtFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFax.Location = New System.Drawing.Point(224, 80)
        Me.txtFax.MaxLength = 20
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(128, 20)
        Me.txtFax.TabIndex = 13
        Me.txtFax.Text = ""
        '
        'lblFax
        '
        Me.lblFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblFax.Location = New System.Drawing.Point(176, 80)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFax.Size = New System.Drawing.Size(48, 20)
        Me.lblFax.TabIndex = 12
        Me.lblFax.Text = "Fax:"
        Me.lblFax.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ctlAddress
        '
        Me.Controls.Add(Me.txtFax)
        Me.Controls.Add(Me.lblFax)
        Me.Controls.Add(Me.txtPhone)
        Me.Controls.Add(Me.lblPhone)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.txtCity)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.txtZip)
        Me.Controls.Add(Me.lblZip)
        Me.Controls.Add(Me.txtState)
        Me.Controls.Add(Me.lblState)
        Me.Controls.Add(Me.lblCity)
        Me.Controls.Add(Me.txtAddress)
        Me.Controls.Add(Me.lblAddress)
        Me.Name = "ctlAddress"
        Me.Size = New System.Drawing.Size(352, 100)
        Me.ResumeLayout(False)

    End Sub

End Class
