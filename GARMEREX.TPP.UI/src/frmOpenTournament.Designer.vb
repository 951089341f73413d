<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOpenTournament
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
    Friend WithEvents grdTournament As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents pnlTitle As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents pnlDescription As System.Windows.Forms.Panel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grdTournament = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pnlTitle = New System.Windows.Forms.Panel
        Me.lblTitle = New System.Windows.Forms.Label
        Me.pnlDescription = New System.Windows.Forms.Panel
        Me.lblDetails = New System.Windows.Forms.Label
        Me.cmdCreate = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdImport = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        CType(Me.grdTournament, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTitle.SuspendLayout()
        Me.pnlDescription.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(370, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 4
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdImport)
        Me.pnlButtons.Controls.Add(Me.cmdDelete)
        Me.pnlButtons.Controls.Add(Me.cmdCreate)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 372)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(654, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCreate, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDelete, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdImport, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(443, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 5
        '
        'grdTournament
        '
        Me.grdTournament.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdTournament.AllowEditing = False
        Me.grdTournament.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
        Me.grdTournament.AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
        Me.grdTournament.BackColor = System.Drawing.SystemColors.Window
        Me.grdTournament.ColumnInfo = "4,0,0,0,0,75,Columns:"
        Me.grdTournament.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdTournament.ExtendLastCol = True
        Me.grdTournament.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.grdTournament.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdTournament.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.grdTournament.Location = New System.Drawing.Point(0, 32)
        Me.grdTournament.Name = "grdTournament"
        Me.grdTournament.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.grdTournament.Size = New System.Drawing.Size(654, 292)
        Me.grdTournament.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Bo" & _
                "th;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;TextAlign:GeneralCenter;T" & _
                "extEffect:Flat;ImageAlign:LeftCenter;ImageSpacing:2;Trimming:None;WordWrap:False" & _
                ";Display:Stack;Format:""d"";}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:Cont" & _
                "rol;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkD" & _
                "ark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;F" & _
                "oreColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;F" & _
                "oreColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9))
        Me.grdTournament.TabIndex = 1
        '
        'pnlTitle
        '
        Me.pnlTitle.Controls.Add(Me.lblTitle)
        Me.pnlTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTitle.Location = New System.Drawing.Point(0, 0)
        Me.pnlTitle.Name = "pnlTitle"
        Me.pnlTitle.Size = New System.Drawing.Size(654, 32)
        Me.pnlTitle.TabIndex = 0
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(2, 4)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(650, 24)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Please select an existing tournament, or create a new tournament using the button" & _
            "s below:"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlDescription
        '
        Me.pnlDescription.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlDescription.Controls.Add(Me.lblDetails)
        Me.pnlDescription.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlDescription.Location = New System.Drawing.Point(0, 324)
        Me.pnlDescription.Name = "pnlDescription"
        Me.pnlDescription.Size = New System.Drawing.Size(654, 48)
        Me.pnlDescription.TabIndex = 2
        '
        'lblDetails
        '
        Me.lblDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDetails.Location = New System.Drawing.Point(0, 0)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(650, 44)
        Me.lblDetails.TabIndex = 0
        Me.lblDetails.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdCreate
        '
        Me.cmdCreate.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCreate.Location = New System.Drawing.Point(151, 4)
        Me.cmdCreate.Name = "cmdCreate"
        Me.cmdCreate.Size = New System.Drawing.Size(65, 25)
        Me.cmdCreate.TabIndex = 0
        Me.cmdCreate.Text = "Create"
        '
        'cmdDelete
        '
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDelete.Location = New System.Drawing.Point(224, 4)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(65, 25)
        Me.cmdDelete.TabIndex = 1
        Me.cmdDelete.Text = "Delete"
        '
        'cmdImport
        '
        Me.cmdImport.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdImport.Location = New System.Drawing.Point(297, 4)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(65, 25)
        Me.cmdImport.TabIndex = 3
        Me.cmdImport.Text = "Import"
        '
        'frmOpenTournament
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(654, 408)
        Me.ControlBox = False
        Me.Controls.Add(Me.grdTournament)
        Me.Controls.Add(Me.pnlTitle)
        Me.Controls.Add(Me.pnlDescription)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmOpenTournament"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Tournament Selection Menu"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlDescription, 0)
        Me.Controls.SetChildIndex(Me.pnlTitle, 0)
        Me.Controls.SetChildIndex(Me.grdTournament, 0)
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.grdTournament, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTitle.ResumeLayout(False)
        Me.pnlDescription.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdCreate As System.Windows.Forms.Button
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents cmdImport As System.Windows.Forms.Button

End Class
