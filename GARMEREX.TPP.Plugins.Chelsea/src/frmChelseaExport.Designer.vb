Imports Microsoft.Win32
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Enums

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmChelseaExport
    Inherits frmTemplateButtonsOnBottom

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents cboRound As GARMEREX.TPP.UI.ctlComboboxRound
    Friend WithEvents dlgSave As System.Windows.Forms.SaveFileDialog
    Protected WithEvents lblFile As System.Windows.Forms.Label
    Protected WithEvents cmdDataPath As System.Windows.Forms.Button
    Protected WithEvents txtFile As GARMEREXTextbox

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblCourseFormat As System.Windows.Forms.Label
    Friend WithEvents cboCourseFormat As GARMEREX.Infrastructure.Controls.GARMEREXComboBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblRound = New System.Windows.Forms.Label
        Me.cboRound = New GARMEREX.TPP.UI.ctlComboboxRound
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog
        Me.lblFile = New System.Windows.Forms.Label
        Me.cmdDataPath = New System.Windows.Forms.Button
        Me.txtFile = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblCourseFormat = New System.Windows.Forms.Label
        Me.cboCourseFormat = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(223, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Text = "Export"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 56)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(578, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(296, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Text = "Close"
        '
        'lblRound
        '
        Me.lblRound.Location = New System.Drawing.Point(4, 8)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(56, 20)
        Me.lblRound.TabIndex = 0
        Me.lblRound.Text = "Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboRound
        '
        Me.cboRound.AutoComplete = False
        Me.cboRound.DisplayMember = "Text"
        Me.cboRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRound.DropdownWidthAuto = True
        Me.cboRound.Location = New System.Drawing.Point(60, 8)
        Me.cboRound.Name = "cboRound"
        Me.cboRound.Size = New System.Drawing.Size(172, 21)
        Me.cboRound.TabIndex = 1
        Me.cboRound.Value = Nothing
        Me.cboRound.ValueMember = "Key"
        '
        'lblFile
        '
        Me.lblFile.Location = New System.Drawing.Point(16, 32)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(44, 20)
        Me.lblFile.TabIndex = 4
        Me.lblFile.Text = "File:"
        Me.lblFile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdDataPath
        '
        Me.cmdDataPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDataPath.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDataPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDataPath.Location = New System.Drawing.Point(544, 32)
        Me.cmdDataPath.Name = "cmdDataPath"
        Me.cmdDataPath.Size = New System.Drawing.Size(28, 20)
        Me.cmdDataPath.TabIndex = 6
        Me.cmdDataPath.Text = "..."
        '
        'txtFile
        '
        Me.txtFile.AllowSelectAll = True
        Me.txtFile.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFile.Location = New System.Drawing.Point(60, 32)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.ReadOnly = True
        Me.txtFile.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.txtFile.Size = New System.Drawing.Size(484, 20)
        Me.txtFile.TabIndex = 5
        Me.txtFile.Text = ""
        '
        'lblCourseFormat
        '
        Me.lblCourseFormat.Location = New System.Drawing.Point(236, 8)
        Me.lblCourseFormat.Name = "lblCourseFormat"
        Me.lblCourseFormat.Size = New System.Drawing.Size(116, 20)
        Me.lblCourseFormat.TabIndex = 2
        Me.lblCourseFormat.Text = "Course Name Format:"
        Me.lblCourseFormat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboCourseFormat
        '
        Me.cboCourseFormat.AutoComplete = False
        Me.cboCourseFormat.DisplayMember = "Text"
        Me.cboCourseFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCourseFormat.DropdownWidthAuto = True
        Me.cboCourseFormat.Location = New System.Drawing.Point(352, 8)
        Me.cboCourseFormat.Name = "cboCourseFormat"
        Me.cboCourseFormat.Size = New System.Drawing.Size(224, 21)
        Me.cboCourseFormat.TabIndex = 3
        Me.cboCourseFormat.Value = Nothing
        Me.cboCourseFormat.ValueMember = "Key"
        '
        'frmChelseaExport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(578, 92)
        Me.Controls.Add(Me.cboCourseFormat)
        Me.Controls.Add(Me.lblCourseFormat)
        Me.Controls.Add(Me.txtFile)
        Me.Controls.Add(Me.cboRound)
        Me.Controls.Add(Me.lblRound)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.cmdDataPath)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChelseaExport"
        Me.Text = "Build Chelsea Export File"
        Me.Controls.SetChildIndex(Me.cmdDataPath, 0)
        Me.Controls.SetChildIndex(Me.lblFile, 0)
        Me.Controls.SetChildIndex(Me.lblRound, 0)
        Me.Controls.SetChildIndex(Me.cboRound, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.txtFile, 0)
        Me.Controls.SetChildIndex(Me.lblCourseFormat, 0)
        Me.Controls.SetChildIndex(Me.cboCourseFormat, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
