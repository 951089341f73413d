Partial Class frmReportMenu
    Inherits GARMEREX.Infrastructure.Reports.frmReportMenu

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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmReportMenu))
        CType(Me.grdReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTree.SuspendLayout()
        Me.pnlList.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdDelete
        '
        Me.cmdDelete.Name = "cmdDelete"
        '
        'cmdFavoritesManage
        '
        Me.cmdFavoritesManage.Name = "cmdFavoritesManage"
        '
        'cmdFavorites
        '
        Me.cmdFavorites.Name = "cmdFavorites"
        '
        'cmdSetLogo
        '
        Me.cmdSetLogo.Name = "cmdSetLogo"
        '
        'cmdEdit
        '
        Me.cmdEdit.Name = "cmdEdit"
        '
        'cmdCopy
        '
        Me.cmdCopy.Name = "cmdCopy"
        '
        'cmdDesign
        '
        Me.cmdDesign.Name = "cmdDesign"
        '
        'grdReport
        '
        Me.grdReport.Name = "grdReport"
        '
        'imgReportMenu
        '
        Me.imgReportMenu.ImageStream = CType(resources.GetObject("imgReportMenu.ImageStream"), System.Windows.Forms.ImageListStreamer)
        '
        'tvGroup
        '
        Me.tvGroup.Name = "tvGroup"
        '
        'pnlTree
        '
        Me.pnlTree.Name = "pnlTree"
        '
        'splTree
        '
        Me.splTree.Name = "splTree"
        '
        'pnlList
        '
        Me.pnlList.Name = "pnlList"
        '
        'cmdOK
        '
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Name = "pnlButtons"
        '
        'cmdCancel
        '
        Me.cmdCancel.Name = "cmdCancel"
        '
        'frmReportMenu
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(748, 402)
        Me.Name = "frmReportMenu"
        CType(Me.grdReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTree.ResumeLayout(False)
        Me.pnlList.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
