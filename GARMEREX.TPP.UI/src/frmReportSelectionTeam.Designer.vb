Option Strict Off
Option Explicit On
Partial Class frmReportSelectionTeam
	Inherits frmReportSelectionDynamic
#Region "Windows Form Designer generated code "
    Friend WithEvents lblTeamGroup As System.Windows.Forms.Label
    Friend WithEvents grdTeamGroup As C1.Win.C1FlexGrid.C1FlexGrid
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	
	'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
    Me.lblTeamGroup = New System.Windows.Forms.Label
    Me.grdTeamGroup = New C1.Win.C1FlexGrid.C1FlexGrid
    Me.pnlButtons.SuspendLayout()
    CType(Me.grdTeamGroup, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'cmdOK
    '
    Me.cmdOK.Location = New System.Drawing.Point(159, 4)
    Me.cmdOK.Visible = True
    '
    'pnlButtons
    '
    Me.pnlButtons.Location = New System.Drawing.Point(0, 282)
    Me.pnlButtons.Size = New System.Drawing.Size(450, 36)
    Me.pnlButtons.Visible = True
    '
    'cmdCancel
    '
    Me.cmdCancel.Location = New System.Drawing.Point(232, 4)
    Me.cmdCancel.Visible = True
    '
    'lblTeamGroup
    '
    Me.lblTeamGroup.Location = New System.Drawing.Point(4, 8)
    Me.lblTeamGroup.Name = "lblTeamGroup"
    Me.lblTeamGroup.Size = New System.Drawing.Size(72, 20)
    Me.lblTeamGroup.TabIndex = 1001
    Me.lblTeamGroup.Text = "Team Group:"
    Me.lblTeamGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'grdTeamGroup
    '
    Me.grdTeamGroup.BackColor = System.Drawing.SystemColors.Window
    Me.grdTeamGroup.ColumnInfo = "4,0,0,0,0,75,Columns:"
    Me.grdTeamGroup.Location = New System.Drawing.Point(76, 8)
    Me.grdTeamGroup.Name = "grdTeamGroup"
    Me.grdTeamGroup.Rows.Count = 1
    Me.grdTeamGroup.Size = New System.Drawing.Size(372, 268)
    Me.grdTeamGroup.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & _
            Chr(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Chr(9) & "Search{Back" & _
            "Color:Highlight;ForeColor:HighlightText;}" & Chr(9) & "Frozen{BackColor:Beige;}" & Chr(9) & "E" & _
            "mptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Chr(9) & "GrandTo" & _
            "tal{BackColor:Black;ForeColor:White;}" & Chr(9) & "Subtotal0{BackColor:ControlDarkDark;F" & _
            "oreColor:White;}" & Chr(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Chr(9) & "Subt" & _
            "otal2{BackColor:ControlDarkDark;ForeColor:White;}" & Chr(9) & "Subtotal3{BackColor:Cont" & _
            "rolDarkDark;ForeColor:White;}" & Chr(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & _
            Chr(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Chr(9) & "")
    Me.grdTeamGroup.TabIndex = 0
    '
    'frmReportSelectionTeam
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(450, 318)
    Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlButtons, Me.grdTeamGroup, Me.lblTeamGroup})
    Me.Name = "frmReportSelectionTeam"
    Me.pnlButtons.ResumeLayout(False)
    CType(Me.grdTeamGroup, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
#End Region 
End Class
