Partial Class ctlFlightGenderAge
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
    Friend WithEvents lblFlights As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblFlights = New System.Windows.Forms.Label
        Me.txtFlights = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.cmdApply = New System.Windows.Forms.Button
        Me.grdFlights = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdReset = New System.Windows.Forms.Button
        Me.cmdClear = New System.Windows.Forms.Button
        CType(Me.grdFlights, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblFlights
        '
        Me.lblFlights.Location = New System.Drawing.Point(0, 0)
        Me.lblFlights.Name = "lblFlights"
        Me.lblFlights.Size = New System.Drawing.Size(100, 20)
        Me.lblFlights.TabIndex = 0
        Me.lblFlights.Text = "Number of Flights:"
        Me.lblFlights.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtFlights
        '
        Me.txtFlights.AllowDecimal = False
        Me.txtFlights.AllowNegative = False
        Me.txtFlights.Format = Nothing
        Me.txtFlights.Location = New System.Drawing.Point(100, 0)
        Me.txtFlights.MaxLength = 2
        Me.txtFlights.Name = "txtFlights"
        Me.txtFlights.Size = New System.Drawing.Size(40, 20)
        Me.txtFlights.TabIndex = 1
        Me.txtFlights.Text = ""
        '
        'cmdApply
        '
        Me.cmdApply.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdApply.Location = New System.Drawing.Point(140, 0)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(52, 20)
        Me.cmdApply.TabIndex = 2
        Me.cmdApply.Text = "Apply"
        '
        'grdFlights
        '
        Me.grdFlights.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdFlights.BackColor = System.Drawing.SystemColors.Window
        Me.grdFlights.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdFlights.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcrossOut
        Me.grdFlights.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcrossOut
        Me.grdFlights.Location = New System.Drawing.Point(0, 24)
        Me.grdFlights.Name = "grdFlights"
        Me.grdFlights.Size = New System.Drawing.Size(308, 196)
        Me.grdFlights.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Normal{Font:Microsoft Sans Serif, 8.25pt;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Fixed{BackColo" & _
                "r:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Hig" & _
                "hlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColo" & _
                "r:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "E" & _
                "mptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Gr" & _
                "andTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDa" & _
                "rkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:Wh" & _
                "ite;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Su" & _
                "btotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{Back" & _
                "Color:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlD" & _
                "arkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "")
        Me.grdFlights.TabIndex = 5
        '
        'cmdReset
        '
        Me.cmdReset.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdReset.Location = New System.Drawing.Point(196, 0)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(52, 20)
        Me.cmdReset.TabIndex = 3
        Me.cmdReset.Text = "Reset"
        '
        'cmdClear
        '
        Me.cmdClear.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdClear.Location = New System.Drawing.Point(252, 0)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(52, 20)
        Me.cmdClear.TabIndex = 4
        Me.cmdClear.Text = "Clear"
        '
        'ctlFlightGenderAge
        '
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.grdFlights)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.txtFlights)
        Me.Controls.Add(Me.lblFlights)
        Me.Name = "ctlFlightGenderAge"
        Me.Size = New System.Drawing.Size(308, 220)
        CType(Me.grdFlights, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtFlights As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents grdFlights As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents cmdClear As System.Windows.Forms.Button

End Class
