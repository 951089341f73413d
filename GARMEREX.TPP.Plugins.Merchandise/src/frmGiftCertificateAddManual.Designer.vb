Partial Class frmGiftCertificateAddManual
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpPlayer = New System.Windows.Forms.GroupBox
        Me.txtFlightName = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblFlightName = New System.Windows.Forms.Label
        Me.txtTeamName = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblTeamName = New System.Windows.Forms.Label
        Me.lblScore = New System.Windows.Forms.Label
        Me.txtClubName = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblClubName = New System.Windows.Forms.Label
        Me.txtState = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblState = New System.Windows.Forms.Label
        Me.txtCity = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblCity = New System.Windows.Forms.Label
        Me.lblSuffix = New System.Windows.Forms.Label
        Me.lblLast = New System.Windows.Forms.Label
        Me.lblMiddle = New System.Windows.Forms.Label
        Me.lblFirst = New System.Windows.Forms.Label
        Me.lblPrefix = New System.Windows.Forms.Label
        Me.txtSuffix = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtLast = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtMiddle = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtFirst = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtPrefix = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.grpEvent = New System.Windows.Forms.GroupBox
        Me.txtHostClub = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblHostClub = New System.Windows.Forms.Label
        Me.txtAssociation = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblAssociation = New System.Windows.Forms.Label
        Me.txtTournament = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblTournament = New System.Windows.Forms.Label
        Me.grpGC = New System.Windows.Forms.GroupBox
        Me.chkRedeemed = New System.Windows.Forms.CheckBox
        Me.dteExpired = New C1.Win.C1Input.C1DateEdit
        Me.lblExpired = New System.Windows.Forms.Label
        Me.dteIssued = New C1.Win.C1Input.C1DateEdit
        Me.lblIssued = New System.Windows.Forms.Label
        Me.chkAutoNumber = New System.Windows.Forms.CheckBox
        Me.txtNumber = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblNumber = New System.Windows.Forms.Label
        Me.txtReason = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblReason = New System.Windows.Forms.Label
        Me.lblAward = New System.Windows.Forms.Label
        Me.txtScore = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.txtAward = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.grpPlayer.SuspendLayout()
        Me.grpEvent.SuspendLayout()
        Me.grpGC.SuspendLayout()
        CType(Me.dteExpired, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dteIssued, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 324)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(442, 36)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(228, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(155, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'grpPlayer
        '
        Me.grpPlayer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpPlayer.Controls.Add(Me.txtScore)
        Me.grpPlayer.Controls.Add(Me.txtFlightName)
        Me.grpPlayer.Controls.Add(Me.lblFlightName)
        Me.grpPlayer.Controls.Add(Me.txtTeamName)
        Me.grpPlayer.Controls.Add(Me.lblTeamName)
        Me.grpPlayer.Controls.Add(Me.lblScore)
        Me.grpPlayer.Controls.Add(Me.txtClubName)
        Me.grpPlayer.Controls.Add(Me.lblClubName)
        Me.grpPlayer.Controls.Add(Me.txtState)
        Me.grpPlayer.Controls.Add(Me.lblState)
        Me.grpPlayer.Controls.Add(Me.txtCity)
        Me.grpPlayer.Controls.Add(Me.lblCity)
        Me.grpPlayer.Controls.Add(Me.lblSuffix)
        Me.grpPlayer.Controls.Add(Me.lblLast)
        Me.grpPlayer.Controls.Add(Me.lblMiddle)
        Me.grpPlayer.Controls.Add(Me.lblFirst)
        Me.grpPlayer.Controls.Add(Me.lblPrefix)
        Me.grpPlayer.Controls.Add(Me.txtSuffix)
        Me.grpPlayer.Controls.Add(Me.txtLast)
        Me.grpPlayer.Controls.Add(Me.txtMiddle)
        Me.grpPlayer.Controls.Add(Me.txtFirst)
        Me.grpPlayer.Controls.Add(Me.txtPrefix)
        Me.grpPlayer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpPlayer.Location = New System.Drawing.Point(4, 4)
        Me.grpPlayer.Name = "grpPlayer"
        Me.grpPlayer.Size = New System.Drawing.Size(436, 124)
        Me.grpPlayer.TabIndex = 0
        Me.grpPlayer.TabStop = False
        Me.grpPlayer.Text = "Player Information"
        '
        'txtFlightName
        '
        Me.txtFlightName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFlightName.Location = New System.Drawing.Point(292, 100)
        Me.txtFlightName.MaxLength = 50
        Me.txtFlightName.Name = "txtFlightName"
        Me.txtFlightName.Size = New System.Drawing.Size(140, 20)
        Me.txtFlightName.TabIndex = 21
        Me.txtFlightName.Text = ""
        '
        'lblFlightName
        '
        Me.lblFlightName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFlightName.Location = New System.Drawing.Point(224, 100)
        Me.lblFlightName.Name = "lblFlightName"
        Me.lblFlightName.Size = New System.Drawing.Size(68, 20)
        Me.lblFlightName.TabIndex = 20
        Me.lblFlightName.Text = "Flight Name:"
        Me.lblFlightName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtTeamName
        '
        Me.txtTeamName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTeamName.Location = New System.Drawing.Point(76, 100)
        Me.txtTeamName.MaxLength = 50
        Me.txtTeamName.Name = "txtTeamName"
        Me.txtTeamName.Size = New System.Drawing.Size(140, 20)
        Me.txtTeamName.TabIndex = 19
        Me.txtTeamName.Text = ""
        '
        'lblTeamName
        '
        Me.lblTeamName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTeamName.Location = New System.Drawing.Point(4, 100)
        Me.lblTeamName.Name = "lblTeamName"
        Me.lblTeamName.Size = New System.Drawing.Size(72, 20)
        Me.lblTeamName.TabIndex = 18
        Me.lblTeamName.Text = "Team Name:"
        Me.lblTeamName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblScore
        '
        Me.lblScore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScore.Location = New System.Drawing.Point(224, 76)
        Me.lblScore.Name = "lblScore"
        Me.lblScore.Size = New System.Drawing.Size(68, 20)
        Me.lblScore.TabIndex = 16
        Me.lblScore.Text = "Score:"
        Me.lblScore.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtClubName
        '
        Me.txtClubName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtClubName.Location = New System.Drawing.Point(76, 76)
        Me.txtClubName.MaxLength = 100
        Me.txtClubName.Name = "txtClubName"
        Me.txtClubName.Size = New System.Drawing.Size(140, 20)
        Me.txtClubName.TabIndex = 15
        Me.txtClubName.Text = ""
        '
        'lblClubName
        '
        Me.lblClubName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClubName.Location = New System.Drawing.Point(4, 76)
        Me.lblClubName.Name = "lblClubName"
        Me.lblClubName.Size = New System.Drawing.Size(72, 20)
        Me.lblClubName.TabIndex = 14
        Me.lblClubName.Text = "Club Name:"
        Me.lblClubName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtState
        '
        Me.txtState.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtState.Location = New System.Drawing.Point(292, 52)
        Me.txtState.MaxLength = 50
        Me.txtState.Name = "txtState"
        Me.txtState.Size = New System.Drawing.Size(140, 20)
        Me.txtState.TabIndex = 13
        Me.txtState.Text = ""
        '
        'lblState
        '
        Me.lblState.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblState.Location = New System.Drawing.Point(224, 52)
        Me.lblState.Name = "lblState"
        Me.lblState.Size = New System.Drawing.Size(68, 20)
        Me.lblState.TabIndex = 12
        Me.lblState.Text = "State:"
        Me.lblState.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCity
        '
        Me.txtCity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCity.Location = New System.Drawing.Point(76, 52)
        Me.txtCity.MaxLength = 50
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(140, 20)
        Me.txtCity.TabIndex = 11
        Me.txtCity.Text = ""
        '
        'lblCity
        '
        Me.lblCity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCity.Location = New System.Drawing.Point(4, 52)
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Size = New System.Drawing.Size(72, 20)
        Me.lblCity.TabIndex = 10
        Me.lblCity.Text = "City:"
        Me.lblCity.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSuffix
        '
        Me.lblSuffix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSuffix.Location = New System.Drawing.Point(392, 16)
        Me.lblSuffix.Name = "lblSuffix"
        Me.lblSuffix.Size = New System.Drawing.Size(40, 12)
        Me.lblSuffix.TabIndex = 4
        Me.lblSuffix.Text = "Suffix"
        Me.lblSuffix.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblLast
        '
        Me.lblLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLast.Location = New System.Drawing.Point(300, 16)
        Me.lblLast.Name = "lblLast"
        Me.lblLast.Size = New System.Drawing.Size(92, 12)
        Me.lblLast.TabIndex = 3
        Me.lblLast.Text = "Last"
        Me.lblLast.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblMiddle
        '
        Me.lblMiddle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMiddle.Location = New System.Drawing.Point(208, 16)
        Me.lblMiddle.Name = "lblMiddle"
        Me.lblMiddle.Size = New System.Drawing.Size(92, 12)
        Me.lblMiddle.TabIndex = 2
        Me.lblMiddle.Text = "Middle"
        Me.lblMiddle.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblFirst
        '
        Me.lblFirst.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirst.Location = New System.Drawing.Point(116, 16)
        Me.lblFirst.Name = "lblFirst"
        Me.lblFirst.Size = New System.Drawing.Size(92, 12)
        Me.lblFirst.TabIndex = 1
        Me.lblFirst.Text = "First"
        Me.lblFirst.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblPrefix
        '
        Me.lblPrefix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrefix.Location = New System.Drawing.Point(76, 16)
        Me.lblPrefix.Name = "lblPrefix"
        Me.lblPrefix.Size = New System.Drawing.Size(40, 12)
        Me.lblPrefix.TabIndex = 0
        Me.lblPrefix.Text = "Prefix"
        Me.lblPrefix.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'txtSuffix
        '
        Me.txtSuffix.AutoSize = False
        Me.txtSuffix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSuffix.Location = New System.Drawing.Point(392, 28)
        Me.txtSuffix.MaxLength = 30
        Me.txtSuffix.Name = "txtSuffix"
        Me.txtSuffix.Size = New System.Drawing.Size(40, 20)
        Me.txtSuffix.TabIndex = 9
        Me.txtSuffix.Text = ""
        '
        'txtLast
        '
        Me.txtLast.AutoSize = False
        Me.txtLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLast.Location = New System.Drawing.Point(300, 28)
        Me.txtLast.MaxLength = 30
        Me.txtLast.Name = "txtLast"
        Me.txtLast.Size = New System.Drawing.Size(92, 20)
        Me.txtLast.TabIndex = 8
        Me.txtLast.Text = ""
        '
        'txtMiddle
        '
        Me.txtMiddle.AutoSize = False
        Me.txtMiddle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMiddle.Location = New System.Drawing.Point(208, 28)
        Me.txtMiddle.MaxLength = 30
        Me.txtMiddle.Name = "txtMiddle"
        Me.txtMiddle.Size = New System.Drawing.Size(92, 20)
        Me.txtMiddle.TabIndex = 7
        Me.txtMiddle.Text = ""
        '
        'txtFirst
        '
        Me.txtFirst.AutoSize = False
        Me.txtFirst.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFirst.Location = New System.Drawing.Point(116, 28)
        Me.txtFirst.MaxLength = 30
        Me.txtFirst.Name = "txtFirst"
        Me.txtFirst.Size = New System.Drawing.Size(92, 20)
        Me.txtFirst.TabIndex = 6
        Me.txtFirst.Text = ""
        '
        'txtPrefix
        '
        Me.txtPrefix.AutoSize = False
        Me.txtPrefix.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrefix.Location = New System.Drawing.Point(76, 28)
        Me.txtPrefix.MaxLength = 30
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.Size = New System.Drawing.Size(40, 20)
        Me.txtPrefix.TabIndex = 5
        Me.txtPrefix.Text = ""
        '
        'grpEvent
        '
        Me.grpEvent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpEvent.Controls.Add(Me.txtHostClub)
        Me.grpEvent.Controls.Add(Me.lblHostClub)
        Me.grpEvent.Controls.Add(Me.txtAssociation)
        Me.grpEvent.Controls.Add(Me.lblAssociation)
        Me.grpEvent.Controls.Add(Me.txtTournament)
        Me.grpEvent.Controls.Add(Me.lblTournament)
        Me.grpEvent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpEvent.Location = New System.Drawing.Point(4, 132)
        Me.grpEvent.Name = "grpEvent"
        Me.grpEvent.Size = New System.Drawing.Size(436, 68)
        Me.grpEvent.TabIndex = 1
        Me.grpEvent.TabStop = False
        Me.grpEvent.Text = "Event Information"
        '
        'txtHostClub
        '
        Me.txtHostClub.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHostClub.Location = New System.Drawing.Point(292, 44)
        Me.txtHostClub.MaxLength = 100
        Me.txtHostClub.Name = "txtHostClub"
        Me.txtHostClub.Size = New System.Drawing.Size(140, 20)
        Me.txtHostClub.TabIndex = 5
        Me.txtHostClub.Text = ""
        '
        'lblHostClub
        '
        Me.lblHostClub.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHostClub.Location = New System.Drawing.Point(224, 44)
        Me.lblHostClub.Name = "lblHostClub"
        Me.lblHostClub.Size = New System.Drawing.Size(68, 20)
        Me.lblHostClub.TabIndex = 4
        Me.lblHostClub.Text = "Club:"
        Me.lblHostClub.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtAssociation
        '
        Me.txtAssociation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAssociation.Location = New System.Drawing.Point(76, 44)
        Me.txtAssociation.MaxLength = 100
        Me.txtAssociation.Name = "txtAssociation"
        Me.txtAssociation.Size = New System.Drawing.Size(140, 20)
        Me.txtAssociation.TabIndex = 3
        Me.txtAssociation.Text = ""
        '
        'lblAssociation
        '
        Me.lblAssociation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAssociation.Location = New System.Drawing.Point(4, 44)
        Me.lblAssociation.Name = "lblAssociation"
        Me.lblAssociation.Size = New System.Drawing.Size(72, 20)
        Me.lblAssociation.TabIndex = 2
        Me.lblAssociation.Text = "Association:"
        Me.lblAssociation.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtTournament
        '
        Me.txtTournament.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTournament.Location = New System.Drawing.Point(76, 20)
        Me.txtTournament.MaxLength = 100
        Me.txtTournament.Name = "txtTournament"
        Me.txtTournament.Size = New System.Drawing.Size(140, 20)
        Me.txtTournament.TabIndex = 1
        Me.txtTournament.Text = ""
        '
        'lblTournament
        '
        Me.lblTournament.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTournament.Location = New System.Drawing.Point(4, 20)
        Me.lblTournament.Name = "lblTournament"
        Me.lblTournament.Size = New System.Drawing.Size(72, 20)
        Me.lblTournament.TabIndex = 0
        Me.lblTournament.Text = "Tournament:"
        Me.lblTournament.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'grpGC
        '
        Me.grpGC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpGC.Controls.Add(Me.txtAward)
        Me.grpGC.Controls.Add(Me.chkRedeemed)
        Me.grpGC.Controls.Add(Me.dteExpired)
        Me.grpGC.Controls.Add(Me.lblExpired)
        Me.grpGC.Controls.Add(Me.dteIssued)
        Me.grpGC.Controls.Add(Me.lblIssued)
        Me.grpGC.Controls.Add(Me.chkAutoNumber)
        Me.grpGC.Controls.Add(Me.txtNumber)
        Me.grpGC.Controls.Add(Me.lblNumber)
        Me.grpGC.Controls.Add(Me.txtReason)
        Me.grpGC.Controls.Add(Me.lblReason)
        Me.grpGC.Controls.Add(Me.lblAward)
        Me.grpGC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpGC.Location = New System.Drawing.Point(4, 204)
        Me.grpGC.Name = "grpGC"
        Me.grpGC.Size = New System.Drawing.Size(436, 116)
        Me.grpGC.TabIndex = 2
        Me.grpGC.TabStop = False
        Me.grpGC.Text = "Gift Certificate Information"
        '
        'chkRedeemed
        '
        Me.chkRedeemed.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkRedeemed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRedeemed.Location = New System.Drawing.Point(256, 44)
        Me.chkRedeemed.Name = "chkRedeemed"
        Me.chkRedeemed.Size = New System.Drawing.Size(176, 20)
        Me.chkRedeemed.TabIndex = 5
        Me.chkRedeemed.Text = "Redeemed:"
        Me.chkRedeemed.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dteExpired
        '
        Me.dteExpired.EmptyAsNull = True
        Me.dteExpired.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dteExpired.FormatType = C1.Win.C1Input.FormatTypeEnum.ShortDateStandard
        Me.dteExpired.Location = New System.Drawing.Point(292, 68)
        Me.dteExpired.Name = "dteExpired"
        Me.dteExpired.NullText = "<None>"
        Me.dteExpired.Size = New System.Drawing.Size(140, 20)
        Me.dteExpired.TabIndex = 9
        Me.dteExpired.Tag = Nothing
        Me.dteExpired.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.DropDown
        '
        'lblExpired
        '
        Me.lblExpired.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExpired.Location = New System.Drawing.Point(216, 68)
        Me.lblExpired.Name = "lblExpired"
        Me.lblExpired.Size = New System.Drawing.Size(76, 20)
        Me.lblExpired.TabIndex = 8
        Me.lblExpired.Text = "Date Expired:"
        Me.lblExpired.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dteIssued
        '
        Me.dteIssued.EmptyAsNull = True
        Me.dteIssued.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dteIssued.FormatType = C1.Win.C1Input.FormatTypeEnum.ShortDateStandard
        Me.dteIssued.Location = New System.Drawing.Point(76, 68)
        Me.dteIssued.Name = "dteIssued"
        Me.dteIssued.NullText = "<None>"
        Me.dteIssued.Size = New System.Drawing.Size(140, 20)
        Me.dteIssued.TabIndex = 7
        Me.dteIssued.Tag = Nothing
        Me.dteIssued.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.DropDown
        '
        'lblIssued
        '
        Me.lblIssued.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIssued.Location = New System.Drawing.Point(4, 68)
        Me.lblIssued.Name = "lblIssued"
        Me.lblIssued.Size = New System.Drawing.Size(72, 20)
        Me.lblIssued.TabIndex = 6
        Me.lblIssued.Text = "Date Issued:"
        Me.lblIssued.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkAutoNumber
        '
        Me.chkAutoNumber.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAutoNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoNumber.Location = New System.Drawing.Point(40, 20)
        Me.chkAutoNumber.Name = "chkAutoNumber"
        Me.chkAutoNumber.Size = New System.Drawing.Size(176, 20)
        Me.chkAutoNumber.TabIndex = 0
        Me.chkAutoNumber.Text = "Automatically Assign Number:"
        Me.chkAutoNumber.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtNumber
        '
        Me.txtNumber.AllowDecimal = False
        Me.txtNumber.AllowNegative = False
        Me.txtNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumber.Format = Nothing
        Me.txtNumber.Location = New System.Drawing.Point(292, 20)
        Me.txtNumber.Name = "txtNumber"
        Me.txtNumber.Size = New System.Drawing.Size(140, 20)
        Me.txtNumber.TabIndex = 2
        Me.txtNumber.Text = ""
        '
        'lblNumber
        '
        Me.lblNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumber.Location = New System.Drawing.Point(220, 20)
        Me.lblNumber.Name = "lblNumber"
        Me.lblNumber.Size = New System.Drawing.Size(72, 20)
        Me.lblNumber.TabIndex = 1
        Me.lblNumber.Text = "Number:"
        Me.lblNumber.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtReason
        '
        Me.txtReason.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReason.Location = New System.Drawing.Point(76, 92)
        Me.txtReason.MaxLength = 1000
        Me.txtReason.Name = "txtReason"
        Me.txtReason.Size = New System.Drawing.Size(356, 20)
        Me.txtReason.TabIndex = 11
        Me.txtReason.Text = ""
        '
        'lblReason
        '
        Me.lblReason.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReason.Location = New System.Drawing.Point(4, 92)
        Me.lblReason.Name = "lblReason"
        Me.lblReason.Size = New System.Drawing.Size(72, 20)
        Me.lblReason.TabIndex = 10
        Me.lblReason.Text = "Reason:"
        Me.lblReason.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAward
        '
        Me.lblAward.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAward.Location = New System.Drawing.Point(4, 44)
        Me.lblAward.Name = "lblAward"
        Me.lblAward.Size = New System.Drawing.Size(72, 20)
        Me.lblAward.TabIndex = 3
        Me.lblAward.Text = "Award:"
        Me.lblAward.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtScore
        '
        Me.txtScore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtScore.Location = New System.Drawing.Point(292, 76)
        Me.txtScore.MaxLength = 50
        Me.txtScore.Name = "txtScore"
        Me.txtScore.Size = New System.Drawing.Size(140, 20)
        Me.txtScore.TabIndex = 17
        Me.txtScore.Text = ""
        '
        'txtAward
        '
        Me.txtAward.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAward.Location = New System.Drawing.Point(76, 44)
        Me.txtAward.MaxLength = 100
        Me.txtAward.Name = "txtAward"
        Me.txtAward.Size = New System.Drawing.Size(140, 20)
        Me.txtAward.TabIndex = 4
        Me.txtAward.Text = ""
        '
        'frmGiftCertificateAddManual
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(442, 360)
        Me.ControlBox = False
        Me.Controls.Add(Me.grpGC)
        Me.Controls.Add(Me.grpEvent)
        Me.Controls.Add(Me.grpPlayer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmGiftCertificateAddManual"
        Me.Text = "Add Gift Certificate"
        Me.Controls.SetChildIndex(Me.grpPlayer, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.grpEvent, 0)
        Me.Controls.SetChildIndex(Me.grpGC, 0)
        Me.grpPlayer.ResumeLayout(False)
        Me.grpEvent.ResumeLayout(False)
        Me.grpGC.ResumeLayout(False)
        CType(Me.dteExpired, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dteIssued, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpPlayer As System.Windows.Forms.GroupBox
    Protected WithEvents lblSuffix As System.Windows.Forms.Label
    Protected WithEvents lblLast As System.Windows.Forms.Label
    Protected WithEvents lblMiddle As System.Windows.Forms.Label
    Protected WithEvents lblFirst As System.Windows.Forms.Label
    Protected WithEvents lblPrefix As System.Windows.Forms.Label
    Protected WithEvents txtSuffix As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents txtLast As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents txtMiddle As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents txtFirst As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents txtPrefix As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblCity As System.Windows.Forms.Label
    Friend WithEvents txtCity As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents txtState As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblState As System.Windows.Forms.Label
    Friend WithEvents lblScore As System.Windows.Forms.Label
    Friend WithEvents txtClubName As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblClubName As System.Windows.Forms.Label
    Friend WithEvents txtTeamName As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblTeamName As System.Windows.Forms.Label
    Friend WithEvents txtNumber As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtFlightName As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblNumber As System.Windows.Forms.Label
    Friend WithEvents lblFlightName As System.Windows.Forms.Label
    Friend WithEvents grpEvent As System.Windows.Forms.GroupBox
    Friend WithEvents txtHostClub As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblHostClub As System.Windows.Forms.Label
    Friend WithEvents txtAssociation As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblAssociation As System.Windows.Forms.Label
    Friend WithEvents txtTournament As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblTournament As System.Windows.Forms.Label
    Friend WithEvents grpGC As System.Windows.Forms.GroupBox
    Friend WithEvents txtReason As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblReason As System.Windows.Forms.Label
    Friend WithEvents chkAutoNumber As System.Windows.Forms.CheckBox
    Friend WithEvents lblIssued As System.Windows.Forms.Label
    Friend WithEvents lblExpired As System.Windows.Forms.Label
    Friend WithEvents chkRedeemed As System.Windows.Forms.CheckBox
    Friend WithEvents lblAward As System.Windows.Forms.Label
    Friend WithEvents txtScore As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents dteIssued As C1.Win.C1Input.C1DateEdit
    Friend WithEvents txtAward As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents dteExpired As C1.Win.C1Input.C1DateEdit
End Class
