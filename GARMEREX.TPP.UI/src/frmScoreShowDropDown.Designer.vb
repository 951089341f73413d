Partial Class frmScoreShowDropDown
    Inherits C1.Win.C1Input.DropDownForm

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

    Friend WithEvents pnlShow As System.Windows.Forms.Panel
    Friend WithEvents lstShow As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlShow = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lstShow = New System.Windows.Forms.CheckedListBox()
        Me.pnlShow.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlShow
        '
        Me.pnlShow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlShow.Controls.Add(Me.btnCancel)
        Me.pnlShow.Controls.Add(Me.btnOK)
        Me.pnlShow.Controls.Add(Me.lstShow)
        Me.pnlShow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlShow.Location = New System.Drawing.Point(0, 0)
        Me.pnlShow.Name = "pnlShow"
        Me.pnlShow.Size = New System.Drawing.Size(256, 96)
        Me.pnlShow.TabIndex = 3
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancel.Location = New System.Drawing.Point(135, 63)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(65, 25)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.TabStop = False
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnOK.Location = New System.Drawing.Point(55, 63)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(65, 25)
        Me.btnOK.TabIndex = 3
        Me.btnOK.TabStop = False
        Me.btnOK.Text = "OK"
        '
        'lstShow
        '
        Me.lstShow.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lstShow.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstShow.CheckOnClick = True
        Me.lstShow.Items.AddRange(New Object() {"Gross", "Net", "Totals", "ESC", "Play Date", "Status"})
        Me.lstShow.Location = New System.Drawing.Point(0, 0)
        Me.lstShow.MultiColumn = True
        Me.lstShow.Name = "lstShow"
        Me.lstShow.Size = New System.Drawing.Size(256, 45)
        Me.lstShow.TabIndex = 1
        '
        'frmScoreShowDropDown
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ClientSize = New System.Drawing.Size(256, 96)
        Me.Controls.Add(Me.pnlShow)
        Me.Name = "frmScoreShowDropDown"
        Me.Text = "frmScoreShowDropDown"
        Me.pnlShow.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
