Partial Class frmTPlayerInquiryAccept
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

    Friend WithEvents grdPlayer As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblSubMessage As System.Windows.Forms.Label
	Friend WithEvents cmdPrint As System.Windows.Forms.Button
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.grdPlayer = New C1.Win.C1FlexGrid.C1FlexGrid
		Me.lblSubMessage = New System.Windows.Forms.Label
		Me.cmdPrint = New System.Windows.Forms.Button
		Me.pnlButtons.SuspendLayout()
		CType(Me.grdPlayer, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdCancel
		'
		Me.cmdCancel.Location = New System.Drawing.Point(400, 4)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.TabIndex = 2
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(327, 4)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.TabIndex = 1
		'
		'pnlButtons
		'
		Me.pnlButtons.Controls.Add(Me.cmdPrint)
		Me.pnlButtons.DockPadding.Top = 4
		Me.pnlButtons.Location = New System.Drawing.Point(0, 350)
		Me.pnlButtons.Name = "pnlButtons"
		Me.pnlButtons.Size = New System.Drawing.Size(714, 36)
		Me.pnlButtons.Controls.SetChildIndex(Me.cmdPrint, 0)
		Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
		Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
		'
		'grdPlayer
		'
		Me.grdPlayer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.grdPlayer.BackColor = System.Drawing.SystemColors.Window
		Me.grdPlayer.ColumnInfo = "10,1,0,0,0,85,Columns:"
		Me.grdPlayer.Location = New System.Drawing.Point(4, 24)
		Me.grdPlayer.Name = "grdPlayer"
		Me.grdPlayer.Size = New System.Drawing.Size(706, 328)
		Me.grdPlayer.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;" & _
				"}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlig" & _
				"ht;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige" & _
				";}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTot" & _
				"al{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "S" & _
				"ubtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtot" & _
				"al3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subt" & _
				"otal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9))
		Me.grdPlayer.TabIndex = 0
		'
		'lblSubMessage
		'
		Me.lblSubMessage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.lblSubMessage.Location = New System.Drawing.Point(4, 4)
		Me.lblSubMessage.Name = "lblSubMessage"
		Me.lblSubMessage.Size = New System.Drawing.Size(706, 20)
		Me.lblSubMessage.TabIndex = 1002
		Me.lblSubMessage.Text = "Please confirm the results of the inquiry below.  If you are satisfied with the r" & _
			"esults, please press OK."
		Me.lblSubMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'cmdPrint
		'
		Me.cmdPrint.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.cmdPrint.Location = New System.Drawing.Point(254, 4)
		Me.cmdPrint.Name = "cmdPrint"
		Me.cmdPrint.Size = New System.Drawing.Size(65, 25)
		Me.cmdPrint.TabIndex = 0
		Me.cmdPrint.Text = "Print"
		'
		'frmTPlayerInquiryAccept
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(714, 386)
		Me.ControlBox = False
		Me.Controls.Add(Me.lblSubMessage)
		Me.Controls.Add(Me.grdPlayer)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Name = "frmTPlayerInquiryAccept"
		Me.Text = "Inquiry Confirmation"
		Me.Controls.SetChildIndex(Me.grdPlayer, 0)
		Me.Controls.SetChildIndex(Me.pnlButtons, 0)
		Me.Controls.SetChildIndex(Me.lblSubMessage, 0)
		Me.pnlButtons.ResumeLayout(False)
		CType(Me.grdPlayer, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
