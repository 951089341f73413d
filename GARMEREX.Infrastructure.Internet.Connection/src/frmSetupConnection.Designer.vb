Imports GARMEREX.Infrastructure.Controls

Partial Public Class frmSetupConnection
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

    Friend WithEvents lstRAS As GARMEREXListbox
    Friend WithEvents pnlRAS As System.Windows.Forms.Panel
    Friend WithEvents grpRAS As System.Windows.Forms.GroupBox
    Friend WithEvents cboMethod As GARMEREXComboBox
    Friend WithEvents lblMethod As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblMethod = New System.Windows.Forms.Label
        Me.cboMethod = New GARMEREXComboBox
        Me.grpRAS = New System.Windows.Forms.GroupBox
        Me.pnlRAS = New System.Windows.Forms.Panel
        Me.lstRAS = New GARMEREXListbox
        Me.grpRAS.SuspendLayout()
        Me.pnlRAS.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(93, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 166)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(316, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(166, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'lblMethod
        '
        Me.lblMethod.Location = New System.Drawing.Point(4, 4)
        Me.lblMethod.Name = "lblMethod"
        Me.lblMethod.Size = New System.Drawing.Size(52, 20)
        Me.lblMethod.TabIndex = 0
        Me.lblMethod.Text = "Method:"
        Me.lblMethod.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboMethod
        '
        Me.cboMethod.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMethod.AutoComplete = False
        Me.cboMethod.DisplayMember = "Text"
        Me.cboMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMethod.DropdownWidthAuto = True
        Me.cboMethod.Location = New System.Drawing.Point(56, 4)
        Me.cboMethod.Name = "cboMethod"
        Me.cboMethod.Size = New System.Drawing.Size(256, 21)
        Me.cboMethod.TabIndex = 1
        Me.cboMethod.Value = Nothing
        Me.cboMethod.ValueMember = "Key"
        '
        'grpRAS
        '
        Me.grpRAS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpRAS.Controls.Add(Me.pnlRAS)
        Me.grpRAS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpRAS.Location = New System.Drawing.Point(4, 28)
        Me.grpRAS.Name = "grpRAS"
        Me.grpRAS.Size = New System.Drawing.Size(308, 136)
        Me.grpRAS.TabIndex = 2
        Me.grpRAS.TabStop = False
        Me.grpRAS.Text = "Select Dial-Up Internet Connection"
        '
        'pnlRAS
        '
        Me.pnlRAS.Controls.Add(Me.lstRAS)
        Me.pnlRAS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRAS.DockPadding.All = 4
        Me.pnlRAS.Location = New System.Drawing.Point(3, 16)
        Me.pnlRAS.Name = "pnlRAS"
        Me.pnlRAS.Size = New System.Drawing.Size(302, 117)
        Me.pnlRAS.TabIndex = 0
        '
        'lstRAS
        '
        Me.lstRAS.DisplayMember = "Text"
        Me.lstRAS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstRAS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstRAS.InClause = Nothing
        Me.lstRAS.IntegralHeight = False
        Me.lstRAS.Location = New System.Drawing.Point(4, 4)
        Me.lstRAS.Name = "lstRAS"
        Me.lstRAS.Size = New System.Drawing.Size(294, 109)
        Me.lstRAS.TabIndex = 0
        Me.lstRAS.Value = Nothing
        Me.lstRAS.ValueMember = "Key"
        '
        'frmSetupConnection
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(316, 202)
        Me.ControlBox = False
        Me.Controls.Add(Me.grpRAS)
        Me.Controls.Add(Me.cboMethod)
        Me.Controls.Add(Me.lblMethod)
        Me.Name = "frmSetupConnection"
        Me.Text = "Select Connection Method"
        Me.Controls.SetChildIndex(Me.lblMethod, 0)
        Me.Controls.SetChildIndex(Me.cboMethod, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.grpRAS, 0)
        Me.grpRAS.ResumeLayout(False)
        Me.pnlRAS.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
