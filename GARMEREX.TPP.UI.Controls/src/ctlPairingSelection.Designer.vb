Partial Class ctlPairingSelection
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

    'Required by the Windows.Forms Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents lblCourse As System.Windows.Forms.Label
    Friend WithEvents lblWave As System.Windows.Forms.Label
    Friend WithEvents cboCourse As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboWave As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboRound As GARMEREX.TPP.UI.ctlComboboxRound
    Friend WithEvents cboFlight As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblFlight As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows.Forms Form Designer
    'It can be modified using the Windows.Forms Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblRound = New System.Windows.Forms.Label
        Me.lblCourse = New System.Windows.Forms.Label
        Me.lblWave = New System.Windows.Forms.Label
        Me.cboCourse = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboWave = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboRound = New GARMEREX.TPP.UI.ctlComboboxRound
        Me.cboFlight = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblFlight = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblRound
        '
        Me.lblRound.Location = New System.Drawing.Point(0, 4)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(44, 21)
        Me.lblRound.TabIndex = 0
        Me.lblRound.Text = "Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCourse
        '
        Me.lblCourse.Location = New System.Drawing.Point(0, 28)
        Me.lblCourse.Name = "lblCourse"
        Me.lblCourse.Size = New System.Drawing.Size(44, 21)
        Me.lblCourse.TabIndex = 2
        Me.lblCourse.Text = "Course:"
        Me.lblCourse.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblWave
        '
        Me.lblWave.Location = New System.Drawing.Point(0, 76)
        Me.lblWave.Name = "lblWave"
        Me.lblWave.Size = New System.Drawing.Size(44, 21)
        Me.lblWave.TabIndex = 6
        Me.lblWave.Text = "Wave:"
        Me.lblWave.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboCourse
        '
        Me.cboCourse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboCourse.AutoComplete = False
        Me.cboCourse.DisplayMember = "Text"
        Me.cboCourse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCourse.Location = New System.Drawing.Point(44, 28)
        Me.cboCourse.Name = "cboCourse"
        Me.cboCourse.Size = New System.Drawing.Size(156, 21)
        Me.cboCourse.Sorted = True
        Me.cboCourse.TabIndex = 3
        Me.cboCourse.Value = Nothing
        Me.cboCourse.ValueMember = "Key"
        '
        'cboWave
        '
        Me.cboWave.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboWave.AutoComplete = False
        Me.cboWave.DisplayMember = "Text"
        Me.cboWave.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWave.Location = New System.Drawing.Point(44, 76)
        Me.cboWave.Name = "cboWave"
        Me.cboWave.Size = New System.Drawing.Size(156, 21)
        Me.cboWave.TabIndex = 7
        Me.cboWave.Value = Nothing
        Me.cboWave.ValueMember = "Key"
        '
        'cboRound
        '
        Me.cboRound.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboRound.AutoComplete = False
        Me.cboRound.DisplayMember = "Text"
        Me.cboRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRound.Location = New System.Drawing.Point(44, 4)
        Me.cboRound.Name = "cboRound"
        Me.cboRound.Size = New System.Drawing.Size(156, 21)
        Me.cboRound.TabIndex = 1
        Me.cboRound.Value = Nothing
        Me.cboRound.ValueMember = "Key"
        '
        'cboFlight
        '
        Me.cboFlight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFlight.AutoComplete = False
        Me.cboFlight.DisplayMember = "Text"
        Me.cboFlight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlight.Location = New System.Drawing.Point(44, 52)
        Me.cboFlight.Name = "cboFlight"
        Me.cboFlight.Size = New System.Drawing.Size(156, 21)
        Me.cboFlight.TabIndex = 5
        Me.cboFlight.Value = Nothing
        Me.cboFlight.ValueMember = "Key"
        '
        'lblFlight
        '
        Me.lblFlight.Location = New System.Drawing.Point(0, 52)
        Me.lblFlight.Name = "lblFlight"
        Me.lblFlight.Size = New System.Drawing.Size(44, 21)
        Me.lblFlight.TabIndex = 4
        Me.lblFlight.Text = "Flight:"
        Me.lblFlight.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ctlPairingSelection
        '
        Me.Controls.Add(Me.cboFlight)
        Me.Controls.Add(Me.lblFlight)
        Me.Controls.Add(Me.cboRound)
        Me.Controls.Add(Me.cboWave)
        Me.Controls.Add(Me.cboCourse)
        Me.Controls.Add(Me.lblWave)
        Me.Controls.Add(Me.lblCourse)
        Me.Controls.Add(Me.lblRound)
        Me.Name = "ctlPairingSelection"
        Me.Size = New System.Drawing.Size(200, 100)
        Me.ResumeLayout(False)

    End Sub

End Class
