Partial Class frmLeaderboard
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

    Friend WithEvents lblPosition1 As System.Windows.Forms.Label
    Friend WithEvents cboPosition1 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboPosition2 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblPosition2 As System.Windows.Forms.Label
    Friend WithEvents cboPosition3 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblPosition3 As System.Windows.Forms.Label
    Friend WithEvents cboPosition4 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblPosition4 As System.Windows.Forms.Label
    Friend WithEvents cboPosition5 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblPosition5 As System.Windows.Forms.Label
    Friend WithEvents cboPosition6 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblPosition6 As System.Windows.Forms.Label
    Friend WithEvents cboPosition7 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblPosition7 As System.Windows.Forms.Label
    Friend WithEvents cboPosition8 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblPosition8 As System.Windows.Forms.Label
    Friend WithEvents cboPosition9 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblPosition9 As System.Windows.Forms.Label
    Friend WithEvents cboPosition10 As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblPosition10 As System.Windows.Forms.Label
    Friend WithEvents cmdClear As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblPosition1 = New System.Windows.Forms.Label
        Me.cboPosition1 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.cboPosition2 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblPosition2 = New System.Windows.Forms.Label
        Me.cboPosition3 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblPosition3 = New System.Windows.Forms.Label
        Me.cboPosition4 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblPosition4 = New System.Windows.Forms.Label
        Me.cboPosition5 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblPosition5 = New System.Windows.Forms.Label
        Me.cboPosition6 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblPosition6 = New System.Windows.Forms.Label
        Me.cboPosition7 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblPosition7 = New System.Windows.Forms.Label
        Me.cboPosition8 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblPosition8 = New System.Windows.Forms.Label
        Me.cboPosition9 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblPosition9 = New System.Windows.Forms.Label
        Me.cboPosition10 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblPosition10 = New System.Windows.Forms.Label
        Me.cmdClear = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(370, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Close"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdClear)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 248)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(654, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdClear, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(297, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "Save"
        '
        'lblPosition1
        '
        Me.lblPosition1.Location = New System.Drawing.Point(4, 4)
        Me.lblPosition1.Name = "lblPosition1"
        Me.lblPosition1.Size = New System.Drawing.Size(72, 20)
        Me.lblPosition1.TabIndex = 1002
        Me.lblPosition1.Text = "Position 1:"
        Me.lblPosition1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboPosition1
        '
        Me.cboPosition1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPosition1.AutoComplete = False
        Me.cboPosition1.DisplayMember = "Text"
        Me.cboPosition1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPosition1.DropdownWidthAuto = True
        Me.cboPosition1.Location = New System.Drawing.Point(76, 4)
        Me.cboPosition1.Name = "cboPosition1"
        Me.cboPosition1.Size = New System.Drawing.Size(576, 21)
        Me.cboPosition1.TabIndex = 0
        Me.cboPosition1.Value = Nothing
        Me.cboPosition1.ValueMember = "Key"
        '
        'cboPosition2
        '
        Me.cboPosition2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPosition2.AutoComplete = False
        Me.cboPosition2.DisplayMember = "Text"
        Me.cboPosition2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPosition2.DropdownWidthAuto = True
        Me.cboPosition2.Location = New System.Drawing.Point(76, 28)
        Me.cboPosition2.Name = "cboPosition2"
        Me.cboPosition2.Size = New System.Drawing.Size(576, 21)
        Me.cboPosition2.TabIndex = 1
        Me.cboPosition2.Value = Nothing
        Me.cboPosition2.ValueMember = "Key"
        '
        'lblPosition2
        '
        Me.lblPosition2.Location = New System.Drawing.Point(4, 28)
        Me.lblPosition2.Name = "lblPosition2"
        Me.lblPosition2.Size = New System.Drawing.Size(72, 20)
        Me.lblPosition2.TabIndex = 1004
        Me.lblPosition2.Text = "Position 2:"
        Me.lblPosition2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboPosition3
        '
        Me.cboPosition3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPosition3.AutoComplete = False
        Me.cboPosition3.DisplayMember = "Text"
        Me.cboPosition3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPosition3.DropdownWidthAuto = True
        Me.cboPosition3.Location = New System.Drawing.Point(76, 52)
        Me.cboPosition3.Name = "cboPosition3"
        Me.cboPosition3.Size = New System.Drawing.Size(576, 21)
        Me.cboPosition3.TabIndex = 2
        Me.cboPosition3.Value = Nothing
        Me.cboPosition3.ValueMember = "Key"
        '
        'lblPosition3
        '
        Me.lblPosition3.Location = New System.Drawing.Point(4, 52)
        Me.lblPosition3.Name = "lblPosition3"
        Me.lblPosition3.Size = New System.Drawing.Size(72, 20)
        Me.lblPosition3.TabIndex = 1006
        Me.lblPosition3.Text = "Position 3:"
        Me.lblPosition3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboPosition4
        '
        Me.cboPosition4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPosition4.AutoComplete = False
        Me.cboPosition4.DisplayMember = "Text"
        Me.cboPosition4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPosition4.DropdownWidthAuto = True
        Me.cboPosition4.Location = New System.Drawing.Point(76, 76)
        Me.cboPosition4.Name = "cboPosition4"
        Me.cboPosition4.Size = New System.Drawing.Size(576, 21)
        Me.cboPosition4.TabIndex = 3
        Me.cboPosition4.Value = Nothing
        Me.cboPosition4.ValueMember = "Key"
        '
        'lblPosition4
        '
        Me.lblPosition4.Location = New System.Drawing.Point(4, 76)
        Me.lblPosition4.Name = "lblPosition4"
        Me.lblPosition4.Size = New System.Drawing.Size(72, 20)
        Me.lblPosition4.TabIndex = 1008
        Me.lblPosition4.Text = "Position 4:"
        Me.lblPosition4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboPosition5
        '
        Me.cboPosition5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPosition5.AutoComplete = False
        Me.cboPosition5.DisplayMember = "Text"
        Me.cboPosition5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPosition5.DropdownWidthAuto = True
        Me.cboPosition5.Location = New System.Drawing.Point(76, 100)
        Me.cboPosition5.Name = "cboPosition5"
        Me.cboPosition5.Size = New System.Drawing.Size(576, 21)
        Me.cboPosition5.TabIndex = 4
        Me.cboPosition5.Value = Nothing
        Me.cboPosition5.ValueMember = "Key"
        '
        'lblPosition5
        '
        Me.lblPosition5.Location = New System.Drawing.Point(4, 100)
        Me.lblPosition5.Name = "lblPosition5"
        Me.lblPosition5.Size = New System.Drawing.Size(72, 20)
        Me.lblPosition5.TabIndex = 1010
        Me.lblPosition5.Text = "Position 5:"
        Me.lblPosition5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboPosition6
        '
        Me.cboPosition6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPosition6.AutoComplete = False
        Me.cboPosition6.DisplayMember = "Text"
        Me.cboPosition6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPosition6.DropdownWidthAuto = True
        Me.cboPosition6.Location = New System.Drawing.Point(76, 124)
        Me.cboPosition6.Name = "cboPosition6"
        Me.cboPosition6.Size = New System.Drawing.Size(576, 21)
        Me.cboPosition6.TabIndex = 5
        Me.cboPosition6.Value = Nothing
        Me.cboPosition6.ValueMember = "Key"
        '
        'lblPosition6
        '
        Me.lblPosition6.Location = New System.Drawing.Point(4, 124)
        Me.lblPosition6.Name = "lblPosition6"
        Me.lblPosition6.Size = New System.Drawing.Size(72, 20)
        Me.lblPosition6.TabIndex = 1012
        Me.lblPosition6.Text = "Position 6:"
        Me.lblPosition6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboPosition7
        '
        Me.cboPosition7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPosition7.AutoComplete = False
        Me.cboPosition7.DisplayMember = "Text"
        Me.cboPosition7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPosition7.DropdownWidthAuto = True
        Me.cboPosition7.Location = New System.Drawing.Point(76, 148)
        Me.cboPosition7.Name = "cboPosition7"
        Me.cboPosition7.Size = New System.Drawing.Size(576, 21)
        Me.cboPosition7.TabIndex = 6
        Me.cboPosition7.Value = Nothing
        Me.cboPosition7.ValueMember = "Key"
        '
        'lblPosition7
        '
        Me.lblPosition7.Location = New System.Drawing.Point(4, 148)
        Me.lblPosition7.Name = "lblPosition7"
        Me.lblPosition7.Size = New System.Drawing.Size(72, 20)
        Me.lblPosition7.TabIndex = 1014
        Me.lblPosition7.Text = "Position 7:"
        Me.lblPosition7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboPosition8
        '
        Me.cboPosition8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPosition8.AutoComplete = False
        Me.cboPosition8.DisplayMember = "Text"
        Me.cboPosition8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPosition8.DropdownWidthAuto = True
        Me.cboPosition8.Location = New System.Drawing.Point(76, 172)
        Me.cboPosition8.Name = "cboPosition8"
        Me.cboPosition8.Size = New System.Drawing.Size(576, 21)
        Me.cboPosition8.TabIndex = 7
        Me.cboPosition8.Value = Nothing
        Me.cboPosition8.ValueMember = "Key"
        '
        'lblPosition8
        '
        Me.lblPosition8.Location = New System.Drawing.Point(4, 172)
        Me.lblPosition8.Name = "lblPosition8"
        Me.lblPosition8.Size = New System.Drawing.Size(72, 20)
        Me.lblPosition8.TabIndex = 1016
        Me.lblPosition8.Text = "Position 8:"
        Me.lblPosition8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboPosition9
        '
        Me.cboPosition9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPosition9.AutoComplete = False
        Me.cboPosition9.DisplayMember = "Text"
        Me.cboPosition9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPosition9.DropdownWidthAuto = True
        Me.cboPosition9.Location = New System.Drawing.Point(76, 196)
        Me.cboPosition9.Name = "cboPosition9"
        Me.cboPosition9.Size = New System.Drawing.Size(576, 21)
        Me.cboPosition9.TabIndex = 8
        Me.cboPosition9.Value = Nothing
        Me.cboPosition9.ValueMember = "Key"
        '
        'lblPosition9
        '
        Me.lblPosition9.Location = New System.Drawing.Point(4, 196)
        Me.lblPosition9.Name = "lblPosition9"
        Me.lblPosition9.Size = New System.Drawing.Size(72, 20)
        Me.lblPosition9.TabIndex = 1018
        Me.lblPosition9.Text = "Position 9:"
        Me.lblPosition9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboPosition10
        '
        Me.cboPosition10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboPosition10.AutoComplete = False
        Me.cboPosition10.DisplayMember = "Text"
        Me.cboPosition10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPosition10.DropdownWidthAuto = True
        Me.cboPosition10.Location = New System.Drawing.Point(76, 220)
        Me.cboPosition10.Name = "cboPosition10"
        Me.cboPosition10.Size = New System.Drawing.Size(576, 21)
        Me.cboPosition10.TabIndex = 9
        Me.cboPosition10.Value = Nothing
        Me.cboPosition10.ValueMember = "Key"
        '
        'lblPosition10
        '
        Me.lblPosition10.Location = New System.Drawing.Point(4, 220)
        Me.lblPosition10.Name = "lblPosition10"
        Me.lblPosition10.Size = New System.Drawing.Size(72, 20)
        Me.lblPosition10.TabIndex = 1020
        Me.lblPosition10.Text = "Position 10:"
        Me.lblPosition10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdClear
        '
        Me.cmdClear.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdClear.Location = New System.Drawing.Point(224, 4)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(65, 25)
        Me.cmdClear.TabIndex = 0
        Me.cmdClear.Text = "Clear"
        '
        'frmLeaderboard
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(654, 284)
        Me.Controls.Add(Me.cboPosition10)
        Me.Controls.Add(Me.lblPosition10)
        Me.Controls.Add(Me.cboPosition9)
        Me.Controls.Add(Me.lblPosition9)
        Me.Controls.Add(Me.cboPosition8)
        Me.Controls.Add(Me.lblPosition8)
        Me.Controls.Add(Me.cboPosition7)
        Me.Controls.Add(Me.lblPosition7)
        Me.Controls.Add(Me.cboPosition6)
        Me.Controls.Add(Me.lblPosition6)
        Me.Controls.Add(Me.cboPosition5)
        Me.Controls.Add(Me.lblPosition5)
        Me.Controls.Add(Me.cboPosition4)
        Me.Controls.Add(Me.lblPosition4)
        Me.Controls.Add(Me.cboPosition3)
        Me.Controls.Add(Me.lblPosition3)
        Me.Controls.Add(Me.cboPosition2)
        Me.Controls.Add(Me.lblPosition2)
        Me.Controls.Add(Me.cboPosition1)
        Me.Controls.Add(Me.lblPosition1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLeaderboard"
        Me.Text = "Players to Display on Leaderboard"
        Me.Controls.SetChildIndex(Me.lblPosition1, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.cboPosition1, 0)
        Me.Controls.SetChildIndex(Me.lblPosition2, 0)
        Me.Controls.SetChildIndex(Me.cboPosition2, 0)
        Me.Controls.SetChildIndex(Me.lblPosition3, 0)
        Me.Controls.SetChildIndex(Me.cboPosition3, 0)
        Me.Controls.SetChildIndex(Me.lblPosition4, 0)
        Me.Controls.SetChildIndex(Me.cboPosition4, 0)
        Me.Controls.SetChildIndex(Me.lblPosition5, 0)
        Me.Controls.SetChildIndex(Me.cboPosition5, 0)
        Me.Controls.SetChildIndex(Me.lblPosition6, 0)
        Me.Controls.SetChildIndex(Me.cboPosition6, 0)
        Me.Controls.SetChildIndex(Me.lblPosition7, 0)
        Me.Controls.SetChildIndex(Me.cboPosition7, 0)
        Me.Controls.SetChildIndex(Me.lblPosition8, 0)
        Me.Controls.SetChildIndex(Me.cboPosition8, 0)
        Me.Controls.SetChildIndex(Me.lblPosition9, 0)
        Me.Controls.SetChildIndex(Me.cboPosition9, 0)
        Me.Controls.SetChildIndex(Me.lblPosition10, 0)
        Me.Controls.SetChildIndex(Me.cboPosition10, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
