Partial Class frmScoringMatchHBH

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

    Friend WithEvents mcFirst As ctlScorecardMatch
    Friend WithEvents mc36 As ctlScorecardMatch
    Friend WithEvents mcSD As ctlScorecardMatch

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.mcFirst = New GARMEREX.TPP.UI.ctlScorecardMatch
        Me.mc36 = New GARMEREX.TPP.UI.ctlScorecardMatch
        Me.mcSD = New GARMEREX.TPP.UI.ctlScorecardMatch
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 480)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(782, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(398, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(325, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'mcFirst
        '
        Me.mcFirst.DisplayHoles = GARMEREX.TPP.UI.ctlScorecardMatch.MatchPlayCardHoles.MatchPlayCardHoles18
        Me.mcFirst.Dock = System.Windows.Forms.DockStyle.Top
        Me.mcFirst.FirstHoleOK = True
        Me.mcFirst.Location = New System.Drawing.Point(0, 0)
        Me.mcFirst.MatchResultStart = 0
        Me.mcFirst.MaxHoles = 18
        Me.mcFirst.Name = "mcFirst"
        Me.mcFirst.Size = New System.Drawing.Size(782, 157)
        Me.mcFirst.StartHole = 1
        Me.mcFirst.SuddenDeath = False
        Me.mcFirst.TabIndex = 0
        '
        'mc36
        '
        Me.mc36.DisplayHoles = GARMEREX.TPP.UI.ctlScorecardMatch.MatchPlayCardHoles.MatchPlayCardHoles18
        Me.mc36.Dock = System.Windows.Forms.DockStyle.Top
        Me.mc36.FirstHoleOK = True
        Me.mc36.Location = New System.Drawing.Point(0, 157)
        Me.mc36.MatchResultStart = 0
        Me.mc36.MaxHoles = 36
        Me.mc36.Name = "mc36"
        Me.mc36.Size = New System.Drawing.Size(782, 157)
        Me.mc36.StartHole = 19
        Me.mc36.SuddenDeath = False
        Me.mc36.TabIndex = 1
        Me.mc36.Visible = False
        '
        'mcSD
        '
        Me.mcSD.DisplayHoles = GARMEREX.TPP.UI.ctlScorecardMatch.MatchPlayCardHoles.MatchPlayCardHoles18
        Me.mcSD.Dock = System.Windows.Forms.DockStyle.Top
        Me.mcSD.FirstHoleOK = True
        Me.mcSD.Location = New System.Drawing.Point(0, 314)
        Me.mcSD.MatchResultStart = 0
        Me.mcSD.MaxHoles = 36
        Me.mcSD.Name = "mcSD"
        Me.mcSD.Size = New System.Drawing.Size(782, 157)
        Me.mcSD.StartHole = 19
        Me.mcSD.SuddenDeath = True
        Me.mcSD.TabIndex = 2
        Me.mcSD.Visible = False
        '
        'frmScoringMatchHBH
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(782, 516)
        Me.Controls.Add(Me.mcSD)
        Me.Controls.Add(Me.mc36)
        Me.Controls.Add(Me.mcFirst)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Name = "frmScoringMatchHBH"
        Me.Text = "Match Play Hole by Hole Scoring"
        Me.Controls.SetChildIndex(Me.mcFirst, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.mc36, 0)
        Me.Controls.SetChildIndex(Me.mcSD, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
