Option Strict Off
Option Explicit On
Partial Class frmDistributionRun
    Inherits GARMEREX.Infrastructure.Reports.frmReportCriteria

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

    Friend WithEvents cboTeamGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTeamGroup As System.Windows.Forms.Label
    ''' <summary>
    ''' SetupForm locks this when the host supplies a round list for the report.
    ''' </summary>
    Friend WithEvents rssRound As GARMEREX.TPP.UI.ReportSelectionRound
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents cboFlightGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblFlightGroup As System.Windows.Forms.Label
    Friend WithEvents cboTieBreak As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTieBreak As System.Windows.Forms.Label
    Friend WithEvents cboHCP As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblHCP As System.Windows.Forms.Label
    Friend WithEvents cboTypeOfScore As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblTypeOfScore As System.Windows.Forms.Label
    Friend WithEvents cboGrossDist As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblGrossDist As System.Windows.Forms.Label
    Friend WithEvents cboNetDist As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblNetDist As System.Windows.Forms.Label
    Friend WithEvents cboSignificance As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblSignificance As System.Windows.Forms.Label
    ''' <summary>
    ''' Sits in the inherited button panel beside OK and Cancel, and is disabled while no flight
    ''' group is selected.
    ''' </summary>
    Public WithEvents cmdFlights As System.Windows.Forms.Button
    Friend WithEvents lblFlightsLabel As System.Windows.Forms.Label
    Friend WithEvents lblFlights As System.Windows.Forms.Label
    Friend WithEvents pnlTeam As System.Windows.Forms.Panel
    Friend WithEvents pnlFlightGroup As System.Windows.Forms.Panel
    Friend WithEvents pnlInfo As System.Windows.Forms.Panel
    ''' <summary>
    ''' Holds the gift-certificate inputs. It is hidden in report mode, and the form shrinks by its
    ''' height.
    ''' </summary>
    Friend WithEvents pnlGC As System.Windows.Forms.Panel
    Friend WithEvents lblGC As System.Windows.Forms.Label
    ''' <summary>
    ''' Accepts whole non-negative numbers only; left blank, GCStartingNumber reads 0.
    ''' </summary>
    Friend WithEvents txtGC As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblGCWarning As System.Windows.Forms.Label
    Friend WithEvents lblIssue As System.Windows.Forms.Label
    ''' <summary>
    ''' Both date edits set EmptyAsNull, so a cleared date reads as DBNull and the GC date
    ''' properties return 1/1/1900.
    ''' </summary>
    Friend WithEvents dteExpired As C1.Win.C1Input.C1DateEdit
    Friend WithEvents dteIssued As C1.Win.C1Input.C1DateEdit
    Friend WithEvents lblExpire As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cboTeamGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTeamGroup = New System.Windows.Forms.Label
        Me.rssRound = New GARMEREX.TPP.UI.ReportSelectionRound
        Me.lblRound = New System.Windows.Forms.Label
        Me.cboFlightGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblFlightGroup = New System.Windows.Forms.Label
        Me.cboTieBreak = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTieBreak = New System.Windows.Forms.Label
        Me.cboHCP = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblHCP = New System.Windows.Forms.Label
        Me.cboTypeOfScore = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblTypeOfScore = New System.Windows.Forms.Label
        Me.cboGrossDist = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblGrossDist = New System.Windows.Forms.Label
        Me.cboNetDist = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblNetDist = New System.Windows.Forms.Label
        Me.cboSignificance = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblSignificance = New System.Windows.Forms.Label
        Me.cmdFlights = New System.Windows.Forms.Button
        Me.lblFlightsLabel = New System.Windows.Forms.Label
        Me.lblFlights = New System.Windows.Forms.Label
        Me.pnlTeam = New System.Windows.Forms.Panel
        Me.pnlFlightGroup = New System.Windows.Forms.Panel
        Me.pnlInfo = New System.Windows.Forms.Panel
        Me.pnlGC = New System.Windows.Forms.Panel
        Me.lblGCWarning = New System.Windows.Forms.Label
        Me.txtGC = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblGC = New System.Windows.Forms.Label
        Me.lblIssue = New System.Windows.Forms.Label
        Me.dteExpired = New C1.Win.C1Input.C1DateEdit
        Me.dteIssued = New C1.Win.C1Input.C1DateEdit
        Me.lblExpire = New System.Windows.Forms.Label
        Me.pnlButtons.SuspendLayout()
        Me.pnlTeam.SuspendLayout()
        Me.pnlFlightGroup.SuspendLayout()
        Me.pnlInfo.SuspendLayout()
        Me.pnlGC.SuspendLayout()
        CType(Me.dteExpired, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dteIssued, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdFlights)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 416)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(426, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdFlights, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(195, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 1
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(268, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        '
        'cboTeamGroup
        '
        Me.cboTeamGroup.AutoComplete = False
        Me.cboTeamGroup.DisplayMember = "Text"
        Me.cboTeamGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTeamGroup.DropdownWidthAuto = True
        Me.cboTeamGroup.Location = New System.Drawing.Point(124, 4)
        Me.cboTeamGroup.Name = "cboTeamGroup"
        Me.cboTeamGroup.Size = New System.Drawing.Size(300, 21)
        Me.cboTeamGroup.Sorted = True
        Me.cboTeamGroup.TabIndex = 1
        Me.cboTeamGroup.Value = Nothing
        Me.cboTeamGroup.ValueMember = "Key"
        '
        'lblTeamGroup
        '
        Me.lblTeamGroup.Location = New System.Drawing.Point(4, 4)
        Me.lblTeamGroup.Name = "lblTeamGroup"
        Me.lblTeamGroup.Size = New System.Drawing.Size(120, 20)
        Me.lblTeamGroup.TabIndex = 0
        Me.lblTeamGroup.Text = "Team Group:"
        Me.lblTeamGroup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'rssRound
        '
        Me.rssRound.InClause = ""
        Me.rssRound.Location = New System.Drawing.Point(124, 4)
        Me.rssRound.Name = "rssRound"
        Me.rssRound.Size = New System.Drawing.Size(300, 172)
        Me.rssRound.TabIndex = 7
        '
        'lblRound
        '
        Me.lblRound.Location = New System.Drawing.Point(4, 4)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(120, 20)
        Me.lblRound.TabIndex = 6
        Me.lblRound.Text = "Round:"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboFlightGroup
        '
        Me.cboFlightGroup.AutoComplete = False
        Me.cboFlightGroup.DisplayMember = "Text"
        Me.cboFlightGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFlightGroup.DropdownWidthAuto = True
        Me.cboFlightGroup.ItemHeight = 13
        Me.cboFlightGroup.Location = New System.Drawing.Point(124, 4)
        Me.cboFlightGroup.Name = "cboFlightGroup"
        Me.cboFlightGroup.Size = New System.Drawing.Size(188, 21)
        Me.cboFlightGroup.Sorted = True
        Me.cboFlightGroup.TabIndex = 3
        Me.cboFlightGroup.Value = Nothing
        Me.cboFlightGroup.ValueMember = "Key"
        '
        'lblFlightGroup
        '
        Me.lblFlightGroup.Location = New System.Drawing.Point(4, 4)
        Me.lblFlightGroup.Name = "lblFlightGroup"
        Me.lblFlightGroup.Size = New System.Drawing.Size(120, 20)
        Me.lblFlightGroup.TabIndex = 2
        Me.lblFlightGroup.Text = "Flight Group:"
        Me.lblFlightGroup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboTieBreak
        '
        Me.cboTieBreak.AutoComplete = False
        Me.cboTieBreak.DisplayMember = "Text"
        Me.cboTieBreak.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTieBreak.DropdownWidthAuto = True
        Me.cboTieBreak.Location = New System.Drawing.Point(124, 228)
        Me.cboTieBreak.Name = "cboTieBreak"
        Me.cboTieBreak.Size = New System.Drawing.Size(300, 21)
        Me.cboTieBreak.TabIndex = 13
        Me.cboTieBreak.Value = Nothing
        Me.cboTieBreak.ValueMember = "Key"
        '
        'lblTieBreak
        '
        Me.lblTieBreak.Location = New System.Drawing.Point(4, 228)
        Me.lblTieBreak.Name = "lblTieBreak"
        Me.lblTieBreak.Size = New System.Drawing.Size(120, 20)
        Me.lblTieBreak.TabIndex = 12
        Me.lblTieBreak.Text = "Tie Break Method:"
        Me.lblTieBreak.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboHCP
        '
        Me.cboHCP.AutoComplete = False
        Me.cboHCP.DisplayMember = "Text"
        Me.cboHCP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHCP.DropdownWidthAuto = True
        Me.cboHCP.Location = New System.Drawing.Point(124, 204)
        Me.cboHCP.Name = "cboHCP"
        Me.cboHCP.Size = New System.Drawing.Size(300, 21)
        Me.cboHCP.TabIndex = 11
        Me.cboHCP.Value = Nothing
        Me.cboHCP.ValueMember = "Key"
        '
        'lblHCP
        '
        Me.lblHCP.Location = New System.Drawing.Point(4, 204)
        Me.lblHCP.Name = "lblHCP"
        Me.lblHCP.Size = New System.Drawing.Size(120, 20)
        Me.lblHCP.TabIndex = 10
        Me.lblHCP.Text = "Handicapping System:"
        Me.lblHCP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboTypeOfScore
        '
        Me.cboTypeOfScore.AutoComplete = False
        Me.cboTypeOfScore.DisplayMember = "Text"
        Me.cboTypeOfScore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTypeOfScore.DropdownWidthAuto = True
        Me.cboTypeOfScore.Location = New System.Drawing.Point(124, 180)
        Me.cboTypeOfScore.Name = "cboTypeOfScore"
        Me.cboTypeOfScore.Size = New System.Drawing.Size(300, 21)
        Me.cboTypeOfScore.TabIndex = 9
        Me.cboTypeOfScore.Value = Nothing
        Me.cboTypeOfScore.ValueMember = "Key"
        '
        'lblTypeOfScore
        '
        Me.lblTypeOfScore.Location = New System.Drawing.Point(4, 180)
        Me.lblTypeOfScore.Name = "lblTypeOfScore"
        Me.lblTypeOfScore.Size = New System.Drawing.Size(120, 20)
        Me.lblTypeOfScore.TabIndex = 8
        Me.lblTypeOfScore.Text = "Type of Score:"
        Me.lblTypeOfScore.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboGrossDist
        '
        Me.cboGrossDist.AutoComplete = False
        Me.cboGrossDist.DisplayMember = "Text"
        Me.cboGrossDist.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGrossDist.DropdownWidthAuto = True
        Me.cboGrossDist.Location = New System.Drawing.Point(124, 252)
        Me.cboGrossDist.Name = "cboGrossDist"
        Me.cboGrossDist.Size = New System.Drawing.Size(300, 21)
        Me.cboGrossDist.TabIndex = 15
        Me.cboGrossDist.Value = Nothing
        Me.cboGrossDist.ValueMember = "Key"
        '
        'lblGrossDist
        '
        Me.lblGrossDist.Location = New System.Drawing.Point(4, 252)
        Me.lblGrossDist.Name = "lblGrossDist"
        Me.lblGrossDist.Size = New System.Drawing.Size(120, 20)
        Me.lblGrossDist.TabIndex = 14
        Me.lblGrossDist.Text = "Gross Distribution:"
        Me.lblGrossDist.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboNetDist
        '
        Me.cboNetDist.AutoComplete = False
        Me.cboNetDist.DisplayMember = "Text"
        Me.cboNetDist.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNetDist.DropdownWidthAuto = True
        Me.cboNetDist.Location = New System.Drawing.Point(124, 276)
        Me.cboNetDist.Name = "cboNetDist"
        Me.cboNetDist.Size = New System.Drawing.Size(300, 21)
        Me.cboNetDist.TabIndex = 17
        Me.cboNetDist.Value = Nothing
        Me.cboNetDist.ValueMember = "Key"
        '
        'lblNetDist
        '
        Me.lblNetDist.Location = New System.Drawing.Point(4, 276)
        Me.lblNetDist.Name = "lblNetDist"
        Me.lblNetDist.Size = New System.Drawing.Size(120, 20)
        Me.lblNetDist.TabIndex = 16
        Me.lblNetDist.Text = "Net Distribution:"
        Me.lblNetDist.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboSignificance
        '
        Me.cboSignificance.AutoComplete = False
        Me.cboSignificance.DisplayMember = "Text"
        Me.cboSignificance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSignificance.DropdownWidthAuto = True
        Me.cboSignificance.Location = New System.Drawing.Point(124, 300)
        Me.cboSignificance.Name = "cboSignificance"
        Me.cboSignificance.Size = New System.Drawing.Size(300, 21)
        Me.cboSignificance.TabIndex = 19
        Me.cboSignificance.Value = Nothing
        Me.cboSignificance.ValueMember = "Key"
        '
        'lblSignificance
        '
        Me.lblSignificance.Location = New System.Drawing.Point(4, 300)
        Me.lblSignificance.Name = "lblSignificance"
        Me.lblSignificance.Size = New System.Drawing.Size(120, 20)
        Me.lblSignificance.TabIndex = 18
        Me.lblSignificance.Text = "Greater Significance:"
        Me.lblSignificance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdFlights
        '
        Me.cmdFlights.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdFlights.Location = New System.Drawing.Point(99, 4)
        Me.cmdFlights.Name = "cmdFlights"
        Me.cmdFlights.Size = New System.Drawing.Size(88, 25)
        Me.cmdFlights.TabIndex = 0
        Me.cmdFlights.Text = "Select Flights"
        '
        'lblFlightsLabel
        '
        Me.lblFlightsLabel.Location = New System.Drawing.Point(312, 4)
        Me.lblFlightsLabel.Name = "lblFlightsLabel"
        Me.lblFlightsLabel.Size = New System.Drawing.Size(88, 20)
        Me.lblFlightsLabel.TabIndex = 4
        Me.lblFlightsLabel.Text = "Flights Selected:"
        Me.lblFlightsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFlights
        '
        Me.lblFlights.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFlights.Location = New System.Drawing.Point(400, 4)
        Me.lblFlights.Name = "lblFlights"
        Me.lblFlights.Size = New System.Drawing.Size(24, 20)
        Me.lblFlights.TabIndex = 5
        '
        'pnlTeam
        '
        Me.pnlTeam.Controls.Add(Me.cboTeamGroup)
        Me.pnlTeam.Controls.Add(Me.lblTeamGroup)
        Me.pnlTeam.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTeam.Location = New System.Drawing.Point(0, 0)
        Me.pnlTeam.Name = "pnlTeam"
        Me.pnlTeam.Size = New System.Drawing.Size(426, 25)
        Me.pnlTeam.TabIndex = 0
        '
        'pnlFlightGroup
        '
        Me.pnlFlightGroup.Controls.Add(Me.lblFlights)
        Me.pnlFlightGroup.Controls.Add(Me.lblFlightsLabel)
        Me.pnlFlightGroup.Controls.Add(Me.cboFlightGroup)
        Me.pnlFlightGroup.Controls.Add(Me.lblFlightGroup)
        Me.pnlFlightGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFlightGroup.Location = New System.Drawing.Point(0, 25)
        Me.pnlFlightGroup.Name = "pnlFlightGroup"
        Me.pnlFlightGroup.Size = New System.Drawing.Size(426, 25)
        Me.pnlFlightGroup.TabIndex = 1
        '
        'pnlInfo
        '
        Me.pnlInfo.Controls.Add(Me.pnlGC)
        Me.pnlInfo.Controls.Add(Me.cboSignificance)
        Me.pnlInfo.Controls.Add(Me.lblSignificance)
        Me.pnlInfo.Controls.Add(Me.cboNetDist)
        Me.pnlInfo.Controls.Add(Me.lblNetDist)
        Me.pnlInfo.Controls.Add(Me.cboGrossDist)
        Me.pnlInfo.Controls.Add(Me.lblGrossDist)
        Me.pnlInfo.Controls.Add(Me.cboTieBreak)
        Me.pnlInfo.Controls.Add(Me.lblTieBreak)
        Me.pnlInfo.Controls.Add(Me.cboHCP)
        Me.pnlInfo.Controls.Add(Me.lblHCP)
        Me.pnlInfo.Controls.Add(Me.cboTypeOfScore)
        Me.pnlInfo.Controls.Add(Me.lblTypeOfScore)
        Me.pnlInfo.Controls.Add(Me.rssRound)
        Me.pnlInfo.Controls.Add(Me.lblRound)
        Me.pnlInfo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlInfo.Location = New System.Drawing.Point(0, 50)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Size = New System.Drawing.Size(426, 366)
        Me.pnlInfo.TabIndex = 2
        '
        'pnlGC
        '
        Me.pnlGC.Controls.Add(Me.lblExpire)
        Me.pnlGC.Controls.Add(Me.dteExpired)
        Me.pnlGC.Controls.Add(Me.dteIssued)
        Me.pnlGC.Controls.Add(Me.lblIssue)
        Me.pnlGC.Controls.Add(Me.lblGCWarning)
        Me.pnlGC.Controls.Add(Me.txtGC)
        Me.pnlGC.Controls.Add(Me.lblGC)
        Me.pnlGC.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlGC.Location = New System.Drawing.Point(0, 322)
        Me.pnlGC.Name = "pnlGC"
        Me.pnlGC.Size = New System.Drawing.Size(426, 44)
        Me.pnlGC.TabIndex = 20
        '
        'lblGCWarning
        '
        Me.lblGCWarning.Location = New System.Drawing.Point(224, 0)
        Me.lblGCWarning.Name = "lblGCWarning"
        Me.lblGCWarning.Size = New System.Drawing.Size(200, 20)
        Me.lblGCWarning.TabIndex = 23
        Me.lblGCWarning.Text = "(leave blank to assign automatically)"
        '
        'txtGC
        '
        Me.txtGC.AllowDecimal = False
        Me.txtGC.AllowNegative = False
        Me.txtGC.Format = Nothing
        Me.txtGC.Location = New System.Drawing.Point(124, 0)
        Me.txtGC.Name = "txtGC"
        Me.txtGC.Size = New System.Drawing.Size(96, 20)
        Me.txtGC.TabIndex = 22
        Me.txtGC.Tag = "Skip"
        Me.txtGC.Text = ""
        '
        'lblGC
        '
        Me.lblGC.Location = New System.Drawing.Point(4, 0)
        Me.lblGC.Name = "lblGC"
        Me.lblGC.Size = New System.Drawing.Size(120, 20)
        Me.lblGC.TabIndex = 21
        Me.lblGC.Text = "GC Starting Number:"
        Me.lblGC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblIssue
        '
        Me.lblIssue.Location = New System.Drawing.Point(4, 20)
        Me.lblIssue.Name = "lblIssue"
        Me.lblIssue.Size = New System.Drawing.Size(120, 20)
        Me.lblIssue.TabIndex = 25
        Me.lblIssue.Text = "Issue Date:"
        Me.lblIssue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dteExpired
        '
        Me.dteExpired.EmptyAsNull = True
        Me.dteExpired.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dteExpired.FormatType = C1.Win.C1Input.FormatTypeEnum.ShortDate
        Me.dteExpired.Location = New System.Drawing.Point(284, 20)
        Me.dteExpired.Name = "dteExpired"
        Me.dteExpired.NullText = "<None>"
        Me.dteExpired.Size = New System.Drawing.Size(96, 20)
        Me.dteExpired.TabIndex = 27
        Me.dteExpired.Tag = "Skip"
        Me.dteExpired.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.DropDown
        '
        'dteIssued
        '
        Me.dteIssued.EmptyAsNull = True
        Me.dteIssued.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dteIssued.FormatType = C1.Win.C1Input.FormatTypeEnum.ShortDate
        Me.dteIssued.Location = New System.Drawing.Point(124, 20)
        Me.dteIssued.Name = "dteIssued"
        Me.dteIssued.NullText = "<None>"
        Me.dteIssued.Size = New System.Drawing.Size(96, 20)
        Me.dteIssued.TabIndex = 26
        Me.dteIssued.Tag = "Skip"
        Me.dteIssued.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.DropDown
        '
        'lblExpire
        '
        Me.lblExpire.Location = New System.Drawing.Point(220, 20)
        Me.lblExpire.Name = "lblExpire"
        Me.lblExpire.Size = New System.Drawing.Size(64, 20)
        Me.lblExpire.TabIndex = 28
        Me.lblExpire.Text = "Expiration:"
        Me.lblExpire.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmDistributionRun
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(426, 452)
        Me.Controls.Add(Me.pnlInfo)
        Me.Controls.Add(Me.pnlFlightGroup)
        Me.Controls.Add(Me.pnlTeam)
        Me.Name = "frmDistributionRun"
        Me.Text = "Create Gift Certificates"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlTeam, 0)
        Me.Controls.SetChildIndex(Me.pnlFlightGroup, 0)
        Me.Controls.SetChildIndex(Me.pnlInfo, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlTeam.ResumeLayout(False)
        Me.pnlFlightGroup.ResumeLayout(False)
        Me.pnlInfo.ResumeLayout(False)
        Me.pnlGC.ResumeLayout(False)
        CType(Me.dteExpired, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dteIssued, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
