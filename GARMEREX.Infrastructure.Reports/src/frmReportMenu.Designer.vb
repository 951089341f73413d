Partial Class frmReportMenu
    Inherits frmReportMenuBase

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region "Controls for entire class"
    Protected Friend WithEvents cmdSetLogo As System.Windows.Forms.Button
    Protected Friend WithEvents cmdDesign As System.Windows.Forms.Button
    Protected Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Protected Friend WithEvents cmdEdit As System.Windows.Forms.Button
    Protected Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Protected Friend WithEvents cmdFavorites As System.Windows.Forms.Button
    Protected Friend WithEvents cmdFavoritesManage As System.Windows.Forms.Button
#End Region

    Private components As System.ComponentModel.IContainer

#Region "Windows Form Designer code"
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdSetLogo = New System.Windows.Forms.Button()
        Me.cmdDesign = New System.Windows.Forms.Button()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.cmdEdit = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdFavorites = New System.Windows.Forms.Button()
        Me.cmdFavoritesManage = New System.Windows.Forms.Button()
        Me.pnlButtons.SuspendLayout()
        Me.pnlButtons.Controls.Add(Me.cmdFavoritesManage)
        Me.pnlButtons.Controls.Add(Me.cmdFavorites)
        Me.pnlButtons.Controls.Add(Me.cmdSetLogo)
        Me.pnlButtons.Controls.Add(Me.cmdDesign)
        Me.pnlButtons.Controls.Add(Me.cmdCopy)
        Me.pnlButtons.Controls.Add(Me.cmdEdit)
        Me.pnlButtons.Controls.Add(Me.cmdDelete)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 366)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(748, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDelete, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdEdit, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCopy, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDesign, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdSetLogo, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdFavorites, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdFavoritesManage, 0)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(599, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = "Run"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(672, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "Exit"
        '
        'cmdSetLogo
        '
        Me.cmdSetLogo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSetLogo.Location = New System.Drawing.Point(19, 4)
        Me.cmdSetLogo.Name = "cmdSetLogo"
        Me.cmdSetLogo.Size = New System.Drawing.Size(65, 25)
        Me.cmdSetLogo.TabIndex = 0
        Me.cmdSetLogo.Text = "Logos"
        '
        'cmdDesign
        '
        Me.cmdDesign.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDesign.Location = New System.Drawing.Point(307, 4)
        Me.cmdDesign.Name = "cmdDesign"
        Me.cmdDesign.Size = New System.Drawing.Size(65, 25)
        Me.cmdDesign.TabIndex = 3
        Me.cmdDesign.Text = "Design"
        '
        'cmdCopy
        '
        Me.cmdCopy.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCopy.Location = New System.Drawing.Point(380, 4)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(65, 25)
        Me.cmdCopy.TabIndex = 4
        Me.cmdCopy.Text = "Copy"
        '
        'cmdEdit
        '
        Me.cmdEdit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdEdit.Location = New System.Drawing.Point(453, 4)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(65, 25)
        Me.cmdEdit.TabIndex = 5
        Me.cmdEdit.Text = "Edit"
        '
        'cmdDelete
        '
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDelete.Location = New System.Drawing.Point(526, 4)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(65, 25)
        Me.cmdDelete.TabIndex = 6
        Me.cmdDelete.Text = "Delete"
        '
        'cmdFavorites
        '
        Me.cmdFavorites.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdFavorites.Location = New System.Drawing.Point(92, 4)
        Me.cmdFavorites.Name = "cmdFavorites"
        Me.cmdFavorites.Size = New System.Drawing.Size(95, 25)
        Me.cmdFavorites.TabIndex = 1
        Me.cmdFavorites.Text = "Add to Favorites"
        '
        'cmdFavoritesManage
        '
        Me.cmdFavoritesManage.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdFavoritesManage.Location = New System.Drawing.Point(195, 4)
        Me.cmdFavoritesManage.Name = "cmdFavoritesManage"
        Me.cmdFavoritesManage.Size = New System.Drawing.Size(104, 25)
        Me.cmdFavoritesManage.TabIndex = 2
        Me.cmdFavoritesManage.Text = "Manage Favorites"
        '
        'frmReportMenu
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(748, 402)
        Me.MinimumSize = New System.Drawing.Size(756, 436)
        Me.Name = "frmReportMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report Menu"
        Me.pnlButtons.ResumeLayout(False)

    End Sub
#End Region

End Class
