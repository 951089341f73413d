Partial Class frmScoring
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Friend WithEvents grpScorecard As System.Windows.Forms.GroupBox
    ' BEGIN TASK 312 ABOVE HOLE DETAILS
    Friend WithEvents scScore As Scorecard
    ' END TASK 312
    ' BEGIN TASK 314 ABOVE HOLE DETAILS
    Friend WithEvents lblHole As System.Windows.Forms.Label
    Friend WithEvents lblYards As System.Windows.Forms.Label
    ' END TASK 314
    Friend WithEvents lblPar As System.Windows.Forms.Label
    ' BEGIN TASK 312 ABOVE HOLE DETAILS
    Friend WithEvents lblScore As System.Windows.Forms.Label
    ' END TASK 312
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents grdPlayer As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cboRound As GARMEREX.TPP.UI.ctlComboboxRound
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cboStatus As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cmdUndo As System.Windows.Forms.Button
    Friend WithEvents cboShow As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblShow As System.Windows.Forms.Label
    ' BEGIN TASK 353 ABOVE HOLE DETAILS
    Friend WithEvents chkAutoSave As System.Windows.Forms.CheckBox
    ' END TASK 353
    Friend WithEvents cmdAutoScore As System.Windows.Forms.Button

    'form overrides dispose to clean up the component list.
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
        Me.grdPlayer = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.grpScorecard = New System.Windows.Forms.GroupBox
        ' BEGIN TASK 353 ADVANCED CONTROLS
        ' BEGIN TASK TPP-857 FIX ADVANCED COMBO
        Me.cboStatus = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        ' END TASK TPP-857
        Me.lblStatus = New System.Windows.Forms.Label
        ' BEGIN TASK 312 ABOVE HOLE DETAILS
        Me.lblScore = New System.Windows.Forms.Label
        ' END TASK 312
        Me.lblPar = New System.Windows.Forms.Label
        ' BEGIN TASK 314 ABOVE HOLE DETAILS
        Me.lblYards = New System.Windows.Forms.Label
        ' END TASK 314
        Me.lblHole = New System.Windows.Forms.Label
        ' BEGIN TASK 312 ABOVE HOLE DETAILS
        Me.scScore = New GARMEREX.TPP.Plugins.Scoring.Stroke.Scorecard
        ' END TASK 312
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.cboRound = New GARMEREX.TPP.UI.ctlComboboxRound
        Me.lblRound = New System.Windows.Forms.Label
        Me.cmdUndo = New System.Windows.Forms.Button
        ' BEGIN TASK TPP-857 FIX ADVANCED COMBO
        Me.cboShow = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        ' END TASK TPP-857
        Me.lblShow = New System.Windows.Forms.Label
        ' BEGIN TASK 353 ABOVE HOLE DETAILS
        Me.chkAutoSave = New System.Windows.Forms.CheckBox
        ' END TASK 353
        Me.cmdAutoScore = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        CType(Me.grdPlayer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpScorecard.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdAutoScore)
        Me.pnlButtons.Controls.Add(Me.cmdUndo)
        Me.pnlButtons.Controls.Add(Me.cmdRefresh)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 498)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(724, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdRefresh, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdUndo, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdAutoScore, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(483, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Close"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(337, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "Save"
        '
        'grdPlayer
        '
        Me.grdPlayer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdPlayer.BackColor = System.Drawing.SystemColors.Window
        Me.grdPlayer.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdPlayer.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.grdPlayer.Location = New System.Drawing.Point(4, 28)
        Me.grdPlayer.Name = "grdPlayer"
        Me.grdPlayer.Size = New System.Drawing.Size(716, 340)
        Me.grdPlayer.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Normal{Font:Microsoft Sans Serif, 8.25pt;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Fixed{BackColor:Control;Fo" & _
                    "reColor:ControlText;Border:Flat,1,ControlDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:High" & _
                    "lightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Fro" & _
                    "zen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Gra" & _
                    "ndTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{" & _
                    "BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtot" & _
                    "al3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtota" & _
                    "l5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "")
        Me.grdPlayer.TabIndex = 0
        '
        'grpScorecard
        '
        Me.grpScorecard.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpScorecard.Controls.Add(Me.cboStatus)
        Me.grpScorecard.Controls.Add(Me.lblStatus)
        ' BEGIN TASK 312 ABOVE HOLE DETAILS
        Me.grpScorecard.Controls.Add(Me.lblScore)
        ' END TASK 312
        Me.grpScorecard.Controls.Add(Me.lblPar)
        ' BEGIN TASK 314 ABOVE HOLE DETAILS
        Me.grpScorecard.Controls.Add(Me.lblYards)
        ' END TASK 314
        Me.grpScorecard.Controls.Add(Me.lblHole)
        Me.grpScorecard.Controls.Add(Me.scScore)
        Me.grpScorecard.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpScorecard.Location = New System.Drawing.Point(4, 372)
        Me.grpScorecard.Name = "grpScorecard"
        Me.grpScorecard.Size = New System.Drawing.Size(720, 124)
        Me.grpScorecard.TabIndex = 1
        Me.grpScorecard.TabStop = False
        Me.grpScorecard.Text = "Scorecard"
        '
        'cboStatus
        '
        Me.cboStatus.AutoComplete = False
        Me.cboStatus.DisplayMember = "Text"
        Me.cboStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatus.DropdownWidthAuto = True
        Me.cboStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboStatus.Location = New System.Drawing.Point(52, 100)
        Me.cboStatus.Name = "cboStatus"
        Me.cboStatus.Size = New System.Drawing.Size(252, 21)
        Me.cboStatus.TabIndex = 6
        Me.cboStatus.Value = Nothing
        Me.cboStatus.ValueMember = "Key"
        ' END TASK TPP-857
        '
        'lblStatus
        '
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(8, 100)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(44, 20)
        Me.lblStatus.TabIndex = 5
        Me.lblStatus.Text = "Status:"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.TopRight
        ' BEGIN TASK 312 ABOVE HOLE DETAILS
        '
        'lblScore
        '
        Me.lblScore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScore.Location = New System.Drawing.Point(4, 76)
        Me.lblScore.Name = "lblScore"
        Me.lblScore.Size = New System.Drawing.Size(48, 20)
        Me.lblScore.TabIndex = 4
        Me.lblScore.Text = "Score:"
        Me.lblScore.TextAlign = System.Drawing.ContentAlignment.TopRight
        ' END TASK 312
        '
        'lblPar
        '
        Me.lblPar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPar.Location = New System.Drawing.Point(4, 56)
        Me.lblPar.Name = "lblPar"
        Me.lblPar.Size = New System.Drawing.Size(48, 20)
        Me.lblPar.TabIndex = 3
        Me.lblPar.Text = "Par:"
        Me.lblPar.TextAlign = System.Drawing.ContentAlignment.TopRight
        ' BEGIN TASK 314 ABOVE HOLE DETAILS
        '
        'lblYards
        '
        Me.lblYards.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblYards.Location = New System.Drawing.Point(4, 36)
        Me.lblYards.Name = "lblYards"
        Me.lblYards.Size = New System.Drawing.Size(48, 20)
        Me.lblYards.TabIndex = 2
        Me.lblYards.Text = "Yards:"
        Me.lblYards.TextAlign = System.Drawing.ContentAlignment.TopRight
        ' END TASK 314
        '
        'lblHole
        '
        Me.lblHole.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHole.Location = New System.Drawing.Point(4, 16)
        Me.lblHole.Name = "lblHole"
        Me.lblHole.Size = New System.Drawing.Size(48, 20)
        Me.lblHole.TabIndex = 1
        Me.lblHole.Text = "Hole:"
        Me.lblHole.TextAlign = System.Drawing.ContentAlignment.TopRight
        ' BEGIN TASK 312 ABOVE HOLE DETAILS
        '
        'scScore
        '
        Me.scScore.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.scScore.EnterAutoAdvance = False
        Me.scScore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.scScore.Location = New System.Drawing.Point(52, 16)
        Me.scScore.Name = "scScore"
        Me.scScore.ReturnToCurrentHole = False
        Me.scScore.ShowESC = False
        Me.scScore.Side = GARMEREX.TPP.Infrastructure.TPPSide.Front
        Me.scScore.Size = New System.Drawing.Size(664, 80)
        Me.scScore.StartTee = 1
        Me.scScore.TabIndex = 0
        ' END TASK 312
        '
        'cmdRefresh
        '
        Me.cmdRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdRefresh.Location = New System.Drawing.Point(264, 4)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(65, 25)
        Me.cmdRefresh.TabIndex = 1
        Me.cmdRefresh.Text = "Refresh"
        '
        'cboRound
        '
        Me.cboRound.AutoComplete = False
        Me.cboRound.DisplayMember = "Text"
        Me.cboRound.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRound.DropdownWidthAuto = True
        Me.cboRound.Location = New System.Drawing.Point(48, 4)
        Me.cboRound.Name = "cboRound"
        Me.cboRound.Size = New System.Drawing.Size(204, 21)
        Me.cboRound.TabIndex = 3
        Me.cboRound.Value = Nothing
        Me.cboRound.ValueMember = "Key"
        '
        'lblRound
        '
        Me.lblRound.Location = New System.Drawing.Point(4, 4)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(44, 20)
        Me.lblRound.TabIndex = 2
        Me.lblRound.Text = "Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdUndo
        '
        Me.cmdUndo.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdUndo.Location = New System.Drawing.Point(410, 4)
        Me.cmdUndo.Name = "cmdUndo"
        Me.cmdUndo.Size = New System.Drawing.Size(65, 25)
        Me.cmdUndo.TabIndex = 3
        Me.cmdUndo.Text = "Undo"
        '
        'cboShow
        '
        Me.cboShow.AutoComplete = False
        Me.cboShow.DisplayMember = "Text"
        Me.cboShow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboShow.DropdownWidthAuto = True
        Me.cboShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboShow.Location = New System.Drawing.Point(300, 4)
        Me.cboShow.Name = "cboShow"
        Me.cboShow.Size = New System.Drawing.Size(204, 21)
        Me.cboShow.TabIndex = 5
        Me.cboShow.Value = Nothing
        Me.cboShow.ValueMember = "Key"
        ' END TASK TPP-857
        '
        'lblShow
        '
        Me.lblShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShow.Location = New System.Drawing.Point(256, 4)
        Me.lblShow.Name = "lblShow"
        Me.lblShow.Size = New System.Drawing.Size(44, 20)
        Me.lblShow.TabIndex = 4
        Me.lblShow.Text = "Show"
        Me.lblShow.TextAlign = System.Drawing.ContentAlignment.TopRight
        ' END TASK 353 ADVANCED CONTROLS
        ' BEGIN TASK 353 ABOVE HOLE DETAILS
        '
        'chkAutoSave
        '
        Me.chkAutoSave.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAutoSave.Checked = True
        Me.chkAutoSave.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoSave.Location = New System.Drawing.Point(508, 8)
        Me.chkAutoSave.Name = "chkAutoSave"
        Me.chkAutoSave.Size = New System.Drawing.Size(124, 16)
        Me.chkAutoSave.TabIndex = 1002
        Me.chkAutoSave.Text = "Auto Save Scores:"
        Me.chkAutoSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        ' END TASK 353
        '
        'cmdAutoScore
        '
        Me.cmdAutoScore.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAutoScore.Location = New System.Drawing.Point(184, 4)
        Me.cmdAutoScore.Name = "cmdAutoScore"
        Me.cmdAutoScore.Size = New System.Drawing.Size(72, 25)
        Me.cmdAutoScore.TabIndex = 0
        Me.cmdAutoScore.Text = "Auto Score"
        Me.cmdAutoScore.Visible = False
        '
        'frmScoring
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(724, 534)
        ' BEGIN TASK 353 ABOVE HOLE DETAILS
        Me.Controls.Add(Me.chkAutoSave)
        ' END TASK 353
        Me.Controls.Add(Me.cboShow)
        Me.Controls.Add(Me.lblShow)
        Me.Controls.Add(Me.lblRound)
        Me.Controls.Add(Me.cboRound)
        Me.Controls.Add(Me.grpScorecard)
        Me.Controls.Add(Me.grdPlayer)
        Me.MinimumSize = New System.Drawing.Size(650, 400)
        Me.Name = "frmScoring"
        Me.Text = "Stroke Play Scoring"
        Me.Controls.SetChildIndex(Me.grdPlayer, 0)
        Me.Controls.SetChildIndex(Me.grpScorecard, 0)
        Me.Controls.SetChildIndex(Me.cboRound, 0)
        Me.Controls.SetChildIndex(Me.lblRound, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblShow, 0)
        Me.Controls.SetChildIndex(Me.cboShow, 0)
        ' BEGIN TASK 353 ABOVE HOLE DETAILS
        Me.Controls.SetChildIndex(Me.chkAutoSave, 0)
        ' END TASK 353
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.grdPlayer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpScorecard.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
