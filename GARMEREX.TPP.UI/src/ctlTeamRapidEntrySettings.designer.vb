<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlTeamRapidEntrySettings
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.cboEntry = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
		Me.cboMember = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
		Me.cboHandicap = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
		Me.SuspendLayout()
		'
		'cboEntry
		'
		Me.cboEntry.AutoComplete = False
		Me.cboEntry.DisplayMember = "Text"
		Me.cboEntry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboEntry.DropdownWidthAuto = True
		Me.cboEntry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboEntry.Location = New System.Drawing.Point(0, 0)
		Me.cboEntry.Name = "cboEntry"
		Me.cboEntry.Size = New System.Drawing.Size(164, 21)
		Me.cboEntry.TabIndex = 6
		Me.cboEntry.Value = Nothing
		Me.cboEntry.ValueMember = "Key"
		'
		'cboMember
		'
		Me.cboMember.AutoComplete = False
		Me.cboMember.DisplayMember = "Text"
		Me.cboMember.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboMember.DropdownWidthAuto = True
		Me.cboMember.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboMember.Location = New System.Drawing.Point(164, 0)
		Me.cboMember.Name = "cboMember"
		Me.cboMember.Size = New System.Drawing.Size(164, 21)
		Me.cboMember.TabIndex = 7
		Me.cboMember.Value = Nothing
		Me.cboMember.ValueMember = "Key"
		'
		'cboHandicap
		'
		Me.cboHandicap.AutoComplete = False
		Me.cboHandicap.DisplayMember = "Text"
		Me.cboHandicap.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboHandicap.DropdownWidthAuto = True
		Me.cboHandicap.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboHandicap.Location = New System.Drawing.Point(328, 0)
		Me.cboHandicap.Name = "cboHandicap"
		Me.cboHandicap.Size = New System.Drawing.Size(164, 21)
		Me.cboHandicap.TabIndex = 8
		Me.cboHandicap.Value = Nothing
		Me.cboHandicap.ValueMember = "Key"
		'
		'ctlTeamRapidEntrySettings
		'
		Me.Controls.Add(Me.cboHandicap)
		Me.Controls.Add(Me.cboMember)
		Me.Controls.Add(Me.cboEntry)
		Me.Name = "ctlTeamRapidEntrySettings"
		Me.Size = New System.Drawing.Size(492, 21)
		Me.ResumeLayout(False)

	End Sub
	Protected WithEvents cboEntry As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
	Protected WithEvents cboMember As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
	Protected WithEvents cboHandicap As GARMEREX.Infrastructure.Controls.GARMEREXComboBox

End Class
