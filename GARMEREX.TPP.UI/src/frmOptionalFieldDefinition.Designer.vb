Partial Class frmOptionalFieldDefinition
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

    Private components As System.ComponentModel.IContainer

    Friend WithEvents chkOptional1 As System.Windows.Forms.CheckBox
    Friend WithEvents lblOptional1 As System.Windows.Forms.Label
    Friend WithEvents txtOptional1 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents chkOptional2 As System.Windows.Forms.CheckBox
    Friend WithEvents lblOptional2 As System.Windows.Forms.Label
    Friend WithEvents txtOptional2 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents chkOptional3 As System.Windows.Forms.CheckBox
    Friend WithEvents lblOptional3 As System.Windows.Forms.Label
    Friend WithEvents txtOptional3 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents chkOptional4 As System.Windows.Forms.CheckBox
    Friend WithEvents lblOptional4 As System.Windows.Forms.Label
    Friend WithEvents txtOptional4 As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Public WithEvents cmdPref As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.chkOptional1 = New System.Windows.Forms.CheckBox
        Me.lblOptional1 = New System.Windows.Forms.Label
        Me.txtOptional1 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.chkOptional2 = New System.Windows.Forms.CheckBox
        Me.lblOptional2 = New System.Windows.Forms.Label
        Me.txtOptional2 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.chkOptional3 = New System.Windows.Forms.CheckBox
        Me.lblOptional3 = New System.Windows.Forms.Label
        Me.txtOptional3 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.chkOptional4 = New System.Windows.Forms.CheckBox
        Me.lblOptional4 = New System.Windows.Forms.Label
        Me.txtOptional4 = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.cmdPref = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdPref)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 104)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(478, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdPref, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(358, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(285, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 1
        '
        'chkOptional1
        '
        Me.chkOptional1.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkOptional1.Location = New System.Drawing.Point(8, 8)
        Me.chkOptional1.Name = "chkOptional1"
        Me.chkOptional1.Size = New System.Drawing.Size(132, 20)
        Me.chkOptional1.TabIndex = 0
        Me.chkOptional1.Text = "Use Optional Field 1:"
        Me.chkOptional1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblOptional1
        '
        Me.lblOptional1.Location = New System.Drawing.Point(148, 8)
        Me.lblOptional1.Name = "lblOptional1"
        Me.lblOptional1.Size = New System.Drawing.Size(40, 20)
        Me.lblOptional1.TabIndex = 1
        Me.lblOptional1.Text = "Label:"
        Me.lblOptional1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtOptional1
        '
        Me.txtOptional1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOptional1.Enabled = False
        Me.txtOptional1.Location = New System.Drawing.Point(192, 8)
        Me.txtOptional1.Name = "txtOptional1"
        Me.txtOptional1.Size = New System.Drawing.Size(280, 20)
        Me.txtOptional1.TabIndex = 2
        Me.txtOptional1.Text = ""
        '
        'chkOptional2
        '
        Me.chkOptional2.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkOptional2.Location = New System.Drawing.Point(8, 32)
        Me.chkOptional2.Name = "chkOptional2"
        Me.chkOptional2.Size = New System.Drawing.Size(132, 20)
        Me.chkOptional2.TabIndex = 3
        Me.chkOptional2.Text = "Use Optional Field 2:"
        Me.chkOptional2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblOptional2
        '
        Me.lblOptional2.Location = New System.Drawing.Point(148, 32)
        Me.lblOptional2.Name = "lblOptional2"
        Me.lblOptional2.Size = New System.Drawing.Size(40, 20)
        Me.lblOptional2.TabIndex = 4
        Me.lblOptional2.Text = "Label:"
        Me.lblOptional2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtOptional2
        '
        Me.txtOptional2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOptional2.Enabled = False
        Me.txtOptional2.Location = New System.Drawing.Point(192, 32)
        Me.txtOptional2.Name = "txtOptional2"
        Me.txtOptional2.Size = New System.Drawing.Size(280, 20)
        Me.txtOptional2.TabIndex = 5
        Me.txtOptional2.Text = ""
        '
        'chkOptional3
        '
        Me.chkOptional3.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkOptional3.Location = New System.Drawing.Point(8, 56)
        Me.chkOptional3.Name = "chkOptional3"
        Me.chkOptional3.Size = New System.Drawing.Size(132, 20)
        Me.chkOptional3.TabIndex = 6
        Me.chkOptional3.Text = "Use Optional Field 3:"
        Me.chkOptional3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblOptional3
        '
        Me.lblOptional3.Location = New System.Drawing.Point(148, 56)
        Me.lblOptional3.Name = "lblOptional3"
        Me.lblOptional3.Size = New System.Drawing.Size(40, 20)
        Me.lblOptional3.TabIndex = 7
        Me.lblOptional3.Text = "Label:"
        Me.lblOptional3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtOptional3
        '
        Me.txtOptional3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOptional3.Enabled = False
        Me.txtOptional3.Location = New System.Drawing.Point(192, 56)
        Me.txtOptional3.Name = "txtOptional3"
        Me.txtOptional3.Size = New System.Drawing.Size(280, 20)
        Me.txtOptional3.TabIndex = 8
        Me.txtOptional3.Text = ""
        '
        'chkOptional4
        '
        Me.chkOptional4.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkOptional4.Location = New System.Drawing.Point(8, 80)
        Me.chkOptional4.Name = "chkOptional4"
        Me.chkOptional4.Size = New System.Drawing.Size(132, 20)
        Me.chkOptional4.TabIndex = 9
        Me.chkOptional4.Text = "Use Optional Field 4:"
        Me.chkOptional4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblOptional4
        '
        Me.lblOptional4.Location = New System.Drawing.Point(148, 80)
        Me.lblOptional4.Name = "lblOptional4"
        Me.lblOptional4.Size = New System.Drawing.Size(40, 20)
        Me.lblOptional4.TabIndex = 10
        Me.lblOptional4.Text = "Label:"
        Me.lblOptional4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtOptional4
        '
        Me.txtOptional4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOptional4.Enabled = False
        Me.txtOptional4.Location = New System.Drawing.Point(192, 80)
        Me.txtOptional4.Name = "txtOptional4"
        Me.txtOptional4.Size = New System.Drawing.Size(280, 20)
        Me.txtOptional4.TabIndex = 11
        Me.txtOptional4.Text = ""
        '
        'cmdPref
        '
        Me.cmdPref.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdPref.Location = New System.Drawing.Point(61, 4)
        Me.cmdPref.Name = "cmdPref"
        Me.cmdPref.Size = New System.Drawing.Size(216, 25)
        Me.cmdPref.TabIndex = 0
        Me.cmdPref.Text = "Retrieve from GARMEREX Handicap Program"
        '
        'frmOptionalFieldDefinition
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(478, 140)
        Me.Controls.Add(Me.txtOptional4)
        Me.Controls.Add(Me.lblOptional4)
        Me.Controls.Add(Me.chkOptional4)
        Me.Controls.Add(Me.txtOptional3)
        Me.Controls.Add(Me.lblOptional3)
        Me.Controls.Add(Me.chkOptional3)
        Me.Controls.Add(Me.txtOptional2)
        Me.Controls.Add(Me.lblOptional2)
        Me.Controls.Add(Me.chkOptional2)
        Me.Controls.Add(Me.txtOptional1)
        Me.Controls.Add(Me.lblOptional1)
        Me.Controls.Add(Me.chkOptional1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptionalFieldDefinition"
        Me.Text = "Optional Field Definition"
        Me.Controls.SetChildIndex(Me.chkOptional1, 0)
        Me.Controls.SetChildIndex(Me.lblOptional1, 0)
        Me.Controls.SetChildIndex(Me.txtOptional1, 0)
        Me.Controls.SetChildIndex(Me.chkOptional2, 0)
        Me.Controls.SetChildIndex(Me.lblOptional2, 0)
        Me.Controls.SetChildIndex(Me.txtOptional2, 0)
        Me.Controls.SetChildIndex(Me.chkOptional3, 0)
        Me.Controls.SetChildIndex(Me.lblOptional3, 0)
        Me.Controls.SetChildIndex(Me.txtOptional3, 0)
        Me.Controls.SetChildIndex(Me.chkOptional4, 0)
        Me.Controls.SetChildIndex(Me.lblOptional4, 0)
        Me.Controls.SetChildIndex(Me.txtOptional4, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
