Partial Class frmScoringMatch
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblMatch As System.Windows.Forms.Label
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents grdMatch As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cboMG As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cboRound As ctlComboboxMatchRound
    Public WithEvents cmdRefresh As System.Windows.Forms.Button
    Public WithEvents cmdScoreResult As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.cboRound = New ctlComboboxMatchRound()
        Me.lblRound = New System.Windows.Forms.Label()
        Me.cboMG = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.lblMatch = New System.Windows.Forms.Label()
        Me.grdMatch = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.cmdScoreResult = New System.Windows.Forms.Button()
        Me.cmdRefresh = New System.Windows.Forms.Button()
        Me.pnlButtons.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        CType(Me.grdMatch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(380, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(148, 25)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "Score Using Hole by Hole"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdRefresh)
        Me.pnlButtons.Controls.Add(Me.cmdScoreResult)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 338)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(752, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdScoreResult, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdRefresh, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(536, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Close"
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.cboRound)
        Me.pnlTop.Controls.Add(Me.lblRound)
        Me.pnlTop.Controls.Add(Me.cboMG)
        Me.pnlTop.Controls.Add(Me.lblMatch)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(752, 28)
        Me.pnlTop.TabIndex = 0
        '
        'cboRound
        '
        Me.cboRound.All = False
        Me.cboRound.AutoComplete = False
        Me.cboRound.DisplayMember = "Text"
        Me.cboRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRound.DropdownWidthAuto = True
        Me.cboRound.Location = New System.Drawing.Point(380, 4)
        Me.cboRound.Name = "cboRound"
        Me.cboRound.Size = New System.Drawing.Size(144, 21)
        Me.cboRound.TabIndex = 3
        Me.cboRound.Value = Nothing
        Me.cboRound.ValueMember = "Key"
        '
        'lblRound
        '
        Me.lblRound.Location = New System.Drawing.Point(332, 4)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(44, 20)
        Me.lblRound.TabIndex = 2
        Me.lblRound.Text = "Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboMG
        '
        Me.cboMG.AutoComplete = False
        Me.cboMG.DisplayMember = "Text"
        Me.cboMG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMG.DropdownWidthAuto = True
        Me.cboMG.Location = New System.Drawing.Point(60, 4)
        Me.cboMG.Name = "cboMG"
        Me.cboMG.Size = New System.Drawing.Size(268, 21)
        Me.cboMG.TabIndex = 1
        Me.cboMG.Value = Nothing
        Me.cboMG.ValueMember = "Key"
        '
        'lblMatch
        '
        Me.lblMatch.Location = New System.Drawing.Point(4, 4)
        Me.lblMatch.Name = "lblMatch"
        Me.lblMatch.Size = New System.Drawing.Size(52, 20)
        Me.lblMatch.TabIndex = 0
        Me.lblMatch.Text = "Matches:"
        Me.lblMatch.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'grdMatch
        '
        Me.grdMatch.BackColor = System.Drawing.SystemColors.Window
        Me.grdMatch.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdMatch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdMatch.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.grdMatch.Location = New System.Drawing.Point(0, 28)
        Me.grdMatch.Name = "grdMatch"
        Me.grdMatch.Size = New System.Drawing.Size(752, 310)
        Me.grdMatch.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & _
                "" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackC" & _
                "olor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackCo" & _
                "lor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtota" & _
                "l0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtota" & _
                "l1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColo" & _
                "r:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;" & _
                "}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtot" & _
                "al5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "")
        Me.grdMatch.TabIndex = 1
        '
        'cmdScoreResult
        '
        Me.cmdScoreResult.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdScoreResult.Location = New System.Drawing.Point(232, 4)
        Me.cmdScoreResult.Name = "cmdScoreResult"
        Me.cmdScoreResult.Size = New System.Drawing.Size(140, 25)
        Me.cmdScoreResult.TabIndex = 1
        Me.cmdScoreResult.Text = "Score by Entering Result"
        '
        'cmdRefresh
        '
        Me.cmdRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRefresh.Location = New System.Drawing.Point(159, 4)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(65, 25)
        Me.cmdRefresh.TabIndex = 0
        Me.cmdRefresh.Text = "Refresh"
        '
        'frmScoringMatch
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(752, 374)
        Me.Controls.Add(Me.grdMatch)
        Me.Controls.Add(Me.pnlTop)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(760, 408)
        Me.Name = "frmScoringMatch"
        Me.Text = "Match Play Scoring"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.grdMatch, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        CType(Me.grdMatch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
