Partial Class frmGiftCertificate
    Inherits GARMEREX.Infrastructure.Reports.frmReportCriteria

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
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
        Me.grdGC = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdAddManual = New System.Windows.Forms.Button
        Me.cmdEdit = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.pnlGrid = New System.Windows.Forms.Panel
        Me.grpGC = New System.Windows.Forms.GroupBox
        Me.pnlOptions = New System.Windows.Forms.Panel
        Me.grpReport = New System.Windows.Forms.GroupBox
        Me.txtNumber = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblNumber = New System.Windows.Forms.Label
        Me.chkFormat = New System.Windows.Forms.CheckBox
        Me.cmdClear = New System.Windows.Forms.Button
        Me.cmdSelectAll = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        CType(Me.grdGC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlGrid.SuspendLayout()
        Me.grpGC.SuspendLayout()
        Me.pnlOptions.SuspendLayout()
        Me.grpReport.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdAdvancedPrinting
        '
        Me.cmdAdvancedPrinting.Location = New System.Drawing.Point(628, 4)
        Me.cmdAdvancedPrinting.Name = "cmdAdvancedPrinting"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(555, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "Close"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(482, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 6
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdClear)
        Me.pnlButtons.Controls.Add(Me.cmdSelectAll)
        Me.pnlButtons.Controls.Add(Me.cmdAdd)
        Me.pnlButtons.Controls.Add(Me.cmdDelete)
        Me.pnlButtons.Controls.Add(Me.cmdEdit)
        Me.pnlButtons.Controls.Add(Me.cmdAddManual)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 328)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(742, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdAdvancedPrinting, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdAddManual, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdEdit, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDelete, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdAdd, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdSelectAll, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdClear, 0)
        '
        'grdGC
        '
        Me.grdGC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdGC.BackColor = System.Drawing.SystemColors.Window
        Me.grdGC.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdGC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdGC.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdGC.Location = New System.Drawing.Point(4, 16)
        Me.grdGC.Name = "grdGC"
        Me.grdGC.Size = New System.Drawing.Size(724, 260)
        Me.grdGC.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & vbTab & _
                    "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
                    "Search{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
                    "Frozen{BackColor:Beige;}" & vbTab & _
                    "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & vbTab & _
                    "GrandTotal{BackColor:Black;ForeColor:White;}" & vbTab & _
                    "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
                    "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
                    "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
                    "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
                    "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
                    "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab)
        Me.grdGC.TabIndex = 0
        '
        'cmdAddManual
        '
        Me.cmdAddManual.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAddManual.Location = New System.Drawing.Point(244, 4)
        Me.cmdAddManual.Name = "cmdAddManual"
        Me.cmdAddManual.Size = New System.Drawing.Size(84, 25)
        Me.cmdAddManual.TabIndex = 3
        Me.cmdAddManual.Text = "Add Manually"
        '
        'cmdEdit
        '
        Me.cmdEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdEdit.Location = New System.Drawing.Point(336, 4)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(65, 25)
        Me.cmdEdit.TabIndex = 4
        Me.cmdEdit.Text = "Edit"
        '
        'cmdDelete
        '
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDelete.Location = New System.Drawing.Point(409, 4)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(65, 25)
        Me.cmdDelete.TabIndex = 5
        Me.cmdDelete.Text = "Delete"
        '
        'cmdAdd
        '
        Me.cmdAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAdd.Location = New System.Drawing.Point(157, 4)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(79, 25)
        Me.cmdAdd.TabIndex = 2
        Me.cmdAdd.Text = "Create G.C."
        '
        'pnlGrid
        '
        Me.pnlGrid.Controls.Add(Me.grpGC)
        Me.pnlGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGrid.DockPadding.Left = 4
        Me.pnlGrid.DockPadding.Right = 4
        Me.pnlGrid.DockPadding.Top = 4
        Me.pnlGrid.Location = New System.Drawing.Point(0, 0)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Size = New System.Drawing.Size(742, 284)
        Me.pnlGrid.TabIndex = 0
        '
        'grpGC
        '
        Me.grpGC.Controls.Add(Me.grdGC)
        Me.grpGC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpGC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpGC.Location = New System.Drawing.Point(4, 4)
        Me.grpGC.Name = "grpGC"
        Me.grpGC.Size = New System.Drawing.Size(734, 280)
        Me.grpGC.TabIndex = 1
        Me.grpGC.TabStop = False
        Me.grpGC.Text = "Please Select the Gift Certificates to Include in the Report"
        '
        'pnlOptions
        '
        Me.pnlOptions.Controls.Add(Me.grpReport)
        Me.pnlOptions.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlOptions.DockPadding.Left = 4
        Me.pnlOptions.DockPadding.Right = 4
        Me.pnlOptions.Location = New System.Drawing.Point(0, 284)
        Me.pnlOptions.Name = "pnlOptions"
        Me.pnlOptions.Size = New System.Drawing.Size(742, 44)
        Me.pnlOptions.TabIndex = 1
        '
        'grpReport
        '
        Me.grpReport.Controls.Add(Me.txtNumber)
        Me.grpReport.Controls.Add(Me.lblNumber)
        Me.grpReport.Controls.Add(Me.chkFormat)
        Me.grpReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpReport.Location = New System.Drawing.Point(4, 0)
        Me.grpReport.Name = "grpReport"
        Me.grpReport.Size = New System.Drawing.Size(734, 44)
        Me.grpReport.TabIndex = 0
        Me.grpReport.TabStop = False
        Me.grpReport.Text = "Reporting Options"
        '
        'txtNumber
        '
        Me.txtNumber.AllowDecimal = False
        Me.txtNumber.AllowNegative = False
        Me.txtNumber.AllowSelectAll = True
        Me.txtNumber.Enabled = False
        Me.txtNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumber.Format = Nothing
        Me.txtNumber.Location = New System.Drawing.Point(284, 20)
        Me.txtNumber.MaxLength = 2
        Me.txtNumber.Name = "txtNumber"
        Me.txtNumber.Size = New System.Drawing.Size(56, 20)
        Me.txtNumber.TabIndex = 4
        Me.txtNumber.Text = ""
        '
        'lblNumber
        '
        Me.lblNumber.Enabled = False
        Me.lblNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumber.Location = New System.Drawing.Point(192, 20)
        Me.lblNumber.Name = "lblNumber"
        Me.lblNumber.Size = New System.Drawing.Size(92, 20)
        Me.lblNumber.TabIndex = 3
        Me.lblNumber.Text = "Number of Digits:"
        Me.lblNumber.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkFormat
        '
        Me.chkFormat.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFormat.Location = New System.Drawing.Point(4, 20)
        Me.chkFormat.Name = "chkFormat"
        Me.chkFormat.Size = New System.Drawing.Size(180, 20)
        Me.chkFormat.TabIndex = 0
        Me.chkFormat.Text = "Format Gift Certificate Number:"
        Me.chkFormat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdClear
        '
        Me.cmdClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClear.Location = New System.Drawing.Point(84, 4)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(65, 25)
        Me.cmdClear.TabIndex = 1
        Me.cmdClear.Text = "Clear"
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSelectAll.Location = New System.Drawing.Point(11, 4)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(65, 25)
        Me.cmdSelectAll.TabIndex = 0
        Me.cmdSelectAll.Text = "Select All"
        '
        'frmGiftCertificate
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(742, 364)
        Me.ControlBox = True
        Me.Controls.Add(Me.pnlGrid)
        Me.Controls.Add(Me.pnlOptions)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(748, 396)
        Me.Name = "frmGiftCertificate"
        Me.Text = "Gift Certificate Management"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlOptions, 0)
        Me.Controls.SetChildIndex(Me.pnlGrid, 0)
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.grdGC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlGrid.ResumeLayout(False)
        Me.grpGC.ResumeLayout(False)
        Me.pnlOptions.ResumeLayout(False)
        Me.grpReport.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdGC As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents cmdAddManual As System.Windows.Forms.Button
    Public WithEvents cmdEdit As System.Windows.Forms.Button
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents grpGC As System.Windows.Forms.GroupBox
    Friend WithEvents pnlOptions As System.Windows.Forms.Panel
    Friend WithEvents grpReport As System.Windows.Forms.GroupBox
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents chkFormat As System.Windows.Forms.CheckBox
    Friend WithEvents txtNumber As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblNumber As System.Windows.Forms.Label
End Class
