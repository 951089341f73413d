Partial Class frmRoundRobinScoring
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblFlight As System.Windows.Forms.Label
    Friend WithEvents grdScoring As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cboFlight As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents cboRound As GARMEREX.TPP.UI.ctlComboboxMatchRound
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents cmdScoreWinner As System.Windows.Forms.Button
    Friend WithEvents chkAuto As System.Windows.Forms.CheckBox
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblFlight = New System.Windows.Forms.Label
        Me.grdScoring = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cboFlight = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblRound = New System.Windows.Forms.Label
        Me.cboRound = New GARMEREX.TPP.UI.ctlComboboxMatchRound
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.cmdScoreWinner = New System.Windows.Forms.Button
        Me.chkAuto = New System.Windows.Forms.CheckBox
        Me.pnlButtons.SuspendLayout()
        CType(Me.grdScoring, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(437, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "Save"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(510, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Close"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdScoreWinner)
        Me.pnlButtons.Controls.Add(Me.cmdRefresh)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 338)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(760, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdRefresh, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdScoreWinner, 0)
        '
        'lblFlight
        '
        Me.lblFlight.Location = New System.Drawing.Point(4, 4)
        Me.lblFlight.Name = "lblFlight"
        Me.lblFlight.Size = New System.Drawing.Size(48, 20)
        Me.lblFlight.TabIndex = 0
        Me.lblFlight.Text = "Flight:"
        Me.lblFlight.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'grdScoring
        '
        Me.grdScoring.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdScoring.BackColor = System.Drawing.SystemColors.Window
        Me.grdScoring.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdScoring.Location = New System.Drawing.Point(4, 32)
        Me.grdScoring.Name = "grdScoring"
        Me.grdScoring.Size = New System.Drawing.Size(756, 304)
        Me.grdScoring.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Normal{Font:Microsoft Sans Serif, 8.25pt;}" & vbTab & _
            "Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & vbTab & _
            "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
            "Search{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
            "Frozen{BackColor:Beige;}" & vbTab & _
            "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & vbTab & _
            "GrandTotal{BackColor:Black;ForeColor:White;}" & vbTab & _
            "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab)
        Me.grdScoring.TabIndex = 6
        '
        'cboFlight
        '
        Me.cboFlight.AutoComplete = False
        Me.cboFlight.DisplayMember = "Text"
        Me.cboFlight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlight.DropdownWidthAuto = True
        Me.cboFlight.Location = New System.Drawing.Point(52, 4)
        Me.cboFlight.Name = "cboFlight"
        Me.cboFlight.Size = New System.Drawing.Size(188, 21)
        Me.cboFlight.TabIndex = 2
        Me.cboFlight.Value = Nothing
        Me.cboFlight.ValueMember = "Key"
        '
        'lblRound
        '
        Me.lblRound.Location = New System.Drawing.Point(244, 4)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(48, 20)
        Me.lblRound.TabIndex = 3
        Me.lblRound.Text = "Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboRound
        '
        Me.cboRound.All = False
        Me.cboRound.AutoComplete = False
        Me.cboRound.DisplayMember = "Text"
        Me.cboRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRound.DropdownWidthAuto = True
        Me.cboRound.Location = New System.Drawing.Point(292, 4)
        Me.cboRound.Name = "cboRound"
        Me.cboRound.Size = New System.Drawing.Size(144, 21)
        Me.cboRound.TabIndex = 4
        Me.cboRound.Value = Nothing
        Me.cboRound.ValueMember = "Key"
        '
        'cmdRefresh
        '
        Me.cmdRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRefresh.Location = New System.Drawing.Point(364, 4)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(65, 25)
        Me.cmdRefresh.TabIndex = 2
        Me.cmdRefresh.Text = "Refresh"
        '
        'cmdScoreWinner
        '
        Me.cmdScoreWinner.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdScoreWinner.Location = New System.Drawing.Point(164, 4)
        Me.cmdScoreWinner.Name = "cmdScoreWinner"
        Me.cmdScoreWinner.Size = New System.Drawing.Size(192, 25)
        Me.cmdScoreWinner.TabIndex = 1
        Me.cmdScoreWinner.Text = "Set Automatic Scoring Point Values"
        '
        'chkAuto
        '
        Me.chkAuto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAuto.Location = New System.Drawing.Point(480, 4)
        Me.chkAuto.Name = "chkAuto"
        Me.chkAuto.Size = New System.Drawing.Size(276, 16)
        Me.chkAuto.TabIndex = 5
        Me.chkAuto.Tag = "Skip"
        Me.chkAuto.Text = "Set Scores Automatically based on Match Result:"
        Me.chkAuto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmRoundRobinScoring
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(760, 374)
        Me.Controls.Add(Me.chkAuto)
        Me.Controls.Add(Me.cboRound)
        Me.Controls.Add(Me.lblRound)
        Me.Controls.Add(Me.cboFlight)
        Me.Controls.Add(Me.grdScoring)
        Me.Controls.Add(Me.lblFlight)
        Me.MinimumSize = New System.Drawing.Size(768, 408)
        Me.Name = "frmRoundRobinScoring"
        Me.Text = "Round Robin / League Scoring"
        Me.Controls.SetChildIndex(Me.lblFlight, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.grdScoring, 0)
        Me.Controls.SetChildIndex(Me.cboFlight, 0)
        Me.Controls.SetChildIndex(Me.lblRound, 0)
        Me.Controls.SetChildIndex(Me.cboRound, 0)
        Me.Controls.SetChildIndex(Me.chkAuto, 0)
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.grdScoring, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
