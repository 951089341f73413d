Imports C1.Win.C1FlexGrid
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GARMEREXSelection
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cmdRight As System.Windows.Forms.Button
    Friend WithEvents cmdLeft As System.Windows.Forms.Button
    Friend WithEvents cmdLeftAll As System.Windows.Forms.Button
    Friend WithEvents cmdRightAll As System.Windows.Forms.Button
    Friend WithEvents cmdUp As System.Windows.Forms.Button
    Friend WithEvents cmdDown As System.Windows.Forms.Button
    Friend WithEvents grdAvailable As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents grdSelected As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblAvailable As System.Windows.Forms.Label
    Friend WithEvents lblSelected As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdRight = New System.Windows.Forms.Button()
        Me.cmdLeft = New System.Windows.Forms.Button()
        Me.cmdLeftAll = New System.Windows.Forms.Button()
        Me.cmdRightAll = New System.Windows.Forms.Button()
        Me.cmdUp = New System.Windows.Forms.Button()
        Me.cmdDown = New System.Windows.Forms.Button()
        Me.grdAvailable = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.grdSelected = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblAvailable = New System.Windows.Forms.Label()
        Me.lblSelected = New System.Windows.Forms.Label()
        CType(Me.grdAvailable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdSelected, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdRight
        '
        Me.cmdRight.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRight.Location = New System.Drawing.Point(230, 88)
        Me.cmdRight.Name = "cmdRight"
        Me.cmdRight.Size = New System.Drawing.Size(30, 21)
        Me.cmdRight.TabIndex = 2
        Me.cmdRight.Text = ">"
        '
        'cmdLeft
        '
        Me.cmdLeft.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdLeft.Location = New System.Drawing.Point(200, 88)
        Me.cmdLeft.Name = "cmdLeft"
        Me.cmdLeft.Size = New System.Drawing.Size(30, 21)
        Me.cmdLeft.TabIndex = 1
        Me.cmdLeft.Text = "<"
        '
        'cmdLeftAll
        '
        Me.cmdLeftAll.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdLeftAll.Location = New System.Drawing.Point(200, 112)
        Me.cmdLeftAll.Name = "cmdLeftAll"
        Me.cmdLeftAll.Size = New System.Drawing.Size(30, 21)
        Me.cmdLeftAll.TabIndex = 3
        Me.cmdLeftAll.Text = "<<"
        '
        'cmdRightAll
        '
        Me.cmdRightAll.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRightAll.Location = New System.Drawing.Point(230, 112)
        Me.cmdRightAll.Name = "cmdRightAll"
        Me.cmdRightAll.Size = New System.Drawing.Size(30, 21)
        Me.cmdRightAll.TabIndex = 4
        Me.cmdRightAll.Text = ">>"
        '
        'cmdUp
        '
        Me.cmdUp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdUp.Location = New System.Drawing.Point(200, 144)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.Size = New System.Drawing.Size(60, 21)
        Me.cmdUp.TabIndex = 5
        Me.cmdUp.Text = "Up"
        '
        'cmdDown
        '
        Me.cmdDown.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDown.Location = New System.Drawing.Point(200, 168)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.Size = New System.Drawing.Size(60, 21)
        Me.cmdDown.TabIndex = 6
        Me.cmdDown.Text = "Down"
        '
        'grdAvailable
        '
        Me.grdAvailable.BackColor = System.Drawing.SystemColors.Window
        Me.grdAvailable.ColumnInfo = "0,0,0,0,0,75,Columns:"
        Me.grdAvailable.Location = New System.Drawing.Point(0, 0)
        Me.grdAvailable.Name = "grdAvailable"
        Me.grdAvailable.Rows.Count = 1
        Me.grdAvailable.Size = New System.Drawing.Size(192, 280)
        Me.grdAvailable.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Bo" & _
        "th;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9))
        Me.grdAvailable.TabIndex = 0
        '
        'grdSelected
        '
        Me.grdSelected.BackColor = System.Drawing.SystemColors.Window
        Me.grdSelected.ColumnInfo = "0,0,0,0,0,75,Columns:"
        Me.grdSelected.Location = New System.Drawing.Point(280, 0)
        Me.grdSelected.Name = "grdSelected"
        Me.grdSelected.Rows.Count = 1
        Me.grdSelected.Size = New System.Drawing.Size(184, 216)
        Me.grdSelected.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Bo" & _
        "th;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9))
        Me.grdSelected.TabIndex = 7
        '
        'lblAvailable
        '
        Me.lblAvailable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAvailable.Location = New System.Drawing.Point(276, 240)
        Me.lblAvailable.Name = "lblAvailable"
        Me.lblAvailable.Size = New System.Drawing.Size(156, 16)
        Me.lblAvailable.TabIndex = 8
        Me.lblAvailable.Text = "Available"
        Me.lblAvailable.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblSelected
        '
        Me.lblSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelected.Location = New System.Drawing.Point(276, 256)
        Me.lblSelected.Name = "lblSelected"
        Me.lblSelected.Size = New System.Drawing.Size(156, 16)
        Me.lblSelected.TabIndex = 9
        Me.lblSelected.Text = "Selected"
        Me.lblSelected.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'GARMEREXSelection
        '
        Me.Controls.Add(Me.lblSelected)
        Me.Controls.Add(Me.lblAvailable)
        Me.Controls.Add(Me.grdSelected)
        Me.Controls.Add(Me.grdAvailable)
        Me.Controls.Add(Me.cmdDown)
        Me.Controls.Add(Me.cmdUp)
        Me.Controls.Add(Me.cmdLeftAll)
        Me.Controls.Add(Me.cmdRightAll)
        Me.Controls.Add(Me.cmdLeft)
        Me.Controls.Add(Me.cmdRight)
        Me.Name = "GARMEREXSelection"
        Me.Size = New System.Drawing.Size(552, 296)
        CType(Me.grdAvailable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdSelected, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
