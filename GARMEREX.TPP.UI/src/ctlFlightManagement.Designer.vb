Partial Class ctlFlightManagement
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents mnuGridSortDesc As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGridSortAsc As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGridMoveFlight As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGridMoveAvailable As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGridCancel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGridSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGrid As System.Windows.Forms.ContextMenu
    Friend WithEvents grdFlight As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents pnlFlightBottom As System.Windows.Forms.Panel
    Friend WithEvents lblFlight As System.Windows.Forms.Label
    Friend WithEvents cboFlight As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblFlightInsert As System.Windows.Forms.Label
    Friend WithEvents pnlFlightTop As System.Windows.Forms.Panel
    Private WithEvents cmdUp As System.Windows.Forms.Button
    Private WithEvents cmdDown As System.Windows.Forms.Button
    Private WithEvents cmdRename As System.Windows.Forms.Button
    Friend WithEvents mnuGridSep2 As System.Windows.Forms.MenuItem
    Private WithEvents cmdAdd As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlFlightTop = New System.Windows.Forms.Panel()
        Me.lblFlightInsert = New System.Windows.Forms.Label()
        Me.cboFlight = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.lblFlight = New System.Windows.Forms.Label()
        Me.pnlFlightBottom = New System.Windows.Forms.Panel()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdRename = New System.Windows.Forms.Button()
        Me.cmdDown = New System.Windows.Forms.Button()
        Me.cmdUp = New System.Windows.Forms.Button()
        Me.grdFlight = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.mnuGrid = New System.Windows.Forms.ContextMenu()
        Me.mnuGridMoveAvailable = New System.Windows.Forms.MenuItem()
        Me.mnuGridMoveFlight = New System.Windows.Forms.MenuItem()
        Me.mnuGridSep1 = New System.Windows.Forms.MenuItem()
        Me.mnuGridSortAsc = New System.Windows.Forms.MenuItem()
        Me.mnuGridSortDesc = New System.Windows.Forms.MenuItem()
        Me.mnuGridSep2 = New System.Windows.Forms.MenuItem()
        Me.mnuGridCancel = New System.Windows.Forms.MenuItem()
        Me.pnlFlightTop.SuspendLayout()
        Me.pnlFlightBottom.SuspendLayout()
        CType(Me.grdFlight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlFlightTop
        '
        Me.pnlFlightTop.Controls.Add(Me.lblFlightInsert)
        Me.pnlFlightTop.Controls.Add(Me.cboFlight)
        Me.pnlFlightTop.Controls.Add(Me.lblFlight)
        Me.pnlFlightTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFlightTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlFlightTop.Name = "pnlFlightTop"
        Me.pnlFlightTop.Size = New System.Drawing.Size(mc_nMinWidth, 58)
        Me.pnlFlightTop.TabIndex = 0
        '
        'lblFlightInsert
        '
        Me.lblFlightInsert.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(169, Byte), Integer))
        Me.lblFlightInsert.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblFlightInsert.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFlightInsert.Location = New System.Drawing.Point(0, 37)
        Me.lblFlightInsert.Name = "lblFlightInsert"
        Me.lblFlightInsert.Size = New System.Drawing.Size(mc_nMinWidth, 21)
        Me.lblFlightInsert.TabIndex = 2
        Me.lblFlightInsert.Text = "<Insert Here>"
        Me.lblFlightInsert.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboFlight
        '
        Me.cboFlight.AutoComplete = False
        Me.cboFlight.DisplayMember = "Text"
        Me.cboFlight.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboFlight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlight.Location = New System.Drawing.Point(0, 16)
        Me.cboFlight.Name = "cboFlight"
        Me.cboFlight.Size = New System.Drawing.Size(mc_nMinWidth, 21)
        Me.cboFlight.TabIndex = 1
        Me.cboFlight.Value = Nothing
        Me.cboFlight.ValueMember = "Key"
        '
        'lblFlight
        '
        Me.lblFlight.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblFlight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFlight.Location = New System.Drawing.Point(0, 0)
        Me.lblFlight.Name = "lblFlight"
        Me.lblFlight.Size = New System.Drawing.Size(mc_nMinWidth, 16)
        Me.lblFlight.TabIndex = 0
        Me.lblFlight.Text = "Flight"
        Me.lblFlight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlFlightBottom
        '
        Me.pnlFlightBottom.Controls.Add(Me.cmdDelete)
        Me.pnlFlightBottom.Controls.Add(Me.cmdAdd)
        Me.pnlFlightBottom.Controls.Add(Me.cmdRename)
        Me.pnlFlightBottom.Controls.Add(Me.cmdDown)
        Me.pnlFlightBottom.Controls.Add(Me.cmdUp)
        Me.pnlFlightBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFlightBottom.Location = New System.Drawing.Point(0, 372)
        Me.pnlFlightBottom.Name = "pnlFlightBottom"
        Me.pnlFlightBottom.Size = New System.Drawing.Size(mc_nMinWidth, 40)
        Me.pnlFlightBottom.TabIndex = 2
        '
        'cmdDelete
        '
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDelete.Location = New System.Drawing.Point(126, 20)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(126, 20)
        Me.cmdDelete.TabIndex = 4
        Me.cmdDelete.Tag = "56"
        Me.cmdDelete.Text = "Delete Flight"
        '
        'cmdAdd
        '
        Me.cmdAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAdd.Location = New System.Drawing.Point(0, 20)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(126, 20)
        Me.cmdAdd.TabIndex = 3
        Me.cmdAdd.Tag = "52"
        Me.cmdAdd.Text = "Add Flight"
        '
        'cmdRename
        '
        Me.cmdRename.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRename.Location = New System.Drawing.Point(126, 0)
        Me.cmdRename.Name = "cmdRename"
        Me.cmdRename.Size = New System.Drawing.Size(126, 20)
        Me.cmdRename.TabIndex = 2
        Me.cmdRename.Tag = "56"
        Me.cmdRename.Text = "Rename Flight"
        '
        'cmdDown
        '
        Me.cmdDown.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDown.Location = New System.Drawing.Point(63, 0)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.Size = New System.Drawing.Size(63, 20)
        Me.cmdDown.TabIndex = 1
        Me.cmdDown.Tag = "44"
        Me.cmdDown.Text = "Down"
        '
        'cmdUp
        '
        Me.cmdUp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdUp.Location = New System.Drawing.Point(0, 0)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.Size = New System.Drawing.Size(63, 20)
        Me.cmdUp.TabIndex = 0
        Me.cmdUp.Tag = "44"
        Me.cmdUp.Text = "Up"
        '
        'grdFlight
        '
        Me.grdFlight.BackColor = System.Drawing.SystemColors.Window
        Me.grdFlight.ColumnInfo = "10,1,0,0,0,75,Columns:"
        Me.grdFlight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdFlight.Location = New System.Drawing.Point(0, 58)
        Me.grdFlight.Name = "grdFlight"
        Me.grdFlight.Size = New System.Drawing.Size(mc_nMinWidth, 314)
        Me.grdFlight.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Focus{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlig" & _
            "ht;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:C" & _
            "ontrolDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9))
        Me.grdFlight.TabIndex = 1
        '
        'mnuGrid
        '
        Me.mnuGrid.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuGridMoveAvailable, Me.mnuGridMoveFlight, Me.mnuGridSep1, Me.mnuGridSortAsc, Me.mnuGridSortDesc, Me.mnuGridSep2, Me.mnuGridCancel})
        '
        'mnuGridMoveAvailable
        '
        Me.mnuGridMoveAvailable.Index = 0
        Me.mnuGridMoveAvailable.Text = "Move Selected to Available"
        '
        'mnuGridMoveFlight
        '
        Me.mnuGridMoveFlight.Index = 1
        Me.mnuGridMoveFlight.Text = "Move to 2"
        '
        'mnuGridSep1
        '
        Me.mnuGridSep1.Index = 2
        Me.mnuGridSep1.Text = "-"
        '
        'mnuGridSortAsc
        '
        Me.mnuGridSortAsc.Index = 3
        Me.mnuGridSortAsc.Text = "Sort Ascending"
        '
        'mnuGridSortDesc
        '
        Me.mnuGridSortDesc.Index = 4
        Me.mnuGridSortDesc.Text = "Sort Descending"
        '
        'mnuGridSep2
        '
        Me.mnuGridSep2.Index = 5
        Me.mnuGridSep2.Text = "-"
        '
        'mnuGridCancel
        '
        Me.mnuGridCancel.Index = 6
        Me.mnuGridCancel.Text = "Cancel"
        '
        'ctlFlightManagement
        '
        Me.Controls.Add(Me.grdFlight)
        Me.Controls.Add(Me.pnlFlightBottom)
        Me.Controls.Add(Me.pnlFlightTop)
        Me.Name = "ctlFlightManagement"
        Me.Size = New System.Drawing.Size(mc_nMinWidth, 412)
        Me.pnlFlightTop.ResumeLayout(False)
        Me.pnlFlightBottom.ResumeLayout(False)
        CType(Me.grdFlight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
