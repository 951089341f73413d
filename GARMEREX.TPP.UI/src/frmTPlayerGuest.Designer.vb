Partial Class frmTPlayerGuest
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom
    Friend WithEvents mpInfo As ctlTPlayer
    Public WithEvents cmdPreference As System.Windows.Forms.Button
    Public WithEvents cmdDetails As System.Windows.Forms.Button
#Region " Windows Form Designer generated code "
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
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.mpInfo = New GARMEREX.TPP.UI.ctlTPlayer
        Me.cmdPreference = New System.Windows.Forms.Button
        Me.cmdDetails = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(302, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 3
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdDetails)
        Me.pnlButtons.Controls.Add(Me.cmdPreference)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 352)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(442, 36)
        Me.pnlButtons.TabIndex = 1
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdPreference, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDetails, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(375, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 4
        '
        'mpInfo
        '
        Me.mpInfo.CourseHandicapOverride = False
        Me.mpInfo.Location = New System.Drawing.Point(0, 0)
        Me.mpInfo.Name = "mpInfo"
        Me.mpInfo.ShowEntryNumber = False
        Me.mpInfo.Size = New System.Drawing.Size(444, 351)
        Me.mpInfo.TabIndex = 0
        '
        'cmdPreference
        '
        Me.cmdPreference.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdPreference.Location = New System.Drawing.Point(83, 4)
        Me.cmdPreference.Name = "cmdPreference"
        Me.cmdPreference.Size = New System.Drawing.Size(123, 25)
        Me.cmdPreference.TabIndex = 1
        Me.cmdPreference.Text = "Pref. / Optional Fields"
        '
        'cmdDetails
        '
        Me.cmdDetails.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDetails.Location = New System.Drawing.Point(214, 4)
        Me.cmdDetails.Name = "cmdDetails"
        Me.cmdDetails.Size = New System.Drawing.Size(80, 25)
        Me.cmdDetails.TabIndex = 2
        Me.cmdDetails.Text = "Show Details"
        '
        'frmTPlayerGuest
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(442, 388)
        Me.Controls.Add(Me.mpInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmTPlayerGuest"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Manual Entry"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.mpInfo, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
