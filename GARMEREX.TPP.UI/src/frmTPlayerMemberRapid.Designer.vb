Imports GARMEREX.Infrastructure.FlexGrid

Partial Public Class frmTPlayerMemberRapid
#Region " Windows Form Designer generated code "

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

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.txtValue = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblValue = New System.Windows.Forms.Label
        Me.optType = New GARMEREX.Infrastructure.Controls.GARMEREXOptionGroup
        Me.lblEntryMethod = New System.Windows.Forms.Label
        Me.grdAdded = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        CType(Me.grdAdded, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(237, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 1
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(310, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdDelete)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 374)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(532, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDelete, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.cmdAdd)
        Me.pnlTop.Controls.Add(Me.txtValue)
        Me.pnlTop.Controls.Add(Me.lblValue)
        Me.pnlTop.Controls.Add(Me.optType)
        Me.pnlTop.Controls.Add(Me.lblEntryMethod)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(532, 28)
        Me.pnlTop.TabIndex = 0
        '
        'cmdAdd
        '
        Me.cmdAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAdd.Location = New System.Drawing.Point(188, 4)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(40, 20)
        Me.cmdAdd.TabIndex = 2
        Me.cmdAdd.Text = "Add"
        '
        'txtValue
        '
        Me.txtValue.AllowDecimal = False
        Me.txtValue.AllowNegative = False
        Me.txtValue.Format = Nothing
        Me.txtValue.Location = New System.Drawing.Point(96, 4)
        Me.txtValue.MaxLength = 7
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(92, 20)
        Me.txtValue.TabIndex = 1
        Me.txtValue.Text = ""
        '
        'lblValue
        '
        Me.lblValue.Location = New System.Drawing.Point(4, 4)
        Me.lblValue.Name = "lblValue"
        Me.lblValue.Size = New System.Drawing.Size(92, 20)
        Me.lblValue.TabIndex = 0
        Me.lblValue.Text = "GARMEREX Number:"
        Me.lblValue.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'optType
        '
        Me.optType.Appearance = System.Windows.Forms.Appearance.Normal
        Me.optType.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.optType.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.optType.Items.AddRange(New GARMEREX.Infrastructure.Controls.CItem() {New GARMEREX.Infrastructure.Controls.CItem("GARMEREXNumber", "GARMEREX Number"), New GARMEREX.Infrastructure.Controls.CItem("LocalNumber", "Local Number")})
        Me.optType.ItemSize = New System.Drawing.Size(100, 20)
        Me.optType.Location = New System.Drawing.Point(324, 4)
        Me.optType.Name = "optType"
        Me.optType.Orientation = GARMEREX.Infrastructure.Controls.GARMEREXOptionGroupOrientation.Horizontal
        Me.optType.Size = New System.Drawing.Size(204, 20)
        Me.optType.TabIndex = 4
        Me.optType.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.optType.Value = Nothing
        '
        'lblEntryMethod
        '
        Me.lblEntryMethod.Location = New System.Drawing.Point(244, 4)
        Me.lblEntryMethod.Name = "lblEntryMethod"
        Me.lblEntryMethod.Size = New System.Drawing.Size(76, 20)
        Me.lblEntryMethod.TabIndex = 3
        Me.lblEntryMethod.Text = "Entry Method:"
        Me.lblEntryMethod.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'grdAdded
        '
        Me.grdAdded.BackColor = System.Drawing.SystemColors.Window
        Me.grdAdded.ColumnInfo = "10,1,0,0,0,75,Columns:"
        Me.grdAdded.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdAdded.Location = New System.Drawing.Point(0, 28)
        Me.grdAdded.Name = "grdAdded"
        Me.grdAdded.Size = New System.Drawing.Size(532, 346)
        Me.grdAdded.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & _
                "" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & _
                "" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & _
                "" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & _
                "" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & _
                "" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & _
                "" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & _
                "" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & _
                "" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & _
                "" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & _
                "" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & _
                "" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & _
                "" & Global.Microsoft.VisualBasic.ChrW(9) & "")
        Me.grdAdded.TabIndex = 1
        Me.grdAdded.TabStop = False
        '
        'cmdDelete
        '
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDelete.Location = New System.Drawing.Point(164, 4)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(65, 25)
        Me.cmdDelete.TabIndex = 0
        Me.cmdDelete.Text = "Delete"
        '
        'frmTPlayerMemberRapid
        '
        Me.AcceptButton = Me.cmdAdd
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(532, 410)
        Me.Controls.Add(Me.grdAdded)
        Me.Controls.Add(Me.pnlTop)
        Me.MinimumSize = New System.Drawing.Size(540, 444)
        Me.Name = "frmTPlayerMemberRapid"
        Me.Text = "Rapid Member Entry"
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.grdAdded, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        CType(Me.grdAdded, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblEntryMethod As System.Windows.Forms.Label
    Friend WithEvents optType As GARMEREX.Infrastructure.Controls.GARMEREXOptionGroup
    Friend WithEvents txtValue As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblValue As System.Windows.Forms.Label
    Friend WithEvents grdAdded As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents cmdAdd As System.Windows.Forms.Button
    Public WithEvents cmdDelete As System.Windows.Forms.Button
End Class
