Option Strict Off
Option Explicit On 

Partial Friend Class frmSelectDBField
	Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Friend WithEvents pnlPivot As System.Windows.Forms.Panel
	Friend WithEvents pnlList As System.Windows.Forms.Panel
	Friend WithEvents lstItem As GARMEREX.Infrastructure.Controls.GARMEREXListbox
	Friend WithEvents lblPivot As System.Windows.Forms.Label
	Friend WithEvents txtPivot As GARMEREX.Infrastructure.Controls.GARMEREXTextbox

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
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
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlPivot = New System.Windows.Forms.Panel
        Me.txtPivot = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblPivot = New System.Windows.Forms.Label
        Me.pnlList = New System.Windows.Forms.Panel
        Me.lstItem = New GARMEREX.Infrastructure.Controls.GARMEREXListbox
        Me.pnlPivot.SuspendLayout()
        Me.pnlList.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(4, 316)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(318, 36)
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(97, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(170, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlPivot
        '
        Me.pnlPivot.Controls.Add(Me.txtPivot)
        Me.pnlPivot.Controls.Add(Me.lblPivot)
        Me.pnlPivot.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlPivot.Location = New System.Drawing.Point(4, 288)
        Me.pnlPivot.Name = "pnlPivot"
        Me.pnlPivot.Size = New System.Drawing.Size(318, 28)
        Me.pnlPivot.TabIndex = 0
        '
        'txtPivot
        '
        Me.txtPivot.AutoSize = False
        Me.txtPivot.Location = New System.Drawing.Point(116, 4)
        Me.txtPivot.Name = "txtPivot"
        Me.txtPivot.Size = New System.Drawing.Size(196, 21)
        Me.txtPivot.TabIndex = 1
        Me.txtPivot.Text = ""
        '
        'lblPivot
        '
        Me.lblPivot.Location = New System.Drawing.Point(4, 4)
        Me.lblPivot.Name = "lblPivot"
        Me.lblPivot.Size = New System.Drawing.Size(108, 21)
        Me.lblPivot.TabIndex = 0
        Me.lblPivot.Text = "<None>:"
        Me.lblPivot.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlList
        '
        Me.pnlList.Controls.Add(Me.lstItem)
        Me.pnlList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlList.DockPadding.Bottom = 4
        Me.pnlList.Location = New System.Drawing.Point(4, 4)
        Me.pnlList.Name = "pnlList"
        Me.pnlList.Size = New System.Drawing.Size(318, 312)
        Me.pnlList.TabIndex = 0
        '
        'lstItem
        '
        Me.lstItem.DisplayMember = "Text"
        Me.lstItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstItem.InClause = ""
        Me.lstItem.IntegralHeight = False
        Me.lstItem.Location = New System.Drawing.Point(0, 0)
        Me.lstItem.Name = "lstItem"
        Me.lstItem.Size = New System.Drawing.Size(318, 308)
        Me.lstItem.TabIndex = 0
        Me.lstItem.Value = Nothing
        Me.lstItem.ValueMember = "Key"
        '
        'frmSelectDBField
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(326, 356)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlPivot)
        Me.Controls.Add(Me.pnlList)
        Me.DockPadding.All = 4
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectDBField"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Please Select a Database Field..."
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlPivot, 0)
        Me.Controls.SetChildIndex(Me.pnlList, 0)
        Me.pnlPivot.ResumeLayout(False)
        Me.pnlList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
