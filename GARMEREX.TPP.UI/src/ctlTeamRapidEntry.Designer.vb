Partial Class ctlTeamRapidEntry
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Protected WithEvents txtSuffix As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents txtLast As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents txtMiddle As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents txtFirst As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents txtPrefix As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents cboGender As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents txtHI As GARMEREX.Infrastructure.Controls.GARMEREXTextboxHI
    Friend WithEvents lblHI As System.Windows.Forms.Label
    Friend WithEvents lblLocalGARMEREX As System.Windows.Forms.Label
    Protected WithEvents txtLocalGARMEREX As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtSuffix = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtLast = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtMiddle = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtFirst = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtPrefix = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.cboGender = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.txtHI = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxHI
        Me.lblHI = New System.Windows.Forms.Label
        Me.lblLocalGARMEREX = New System.Windows.Forms.Label
        Me.txtLocalGARMEREX = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.SuspendLayout()
        '
        'txtSuffix
        '
        Me.txtSuffix.AllowSelectAll = True
        Me.txtSuffix.AutoSize = False
        Me.txtSuffix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSuffix.Location = New System.Drawing.Point(316, 0)
        Me.txtSuffix.MaxLength = 30
        Me.txtSuffix.Name = "txtSuffix"
        Me.txtSuffix.Size = New System.Drawing.Size(40, 20)
        Me.txtSuffix.TabIndex = 5
        Me.txtSuffix.Text = ""
        '
        'txtLast
        '
        Me.txtLast.AllowSelectAll = True
        Me.txtLast.AutoSize = False
        Me.txtLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLast.Location = New System.Drawing.Point(224, 0)
        Me.txtLast.MaxLength = 30
        Me.txtLast.Name = "txtLast"
        Me.txtLast.Size = New System.Drawing.Size(92, 20)
        Me.txtLast.TabIndex = 4
        Me.txtLast.Text = ""
        '
        'txtMiddle
        '
        Me.txtMiddle.AllowSelectAll = True
        Me.txtMiddle.AutoSize = False
        Me.txtMiddle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMiddle.Location = New System.Drawing.Point(132, 0)
        Me.txtMiddle.MaxLength = 30
        Me.txtMiddle.Name = "txtMiddle"
        Me.txtMiddle.Size = New System.Drawing.Size(92, 20)
        Me.txtMiddle.TabIndex = 3
        Me.txtMiddle.Text = ""
        '
        'txtFirst
        '
        Me.txtFirst.AllowSelectAll = True
        Me.txtFirst.AutoSize = False
        Me.txtFirst.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFirst.Location = New System.Drawing.Point(40, 0)
        Me.txtFirst.MaxLength = 30
        Me.txtFirst.Name = "txtFirst"
        Me.txtFirst.Size = New System.Drawing.Size(92, 20)
        Me.txtFirst.TabIndex = 2
        Me.txtFirst.Text = ""
        '
        'txtPrefix
        '
        Me.txtPrefix.AllowSelectAll = True
        Me.txtPrefix.AutoSize = False
        Me.txtPrefix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrefix.Location = New System.Drawing.Point(0, 0)
        Me.txtPrefix.MaxLength = 30
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.Size = New System.Drawing.Size(40, 20)
        Me.txtPrefix.TabIndex = 1
        Me.txtPrefix.Text = ""
        '
        'cboGender
        '
        Me.cboGender.AutoComplete = False
        Me.cboGender.DisplayMember = "Text"
        Me.cboGender.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGender.DropdownWidthAuto = True
        Me.cboGender.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboGender.Location = New System.Drawing.Point(360, 0)
        Me.cboGender.Name = "cboGender"
        Me.cboGender.Size = New System.Drawing.Size(68, 21)
        Me.cboGender.TabIndex = 6
        Me.cboGender.Value = Nothing
        Me.cboGender.ValueMember = "Key"
        '
        'txtHI
        '
        Me.txtHI.AllowSelectAll = True
        Me.txtHI.Location = New System.Drawing.Point(468, 0)
        Me.txtHI.Name = "txtHI"
        Me.txtHI.Size = New System.Drawing.Size(40, 20)
        Me.txtHI.TabIndex = 8
        Me.txtHI.Text = "NH"
        '
        'lblHI
        '
        Me.lblHI.Location = New System.Drawing.Point(428, 0)
        Me.lblHI.Name = "lblHI"
        Me.lblHI.Size = New System.Drawing.Size(36, 20)
        Me.lblHI.TabIndex = 7
        Me.lblHI.Text = "H.I.:"
        Me.lblHI.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLocalGARMEREX
        '
        Me.lblLocalGARMEREX.Location = New System.Drawing.Point(548, 0)
        Me.lblLocalGARMEREX.Name = "lblLocalGARMEREX"
        Me.lblLocalGARMEREX.Size = New System.Drawing.Size(52, 20)
        Me.lblLocalGARMEREX.TabIndex = 8
        Me.lblLocalGARMEREX.Text = "GARMEREX #:"
        Me.lblLocalGARMEREX.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtLocalGARMEREX
        '
        Me.txtLocalGARMEREX.AllowDecimal = False
        Me.txtLocalGARMEREX.AllowNegative = False
        Me.txtLocalGARMEREX.AllowSelectAll = True
        Me.txtLocalGARMEREX.AutoSize = False
        Me.txtLocalGARMEREX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLocalGARMEREX.Format = Nothing
        Me.txtLocalGARMEREX.Location = New System.Drawing.Point(604, 0)
        Me.txtLocalGARMEREX.MaxLength = 3
        Me.txtLocalGARMEREX.Name = "txtLocalGARMEREX"
        Me.txtLocalGARMEREX.Size = New System.Drawing.Size(56, 20)
        Me.txtLocalGARMEREX.TabIndex = 0
        Me.txtLocalGARMEREX.Text = ""
        '
        'ctlTeamRapidEntry
        '
        Me.Controls.Add(Me.txtLocalGARMEREX)
        Me.Controls.Add(Me.lblLocalGARMEREX)
        Me.Controls.Add(Me.lblHI)
        Me.Controls.Add(Me.txtHI)
        Me.Controls.Add(Me.cboGender)
        Me.Controls.Add(Me.txtSuffix)
        Me.Controls.Add(Me.txtLast)
        Me.Controls.Add(Me.txtMiddle)
        Me.Controls.Add(Me.txtFirst)
        Me.Controls.Add(Me.txtPrefix)
        Me.Name = "ctlTeamRapidEntry"
        Me.Size = New System.Drawing.Size(668, 24)
        Me.ResumeLayout(False)

    End Sub
End Class
