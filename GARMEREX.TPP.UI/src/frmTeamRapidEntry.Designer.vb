Partial Public Class frmTeamRapidEntry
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
    Protected WithEvents lblSuffix As System.Windows.Forms.Label
    Protected WithEvents lblLast As System.Windows.Forms.Label
    Protected WithEvents lblMiddle As System.Windows.Forms.Label
    Protected WithEvents lblFirst As System.Windows.Forms.Label
    Protected WithEvents lblPrefix As System.Windows.Forms.Label
    Friend WithEvents tpe1 As ctlTeamRapidEntry
    Friend WithEvents tpe2 As ctlTeamRapidEntry
    Friend WithEvents tpe3 As ctlTeamRapidEntry
    Friend WithEvents tpe4 As ctlTeamRapidEntry
    Friend WithEvents tpe5 As ctlTeamRapidEntry
    Friend WithEvents tpe6 As ctlTeamRapidEntry
    Friend WithEvents tpe7 As ctlTeamRapidEntry
    Friend WithEvents tpe8 As ctlTeamRapidEntry
    Protected WithEvents lblPlayer1 As System.Windows.Forms.Label
    Protected WithEvents lblPlayer2 As System.Windows.Forms.Label
    Protected WithEvents lblPlayer3 As System.Windows.Forms.Label
    Protected WithEvents lblPlayer4 As System.Windows.Forms.Label
    Protected WithEvents lblPlayer5 As System.Windows.Forms.Label
    Protected WithEvents lblPlayer6 As System.Windows.Forms.Label
    Protected WithEvents lblPlayer7 As System.Windows.Forms.Label
    Protected WithEvents lblPlayer8 As System.Windows.Forms.Label
    Protected WithEvents lblGender As System.Windows.Forms.Label
    Friend WithEvents txtNewName As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents lblName As System.Windows.Forms.Label
    Protected WithEvents lblTGLabel As System.Windows.Forms.Label
    Protected WithEvents cboTG As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents cmdSettings As System.Windows.Forms.Button
    Friend WithEvents chkName As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.tpe1 = New GARMEREX.TPP.UI.ctlTeamRapidEntry()
        Me.lblSuffix = New System.Windows.Forms.Label()
        Me.lblLast = New System.Windows.Forms.Label()
        Me.lblMiddle = New System.Windows.Forms.Label()
        Me.lblFirst = New System.Windows.Forms.Label()
        Me.lblPrefix = New System.Windows.Forms.Label()
        Me.tpe2 = New GARMEREX.TPP.UI.ctlTeamRapidEntry()
        Me.tpe3 = New GARMEREX.TPP.UI.ctlTeamRapidEntry()
        Me.tpe4 = New GARMEREX.TPP.UI.ctlTeamRapidEntry()
        Me.tpe5 = New GARMEREX.TPP.UI.ctlTeamRapidEntry()
        Me.tpe6 = New GARMEREX.TPP.UI.ctlTeamRapidEntry()
        Me.tpe7 = New GARMEREX.TPP.UI.ctlTeamRapidEntry()
        Me.tpe8 = New GARMEREX.TPP.UI.ctlTeamRapidEntry()
        Me.lblPlayer1 = New System.Windows.Forms.Label()
        Me.lblPlayer2 = New System.Windows.Forms.Label()
        Me.lblPlayer3 = New System.Windows.Forms.Label()
        Me.lblPlayer4 = New System.Windows.Forms.Label()
        Me.lblPlayer5 = New System.Windows.Forms.Label()
        Me.lblPlayer6 = New System.Windows.Forms.Label()
        Me.lblPlayer7 = New System.Windows.Forms.Label()
        Me.lblPlayer8 = New System.Windows.Forms.Label()
        Me.lblGender = New System.Windows.Forms.Label()
        Me.txtNewName = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblTGLabel = New System.Windows.Forms.Label()
        Me.cboTG = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
        Me.cmdSettings = New System.Windows.Forms.Button()
        Me.chkName = New System.Windows.Forms.Button()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(301, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(84, 25)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "Create Team"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.chkName)
        Me.pnlButtons.Controls.Add(Me.cmdSettings)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 264)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(594, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdSettings, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.chkName, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(393, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 3
        '
        'tpe1
        '
        Me.tpe1.FirstName = ""
        Me.tpe1.Gender = GARMEREX.TPP.Infrastructure.TPPGender.Mixed
        Me.tpe1.HI = New Decimal(New Integer() {999, 0, 0, 0})
        Me.tpe1.LastName = ""
        Me.tpe1.Location = New System.Drawing.Point(80, 72)
        Me.tpe1.MiddleName = ""
        Me.tpe1.Name = "tpe1"
        Me.tpe1.NameStartPosition = 360
        Me.tpe1.Player = Nothing
        Me.tpe1.Preference = Nothing
        Me.tpe1.PreferenceGeneral = Nothing
        Me.tpe1.Prefix = ""
        Me.tpe1.Size = New System.Drawing.Size(512, 24)
        Me.tpe1.Suffix = ""
        Me.tpe1.TabIndex = 0
        Me.tpe1.Tag = "Skip"
        '
        'lblSuffix
        '
        Me.lblSuffix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Underline)
        Me.lblSuffix.Location = New System.Drawing.Point(396, 56)
        Me.lblSuffix.Name = "lblSuffix"
        Me.lblSuffix.Size = New System.Drawing.Size(40, 12)
        Me.lblSuffix.TabIndex = 1007
        Me.lblSuffix.Text = "Suffix"
        Me.lblSuffix.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblLast
        '
        Me.lblLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Underline)
        Me.lblLast.Location = New System.Drawing.Point(304, 56)
        Me.lblLast.Name = "lblLast"
        Me.lblLast.Size = New System.Drawing.Size(92, 12)
        Me.lblLast.TabIndex = 1006
        Me.lblLast.Text = "Last"
        Me.lblLast.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblMiddle
        '
        Me.lblMiddle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Underline)
        Me.lblMiddle.Location = New System.Drawing.Point(212, 56)
        Me.lblMiddle.Name = "lblMiddle"
        Me.lblMiddle.Size = New System.Drawing.Size(92, 12)
        Me.lblMiddle.TabIndex = 1005
        Me.lblMiddle.Text = "Middle"
        Me.lblMiddle.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblFirst
        '
        Me.lblFirst.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Underline)
        Me.lblFirst.Location = New System.Drawing.Point(120, 56)
        Me.lblFirst.Name = "lblFirst"
        Me.lblFirst.Size = New System.Drawing.Size(92, 12)
        Me.lblFirst.TabIndex = 1004
        Me.lblFirst.Text = "First"
        Me.lblFirst.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblPrefix
        '
        Me.lblPrefix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Underline)
        Me.lblPrefix.Location = New System.Drawing.Point(80, 56)
        Me.lblPrefix.Name = "lblPrefix"
        Me.lblPrefix.Size = New System.Drawing.Size(40, 12)
        Me.lblPrefix.TabIndex = 1003
        Me.lblPrefix.Text = "Prefix"
        Me.lblPrefix.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'tpe2
        '
        Me.tpe2.FirstName = ""
        Me.tpe2.Gender = GARMEREX.TPP.Infrastructure.TPPGender.Mixed
        Me.tpe2.HI = New Decimal(New Integer() {999, 0, 0, 0})
        Me.tpe2.LastName = ""
        Me.tpe2.Location = New System.Drawing.Point(80, 96)
        Me.tpe2.MiddleName = ""
        Me.tpe2.Name = "tpe2"
        Me.tpe2.NameStartPosition = 360
        Me.tpe2.Player = Nothing
        Me.tpe2.Preference = Nothing
        Me.tpe2.PreferenceGeneral = Nothing
        Me.tpe2.Prefix = ""
        Me.tpe2.Size = New System.Drawing.Size(512, 24)
        Me.tpe2.Suffix = ""
        Me.tpe2.TabIndex = 1
        Me.tpe2.Tag = "Skip"
        '
        'tpe3
        '
        Me.tpe3.FirstName = ""
        Me.tpe3.Gender = GARMEREX.TPP.Infrastructure.TPPGender.Mixed
        Me.tpe3.HI = New Decimal(New Integer() {999, 0, 0, 0})
        Me.tpe3.LastName = ""
        Me.tpe3.Location = New System.Drawing.Point(80, 120)
        Me.tpe3.MiddleName = ""
        Me.tpe3.Name = "tpe3"
        Me.tpe3.NameStartPosition = 360
        Me.tpe3.Player = Nothing
        Me.tpe3.Preference = Nothing
        Me.tpe3.PreferenceGeneral = Nothing
        Me.tpe3.Prefix = ""
        Me.tpe3.Size = New System.Drawing.Size(512, 24)
        Me.tpe3.Suffix = ""
        Me.tpe3.TabIndex = 2
        Me.tpe3.Tag = "Skip"
        '
        'tpe4
        '
        Me.tpe4.FirstName = ""
        Me.tpe4.Gender = GARMEREX.TPP.Infrastructure.TPPGender.Mixed
        Me.tpe4.HI = New Decimal(New Integer() {999, 0, 0, 0})
        Me.tpe4.LastName = ""
        Me.tpe4.Location = New System.Drawing.Point(80, 144)
        Me.tpe4.MiddleName = ""
        Me.tpe4.Name = "tpe4"
        Me.tpe4.NameStartPosition = 360
        Me.tpe4.Player = Nothing
        Me.tpe4.Preference = Nothing
        Me.tpe4.PreferenceGeneral = Nothing
        Me.tpe4.Prefix = ""
        Me.tpe4.Size = New System.Drawing.Size(512, 24)
        Me.tpe4.Suffix = ""
        Me.tpe4.TabIndex = 3
        Me.tpe4.Tag = "Skip"
        '
        'tpe5
        '
        Me.tpe5.FirstName = ""
        Me.tpe5.Gender = GARMEREX.TPP.Infrastructure.TPPGender.Mixed
        Me.tpe5.HI = New Decimal(New Integer() {999, 0, 0, 0})
        Me.tpe5.LastName = ""
        Me.tpe5.Location = New System.Drawing.Point(80, 168)
        Me.tpe5.MiddleName = ""
        Me.tpe5.Name = "tpe5"
        Me.tpe5.NameStartPosition = 360
        Me.tpe5.Player = Nothing
        Me.tpe5.Preference = Nothing
        Me.tpe5.PreferenceGeneral = Nothing
        Me.tpe5.Prefix = ""
        Me.tpe5.Size = New System.Drawing.Size(512, 24)
        Me.tpe5.Suffix = ""
        Me.tpe5.TabIndex = 4
        Me.tpe5.Tag = "Skip"
        '
        'tpe6
        '
        Me.tpe6.FirstName = ""
        Me.tpe6.Gender = GARMEREX.TPP.Infrastructure.TPPGender.Mixed
        Me.tpe6.HI = New Decimal(New Integer() {999, 0, 0, 0})
        Me.tpe6.LastName = ""
        Me.tpe6.Location = New System.Drawing.Point(80, 192)
        Me.tpe6.MiddleName = ""
        Me.tpe6.Name = "tpe6"
        Me.tpe6.NameStartPosition = 360
        Me.tpe6.Player = Nothing
        Me.tpe6.Preference = Nothing
        Me.tpe6.PreferenceGeneral = Nothing
        Me.tpe6.Prefix = ""
        Me.tpe6.Size = New System.Drawing.Size(512, 24)
        Me.tpe6.Suffix = ""
        Me.tpe6.TabIndex = 5
        Me.tpe6.Tag = "Skip"
        '
        'tpe7
        '
        Me.tpe7.FirstName = ""
        Me.tpe7.Gender = GARMEREX.TPP.Infrastructure.TPPGender.Mixed
        Me.tpe7.HI = New Decimal(New Integer() {999, 0, 0, 0})
        Me.tpe7.LastName = ""
        Me.tpe7.Location = New System.Drawing.Point(80, 216)
        Me.tpe7.MiddleName = ""
        Me.tpe7.Name = "tpe7"
        Me.tpe7.NameStartPosition = 360
        Me.tpe7.Player = Nothing
        Me.tpe7.Preference = Nothing
        Me.tpe7.PreferenceGeneral = Nothing
        Me.tpe7.Prefix = ""
        Me.tpe7.Size = New System.Drawing.Size(512, 24)
        Me.tpe7.Suffix = ""
        Me.tpe7.TabIndex = 6
        Me.tpe7.Tag = "Skip"
        '
        'tpe8
        '
        Me.tpe8.FirstName = ""
        Me.tpe8.Gender = GARMEREX.TPP.Infrastructure.TPPGender.Mixed
        Me.tpe8.HI = New Decimal(New Integer() {999, 0, 0, 0})
        Me.tpe8.LastName = ""
        Me.tpe8.Location = New System.Drawing.Point(80, 240)
        Me.tpe8.MiddleName = ""
        Me.tpe8.Name = "tpe8"
        Me.tpe8.NameStartPosition = 360
        Me.tpe8.Player = Nothing
        Me.tpe8.Preference = Nothing
        Me.tpe8.PreferenceGeneral = Nothing
        Me.tpe8.Prefix = ""
        Me.tpe8.Size = New System.Drawing.Size(512, 24)
        Me.tpe8.Suffix = ""
        Me.tpe8.TabIndex = 7
        Me.tpe8.Tag = "Skip"
        '
        'lblPlayer1
        '
        Me.lblPlayer1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblPlayer1.Location = New System.Drawing.Point(4, 72)
        Me.lblPlayer1.Name = "lblPlayer1"
        Me.lblPlayer1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPlayer1.Size = New System.Drawing.Size(76, 20)
        Me.lblPlayer1.TabIndex = 1015
        Me.lblPlayer1.Text = "Player 1:"
        Me.lblPlayer1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPlayer2
        '
        Me.lblPlayer2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblPlayer2.Location = New System.Drawing.Point(4, 96)
        Me.lblPlayer2.Name = "lblPlayer2"
        Me.lblPlayer2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPlayer2.Size = New System.Drawing.Size(76, 20)
        Me.lblPlayer2.TabIndex = 1016
        Me.lblPlayer2.Text = "Player 2:"
        Me.lblPlayer2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPlayer3
        '
        Me.lblPlayer3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblPlayer3.Location = New System.Drawing.Point(4, 120)
        Me.lblPlayer3.Name = "lblPlayer3"
        Me.lblPlayer3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPlayer3.Size = New System.Drawing.Size(76, 20)
        Me.lblPlayer3.TabIndex = 1017
        Me.lblPlayer3.Text = "Player 3:"
        Me.lblPlayer3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPlayer4
        '
        Me.lblPlayer4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblPlayer4.Location = New System.Drawing.Point(4, 144)
        Me.lblPlayer4.Name = "lblPlayer4"
        Me.lblPlayer4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPlayer4.Size = New System.Drawing.Size(76, 20)
        Me.lblPlayer4.TabIndex = 1018
        Me.lblPlayer4.Text = "Player 4:"
        Me.lblPlayer4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPlayer5
        '
        Me.lblPlayer5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblPlayer5.Location = New System.Drawing.Point(4, 168)
        Me.lblPlayer5.Name = "lblPlayer5"
        Me.lblPlayer5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPlayer5.Size = New System.Drawing.Size(76, 20)
        Me.lblPlayer5.TabIndex = 1019
        Me.lblPlayer5.Text = "Player 5:"
        Me.lblPlayer5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPlayer6
        '
        Me.lblPlayer6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblPlayer6.Location = New System.Drawing.Point(4, 192)
        Me.lblPlayer6.Name = "lblPlayer6"
        Me.lblPlayer6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPlayer6.Size = New System.Drawing.Size(76, 20)
        Me.lblPlayer6.TabIndex = 1020
        Me.lblPlayer6.Text = "Player 6:"
        Me.lblPlayer6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPlayer7
        '
        Me.lblPlayer7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblPlayer7.Location = New System.Drawing.Point(4, 216)
        Me.lblPlayer7.Name = "lblPlayer7"
        Me.lblPlayer7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPlayer7.Size = New System.Drawing.Size(76, 20)
        Me.lblPlayer7.TabIndex = 1021
        Me.lblPlayer7.Text = "Player 7:"
        Me.lblPlayer7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPlayer8
        '
        Me.lblPlayer8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblPlayer8.Location = New System.Drawing.Point(4, 240)
        Me.lblPlayer8.Name = "lblPlayer8"
        Me.lblPlayer8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPlayer8.Size = New System.Drawing.Size(76, 20)
        Me.lblPlayer8.TabIndex = 1022
        Me.lblPlayer8.Text = "Player 8:"
        Me.lblPlayer8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblGender
        '
        Me.lblGender.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Underline)
        Me.lblGender.Location = New System.Drawing.Point(440, 56)
        Me.lblGender.Name = "lblGender"
        Me.lblGender.Size = New System.Drawing.Size(68, 12)
        Me.lblGender.TabIndex = 1023
        Me.lblGender.Text = "Gender"
        Me.lblGender.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'txtNewName
        '
        Me.txtNewName.AllowSelectAll = True
        Me.txtNewName.AutoSize = False
        Me.txtNewName.Location = New System.Drawing.Point(80, 28)
        Me.txtNewName.Name = "txtNewName"
        Me.txtNewName.Size = New System.Drawing.Size(256, 21)
        Me.txtNewName.TabIndex = 9
        Me.txtNewName.Tag = "Skip"
        Me.txtNewName.Text = ""
        '
        'lblName
        '
        Me.lblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblName.Location = New System.Drawing.Point(4, 32)
        Me.lblName.Name = "lblName"
        Me.lblName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName.Size = New System.Drawing.Size(76, 20)
        Me.lblName.TabIndex = 8
        Me.lblName.Text = "Team Name:"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTGLabel
        '
        Me.lblTGLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblTGLabel.Location = New System.Drawing.Point(4, 8)
        Me.lblTGLabel.Name = "lblTGLabel"
        Me.lblTGLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTGLabel.Size = New System.Drawing.Size(76, 20)
        Me.lblTGLabel.TabIndex = 10
        Me.lblTGLabel.Text = "Team Group:"
        Me.lblTGLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboTG
        '
        Me.cboTG.AutoComplete = False
        Me.cboTG.DisplayMember = "Text"
        Me.cboTG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTG.DropdownWidthAuto = True
        Me.cboTG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTG.Location = New System.Drawing.Point(80, 4)
        Me.cboTG.Name = "cboTG"
        Me.cboTG.Size = New System.Drawing.Size(256, 21)
        Me.cboTG.TabIndex = 11
        Me.cboTG.TabStop = False
        Me.cboTG.Value = Nothing
        Me.cboTG.ValueMember = "Key"
        '
        'cmdSettings
        '
        Me.cmdSettings.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdSettings.Location = New System.Drawing.Point(229, 4)
        Me.cmdSettings.Name = "cmdSettings"
        Me.cmdSettings.Size = New System.Drawing.Size(64, 25)
        Me.cmdSettings.TabIndex = 1
        Me.cmdSettings.Text = "Settings"
        '
        'chkName
        '
        Me.chkName.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.chkName.Location = New System.Drawing.Point(141, 4)
        Me.chkName.Name = "chkName"
        Me.chkName.Size = New System.Drawing.Size(80, 25)
        Me.chkName.TabIndex = 0
        Me.chkName.Text = "Name Fields"
        '
        'frmTeamRapidEntry
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(594, 300)
        Me.Controls.Add(Me.cboTG)
        Me.Controls.Add(Me.lblTGLabel)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtNewName)
        Me.Controls.Add(Me.lblGender)
        Me.Controls.Add(Me.lblPlayer8)
        Me.Controls.Add(Me.lblPlayer7)
        Me.Controls.Add(Me.lblPlayer6)
        Me.Controls.Add(Me.lblPlayer5)
        Me.Controls.Add(Me.lblPlayer4)
        Me.Controls.Add(Me.lblPlayer3)
        Me.Controls.Add(Me.lblPlayer2)
        Me.Controls.Add(Me.lblPlayer1)
        Me.Controls.Add(Me.tpe8)
        Me.Controls.Add(Me.tpe7)
        Me.Controls.Add(Me.tpe6)
        Me.Controls.Add(Me.tpe5)
        Me.Controls.Add(Me.tpe4)
        Me.Controls.Add(Me.tpe3)
        Me.Controls.Add(Me.tpe2)
        Me.Controls.Add(Me.lblSuffix)
        Me.Controls.Add(Me.lblLast)
        Me.Controls.Add(Me.lblMiddle)
        Me.Controls.Add(Me.lblFirst)
        Me.Controls.Add(Me.lblPrefix)
        Me.Controls.Add(Me.tpe1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTeamRapidEntry"
        Me.Text = "Rapid Team Entry"
        Me.Controls.SetChildIndex(Me.tpe1, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblPrefix, 0)
        Me.Controls.SetChildIndex(Me.lblFirst, 0)
        Me.Controls.SetChildIndex(Me.lblMiddle, 0)
        Me.Controls.SetChildIndex(Me.lblLast, 0)
        Me.Controls.SetChildIndex(Me.lblSuffix, 0)
        Me.Controls.SetChildIndex(Me.tpe2, 0)
        Me.Controls.SetChildIndex(Me.tpe3, 0)
        Me.Controls.SetChildIndex(Me.tpe4, 0)
        Me.Controls.SetChildIndex(Me.tpe5, 0)
        Me.Controls.SetChildIndex(Me.tpe6, 0)
        Me.Controls.SetChildIndex(Me.tpe7, 0)
        Me.Controls.SetChildIndex(Me.tpe8, 0)
        Me.Controls.SetChildIndex(Me.lblPlayer1, 0)
        Me.Controls.SetChildIndex(Me.lblPlayer2, 0)
        Me.Controls.SetChildIndex(Me.lblPlayer3, 0)
        Me.Controls.SetChildIndex(Me.lblPlayer4, 0)
        Me.Controls.SetChildIndex(Me.lblPlayer5, 0)
        Me.Controls.SetChildIndex(Me.lblPlayer6, 0)
        Me.Controls.SetChildIndex(Me.lblPlayer7, 0)
        Me.Controls.SetChildIndex(Me.lblPlayer8, 0)
        Me.Controls.SetChildIndex(Me.lblGender, 0)
        Me.Controls.SetChildIndex(Me.txtNewName, 0)
        Me.Controls.SetChildIndex(Me.lblName, 0)
        Me.Controls.SetChildIndex(Me.lblTGLabel, 0)
        Me.Controls.SetChildIndex(Me.cboTG, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
