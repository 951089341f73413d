' Dialog for adding a new gift certificate or editing an existing one. The constructor stores the
' plugin, the certificate collection and the certificate to edit, and fills the fields. A null
' certificate means add mode, where an optional template can prefill the fields. Clicking OK runs
' Save, which checks and converts the input. It then either creates the certificate through the
' collection or writes the fields back onto the existing object. After a successful save the
' dialog closes with OK, and GiftCertificate returns the added or edited object. The date
' 1899-12-31 is used to mean "no date" both when loading and when saving.
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Controls

Public Class frmGiftCertificateAddManual
	Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

	''' <summary>
	''' Nothing in add mode until Save succeeds, then holds the object returned by the collection's
	''' Add. In edit mode it is the object passed in, which is changed in place.
	''' </summary>
	Private m_objGC As GARMEREX.TPP.BusinessLayer.CGiftCertificate
	Private m_objTPP As TPPMerchandise
	Private m_objGCList As GARMEREX.TPP.BusinessLayer.CGiftCertificates

#Region " Windows Form Designer generated code "
	''' <summary>
	''' Passing Nothing for objGC selects add mode. objGCTemplate is only read in that mode.
	''' </summary>
	Public Sub New(ByVal objTPP As TPPMerchandise, ByVal objGCList As GARMEREX.TPP.BusinessLayer.CGiftCertificates, ByVal objGC As GARMEREX.TPP.BusinessLayer.CGiftCertificate, Optional ByVal objGCTemplate As GARMEREX.TPP.BusinessLayer.CGiftCertificate = Nothing)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
		SetupForm(objTPP, objGCList, objGC, objGCTemplate)

	End Sub
#End Region

	Private Sub SetupForm(ByVal objTPP As TPPMerchandise, ByVal objGCList As GARMEREX.TPP.BusinessLayer.CGiftCertificates, ByVal objGC As GARMEREX.TPP.BusinessLayer.CGiftCertificate, ByVal objGCTemplate As GARMEREX.TPP.BusinessLayer.CGiftCertificate)

		SetWaitCursor(True)

		m_objTPP = objTPP
		m_objGC = objGC
		m_objGCList = objGCList

		If objGC Is Nothing Then
			Me.Text = "Add Gift Certificate"
		Else
			Me.Text = "Edit Gift Certificate"
		End If

		' In add mode the template fills the fields, or, without a template, they are cleared to
		' defaults.
		If objGC Is Nothing Then
			PopulateScreen(objGCTemplate)
		Else
			PopulateScreen(objGC)
		End If

		' Loading a template sets auto-numbering off, so add mode turns it back on here. The
		' CheckedChanged handler then clears the copied number and disables the number box.
		If objGC Is Nothing Then
			chkAutoNumber.Checked = True
		End If

		SetWaitCursor(False)

	End Sub

	Private Sub PopulateScreen(ByVal objGC As GARMEREX.TPP.BusinessLayer.CGiftCertificate)

		If objGC Is Nothing Then
			txtAward.Text = Nothing
			txtAssociation.Text = Nothing
			txtCity.Text = Nothing
			txtClubName.Text = Nothing
			txtFirst.Text = Nothing
			txtMiddle.Text = Nothing
			txtLast.Text = Nothing
			txtPrefix.Text = Nothing
			txtSuffix.Text = Nothing
			txtFlightName.Text = Nothing
			txtHostClub.Text = Nothing
			txtNumber.Text = Nothing
			chkAutoNumber.Checked = True
			txtReason.Text = Nothing
			txtScore.Text = Nothing
			txtState.Text = Nothing
			txtTeamName.Text = Nothing
			dteIssued.Value = System.DateTime.Now.Date
			' The issued value is set to today and then marked empty, so the picker shows no date.
			dteIssued.ValueIsDbNull = True
			dteExpired.ValueIsDbNull = True

			' With no template, the tournament name defaults to the plugin's current tournament
			' when one is set.
			If m_objTPP.Tournament IsNot Nothing Then
				txtTournament.Text = m_objTPP.Tournament.Name
			Else
				txtTournament.Text = Nothing
			End If
			chkRedeemed.Checked = False
		Else
			With objGC
				txtAward.Text = .PrizeValueDisplay
				txtAssociation.Text = .Association
				txtCity.Text = .PlayerCity
				txtClubName.Text = .PlayerClub
				txtFirst.Text = .FirstName
				txtMiddle.Text = .MiddleName
				txtLast.Text = .LastName
				txtPrefix.Text = .Prefix
				txtSuffix.Text = .Suffix
				txtFlightName.Text = .Flight
				txtHostClub.Text = .Club
				chkAutoNumber.Checked = False
				txtNumber.Text = .Number.ToString
				txtReason.Text = .Reason
				txtScore.Text = .ScoreDisplay
				txtState.Text = .PlayerState
				txtTeamName.Text = .Team
				txtTournament.Text = .Tournament
				chkRedeemed.Checked = .Redeemed

				' A stored date equal to 1899-12-31 is shown as an empty picker instead of that
				' date.
				If System.DateTime.Compare(.DateIssued, New System.DateTime(1899, 12, 31)) = 0 Then
					dteIssued.ValueIsDbNull = True
				Else
					dteIssued.Value = .DateIssued
				End If

				If System.DateTime.Compare(.DateExpired, New System.DateTime(1899, 12, 31)) = 0 Then
					dteExpired.ValueIsDbNull = True
				Else
					dteExpired.Value = .DateExpired
				End If

			End With
		End If

	End Sub

	''' <summary>
	''' Returns Nothing if an add dialog was closed without a successful save.
	''' </summary>
	Function GiftCertificate() As GARMEREX.TPP.BusinessLayer.CGiftCertificate
		Return m_objGC
	End Function

	Private Function Save() As Boolean

		Dim dtIssued As System.DateTime
		Dim dtExpired As System.DateTime
		Dim iNumber As Integer
		Dim curAward As Decimal
		Dim dblAward As Double
		Dim iScore As Integer
		Dim dblScore As Double
		Dim strAward As String
		Dim strScore As String

		If dteIssued.ValueIsDbNull = True Then
			dtIssued = New System.DateTime(1899, 12, 31)
		Else
			dtIssued = Convert.ToDateTime(dteIssued.Value)
		End If
		If dteExpired.ValueIsDbNull = True Then
			dtExpired = New System.DateTime(1899, 12, 31)
		Else
			dtExpired = Convert.ToDateTime(dteExpired.Value)
		End If

		' Auto-numbering passes 0 as the number, both to Add and, in edit mode, to the Number
		' property.
		If chkAutoNumber.Checked = True Then
			iNumber = 0
		ElseIf txtNumber.Text.Length > 0 Then
			' Text that is not a whole number within the Int32 range is turned back with a message.
			If Integer.TryParse(txtNumber.Text, iNumber) = False Then
				MessageBox.Show("Please enter a valid Gift Certificate Number and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
				Return False
			End If
		End If

		strAward = txtAward.Text
		' The award accepts group separators, decimals and a currency symbol in the current
		' culture. In en-US, "$1,250.50" becomes 1250.5. Text that fails to parse is saved as 0,
		' while the raw text is still kept as the display value.
		If Double.TryParse(strAward, Globalization.NumberStyles.Number Or Globalization.NumberStyles.AllowCurrencySymbol, Globalization.CultureInfo.CurrentCulture, dblAward) = True Then
			curAward = Convert.ToDecimal(dblAward)
		Else
			curAward = 0D
		End If
		strScore = txtScore.Text
		' The score accepts only an optionally signed whole number: "72" gives 72, and "72.5"
		' fails and gives 0. The range check keeps Convert.ToInt32 from overflowing on very long
		' digit strings.
		If Double.TryParse(strScore, Globalization.NumberStyles.Integer, Globalization.CultureInfo.CurrentCulture, dblScore) = True AndAlso dblScore >= Integer.MinValue AndAlso dblScore <= Integer.MaxValue Then
			iScore = Convert.ToInt32(dblScore)
		Else
			iScore = 0
		End If

		' Only a blank manual number reaches this check, because non-blank invalid text has
		' already returned above.
		If chkAutoNumber.Checked = False AndAlso txtNumber.Text.Length = 0 Then
			MessageBox.Show("Please enter a Gift Certificate Number and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
			Return False
		End If

		SetWaitCursor(True)

		If m_objGC Is Nothing Then
			' Both the parsed values and the raw award and score strings are passed, so the text
			' the user typed is kept for display.
			m_objGC = m_objGCList.Add(iNumber, iScore, curAward, dtIssued, dtExpired, chkRedeemed.Checked, txtLast.Text, txtFirst.Text, txtMiddle.Text,
			 txtPrefix.Text, txtSuffix.Text, strScore, strAward, txtTournament.Text, txtTeamName.Text, txtFlightName.Text, txtHostClub.Text, txtClubName.Text,
			 txtCity.Text, txtState.Text, txtAssociation.Text, txtReason.Text)
		Else
			' In edit mode every field is copied onto the existing object before Update is called.
			With m_objGC
				.Association = txtAssociation.Text
				.Club = txtHostClub.Text
				.DateIssued = dtIssued
				.DateExpired = dtExpired
				.FirstName = txtFirst.Text
				.MiddleName = txtMiddle.Text
				.LastName = txtLast.Text
				.Prefix = txtPrefix.Text
				.Suffix = txtSuffix.Text
				.Flight = txtFlightName.Text
				.Number = iNumber
				.PlayerCity = txtCity.Text
				.PlayerClub = txtClubName.Text
				.PlayerState = txtState.Text
				.PrizeValue = curAward
				.PrizeValueDisplay = strAward
				.Score = iScore
				.ScoreDisplay = strScore
				.Reason = txtReason.Text
				.Team = txtTeamName.Text
				.Tournament = txtTournament.Text
				.Redeemed = chkRedeemed.Checked

				.Update()
			End With
		End If

		SetWaitCursor(False)
		Return True

	End Function

	Private Sub chkAutoNumber_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoNumber.CheckedChanged

		' The number can only be typed while auto-numbering is off, and turning auto-numbering on
		' discards any typed number.
		txtNumber.Enabled = Not chkAutoNumber.Checked
		lblNumber.Enabled = Not chkAutoNumber.Checked

		If chkAutoNumber.Checked = True Then
			txtNumber.Text = Nothing
		End If

	End Sub

	Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click

		' When Save returns False, DialogResult stays unset, so the dialog stays open for the user
		' to correct the input.
		If Save() = True Then
			Me.DialogResult = System.Windows.Forms.DialogResult.OK
		End If

	End Sub

End Class
