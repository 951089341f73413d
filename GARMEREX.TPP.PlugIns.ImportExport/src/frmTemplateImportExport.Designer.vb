Partial Class frmTemplateImportExport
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

    Public WithEvents cmdDesign As System.Windows.Forms.Button
    Public WithEvents cmdEdit As System.Windows.Forms.Button
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Protected WithEvents cmdDataPath As System.Windows.Forms.Button
    Protected WithEvents lblFile As System.Windows.Forms.Label
    Protected WithEvents cboFormat As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Protected WithEvents lblFormat As System.Windows.Forms.Label
    Protected WithEvents txtFile As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
    Protected WithEvents pnlTop As System.Windows.Forms.Panel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdDesign = New System.Windows.Forms.Button()
        Me.cmdEdit = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.cmdDataPath = New System.Windows.Forms.Button()
        Me.txtFile = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.cboFormat = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.lblFormat = New System.Windows.Forms.Label()
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog()
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog()
        Me.pnlButtons.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(401, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 4
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdDelete)
        Me.pnlButtons.Controls.Add(Me.cmdEdit)
        Me.pnlButtons.Controls.Add(Me.cmdDesign)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 310)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(568, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDesign, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdEdit, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDelete, 0)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(328, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 3
        '
        'cmdDesign
        '
        Me.cmdDesign.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDesign.Location = New System.Drawing.Point(109, 4)
        Me.cmdDesign.Name = "cmdDesign"
        Me.cmdDesign.Size = New System.Drawing.Size(65, 25)
        Me.cmdDesign.TabIndex = 0
        Me.cmdDesign.Text = "Design"
        '
        'cmdEdit
        '
        Me.cmdEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdEdit.Location = New System.Drawing.Point(182, 4)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(65, 25)
        Me.cmdEdit.TabIndex = 1
        Me.cmdEdit.Text = "Edit"
        '
        'cmdDelete
        '
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDelete.Location = New System.Drawing.Point(255, 4)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(65, 25)
        Me.cmdDelete.TabIndex = 2
        Me.cmdDelete.Text = "Delete"
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.cmdDataPath)
        Me.pnlTop.Controls.Add(Me.txtFile)
        Me.pnlTop.Controls.Add(Me.lblFile)
        Me.pnlTop.Controls.Add(Me.cboFormat)
        Me.pnlTop.Controls.Add(Me.lblFormat)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(568, 56)
        Me.pnlTop.TabIndex = 1002
        '
        'cmdDataPath
        '
        Me.cmdDataPath.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdDataPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDataPath.Location = New System.Drawing.Point(532, 30)
        Me.cmdDataPath.Name = "cmdDataPath"
        Me.cmdDataPath.Size = New System.Drawing.Size(28, 20)
        Me.cmdDataPath.TabIndex = 1011
        Me.cmdDataPath.Text = "..."
        '
        'txtFile
        '
        Me.txtFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFile.Location = New System.Drawing.Point(48, 30)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.ReadOnly = True
        Me.txtFile.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.txtFile.Size = New System.Drawing.Size(484, 20)
        Me.txtFile.TabIndex = 1010
        Me.txtFile.Text = ""
        '
        'lblFile
        '
        Me.lblFile.Location = New System.Drawing.Point(4, 30)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(44, 20)
        Me.lblFile.TabIndex = 1009
        Me.lblFile.Text = "File:"
        Me.lblFile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboFormat
        '
        Me.cboFormat.AutoComplete = False
        Me.cboFormat.DisplayMember = "Text"
        Me.cboFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormat.DropdownWidthAuto = True
        Me.cboFormat.Location = New System.Drawing.Point(48, 8)
        Me.cboFormat.Name = "cboFormat"
        Me.cboFormat.Size = New System.Drawing.Size(212, 21)
        Me.cboFormat.TabIndex = 1008
        Me.cboFormat.Value = Nothing
        Me.cboFormat.ValueMember = "Key"
        '
        'lblFormat
        '
        Me.lblFormat.Location = New System.Drawing.Point(4, 6)
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Size = New System.Drawing.Size(44, 20)
        Me.lblFormat.TabIndex = 1007
        Me.lblFormat.Text = "Format:"
        Me.lblFormat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmTemplateImportExport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(568, 346)
        Me.Controls.Add(Me.pnlTop)
        Me.MaximizeBox = False
        Me.Name = "frmTemplateImportExport"
        Me.Text = "Player Export"
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
