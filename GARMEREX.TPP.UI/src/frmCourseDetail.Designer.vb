Imports System.Windows.Forms
Imports GARMEREX.Infrastructure.Controls

Partial Class frmCourseDetail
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
    Friend WithEvents gbClub As System.Windows.Forms.GroupBox
    Friend WithEvents lblProName As System.Windows.Forms.Label
    Friend WithEvents txtPro As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents addClub As ctlAddress

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.gbClub = New System.Windows.Forms.GroupBox
        Me.addClub = New ctlAddress
        Me.txtPro = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblProName = New System.Windows.Forms.Label
        Me.gbChair = New System.Windows.Forms.GroupBox
        Me.addChair = New ctlAddress
        Me.txtChair = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblChair = New System.Windows.Forms.Label
        Me.gbClub.SuspendLayout()
        Me.gbChair.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 300)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(382, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(198, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(125, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'gbClub
        '
        Me.gbClub.Controls.Add(Me.addClub)
        Me.gbClub.Controls.Add(Me.txtPro)
        Me.gbClub.Controls.Add(Me.lblProName)
        Me.gbClub.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbClub.Location = New System.Drawing.Point(4, 4)
        Me.gbClub.Name = "gbClub"
        Me.gbClub.Size = New System.Drawing.Size(376, 144)
        Me.gbClub.TabIndex = 0
        Me.gbClub.TabStop = False
        Me.gbClub.Text = "Club Information"
        '
        'addClub
        '
        Me.addClub.Address = ""
        Me.addClub.City = ""
        Me.addClub.Email = ""
        Me.addClub.Fax = ""
        Me.addClub.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.addClub.Location = New System.Drawing.Point(16, 40)
        Me.addClub.Name = "addClub"
        Me.addClub.Phone = ""
        Me.addClub.Size = New System.Drawing.Size(352, 100)
        Me.addClub.State = ""
        Me.addClub.TabIndex = 2
        Me.addClub.Zip = ""
        '
        'txtPro
        '
        Me.txtPro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPro.Location = New System.Drawing.Point(64, 16)
        Me.txtPro.Name = "txtPro"
        Me.txtPro.Size = New System.Drawing.Size(304, 20)
        Me.txtPro.TabIndex = 1
        Me.txtPro.Text = ""
        '
        'lblProName
        '
        Me.lblProName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProName.Location = New System.Drawing.Point(4, 16)
        Me.lblProName.Name = "lblProName"
        Me.lblProName.Size = New System.Drawing.Size(60, 20)
        Me.lblProName.TabIndex = 0
        Me.lblProName.Text = "Pro Name:"
        Me.lblProName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'gbChair
        '
        Me.gbChair.Controls.Add(Me.addChair)
        Me.gbChair.Controls.Add(Me.txtChair)
        Me.gbChair.Controls.Add(Me.lblChair)
        Me.gbChair.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbChair.Location = New System.Drawing.Point(4, 152)
        Me.gbChair.Name = "gbChair"
        Me.gbChair.Size = New System.Drawing.Size(376, 144)
        Me.gbChair.TabIndex = 1
        Me.gbChair.TabStop = False
        Me.gbChair.Text = "Tournament Chair Information"
        '
        'addChair
        '
        Me.addChair.Address = ""
        Me.addChair.City = ""
        Me.addChair.Email = ""
        Me.addChair.Fax = ""
        Me.addChair.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.addChair.Location = New System.Drawing.Point(16, 40)
        Me.addChair.Name = "addChair"
        Me.addChair.Phone = ""
        Me.addChair.Size = New System.Drawing.Size(352, 100)
        Me.addChair.State = ""
        Me.addChair.TabIndex = 2
        Me.addChair.Zip = ""
        '
        'txtChair
        '
        Me.txtChair.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtChair.Location = New System.Drawing.Point(64, 16)
        Me.txtChair.Name = "txtChair"
        Me.txtChair.Size = New System.Drawing.Size(304, 20)
        Me.txtChair.TabIndex = 1
        Me.txtChair.Text = ""
        '
        'lblChair
        '
        Me.lblChair.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChair.Location = New System.Drawing.Point(4, 16)
        Me.lblChair.Name = "lblChair"
        Me.lblChair.Size = New System.Drawing.Size(60, 20)
        Me.lblChair.TabIndex = 0
        Me.lblChair.Text = "Name:"
        Me.lblChair.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmCourseDetail
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(382, 336)
        Me.ControlBox = False
        Me.Controls.Add(Me.gbChair)
        Me.Controls.Add(Me.gbClub)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmCourseDetail"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Club Details"
        Me.Controls.SetChildIndex(Me.gbClub, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.gbChair, 0)
        Me.gbClub.ResumeLayout(False)
        Me.gbChair.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbChair As System.Windows.Forms.GroupBox
    Friend WithEvents addChair As ctlAddress
    Friend WithEvents txtChair As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblChair As System.Windows.Forms.Label

End Class
