Option Strict On
Option Explicit On 

Partial Class frmTournamentImportResolve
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

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblName = New System.Windows.Forms.Label
        Me.lblNameLabel = New System.Windows.Forms.Label
        Me.grpCompare = New System.Windows.Forms.GroupBox
        Me.grdCompare = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblMessage = New System.Windows.Forms.Label
        Me.cmdExistingAll = New System.Windows.Forms.Button
        Me.cmdCreateAll = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        Me.grpCompare.SuspendLayout()
        CType(Me.grdCompare, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(8, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(112, 25)
        Me.cmdOK.Text = "Use Existing Player"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(279, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(109, 25)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Create New Player"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdCreateAll)
        Me.pnlButtons.Controls.Add(Me.cmdExistingAll)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 300)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(538, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdExistingAll, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCreateAll, 0)
        '
        'lblName
        '
        Me.lblName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblName.Location = New System.Drawing.Point(52, 40)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(482, 20)
        Me.lblName.TabIndex = 1
        '
        'lblNameLabel
        '
        Me.lblNameLabel.Location = New System.Drawing.Point(4, 40)
        Me.lblNameLabel.Name = "lblNameLabel"
        Me.lblNameLabel.Size = New System.Drawing.Size(48, 20)
        Me.lblNameLabel.TabIndex = 0
        Me.lblNameLabel.Text = "Name:"
        Me.lblNameLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'grpCompare
        '
        Me.grpCompare.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpCompare.Controls.Add(Me.grdCompare)
        Me.grpCompare.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpCompare.Location = New System.Drawing.Point(4, 64)
        Me.grpCompare.Name = "grpCompare"
        Me.grpCompare.Size = New System.Drawing.Size(530, 236)
        Me.grpCompare.TabIndex = 2
        Me.grpCompare.TabStop = False
        Me.grpCompare.Text = "Data Comparison"
        '
        'grdCompare
        '
        Me.grdCompare.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdCompare.BackColor = System.Drawing.SystemColors.Window
        Me.grdCompare.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdCompare.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdCompare.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdCompare.Location = New System.Drawing.Point(4, 16)
        Me.grdCompare.Name = "grdCompare"
        Me.grdCompare.Size = New System.Drawing.Size(522, 216)
        Me.grdCompare.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Bot" & _
                "h;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;Fore" & _
                "Color:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Bor" & _
                "der:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor" & _
                ":White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackC" & _
                "olor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Sub" & _
                "total3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Sub" & _
                "total5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "")
        Me.grdCompare.TabIndex = 0
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMessage.Location = New System.Drawing.Point(4, 4)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(532, 32)
        Me.lblMessage.TabIndex = 1002
        Me.lblMessage.Text = "The Player you are attempting to import has the same name as an existing player.  " & _
            " Please select the resolution method below you wish to use."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdExistingAll
        '
        Me.cmdExistingAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExistingAll.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdExistingAll.Location = New System.Drawing.Point(128, 4)
        Me.cmdExistingAll.Name = "cmdExistingAll"
        Me.cmdExistingAll.Size = New System.Drawing.Size(143, 25)
        Me.cmdExistingAll.TabIndex = 1
        Me.cmdExistingAll.TabStop = False
        Me.cmdExistingAll.Text = "Use Existing Player for All"
        '
        'cmdCreateAll
        '
        Me.cmdCreateAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCreateAll.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCreateAll.Location = New System.Drawing.Point(396, 4)
        Me.cmdCreateAll.Name = "cmdCreateAll"
        Me.cmdCreateAll.Size = New System.Drawing.Size(139, 25)
        Me.cmdCreateAll.TabIndex = 3
        Me.cmdCreateAll.TabStop = False
        Me.cmdCreateAll.Text = "Create New Player for All"
        '
        'frmTournamentImportResolve
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(538, 336)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.grpCompare)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblNameLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmTournamentImportResolve"
        Me.Text = "Player Comparison"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblNameLabel, 0)
        Me.Controls.SetChildIndex(Me.lblName, 0)
        Me.Controls.SetChildIndex(Me.grpCompare, 0)
        Me.Controls.SetChildIndex(Me.lblMessage, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.grpCompare.ResumeLayout(False)
        CType(Me.grdCompare, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblNameLabel As System.Windows.Forms.Label
    Friend WithEvents grpCompare As System.Windows.Forms.GroupBox
    Friend WithEvents grdCompare As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents cmdExistingAll As System.Windows.Forms.Button
    Friend WithEvents cmdCreateAll As System.Windows.Forms.Button
End Class
