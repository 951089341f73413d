Imports GARMEREX.Infrastructure.Controls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TeamScoringOptions
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents grpScoring As System.Windows.Forms.GroupBox
    Friend WithEvents chkPro As System.Windows.Forms.CheckBox
    Friend WithEvents grpRoundByRound As System.Windows.Forms.GroupBox
    Friend WithEvents lblOf As System.Windows.Forms.Label
    Friend WithEvents lblBalls As System.Windows.Forms.Label
    Friend WithEvents txtBalls As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents cboScoring As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblScoringMethod As System.Windows.Forms.Label
    Friend WithEvents tsoPRScoring As GARMEREX.TPP.UI.ctlTeamScoringOptionsPerRound

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpScoring = New System.Windows.Forms.GroupBox
        Me.chkPro = New System.Windows.Forms.CheckBox
        Me.grpRoundByRound = New System.Windows.Forms.GroupBox
        Me.tsoPRScoring = New GARMEREX.TPP.UI.ctlTeamScoringOptionsPerRound
        Me.lblOf = New System.Windows.Forms.Label
        Me.lblBalls = New System.Windows.Forms.Label
        Me.txtBalls = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.cboScoring = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblScoringMethod = New System.Windows.Forms.Label
        Me.grpScoring.SuspendLayout()
        Me.grpRoundByRound.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpScoring
        '
        Me.grpScoring.Controls.Add(Me.chkPro)
        Me.grpScoring.Controls.Add(Me.grpRoundByRound)
        Me.grpScoring.Controls.Add(Me.lblOf)
        Me.grpScoring.Controls.Add(Me.lblBalls)
        Me.grpScoring.Controls.Add(Me.txtBalls)
        Me.grpScoring.Controls.Add(Me.cboScoring)
        Me.grpScoring.Controls.Add(Me.lblScoringMethod)
        Me.grpScoring.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpScoring.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpScoring.Location = New System.Drawing.Point(0, 0)
        Me.grpScoring.Name = "grpScoring"
        Me.grpScoring.Size = New System.Drawing.Size(612, 224)
        Me.grpScoring.TabIndex = 1
        Me.grpScoring.TabStop = False
        Me.grpScoring.Text = "Team Scoring Options"
        '
        'chkPro
        '
        Me.chkPro.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkPro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPro.Location = New System.Drawing.Point(400, 20)
        Me.chkPro.Name = "chkPro"
        Me.chkPro.Size = New System.Drawing.Size(84, 20)
        Me.chkPro.TabIndex = 5
        Me.chkPro.Text = "Include Pro:"
        Me.chkPro.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grpRoundByRound
        '
        Me.grpRoundByRound.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grpRoundByRound.Controls.Add(Me.tsoPRScoring)
        Me.grpRoundByRound.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpRoundByRound.Location = New System.Drawing.Point(8, 46)
        Me.grpRoundByRound.Name = "grpRoundByRound"
        Me.grpRoundByRound.Size = New System.Drawing.Size(596, 174)
        Me.grpRoundByRound.TabIndex = 6
        Me.grpRoundByRound.TabStop = False
        Me.grpRoundByRound.Text = "Round by Round Settings"
        '
        'tsoPRScoring
        '
        Me.tsoPRScoring.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tsoPRScoring.Location = New System.Drawing.Point(3, 16)
        Me.tsoPRScoring.Name = "tsoPRScoring"
        Me.tsoPRScoring.Size = New System.Drawing.Size(590, 155)
        Me.tsoPRScoring.TabIndex = 0
        Me.tsoPRScoring.TeamGroup = Nothing
        '
        'lblOf
        '
        Me.lblOf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOf.Location = New System.Drawing.Point(360, 20)
        Me.lblOf.Name = "lblOf"
        Me.lblOf.Size = New System.Drawing.Size(40, 20)
        Me.lblOf.TabIndex = 4
        Me.lblOf.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBalls
        '
        Me.lblBalls.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBalls.Location = New System.Drawing.Point(272, 20)
        Me.lblBalls.Name = "lblBalls"
        Me.lblBalls.Size = New System.Drawing.Size(44, 20)
        Me.lblBalls.TabIndex = 2
        Me.lblBalls.Text = "Scores:"
        Me.lblBalls.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBalls
        '
        Me.txtBalls.AllowDecimal = False
        Me.txtBalls.AllowNegative = False
        Me.txtBalls.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBalls.Format = Nothing
        Me.txtBalls.Location = New System.Drawing.Point(316, 20)
        Me.txtBalls.Name = "txtBalls"
        Me.txtBalls.Size = New System.Drawing.Size(40, 20)
        Me.txtBalls.TabIndex = 3
        Me.txtBalls.Text = ""
        '
        'cboScoring
        '
        Me.cboScoring.AutoComplete = False
        Me.cboScoring.DisplayMember = "Text"
        Me.cboScoring.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScoring.DropdownWidthAuto = True
        Me.cboScoring.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboScoring.Location = New System.Drawing.Point(100, 20)
        Me.cboScoring.Name = "cboScoring"
        Me.cboScoring.Size = New System.Drawing.Size(168, 21)
        Me.cboScoring.TabIndex = 1
        Me.cboScoring.Value = Nothing
        Me.cboScoring.ValueMember = "Key"
        '
        'lblScoringMethod
        '
        Me.lblScoringMethod.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScoringMethod.Location = New System.Drawing.Point(8, 20)
        Me.lblScoringMethod.Name = "lblScoringMethod"
        Me.lblScoringMethod.Size = New System.Drawing.Size(88, 20)
        Me.lblScoringMethod.TabIndex = 0
        Me.lblScoringMethod.Text = "Scoring Method:"
        Me.lblScoringMethod.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TeamScoringOptions
        '
        Me.Controls.Add(Me.grpScoring)
        Me.Name = "TeamScoringOptions"
        Me.Size = New System.Drawing.Size(612, 224)
        Me.grpScoring.ResumeLayout(False)
        Me.grpRoundByRound.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
