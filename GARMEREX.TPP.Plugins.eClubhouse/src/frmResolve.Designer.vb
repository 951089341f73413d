Imports System.ComponentModel
Imports GARMEREX.Infrastructure.Utilities

Partial Class frmResolve
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Friend WithEvents lblMessage As System.Windows.Forms.Label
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblMessage = New System.Windows.Forms.Label
        Me.lblNameLabel = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.lblExistingLabel = New System.Windows.Forms.Label
        Me.lblExisting = New System.Windows.Forms.Label
        Me.grpCompare = New System.Windows.Forms.GroupBox
        Me.grdCompare = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdExisting = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.grpCompare.SuspendLayout()
        CType(Me.grdCompare, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(334, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Skip"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(246, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 25)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "Add as New"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdExisting)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 376)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(432, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdExisting, 0)
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMessage.Location = New System.Drawing.Point(4, 4)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(424, 32)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "The Player you are attempting to import has the same name as an existing player. " & _
            "  Please select the resolution method below you wish to use."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNameLabel
        '
        Me.lblNameLabel.Location = New System.Drawing.Point(4, 40)
        Me.lblNameLabel.Name = "lblNameLabel"
        Me.lblNameLabel.Size = New System.Drawing.Size(48, 20)
        Me.lblNameLabel.TabIndex = 1
        Me.lblNameLabel.Text = "Name:"
        Me.lblNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblName
        '
        Me.lblName.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblName.Location = New System.Drawing.Point(52, 40)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(376, 20)
        Me.lblName.TabIndex = 2
        '
        'lblExistingLabel
        '
        Me.lblExistingLabel.Location = New System.Drawing.Point(4, 64)
        Me.lblExistingLabel.Name = "lblExistingLabel"
        Me.lblExistingLabel.Size = New System.Drawing.Size(48, 20)
        Me.lblExistingLabel.TabIndex = 3
        Me.lblExistingLabel.Text = "Status:"
        Me.lblExistingLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblExisting
        '
        Me.lblExisting.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblExisting.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblExisting.Location = New System.Drawing.Point(52, 64)
        Me.lblExisting.Name = "lblExisting"
        Me.lblExisting.Size = New System.Drawing.Size(376, 20)
        Me.lblExisting.TabIndex = 4
        '
        'grpCompare
        '
        Me.grpCompare.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpCompare.Controls.Add(Me.grdCompare)
        Me.grpCompare.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpCompare.Location = New System.Drawing.Point(4, 88)
        Me.grpCompare.Name = "grpCompare"
        Me.grpCompare.Size = New System.Drawing.Size(424, 286)
        Me.grpCompare.TabIndex = 5
        Me.grpCompare.TabStop = False
        Me.grpCompare.Text = "Data Comparison"
        '
        'grdCompare
        '
        Me.grdCompare.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdCompare.BackColor = System.Drawing.SystemColors.Window
        Me.grdCompare.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdCompare.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdCompare.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdCompare.Location = New System.Drawing.Point(4, 20)
        Me.grdCompare.Name = "grdCompare"
        Me.grdCompare.Size = New System.Drawing.Size(416, 262)
        Me.grdCompare.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,B" & _
                    "oth;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Sear" & _
                    "ch{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{Ba" & _
                    "ckColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & _
                    "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Su" & _
                    "btotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "S" & _
                    "ubtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "")
        Me.grdCompare.TabIndex = 0
        '
        'cmdExisting
        '
        Me.cmdExisting.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdExisting.Location = New System.Drawing.Point(38, 4)
        Me.cmdExisting.Name = "cmdExisting"
        Me.cmdExisting.Size = New System.Drawing.Size(200, 25)
        Me.cmdExisting.TabIndex = 0
        Me.cmdExisting.Text = "Use Existing from Master Player List"
        '
        'frmResolve
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(432, 412)
        Me.ControlBox = False
        Me.Controls.Add(Me.grpCompare)
        Me.Controls.Add(Me.lblExisting)
        Me.Controls.Add(Me.lblExistingLabel)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblNameLabel)
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmResolve"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Player Import from eClubhouse Event Comparison"
        Me.Controls.SetChildIndex(Me.lblMessage, 0)
        Me.Controls.SetChildIndex(Me.lblNameLabel, 0)
        Me.Controls.SetChildIndex(Me.lblName, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblExistingLabel, 0)
        Me.Controls.SetChildIndex(Me.lblExisting, 0)
        Me.Controls.SetChildIndex(Me.grpCompare, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.grpCompare.ResumeLayout(False)
        CType(Me.grdCompare, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents lblNameLabel As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblExistingLabel As System.Windows.Forms.Label
    Friend WithEvents lblExisting As System.Windows.Forms.Label
    Friend WithEvents grpCompare As System.Windows.Forms.GroupBox
    Friend WithEvents grdCompare As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents cmdExisting As System.Windows.Forms.Button

End Class
