<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTeamRapidEntryGeneral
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
    Friend WithEvents grpName As System.Windows.Forms.GroupBox
    Friend WithEvents chkSuffix As System.Windows.Forms.CheckBox
    Friend WithEvents chkLast As System.Windows.Forms.CheckBox
    Friend WithEvents chkMiddle As System.Windows.Forms.CheckBox
    Friend WithEvents chkFirst As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrefix As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grpName = New System.Windows.Forms.GroupBox
        Me.chkSuffix = New System.Windows.Forms.CheckBox
        Me.chkLast = New System.Windows.Forms.CheckBox
        Me.chkMiddle = New System.Windows.Forms.CheckBox
        Me.chkFirst = New System.Windows.Forms.CheckBox
        Me.chkPrefix = New System.Windows.Forms.CheckBox
        Me.pnlButtons.SuspendLayout()
        Me.grpName.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(149, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 52)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(430, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(222, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'grpName
        '
        Me.grpName.Controls.Add(Me.chkSuffix)
        Me.grpName.Controls.Add(Me.chkLast)
        Me.grpName.Controls.Add(Me.chkMiddle)
        Me.grpName.Controls.Add(Me.chkFirst)
        Me.grpName.Controls.Add(Me.chkPrefix)
        Me.grpName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpName.Location = New System.Drawing.Point(4, 4)
        Me.grpName.Name = "grpName"
        Me.grpName.Size = New System.Drawing.Size(420, 44)
        Me.grpName.TabIndex = 1034
        Me.grpName.TabStop = False
        Me.grpName.Text = "Name Fields to Show"
        '
        'chkSuffix
        '
        Me.chkSuffix.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSuffix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSuffix.Location = New System.Drawing.Point(356, 20)
        Me.chkSuffix.Name = "chkSuffix"
        Me.chkSuffix.Size = New System.Drawing.Size(56, 20)
        Me.chkSuffix.TabIndex = 4
        Me.chkSuffix.Text = "Suffix:"
        Me.chkSuffix.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkLast
        '
        Me.chkLast.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLast.Location = New System.Drawing.Point(268, 20)
        Me.chkLast.Name = "chkLast"
        Me.chkLast.Size = New System.Drawing.Size(84, 20)
        Me.chkLast.TabIndex = 3
        Me.chkLast.Text = "Last Name:"
        Me.chkLast.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkMiddle
        '
        Me.chkMiddle.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkMiddle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMiddle.Location = New System.Drawing.Point(168, 20)
        Me.chkMiddle.Name = "chkMiddle"
        Me.chkMiddle.Size = New System.Drawing.Size(96, 20)
        Me.chkMiddle.TabIndex = 2
        Me.chkMiddle.Text = "Middle Name:"
        Me.chkMiddle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkFirst
        '
        Me.chkFirst.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFirst.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFirst.Location = New System.Drawing.Point(80, 20)
        Me.chkFirst.Name = "chkFirst"
        Me.chkFirst.Size = New System.Drawing.Size(84, 20)
        Me.chkFirst.TabIndex = 1
        Me.chkFirst.Text = "First Name:"
        Me.chkFirst.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkPrefix
        '
        Me.chkPrefix.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPrefix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrefix.Location = New System.Drawing.Point(8, 20)
        Me.chkPrefix.Name = "chkPrefix"
        Me.chkPrefix.Size = New System.Drawing.Size(68, 20)
        Me.chkPrefix.TabIndex = 0
        Me.chkPrefix.Text = "Prefix:"
        Me.chkPrefix.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmTeamRapidEntryGeneral
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(430, 88)
        Me.Controls.Add(Me.grpName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmTeamRapidEntryGeneral"
        Me.Text = "Team Rapid Entry General Settings"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.grpName, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.grpName.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
