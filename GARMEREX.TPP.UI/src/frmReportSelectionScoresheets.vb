Option Strict Off
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Reports
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.ScoringOptions
Imports System.Text
Imports GARMEREX.Infrastructure.Controls

Partial Public Class frmReportSelectionScoresheets

#Region "declarations"
	Private m_bFlighted As Boolean
	Private m_bTeam As Boolean
	''' <summary>
	''' -1 matches no real index, so the first team group selection always fills the flight group
	''' list.
	''' </summary>
	Private m_nTeamIndex As Integer = -1
	Private m_objRounds As CRounds
	Private m_objTeamGroups As CTeamGroups
	Private m_objTRList As CTournamentRounds
	''' <summary>
	''' Round numbers the report asks for, one round combo per entry. BuildRoundInClause sorts this
	''' array in place.
	''' </summary>
	Private m_nRound() As Integer
	Private m_cboRound() As ctlComboboxRound
	Private m_nCombo As Integer

	
#End Region

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	Private Sub ComboSelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim cboRound As ctlComboboxRound = sender

	End Sub

	Private Sub ComboEnter(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim cboRound As ctlComboboxRound = sender

		m_nCombo = CType(cboRound.Tag, Integer)
	End Sub

	'------------------------------------------------------------------------------
	'	Method:			SetupForm
	'
	' Description:		Populates all of the Available Round combo boxes as well as 
	'                   populating the team and flight group combo box and 
	'                   hiding the team group and flight group combo boxes if
	'                   they are not appropriate for the report group.
	'
	'   Param           [in\out]    <Name>		<Description>
	'    objReport      [IN]		CReports	the report being used in the selection criteria
	'
	' Modification history:
	'
	' Date      Reason
	' 06/21/02  Completed
	' 06/11/02  Comments added
	'------------------------------------------------------------------------------
	Public Overrides Sub SetupForm(ByVal objReport As GARMEREX.Infrastructure.Reports.CReport)
		Dim i As Integer
		Dim j As Integer
		Dim k As Integer
		Dim bAdd As Boolean
		Dim objFG As CFlightGroup
		Dim objFgs As CFlightGroups
		Dim objTG As CTeamGroup
		Dim objFlightGroup As CFlightGroup
		Dim objFlightGroups As CFlightGroups
		Dim nIndx As Integer
		Dim nTop As Integer
		Dim pt As Point
		Dim objComboRound As ctlComboboxRound

		m_objTRList = g_objTournament.Rounds

		' Only ScoreSheetsTeam and ScoreSheetsTeamFlighted are team reports. Only
		' ScoreSheetsPlayer and ScoreSheetsTeam are unflighted; every other group counts as
		' flighted.
		Dim nRGConstant As TPPReportEngineRGConstants = g_objTPPRE.GetRGConstant(objReport.Parent.ReportGroupID)
		Select Case nRGConstant
		Case TPPReportEngineRGConstants.ScoreSheetsTeam, TPPReportEngineRGConstants.ScoreSheetsTeamFlighted
			m_bTeam = True
		Case Else
			m_bTeam = False
		End Select
		Select Case nRGConstant
		Case TPPReportEngineRGConstants.ScoreSheetsPlayer, TPPReportEngineRGConstants.ScoreSheetsTeam
			m_bFlighted = False
		Case TPPReportEngineRGConstants.ScoreSheetsPlayerFlighted
			m_bFlighted = True
		Case Else
			m_bFlighted = True
		End Select

		' m_bFlighted must already be set here, because setting SelectedIndex below raises
		' cboTeamGroup_SelectedIndexChanged, which fills the flight group list only when flighted.
		If m_bTeam Then
			m_objTeamGroups = g_objTournament.TeamGroups
			If m_bFlighted Then
				objFgs = g_objTournament.FlightGroups()
			End If
			' When flighted, a team group is listed only if at least one flight group belongs to
			' it.
			For Each objTG In m_objTeamGroups
				If m_bFlighted Then
					bAdd = False
					For Each objFG In objFgs
						If (Not objFG.TeamGroup Is Nothing) AndAlso objFG.TeamGroup.TeamGroupID = objTG.TeamGroupID Then
							bAdd = True
							Exit For
						End If
					Next
				Else
					bAdd = True
				End If
				If bAdd Then
					Me.cboTeamGroup.AddItem(objTG.Name, objTG.TeamGroupID.ToString)
				End If
			Next

			If Me.cboTeamGroup.Items.Count = 0 Then
				' cannot have an empty combo box
				LoadStatus = frmReportCriteria.GARMEREXReportLoadStatus.NoData
			Else
				' The list is sorted, so this picks the first name alphabetically, which need not
				' be the first one added.
				Me.cboTeamGroup.SelectedIndex = 0
			End If
		Else
			Me.pnlTeamGroup.Visible = False
			' Each hidden panel shrinks the form by its height, and each round combo added below
			' grows it by the combo's height.
			Me.Height = Me.Height - Me.pnlTeamGroup.Height
			If m_bFlighted Then
				objFlightGroups = g_objTournament.FlightGroups()
				For Each objFlightGroup In objFlightGroups
					' Only flight groups flagged for players are offered on player reports.
					If objFlightGroup.Players Then
						Me.cboFlightGroup.AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString)
					End If
				Next
				If Me.cboFlightGroup.Items.Count = 0 Then
					' cannot have an empty combo box
					LoadStatus = frmReportCriteria.GARMEREXReportLoadStatus.NoData
				Else
					Me.cboFlightGroup.SelectedIndex = 0
				End If

			End If
		End If

		If Not m_bFlighted Then
			Me.pnlFlightGroup.Visible = False
			Me.Height = Me.Height - Me.pnlFlightGroup.Height
		End If

		m_nRound = g_objTPPRE.ReportRoundList(objReport)

		i = Me.cboFlightGroup.Left
		nTop = Me.lblRounds.Top()
		nIndx = 1
		' At least one round combo is always built, even when the report lists zero or one rounds,
		' so m_cboRound(0) always exists.
		If (Not m_nRound Is Nothing AndAlso m_nRound.Length > 1) Then nIndx = m_nRound.Length
		ReDim m_cboRound(nIndx - 1)
		For j = 0 To nIndx - 1
			m_cboRound(j) = New ctlComboboxRound
			With m_cboRound(j)
				.Name = String.Format("cboRound{0}", j)
				.Width = Me.cboFlightGroup.Width
				.TabIndex = j + 1
				' ComboEnter reads this index back into m_nCombo.
				.Tag = j
				pt = New Point(i, nTop)
				.Location = pt
				.PopulateRounds(g_objTournament, m_objTRList, True, True, True, True, TPPScoringExists.AllRounds, Nothing, False, True)
				.DropDownStyle = ComboBoxStyle.DropDownList
				nTop = nTop + .Height
				Me.Height = Me.Height + .Height
			End With
			AddHandler m_cboRound(j).SelectedIndexChanged, AddressOf Me.ComboSelectedIndexChanged
			AddHandler m_cboRound(j).Enter, AddressOf Me.ComboEnter

			Me.pnlInfo.Controls.Add(m_cboRound(j))
		Next

		' Combo k defaults to item k, or to its last item when it has fewer. For example, three
		' combos over two rounds select 0, 1, 1. A combo with no items stays at -1 and
		' ValidateForm rejects it.
		k = 0
		For Each objComboRound In m_cboRound
			If objComboRound.Items.Count > k Then
				objComboRound.SelectedIndex = k
			ElseIf objComboRound.Items.Count > 0 Then
				objComboRound.SelectedIndex = objComboRound.Items.Count - 1
			End If
			k = k + 1
		Next
		MyBase.SetupForm(objReport)

	End Sub

	'------------------------------------------------------------------------------
	'	Method:		ValidateForm
	'
	' Description:		This method checks that a selection was made withe TeamGroup, Flight, and RoundID 
	' 
	'
	' Modification history:
	'
	' Date      Reason
	' 06/21/02  Validate checks for Nothing on TeamGroup, RoundID and FlightGroup
	' 06/11/02  Comments added
	'------------------------------------------------------------------------------

	Public Overrides Function ValidateForm() As Boolean
		Dim cbo As ctlComboboxRound

		' Checks run in the order rounds, flight group, team group, and only the first failure is
		' reported.
		For Each cbo In m_cboRound
			If cbo.SelectedIndex = -1 Then
				MessageBox.Show("Please select all rounds and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Error)
				Return False
			End If
		Next
		If m_bFlighted Then
			If cboFlightGroup.SelectedIndex = -1 Then
				MessageBox.Show("Please select a flight group and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Error)
				Return False

			End If
		End If

		If m_bTeam Then
			If cboTeamGroup.SelectedIndex = -1 Then
				MessageBox.Show("Please select a Team group and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Error)
				Return False
			End If
		End If
		Return True

	End Function

	'------------------------------------------------------------------------------
	'	Method:		WhereClause
	'
	' Description:		This method creates the WhereClause
	' 
	'
	' Modification history:
	'
	' Date      Reason
	' 06/21/02  Comments added
	' 01/21/06	NewTPP 1.1, Changed whereclause to possibly include flightgroupid
	'------------------------------------------------------------------------------

	Public Overrides Function WhereClause() As String
		Dim objReportConstant As TPPReportEngineRGConstants
		Dim sbWhere As New StringBuilder

		objReportConstant = g_objTPPRE.GetRGConstant(Report.Parent.ReportGroupID)

		' Values come from combo keys written with ToString, so they are appended unquoted, e.g.
		' "TournamentID = 5 AND FlightGroupID = 2 AND TeamGroupID = 3".
		sbWhere.Append("TournamentID = ")
		sbWhere.Append(g_objTournament.TournamentID)
		' Add flight group ID if it's there
		If m_bFlighted Then
			If sbWhere.Length > 0 Then
				sbWhere.Append(" AND ")
			End If
			sbWhere.Append("FlightGroupID = ")
			sbWhere.Append(cboFlightGroup.Value)
		End If
		If m_bTeam Then
			If sbWhere.Length > 0 Then
				sbWhere.Append(" AND ")
			End If
			sbWhere.Append("TeamGroupID = ")
			sbWhere.Append(cboTeamGroup.Value)
		End If
		Return sbWhere.ToString
	End Function

	'------------------------------------------------------------------------------
	'	Method:		BuildRoundInClause
	'
	' Description:		This method builds the RoundInClause
	' 
	'
	' Modification history:
	'
	' Date      Reason
	' 12/20/02	Weird, should give leading zeros between non-selected
	'           rounds, e.g. Row 1 has rounds 1,2,3, Row 3 has rounds 5,6
	'           Should be IN 1,0,3,5,6, used to be IN 1,3,5,6
	'------------------------------------------------------------------------------

	Private Function BuildRoundInClause() As String
		Dim i As Integer
		Dim sInclude As New StringBuilder

		Dim nNextRound As Integer
		Dim nLastRound As Integer
		Dim cbo As GARMEREXComboBox
		Dim nThisRound As Integer
		nNextRound = 0
		' Combo j is paired with the j-th smallest round number. Gaps are filled with "0",
		' starting after round 0: rounds {1,3,4} with combo values 11,12,13 give "11,0,12,13", and
		' rounds {2} with value 7 give "0,7".
		If Not m_nRound Is Nothing Then System.Array.Sort(m_nRound)
		If m_nRound Is Nothing OrElse m_nRound.Length = 0 Then
			' With no round list, the single combo's value is the whole clause.
			sInclude.Append(CType(m_cboRound(0), GARMEREXComboBox).Value)
		Else
			For Each cbo In m_cboRound
				nThisRound = m_nRound(nNextRound)
				For i = nLastRound + 1 To nThisRound - 1
					If sInclude.Length > 0 Then sInclude.Append(",")
					sInclude.Append("0")
				Next
				If sInclude.Length > 0 Then sInclude.Append(",")
				sInclude.Append(cbo.Value)
				nNextRound += 1
				nLastRound = nThisRound
			Next
		End If
		Return sInclude.ToString
	End Function

	'------------------------------------------------------------------------------
	'	Method:		cboTeamGroup_SelectedIndexChanged
	'
	' Description:		This event program populates the Flight Group combo
	' 
	'
	' Modification history:
	'
	' Date      Reason
	' 06/11/02  Comments added
	'------------------------------------------------------------------------------

	Private Sub cboTeamGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTeamGroup.SelectedIndexChanged
		Dim nIx As Integer
		Dim objTeamGroup As CTeamGroup
		Dim nFG As Integer

		Dim objFlightGroup As CFlightGroup
		Dim objFlightGroups As CFlightGroups
		Dim cbo As CItem

		If (cboTeamGroup.SelectedIndex > -1) Then
			nIx = Integer.Parse(cboTeamGroup.Value)
			objTeamGroup = m_objTeamGroups.Find(nIx)

			' The flight list is rebuilt only when the index differs from the last one handled.
			If (m_bFlighted And Not m_nTeamIndex = cboTeamGroup.SelectedIndex) Then
				m_nTeamIndex = cboTeamGroup.SelectedIndex

				' The current flight group key is kept so that group stays selected if it also
				' belongs to the new team group. Otherwise the first item is chosen, and an empty
				' list leaves nothing selected for ValidateForm to catch.
				cbo = CType(cboFlightGroup.SelectedItem, CItem)
				If (Not cbo Is Nothing) Then nFG = cbo.Key

				objFlightGroups = g_objTournament.FlightGroups()
				cboFlightGroup.BeginUpdate()
				cboFlightGroup.Items.Clear()
				For Each objFlightGroup In objFlightGroups
					If (Not objFlightGroup.TeamGroup Is Nothing) AndAlso objFlightGroup.TeamGroup.TeamGroupID = nIx Then
						Me.cboFlightGroup.AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString)
					End If
				Next
				cbo = cboFlightGroup.FindItem(nFG.ToString)
				If (Not cbo Is Nothing) Then
					cboFlightGroup.SelectedIndex = cboFlightGroup.Items.IndexOf(cbo)
				Else
					If cboFlightGroup.Items.Count > 0 Then cboFlightGroup.SelectedIndex = 0
				End If
				cboFlightGroup.EndUpdate()
			End If

		End If

	End Sub

#Region "Printing"
	'------------------------------------------------------------------------------
	'	Method:		Parameters
	'
	' Description:		This method handles the first round, tournament ID, and Rounds to
	'					join as a report parameters
	' 
	'
	' Modification history:
	'
	' Date      Reason
	' 06/20/02  Comments added
	' 06/11/02  Comments added
	'------------------------------------------------------------------------------
	Public Overrides Function Parameters() As System.Collections.Specialized.NameValueCollection
		Dim s As New System.Collections.Specialized.NameValueCollection
		s.Add("TournamentID", g_objTournament.TournamentID.ToString)
		s.Add("Rounds", BuildRoundInClause())
		' The first round combo gives the tournament round parameter.
		s.Add("TournamentRoundID", CType(m_cboRound(0), GARMEREXComboBox).Value)

		Return s
	End Function

#End Region	 'Printing

End Class
