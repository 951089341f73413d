Partial Class frmReportSelectionCourse
    Inherits GARMEREX.TPP.UI.frmReportSelectionDynamic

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
    Friend WithEvents grpCourse As System.Windows.Forms.GroupBox
    Friend WithEvents grdCourse As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents cmdCourse As System.Windows.Forms.Button
    Friend WithEvents cmdTee As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grpCourse = New System.Windows.Forms.GroupBox
        Me.grdCourse = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdSelectAll = New System.Windows.Forms.Button
        Me.cmdClear = New System.Windows.Forms.Button
        Me.cmdCourse = New System.Windows.Forms.Button
        Me.cmdTee = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.grpCourse.SuspendLayout()
        CType(Me.grdCourse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdAdvancedPrinting
        '
        Me.cmdAdvancedPrinting.Location = New System.Drawing.Point(615, 4)
        Me.cmdAdvancedPrinting.Name = "cmdAdvancedPrinting"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(542, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 5
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(469, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 4
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdTee)
        Me.pnlButtons.Controls.Add(Me.cmdCourse)
        Me.pnlButtons.Controls.Add(Me.cmdClear)
        Me.pnlButtons.Controls.Add(Me.cmdSelectAll)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 288)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(730, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdSelectAll, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdClear, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCourse, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdTee, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdAdvancedPrinting, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        '
        'grpCourse
        '
        Me.grpCourse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpCourse.Controls.Add(Me.grdCourse)
        Me.grpCourse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpCourse.Location = New System.Drawing.Point(4, 4)
        Me.grpCourse.Name = "grpCourse"
        Me.grpCourse.Size = New System.Drawing.Size(724, 284)
        Me.grpCourse.TabIndex = 1002
        Me.grpCourse.TabStop = False
        Me.grpCourse.Text = "Please select the courses and tees to include on the report:"
        '
        'grdCourse
        '
        Me.grdCourse.BackColor = System.Drawing.SystemColors.Window
        Me.grdCourse.ColumnInfo = "4,0,0,0,0,75,Columns:"
        Me.grdCourse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdCourse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdCourse.Location = New System.Drawing.Point(3, 16)
        Me.grdCourse.Name = "grdCourse"
        Me.grdCourse.Rows.Count = 1
        Me.grdCourse.Size = New System.Drawing.Size(718, 265)
        Me.grdCourse.Styles = New C1.Win.C1FlexGrid.CellStyleCollection( _
            "Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & vbTab & _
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
        Me.grdCourse.TabIndex = 0
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSelectAll.Location = New System.Drawing.Point(13, 4)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(65, 25)
        Me.cmdSelectAll.TabIndex = 0
        Me.cmdSelectAll.Text = "Select All"
        '
        'cmdClear
        '
        Me.cmdClear.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdClear.Location = New System.Drawing.Point(86, 4)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(65, 25)
        Me.cmdClear.TabIndex = 1
        Me.cmdClear.Text = "Clear"
        '
        'cmdCourse
        '
        Me.cmdCourse.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCourse.Location = New System.Drawing.Point(159, 4)
        Me.cmdCourse.Name = "cmdCourse"
        Me.cmdCourse.Size = New System.Drawing.Size(154, 25)
        Me.cmdCourse.TabIndex = 2
        Me.cmdCourse.Text = "Select Tournament Courses"
        '
        'cmdTee
        '
        Me.cmdTee.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdTee.Location = New System.Drawing.Point(321, 4)
        Me.cmdTee.Name = "cmdTee"
        Me.cmdTee.Size = New System.Drawing.Size(140, 25)
        Me.cmdTee.TabIndex = 3
        Me.cmdTee.Text = "Select Tournament Tees"
        '
        'frmReportSelectionCourse
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(730, 324)
        Me.Controls.Add(Me.grpCourse)
        Me.Name = "frmReportSelectionCourse"
        Me.Controls.SetChildIndex(Me.grpCourse, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.grpCourse.ResumeLayout(False)
        CType(Me.grdCourse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
