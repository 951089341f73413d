Partial Class frmPlayerSetItem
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

    Public WithEvents cmdRemoveBoth As System.Windows.Forms.Button
    Public WithEvents cmdRemoveItem2 As System.Windows.Forms.Button
    Public WithEvents cmdRemoveItem1 As System.Windows.Forms.Button
    Public WithEvents cmdAddItem2 As System.Windows.Forms.Button
    Public WithEvents cmdAddItem1 As System.Windows.Forms.Button
    Public WithEvents cmdAddBoth As System.Windows.Forms.Button
    Protected WithEvents pnlTop As System.Windows.Forms.Panel
    Protected WithEvents pnlControl As System.Windows.Forms.Panel
    Protected WithEvents grdInfo As C1.Win.C1FlexGrid.C1FlexGrid
    Protected WithEvents grpAdd As System.Windows.Forms.GroupBox
    Protected WithEvents grpRemove As System.Windows.Forms.GroupBox
    Public WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents gbCount As System.Windows.Forms.GroupBox
    Friend WithEvents lblCountValue1 As System.Windows.Forms.Label
    Friend WithEvents lblCountLabel1 As System.Windows.Forms.Label
    Friend WithEvents lblCountLabel2 As System.Windows.Forms.Label
    Friend WithEvents lblCountValue2 As System.Windows.Forms.Label
    Friend WithEvents lblCountLabelTotal As System.Windows.Forms.Label
    Friend WithEvents lblCountValueTotal As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.pnlControl = New System.Windows.Forms.Panel
        Me.gbCount = New System.Windows.Forms.GroupBox
        Me.lblCountLabel2 = New System.Windows.Forms.Label
        Me.lblCountValue2 = New System.Windows.Forms.Label
        Me.lblCountLabel1 = New System.Windows.Forms.Label
        Me.lblCountValue1 = New System.Windows.Forms.Label
        Me.grpRemove = New System.Windows.Forms.GroupBox
        Me.cmdRemoveBoth = New System.Windows.Forms.Button
        Me.cmdRemoveItem2 = New System.Windows.Forms.Button
        Me.cmdRemoveItem1 = New System.Windows.Forms.Button
        Me.grpAdd = New System.Windows.Forms.GroupBox
        Me.cmdAddBoth = New System.Windows.Forms.Button
        Me.cmdAddItem2 = New System.Windows.Forms.Button
        Me.cmdAddItem1 = New System.Windows.Forms.Button
        Me.grdInfo = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdApply = New System.Windows.Forms.Button
        Me.lblCountLabelTotal = New System.Windows.Forms.Label
        Me.lblCountValueTotal = New System.Windows.Forms.Label
        Me.pnlButtons.SuspendLayout()
        Me.pnlControl.SuspendLayout()
        Me.gbCount.SuspendLayout()
        Me.grpRemove.SuspendLayout()
        Me.grpAdd.SuspendLayout()
        CType(Me.grdInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(222, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdApply)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 366)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(524, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdApply, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(295, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlTop
        '
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(648, 36)
        Me.pnlTop.TabIndex = 0
        Me.pnlTop.Visible = False
        '
        'pnlControl
        '
        Me.pnlControl.Controls.Add(Me.gbCount)
        Me.pnlControl.Controls.Add(Me.grpRemove)
        Me.pnlControl.Controls.Add(Me.grpAdd)
        Me.pnlControl.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlControl.Location = New System.Drawing.Point(524, 36)
        Me.pnlControl.Name = "pnlControl"
        Me.pnlControl.Size = New System.Drawing.Size(124, 366)
        Me.pnlControl.TabIndex = 2
        '
        'gbCount
        '
        Me.gbCount.Controls.Add(Me.lblCountLabelTotal)
        Me.gbCount.Controls.Add(Me.lblCountValueTotal)
        Me.gbCount.Controls.Add(Me.lblCountLabel2)
        Me.gbCount.Controls.Add(Me.lblCountValue2)
        Me.gbCount.Controls.Add(Me.lblCountLabel1)
        Me.gbCount.Controls.Add(Me.lblCountValue1)
        Me.gbCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbCount.Location = New System.Drawing.Point(4, 192)
        Me.gbCount.Name = "gbCount"
        Me.gbCount.Size = New System.Drawing.Size(116, 96)
        Me.gbCount.TabIndex = 2
        Me.gbCount.TabStop = False
        Me.gbCount.Text = "Counts"
        '
        'lblCountLabel2
        '
        Me.lblCountLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountLabel2.Location = New System.Drawing.Point(4, 44)
        Me.lblCountLabel2.Name = "lblCountLabel2"
        Me.lblCountLabel2.Size = New System.Drawing.Size(76, 20)
        Me.lblCountLabel2.TabIndex = 3
        Me.lblCountLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCountValue2
        '
        Me.lblCountValue2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCountValue2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountValue2.Location = New System.Drawing.Point(80, 44)
        Me.lblCountValue2.Name = "lblCountValue2"
        Me.lblCountValue2.Size = New System.Drawing.Size(32, 20)
        Me.lblCountValue2.TabIndex = 2
        Me.lblCountValue2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCountLabel1
        '
        Me.lblCountLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountLabel1.Location = New System.Drawing.Point(4, 20)
        Me.lblCountLabel1.Name = "lblCountLabel1"
        Me.lblCountLabel1.Size = New System.Drawing.Size(76, 20)
        Me.lblCountLabel1.TabIndex = 1
        Me.lblCountLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCountValue1
        '
        Me.lblCountValue1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCountValue1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountValue1.Location = New System.Drawing.Point(80, 20)
        Me.lblCountValue1.Name = "lblCountValue1"
        Me.lblCountValue1.Size = New System.Drawing.Size(32, 20)
        Me.lblCountValue1.TabIndex = 0
        Me.lblCountValue1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'grpRemove
        '
        Me.grpRemove.Controls.Add(Me.cmdRemoveBoth)
        Me.grpRemove.Controls.Add(Me.cmdRemoveItem2)
        Me.grpRemove.Controls.Add(Me.cmdRemoveItem1)
        Me.grpRemove.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpRemove.Location = New System.Drawing.Point(4, 96)
        Me.grpRemove.Name = "grpRemove"
        Me.grpRemove.Size = New System.Drawing.Size(116, 92)
        Me.grpRemove.TabIndex = 1
        Me.grpRemove.TabStop = False
        Me.grpRemove.Text = "Remove"
        '
        'cmdRemoveBoth
        '
        Me.cmdRemoveBoth.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRemoveBoth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemoveBoth.Location = New System.Drawing.Point(4, 64)
        Me.cmdRemoveBoth.Name = "cmdRemoveBoth"
        Me.cmdRemoveBoth.Size = New System.Drawing.Size(108, 20)
        Me.cmdRemoveBoth.TabIndex = 3
        Me.cmdRemoveBoth.Text = "Both"
        '
        'cmdRemoveItem2
        '
        Me.cmdRemoveItem2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRemoveItem2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemoveItem2.Location = New System.Drawing.Point(4, 40)
        Me.cmdRemoveItem2.Name = "cmdRemoveItem2"
        Me.cmdRemoveItem2.Size = New System.Drawing.Size(108, 20)
        Me.cmdRemoveItem2.TabIndex = 2
        '
        'cmdRemoveItem1
        '
        Me.cmdRemoveItem1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRemoveItem1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemoveItem1.Location = New System.Drawing.Point(4, 16)
        Me.cmdRemoveItem1.Name = "cmdRemoveItem1"
        Me.cmdRemoveItem1.Size = New System.Drawing.Size(108, 20)
        Me.cmdRemoveItem1.TabIndex = 1
        '
        'grpAdd
        '
        Me.grpAdd.Controls.Add(Me.cmdAddBoth)
        Me.grpAdd.Controls.Add(Me.cmdAddItem2)
        Me.grpAdd.Controls.Add(Me.cmdAddItem1)
        Me.grpAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpAdd.Location = New System.Drawing.Point(4, 0)
        Me.grpAdd.Name = "grpAdd"
        Me.grpAdd.Size = New System.Drawing.Size(116, 92)
        Me.grpAdd.TabIndex = 0
        Me.grpAdd.TabStop = False
        Me.grpAdd.Text = "Assign"
        '
        'cmdAddBoth
        '
        Me.cmdAddBoth.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAddBoth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddBoth.Location = New System.Drawing.Point(4, 64)
        Me.cmdAddBoth.Name = "cmdAddBoth"
        Me.cmdAddBoth.Size = New System.Drawing.Size(108, 20)
        Me.cmdAddBoth.TabIndex = 3
        Me.cmdAddBoth.Text = "Both"
        '
        'cmdAddItem2
        '
        Me.cmdAddItem2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAddItem2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddItem2.Location = New System.Drawing.Point(4, 40)
        Me.cmdAddItem2.Name = "cmdAddItem2"
        Me.cmdAddItem2.Size = New System.Drawing.Size(108, 20)
        Me.cmdAddItem2.TabIndex = 2
        '
        'cmdAddItem1
        '
        Me.cmdAddItem1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAddItem1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddItem1.Location = New System.Drawing.Point(4, 16)
        Me.cmdAddItem1.Name = "cmdAddItem1"
        Me.cmdAddItem1.Size = New System.Drawing.Size(108, 20)
        Me.cmdAddItem1.TabIndex = 1
        '
        'grdInfo
        '
        Me.grdInfo.BackColor = System.Drawing.SystemColors.Window
        Me.grdInfo.ColumnInfo = "10,1,0,0,0,75,Columns:"
        Me.grdInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdInfo.Location = New System.Drawing.Point(0, 36)
        Me.grdInfo.Name = "grdInfo"
        Me.grdInfo.Size = New System.Drawing.Size(524, 330)
        Me.grdInfo.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & vbTab & _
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
        Me.grdInfo.TabIndex = 1
        '
        'cmdApply
        '
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdApply.Location = New System.Drawing.Point(368, 4)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(65, 25)
        Me.cmdApply.TabIndex = 3
        Me.cmdApply.Text = "Apply"
        '
        'lblCountLabelTotal
        '
        Me.lblCountLabelTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountLabelTotal.Location = New System.Drawing.Point(4, 68)
        Me.lblCountLabelTotal.Name = "lblCountLabelTotal"
        Me.lblCountLabelTotal.Size = New System.Drawing.Size(76, 20)
        Me.lblCountLabelTotal.TabIndex = 5
        Me.lblCountLabelTotal.Text = "Total:"
        Me.lblCountLabelTotal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCountValueTotal
        '
        Me.lblCountValueTotal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCountValueTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountValueTotal.Location = New System.Drawing.Point(80, 68)
        Me.lblCountValueTotal.Name = "lblCountValueTotal"
        Me.lblCountValueTotal.Size = New System.Drawing.Size(32, 20)
        Me.lblCountValueTotal.TabIndex = 4
        Me.lblCountValueTotal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmPlayerSetItem
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(648, 402)
        Me.Controls.Add(Me.grdInfo)
        Me.Controls.Add(Me.pnlControl)
        Me.Controls.Add(Me.pnlTop)
        Me.MinimumSize = New System.Drawing.Size(656, 436)
        Me.Name = "frmPlayerSetItem"
        Me.Text = "Assign Players to Carts/Caddies"
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.pnlControl, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.grdInfo, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlControl.ResumeLayout(False)
        Me.gbCount.ResumeLayout(False)
        Me.grpRemove.ResumeLayout(False)
        Me.grpAdd.ResumeLayout(False)
        CType(Me.grdInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
