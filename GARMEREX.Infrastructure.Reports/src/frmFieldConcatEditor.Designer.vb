Partial Class frmFieldConcatEditor
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Friend WithEvents pnlItem As System.Windows.Forms.Panel
    Friend WithEvents splItem As System.Windows.Forms.Splitter
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents lblProperties As System.Windows.Forms.Label
    Friend WithEvents pgProperty As System.Windows.Forms.PropertyGrid
    Friend WithEvents grdItem As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdDown As System.Windows.Forms.Button
    Friend WithEvents cmdUp As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlItem = New System.Windows.Forms.Panel()
        Me.grdItem = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblItem = New System.Windows.Forms.Label()
        Me.splItem = New System.Windows.Forms.Splitter()
        Me.lblProperties = New System.Windows.Forms.Label()
        Me.pgProperty = New System.Windows.Forms.PropertyGrid()
        Me.cmdDown = New System.Windows.Forms.Button()
        Me.cmdUp = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.pnlButtons.SuspendLayout()
        Me.pnlItem.SuspendLayout()
        CType(Me.grdItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdDown)
        Me.pnlButtons.Controls.Add(Me.cmdUp)
        Me.pnlButtons.Controls.Add(Me.cmdDelete)
        Me.pnlButtons.Controls.Add(Me.cmdAdd)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 340)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(518, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdAdd, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDelete, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdUp, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDown, 0)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(350, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 4
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(423, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 5
        '
        'pnlItem
        '
        Me.pnlItem.Controls.Add(Me.grdItem)
        Me.pnlItem.Controls.Add(Me.lblItem)
        Me.pnlItem.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlItem.Location = New System.Drawing.Point(0, 0)
        Me.pnlItem.Name = "pnlItem"
        Me.pnlItem.Size = New System.Drawing.Size(168, 340)
        Me.pnlItem.TabIndex = 3
        '
        'grdItem
        '
        Me.grdItem.BackColor = System.Drawing.SystemColors.Window
        Me.grdItem.ColumnInfo = "1,0,0,0,0,75,Columns:"
        Me.grdItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdItem.Location = New System.Drawing.Point(0, 20)
        Me.grdItem.Name = "grdItem"
        Me.grdItem.Rows.Count = 0
        Me.grdItem.Rows.Fixed = 0
        Me.grdItem.Size = New System.Drawing.Size(168, 320)
        Me.grdItem.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & _
                "" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
                "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{Back" & _
                "Color:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & _
                "" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;" & _
                "ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;Fo" & _
                "reColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:" & _
                "ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9))
        Me.grdItem.TabIndex = 1
        '
        'lblItem
        '
        Me.lblItem.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItem.Location = New System.Drawing.Point(0, 0)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.Size = New System.Drawing.Size(168, 20)
        Me.lblItem.TabIndex = 0
        Me.lblItem.Text = "Items"
        Me.lblItem.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'splItem
        '
        Me.splItem.Location = New System.Drawing.Point(168, 0)
        Me.splItem.Name = "splItem"
        Me.splItem.Size = New System.Drawing.Size(4, 340)
        Me.splItem.TabIndex = 4
        Me.splItem.TabStop = False
        '
        'lblProperties
        '
        Me.lblProperties.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblProperties.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProperties.Location = New System.Drawing.Point(172, 0)
        Me.lblProperties.Name = "lblProperties"
        Me.lblProperties.Size = New System.Drawing.Size(346, 20)
        Me.lblProperties.TabIndex = 5
        Me.lblProperties.Text = "Properties"
        Me.lblProperties.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pgProperty
        '
        Me.pgProperty.CommandsVisibleIfAvailable = True
        Me.pgProperty.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgProperty.LargeButtons = False
        Me.pgProperty.LineColor = System.Drawing.SystemColors.ScrollBar
        Me.pgProperty.Location = New System.Drawing.Point(172, 20)
        Me.pgProperty.Name = "pgProperty"
        Me.pgProperty.Size = New System.Drawing.Size(346, 320)
        Me.pgProperty.TabIndex = 6
        Me.pgProperty.TabStop = False
        Me.pgProperty.Text = "PropertyGrid"
        Me.pgProperty.ToolbarVisible = False
        Me.pgProperty.ViewBackColor = System.Drawing.SystemColors.Window
        Me.pgProperty.ViewForeColor = System.Drawing.SystemColors.WindowText
        '
        'cmdDown
        '
        Me.cmdDown.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDown.Location = New System.Drawing.Point(266, 4)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.Size = New System.Drawing.Size(76, 25)
        Me.cmdDown.TabIndex = 3
        Me.cmdDown.Text = "Move Down"
        '
        'cmdUp
        '
        Me.cmdUp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdUp.Location = New System.Drawing.Point(182, 4)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.Size = New System.Drawing.Size(76, 25)
        Me.cmdUp.TabIndex = 2
        Me.cmdUp.Text = "Move Up"
        '
        'cmdDelete
        '
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDelete.Location = New System.Drawing.Point(109, 4)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(65, 25)
        Me.cmdDelete.TabIndex = 1
        Me.cmdDelete.Text = "Delete"
        '
        'cmdAdd
        '
        Me.cmdAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAdd.Location = New System.Drawing.Point(36, 4)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(65, 25)
        Me.cmdAdd.TabIndex = 0
        Me.cmdAdd.Text = "Add"
        '
        'frmFieldConcatEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(518, 376)
        Me.ControlBox = False
        Me.Controls.Add(Me.pgProperty)
        Me.Controls.Add(Me.lblProperties)
        Me.Controls.Add(Me.splItem)
        Me.Controls.Add(Me.pnlItem)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmFieldConcatEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Multiple Field Editor"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlItem, 0)
        Me.Controls.SetChildIndex(Me.splItem, 0)
        Me.Controls.SetChildIndex(Me.lblProperties, 0)
        Me.Controls.SetChildIndex(Me.pgProperty, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlItem.ResumeLayout(False)
        CType(Me.grdItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
