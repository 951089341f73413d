Partial Class frmImportExport
    Inherits Infrastructure.Utilities.frmTemplateButtonsOnBottom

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

    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents pnlFile As System.Windows.Forms.Panel
    Friend WithEvents cmdFile As System.Windows.Forms.Button
    Friend WithEvents txtFile As Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents gsReport As Infrastructure.Controls.Grid.GARMEREXSelection
    Friend WithEvents pnlUnique As System.Windows.Forms.Panel
    Friend WithEvents chkImportName As System.Windows.Forms.CheckBox
    Friend WithEvents chkFavorites As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.gsReport = New Infrastructure.Controls.Grid.GARMEREXSelection
        Me.pnlFile = New System.Windows.Forms.Panel
        Me.cmdFile = New System.Windows.Forms.Button
        Me.txtFile = New Infrastructure.Controls.GARMEREXTextbox
        Me.lblFile = New System.Windows.Forms.Label
        Me.pnlUnique = New System.Windows.Forms.Panel
        Me.chkImportName = New System.Windows.Forms.CheckBox
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog
        Me.chkFavorites = New System.Windows.Forms.CheckBox
        Me.pnlButtons.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.pnlFile.SuspendLayout()
        Me.pnlUnique.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(319, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 404)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(770, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(392, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.gsReport)
        Me.pnlTop.Controls.Add(Me.pnlFile)
        Me.pnlTop.Controls.Add(Me.pnlUnique)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlTop.DockPadding.All = 4
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(770, 404)
        Me.pnlTop.TabIndex = 0
        '
        'gsReport
        '
        Me.gsReport.AllowSorting = Infrastructure.Controls.Grid.GARMEREXSelectionAllowSort.MultiColumn
        Me.gsReport.AutoResize = True
        Me.gsReport.ButtonStyle = System.Windows.Forms.FlatStyle.Popup
        Me.gsReport.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gsReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gsReport.KeyActionEnter = Infrastructure.Controls.Grid.GARMEREXSelectionKeyActionEnter.MoveToSelected
        Me.gsReport.Location = New System.Drawing.Point(4, 4)
        Me.gsReport.Name = "gsReport"
        Me.gsReport.Redraw = True
        Me.gsReport.SelectionLimit = 0
        Me.gsReport.ShowMoveAllButtons = True
        Me.gsReport.ShowMoveButtons = True
        Me.gsReport.ShowUpDownButtons = False
        Me.gsReport.Size = New System.Drawing.Size(762, 348)
        Me.gsReport.TabIndex = 0
        '
        'pnlFile
        '
        Me.pnlFile.Controls.Add(Me.cmdFile)
        Me.pnlFile.Controls.Add(Me.txtFile)
        Me.pnlFile.Controls.Add(Me.lblFile)
        Me.pnlFile.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFile.DockPadding.Top = 4
        Me.pnlFile.Location = New System.Drawing.Point(4, 352)
        Me.pnlFile.Name = "pnlFile"
        Me.pnlFile.Size = New System.Drawing.Size(762, 28)
        Me.pnlFile.TabIndex = 1
        '
        'cmdFile
        '
        Me.cmdFile.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdFile.Location = New System.Drawing.Point(732, 4)
        Me.cmdFile.Name = "cmdFile"
        Me.cmdFile.Size = New System.Drawing.Size(24, 21)
        Me.cmdFile.TabIndex = 1
        Me.cmdFile.Text = "..."
        '
        'txtFile
        '
        Me.txtFile.AllowSelectAll = True
        Me.txtFile.AutoSize = False
        Me.txtFile.Location = New System.Drawing.Point(100, 4)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.ReadOnly = True
        Me.txtFile.Size = New System.Drawing.Size(632, 21)
        Me.txtFile.TabIndex = 0
        Me.txtFile.Text = ""
        '
        'lblFile
        '
        Me.lblFile.Location = New System.Drawing.Point(8, 4)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(92, 21)
        Me.lblFile.TabIndex = 0
        Me.lblFile.Text = "Export Filename:"
        Me.lblFile.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlUnique
        '
        Me.pnlUnique.Controls.Add(Me.chkFavorites)
        Me.pnlUnique.Controls.Add(Me.chkImportName)
        Me.pnlUnique.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlUnique.DockPadding.Bottom = 4
        Me.pnlUnique.DockPadding.Top = 4
        Me.pnlUnique.Location = New System.Drawing.Point(4, 380)
        Me.pnlUnique.Name = "pnlUnique"
        Me.pnlUnique.Size = New System.Drawing.Size(762, 20)
        Me.pnlUnique.TabIndex = 9
        '
        'chkImportName
        '
        Me.chkImportName.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkImportName.Location = New System.Drawing.Point(124, 4)
        Me.chkImportName.Name = "chkImportName"
        Me.chkImportName.Size = New System.Drawing.Size(256, 16)
        Me.chkImportName.TabIndex = 9
        Me.chkImportName.Text = "Provide Unique name for report automatically:"
        '
        'dlgSave
        '
        Me.dlgSave.FileName = "doc1"
        '
        'chkFavorites
        '
        Me.chkFavorites.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkFavorites.Location = New System.Drawing.Point(388, 4)
        Me.chkFavorites.Name = "chkFavorites"
        Me.chkFavorites.Size = New System.Drawing.Size(180, 16)
        Me.chkFavorites.TabIndex = 10
        Me.chkFavorites.Text = "Automatically Add to Favorites:"
        '
        'frmImportExport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(770, 440)
        Me.Controls.Add(Me.pnlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmImportExport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Export Reports..."
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlFile.ResumeLayout(False)
        Me.pnlUnique.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
