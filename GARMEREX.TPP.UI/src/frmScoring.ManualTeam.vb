Option Strict Off
Option Explicit On

Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Scoring

Partial Public Class frmScoring
	Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region "GRID FUNCTIONS"

	''' <summary>
	''' Posts a hole by hole team entry. Grid rows 8 and 9 of grdScoring hold gross and net. It
	''' writes them into the team round's holes, then the TeamGross and TeamNet rows, then the
	''' totals and subtotals in row nRow of grdPlayers.
	''' </summary>
	Private Sub PostScoresManualTeamHBH(ByVal nID As Integer, ByVal nRow As Integer)
		Dim drTeamRowNetApplied, drTeamRowNet, drTeamRowGrossApplied, drTeamRowGross As DataRow
		Dim scoreGross, scoreNet As HoleScore
		Dim teamHoles As CHoleScores
		Dim i, nTeeID As Integer
		Dim nFormFieldPosition As Integer
		Dim nHoleScorePosition As Integer
		Dim szFilterRowNet, szColumnNet As String
		Dim szColumnNetX As String
		Dim szFilterRowGross, szColumnGross As String
		Dim szColumnGrossX As String
		Dim objPlayerGrid As C1.Win.C1FlexGrid.C1FlexGrid
		Dim nChicagoGross, nChicagoNet As Integer

		Dim objTeamRound As CTeamRound = m_objTeamRounds.Find(nID, TPPTeamRoundFind.TeamID)
		teamHoles = objTeamRound.Holes

		' two columns at a time
		For i = 0 To 17

			' get Gross and Net scores
			scoreGross = CreateHoleScoreFromString(grdScoring(8, "Hole" & CStr(i + 1)), True)
			scoreNet = CreateHoleScoreFromString(grdScoring(9, "Hole" & CStr(i + 1)), True)

			' add the score to our collection
			If scoreGross.Score = 9999 And scoreNet.Score = 9999 And Not scoreGross.X Then
				' A hole is dropped from the collection, not stored, only when gross and net
				' both read 9999 and the gross is not marked X. A gross marked X keeps the
				' hole even at 9999. All 18 columns Hole1 to Hole18 are read whatever m_nHoles
				' is.
				If teamHoles.Contains(i + 1) Then teamHoles.Remove(i + 1)
			Else
				If teamHoles.Contains(i + 1) Then
					teamHoles.Score(i + 1) = scoreGross.Score
					teamHoles.ScoreX(i + 1) = scoreGross.X
					teamHoles.NetScore(i + 1) = scoreNet.Score
				Else
					teamHoles.Add(i + 1, scoreGross.Score, scoreNet.Score, scoreGross.X)
				End If
			End If
		Next

		' calculate subtotals
		' set holes for the tournament round 
		objTeamRound.Holes = teamHoles

		' These team filters have no Round clause, so SetSubTotal is given every round row for
		' the team, while the row filters below pick out the current round only.
		Dim szFilterTeamGross As String = "TeamID =" & nID.ToString
		Dim szFilterTeamNet As String = "TeamID =" & nID.ToString
		szFilterRowGross = "TeamID =" & nID.ToString & " AND Round = " & objTeamRound.TournamentRound.Round.ToString
		szFilterRowNet = "TeamID =" & nID.ToString & " AND Round = " & objTeamRound.TournamentRound.Round.ToString
		' Select returns an array, so indexing (0) throws if no TeamGross or TeamNet row
		' exists for this team and round. The row must already be in m_dsScores before
		' posting.
		drTeamRowGross = m_dsScores.Tables("TeamGross").Select(szFilterRowGross)(0)
		drTeamRowNet = m_dsScores.Tables("TeamNet").Select(szFilterRowNet)(0)
		' The Stableford rows are fetched only when the score type is not Stroke. Every later
		' use of drTeamRowGrossApplied or drTeamRowNetApplied sits under the same condition,
		' so in Stroke play they stay Nothing and must not be touched.
		If m_objScoringSettings.ScoreType <> TPPScoreType.GrossNet Then
			drTeamRowGrossApplied = m_dsScores.Tables("TeamGrossStableford").Select(szFilterRowGross)(0)
			drTeamRowNetApplied = m_dsScores.Tables("TeamNetStableford").Select(szFilterRowNet)(0)
		End If

		For nFormFieldPosition = 1 To m_nHoles

			' Hole position is where we will save the hole score back to the datastore
			' FormFieldPosition is where we will save the hole score on the form and the grid

			nHoleScorePosition = nFormFieldPosition
			' The grid and DataRow columns are numbered by form position, but the hole
			' collection is keyed by real hole number. On the back side, form field 1 maps to
			' hole 10 and field 9 to hole 18.
			If m_nSide = TPPSide.Back Then nHoleScorePosition = nHoleScorePosition + 9

			szColumnGross = String.Format("Hole{0}", nFormFieldPosition)
			szColumnGrossX = String.Format("HoleX{0}", nFormFieldPosition)
			szColumnNet = String.Format("Hole{0}", nFormFieldPosition)
			szColumnNetX = String.Format("HoleX{0}", nFormFieldPosition)

			If teamHoles.Contains(nHoleScorePosition) Then
				'UPGRADE_WARNING: Couldn't resolve default property of object drTeamRowGross(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				drTeamRowGross(szColumnGross) = teamHoles.Score(nHoleScorePosition)
				drTeamRowGross(szColumnGrossX) = teamHoles.ScoreX(nHoleScorePosition)

				'UPGRADE_WARNING: Couldn't resolve default property of object drTeamRowNet(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				drTeamRowNet(szColumnNet) = teamHoles.NetScore(nHoleScorePosition)
				drTeamRowNet(szColumnGrossX) = teamHoles.ScoreX(nHoleScorePosition)
			Else
				'UPGRADE_WARNING: Couldn't resolve default property of object drTeamRowGross(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				drTeamRowGross(szColumnGross) = TPPConstants.NoScore
				drTeamRowGross(szColumnGrossX) = False

				'UPGRADE_WARNING: Couldn't resolve default property of object drTeamRowNet(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				drTeamRowNet(szColumnNet) = TPPConstants.NoScore
				drTeamRowNet(szColumnNetX) = False
			End If
		Next

		SetReturnSequence(objTeamRound, True)
		' objPlayerGrid is only another reference to grdPlayers. nRow is the player grid row and
		' columns 15, 16, 18 and 19 hold gross, net, gross subtotal and net subtotal.
		objPlayerGrid = grdPlayers
		scoreGross = m_SC.PlayerGrossTotal(1)
		scoreNet = m_SC.PlayerNetTotal(1)
		drTeamRowGross("Total") = scoreGross.Score
		drTeamRowGross("TotalX") = scoreGross.X
		' SetSubTotal runs after Total is written, so the Subtotal read into the player grid
		' below already includes this round.
		SetSubTotal(szFilterTeamGross, "TeamGross")
		drTeamRowNet("Total") = scoreNet.Score
		drTeamRowNet("TotalX") = scoreNet.X
		SetSubTotal(szFilterTeamNet, "TeamNet")

		If m_objScoringSettings.ScoreType <> TPPScoreType.GrossNet Then
			scoreGross = m_SC.PlayerGrossStablefordTotal(1)
			scoreNet = m_SC.PlayerNetStablefordTotal(1)
			nChicagoGross = m_SC.PlayerGrossChicago(1)
			nChicagoNet = m_SC.PlayerNetChicago(1)
			drTeamRowGrossApplied("Total") = scoreGross.Score
			drTeamRowGrossApplied("TotalX") = scoreGross.X
			drTeamRowGrossApplied("Chicago") = nChicagoGross
			SetSubTotal(szFilterTeamGross, "TeamGrossStableford")
			drTeamRowNetApplied("Total") = scoreNet.Score
			drTeamRowNetApplied("TotalX") = scoreNet.X
			drTeamRowNetApplied("Chicago") = nChicagoNet
			SetSubTotal(szFilterTeamNet, "TeamNetStableford")
		End If

		' update grid score totals based on Trips
		Select Case m_objScoringSettings.ScoreType
			Case TPPScoreType.GrossNet, TPPScoreType.Match
				' In Match play scoreGross was already replaced above by the Stableford gross
				' total, so column 15 shows that value, not the stroke total.
				objPlayerGrid(nRow, PlayerGridColumns.Gross) = ScoreFormat(scoreGross)
				objPlayerGrid(nRow, PlayerGridColumns.Net) = ScoreFormat(scoreNet)
				If m_objScoringSettings.ScoreType = TPPScoreType.GrossNet Then
					'UPGRADE_WARNING: Couldn't resolve default property of object drTeamRowGross(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					objPlayerGrid(nRow, PlayerGridColumns.TotalGross) = ScoreFormat(CInt(drTeamRowGross("Subtotal")))
					'UPGRADE_WARNING: Couldn't resolve default property of object drTeamRowNet(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					objPlayerGrid(nRow, PlayerGridColumns.TotalNet) = ScoreFormat(CInt(drTeamRowNet("Subtotal")))
				Else
					objPlayerGrid(nRow, PlayerGridColumns.TotalGross) = ScoreFormat(CInt(drTeamRowGrossApplied("Subtotal")))
					objPlayerGrid(nRow, PlayerGridColumns.TotalNet) = ScoreFormat(CInt(drTeamRowNetApplied("Subtotal")))
				End If
			Case Else
				objPlayerGrid(nRow, PlayerGridColumns.Gross) = ScoreFormat(nChicagoGross)
				objPlayerGrid(nRow, PlayerGridColumns.Net) = ScoreFormat(nChicagoNet)
				objPlayerGrid(nRow, PlayerGridColumns.TotalGross) = ScoreFormat(CInt(drTeamRowGrossApplied("ChicagoSubtotal")))
				objPlayerGrid(nRow, PlayerGridColumns.TotalNet) = ScoreFormat(CInt(drTeamRowNetApplied("ChicagoSubtotal")))
		End Select

		objPlayerGrid = Nothing
		' we are no longer dirty
		m_bDirty = False

		' need to set focus to grdScoring in order to get rid of the boxes around
		' the scores when you click done or tab from holes
		grdPlayers.Focus()
	End Sub

	''' <summary>
	''' Posts a front and back nine team entry. It saves the team round to the store first, then
	''' updates the DataSet rows and the player grid row nRow.
	''' </summary>
	Public Sub PostScoresManualTeamFB(ByVal nId As Integer, ByVal nRow As Integer)
		Dim scoreGross, scoreNet As HoleScore
		Dim drTeamRowNet, drTeamRowGross As DataRow
		Dim szFilterRowNet, szColumnNet As String
		Dim szFilterRowGross, szColumnGross As String
		Dim szFilterTeamGross, szFilterTeamNet As String
		Dim aryScore(1) As HoleScore
		Dim objPlayerGrid As C1.Win.C1FlexGrid.C1FlexGrid

		Dim objTeamRound As CTeamRound = m_objTeamRounds.Find(nId, TPPTeamRoundFind.TeamID)

		aryScore(0) = CreateHoleScoreFromString(grdScoring.Item(8, 20), True)
		aryScore(1) = CreateHoleScoreFromString(grdScoring.Item(8, 10), True)

		' Front and back come from calculator slot 1, not from the grid. The calculator must
		' already hold the edited values when this runs.
		objTeamRound.GrossScoreFront = m_SC.PlayerGrossFront(1).Score
		objTeamRound.GrossScoreBack = m_SC.PlayerGrossBack(1).Score
		objTeamRound.NetScoreFront = m_SC.PlayerNetFront(1).Score
		objTeamRound.NetScoreBack = m_SC.PlayerNetBack(1).Score

		'save to database so the scores will be present after hole by hole calculations
		SetReturnSequence(objTeamRound, False)
		objTeamRound.Update()

		szFilterTeamGross = "TeamID =" & nId.ToString
		szFilterTeamNet = "TeamID =" & nId.ToString
		szFilterRowNet = "TeamID =" & nId.ToString & " AND Round = " & objTeamRound.TournamentRound.Round.ToString
		szFilterRowGross = "TeamID =" & nId.ToString & " AND Round = " & objTeamRound.TournamentRound.Round.ToString

		drTeamRowGross = m_dsScores.Tables("TeamGross").Select(szFilterRowGross)(0)
		drTeamRowNet = m_dsScores.Tables("TeamNet").Select(szFilterRowNet)(0)

		' The DataRow gets the same front, back and total values that were just saved to the
		' team round, so the screen and the store agree without reloading.
		drTeamRowGross("Front") = m_SC.PlayerGrossFront(1).Score
		drTeamRowGross("FrontX") = m_SC.PlayerGrossFront(1).X
		drTeamRowGross("Back") = m_SC.PlayerGrossBack(1).Score
		drTeamRowGross("BackX") = m_SC.PlayerGrossBack(1).X
		drTeamRowGross("Total") = m_SC.PlayerGrossTotal(1).Score
		drTeamRowGross("TotalX") = m_SC.PlayerGrossTotal(1).X
		SetSubTotal(szFilterTeamGross, "TeamGross")

		drTeamRowNet("Front") = m_SC.PlayerNetFront(1).Score
		drTeamRowNet("FrontX") = m_SC.PlayerNetFront(1).X
		drTeamRowNet("Back") = m_SC.PlayerNetBack(1).Score
		drTeamRowNet("BackX") = m_SC.PlayerNetBack(1).X
		drTeamRowNet("Total") = m_SC.PlayerNetTotal(1).Score
		drTeamRowNet("TotalX") = m_SC.PlayerNetTotal(1).X
		SetSubTotal(szFilterTeamNet, "TeamNet")

		objPlayerGrid = grdPlayers
		objPlayerGrid(nRow, PlayerGridColumns.Gross) = ScoreFormat(m_SC.PlayerGrossTotal(1))
		'UPGRADE_WARNING: Couldn't resolve default property of object drTeamRowGross(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		objPlayerGrid(nRow, PlayerGridColumns.TotalGross) = ScoreFormat(CInt(drTeamRowGross("Subtotal")))
		objPlayerGrid(nRow, PlayerGridColumns.Net) = ScoreFormat(m_SC.PlayerNetTotal(1))
		'UPGRADE_WARNING: Couldn't resolve default property of object drTeamRowNet(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		objPlayerGrid(nRow, PlayerGridColumns.TotalNet) = ScoreFormat(CInt(drTeamRowNet("Subtotal")))
		objPlayerGrid = Nothing
		m_bDirty = False

		' need to set focus to grdScoring in order to get rid of the boxes around
		' the scores when you click done or tab from holes
		grdPlayers.Focus()
	End Sub

	''' <summary>
	''' Posts a round total team entry. It saves the team round, then updates Total, the team
	''' subtotals and the player grid row nRow.
	''' </summary>
	Public Sub PostScoresManualTeamTS(ByVal nId As Integer, ByVal nRow As Integer)
		Dim drTeamRowNet, drTeamRowGross As DataRow
		Dim szFilterRowNet As String
		Dim szFilterRowGross As String
		Dim szFilterTeamGross, szFilterTeamNet As String
		Dim objPlayerGrid As C1.Win.C1FlexGrid.C1FlexGrid

		Dim objTeamRound As CTeamRound = m_objTeamRounds.Find(nId, TPPTeamRoundFind.TeamID)

		objTeamRound.GrossScore = m_SC.PlayerGrossTotal(1).Score
		objTeamRound.NetScore = m_SC.PlayerNetTotal(1).Score

		'save to database so the scores will be present after hole by hole calculations
		SetReturnSequence(objTeamRound, False)
		objTeamRound.Update()

		szFilterTeamNet = "TeamID =" & nId.ToString
		szFilterRowNet = "TeamID =" & nId.ToString & " AND Round = " & objTeamRound.TournamentRound.Round.ToString
		szFilterTeamGross = "TeamID =" & nId.ToString
		szFilterRowGross = "TeamID =" & nId.ToString & " AND Round = " & objTeamRound.TournamentRound.Round.ToString

		drTeamRowGross = m_dsScores.Tables("TeamGross").Select(szFilterRowGross)(0)
		drTeamRowNet = m_dsScores.Tables("TeamNet").Select(szFilterRowNet)(0)

		drTeamRowGross("Total") = m_SC.PlayerGrossTotal(1).Score
		drTeamRowGross("TotalX") = m_SC.PlayerGrossTotal(1).X
		SetSubTotal(szFilterTeamGross, "TeamGross")

		drTeamRowNet("Total") = m_SC.PlayerNetTotal(1).Score
		drTeamRowNet("TotalX") = m_SC.PlayerNetTotal(1).X
		SetSubTotal(szFilterTeamNet, "TeamNet")

		objPlayerGrid = grdPlayers
		objPlayerGrid(nRow, PlayerGridColumns.Gross) = ScoreFormat(m_SC.PlayerGrossTotal(1))
		'UPGRADE_WARNING: Couldn't resolve default property of object drTeamRowGross(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		objPlayerGrid(nRow, PlayerGridColumns.TotalGross) = ScoreFormat(CInt(drTeamRowGross("Subtotal")))
		objPlayerGrid(nRow, PlayerGridColumns.Net) = ScoreFormat(m_SC.PlayerNetTotal(1))
		'UPGRADE_WARNING: Couldn't resolve default property of object drTeamRowNet(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		objPlayerGrid(nRow, PlayerGridColumns.TotalNet) = ScoreFormat(CInt(drTeamRowNet("Subtotal")))
		objPlayerGrid = Nothing
		m_bDirty = False

		' need to set focus to grdScoring in order to get rid of the boxes around
		' the scores when you click done or tab from holes
		grdPlayers.Focus()
	End Sub

	''' <summary>
	''' Dispatches on the entry method. A method not listed here loads nothing into the grids.
	''' </summary>
	Private Sub LoadPlayer(ByVal nID As Integer, ByVal Position As Integer)
		Select Case m_objScoringSettings.ScoreEntryMethod
			Case ScoreEntryMethod.PlayerHBH
				LoadPlayerHBH(nID, Position)
			Case ScoreEntryMethod.PlayerFB
				LoadPlayerFB(nID, Position)
			Case ScoreEntryMethod.PlayerTS
				LoadPlayerTS(nID, Position)
			Case ScoreEntryMethod.TeamHBH
				LoadManualTeamHBH(nID, Position)
			Case ScoreEntryMethod.TeamFB
				LoadManualTeamFB(nID, Position)
			Case ScoreEntryMethod.TeamTS
				LoadManualTeamTS(nID, Position)
		End Select
	End Sub

	''' <summary>
	''' Returns the tee and side of the first team member who has a player round. If no member
	''' has one, nTeeID stays 0 and nSide stays None.
	''' </summary>
	Private Sub LoadManualTeamTeeAndSide(ByVal objTeam As CTeam, ByRef nTeeID As Integer, ByRef nSide As TPPSide)
		Dim objPR As CTournamentPlayerRound
		Dim objTMs As CTeamMembers
		Dim objTM As CTeamMember

		nTeeID = 0
		nSide = TPPSide.Side18
		objTMs = objTeam.Members

		For Each objTM In objTMs
			' Members without a Member object are skipped, and so are members with no player
			' round. The search goes on to the next team member.
			If (Not objTM.Member Is Nothing) Then
				objPR = m_objPlayerRounds.Find(objTM.Member.TournamentPlayerID, TPPTournamentPlayerRoundFind.TournamentPlayerID)
				If (Not objPR Is Nothing) Then
					Exit For
				End If
			End If
		Next
		If (Not objPR Is Nothing) Then
			nTeeID = objPR.TournamentTeeID
		End If
		If (Not objPR Is Nothing) Then
			nSide = objPR.Side
		End If
	End Sub

	''' <summary>
	''' Loads a team's saved round total into grdScoring and sets up the calculator for that
	''' team at Position.
	''' </summary>
	Private Sub LoadManualTeamTS(ByVal nID As Integer, ByVal Position As Integer)
		Dim objTeam As CTeam
		Dim objTotalGross, objTotalNet As HoleScore
		Dim drTeamRowNet, drTeamRowGross As DataRow
		Dim szFilterRowNet As String
		Dim szFilterRowGross As String
		Dim objPlayerGrid As C1.Win.C1FlexGrid.C1FlexGrid

		objTeam = m_objTeamGroup.Teams.Find(nID)

		szFilterRowNet = "TeamID =" & nID.ToString & " AND Round = " & m_objRound.Round.ToString
		szFilterRowGross = "TeamID =" & nID.ToString & " AND Round = " & m_objRound.Round.ToString

		drTeamRowGross = m_dsScores.Tables("TeamGross").Select(szFilterRowGross)(0)
		drTeamRowNet = m_dsScores.Tables("TeamNet").Select(szFilterRowNet)(0)

		' set the player's name - No Tees are used for team events
		With grdScoring
			m_szNameInProgress = objTeam.Name
			.Item(0, 0) = objTeam.Name

			'load appropriate Score fields for Process class - does not include Xulated holes
			.Item(8, 0) = "Team Gross"
			.Item(9, 0) = "Team Net"

			' Option Strict is Off, so these are late conversions from Object. A DBNull in
			' Total or TotalX throws InvalidCastException.
			objTotalGross.Score = drTeamRowGross("Total")
			objTotalGross.X = drTeamRowGross("TotalX")
			objTotalNet.Score = drTeamRowNet("Total")
			objTotalNet.X = drTeamRowNet("TotalX")
		End With

		With m_SC
			.Initialize(1)
			.StablefordValues = m_nPoints
			.ChicagoQuota = g_objTournament.ChicagoQuota
			.HandicapMethod = m_objScoringSettings.HandicapMethod
			'UPGRADE_WARNING: Couldn't resolve default property of object drTeamRowGross(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.PlayerCourseHandicap(Position) = drTeamRowGross("CourseHandicap")
			.TournamentPlayerID(Position) = nID
			.RoundInProgress = False
			.RoundLength = m_objRound.RoundLength
			.ScoreType = m_objScoringSettings.ScoreType
			.ScoringMethod = m_objScoringSettings.ScoringMethod
			.PlayerGrossTotal(Position) = objTotalGross
			.PlayerNetTotal(Position) = objTotalNet
			.CalculateScoresTeamByTeam(Position)
		End With

		With grdScoring
			'Load Sub Totals directly from Rows
			.Item(8, 21) = ScoreFormat(objTotalGross.Score)
			.Item(9, 21) = ScoreFormat(objTotalNet.Score)
		End With
	End Sub

	''' <summary>
	''' Loads a team's saved front and back nines into grdScoring. It lets the calculator derive
	''' the totals shown in column 21.
	''' </summary>
	Private Sub LoadManualTeamFB(ByVal nID As Integer, ByVal Position As Integer)
		Dim nTeeID As Integer
		Dim nSide As TPPSide
		Dim objTeam As CTeam
		Dim objFrontGross, objBackGross, objTotalGross, objFrontNet, objBackNet, objTotalNet As HoleScore
		Dim drTeamRowNet, drTeamRowGross As DataRow
		Dim szFilterRowNet As String
		Dim szFilterRowGross As String
		Dim objPlayerGrid As C1.Win.C1FlexGrid.C1FlexGrid

		objTeam = m_objTeamGroup.Teams.Find(nID)

		szFilterRowGross = "TeamID =" & nID.ToString & " AND Round = " & m_objRound.Round.ToString
		szFilterRowNet = "TeamID =" & nID.ToString & " AND Round = " & m_objRound.Round.ToString

		drTeamRowGross = m_dsScores.Tables("TeamGross").Select(szFilterRowGross)(0)
		drTeamRowNet = m_dsScores.Tables("TeamNet").Select(szFilterRowNet)(0)

		' get the team tral and assign the scores toe the variables - the round we're going to total scores for
		' mark these two go straight into it
		objTotalGross.Score = 9999
		objTotalNet.Score = 9999

		' set the player's name - No Tees are used for team events
		With grdScoring
			m_szNameInProgress = objTeam.Name
			.Item(0, 0) = objTeam.Name

			'load appropriate Score fields for Process class - does not include Xulated holes
			.Item(8, 0) = "Team Gross"
			.Item(9, 0) = "Team Net"

			'get values from recordsets
			objFrontGross.Score = drTeamRowGross("Front")
			objFrontGross.X = drTeamRowGross("FrontX")
			objBackGross.Score = drTeamRowGross("Back")
			objBackGross.X = drTeamRowGross("BackX")
			objFrontNet.Score = drTeamRowNet("Front")
			objFrontNet.X = drTeamRowNet("FrontX")
			objBackNet.Score = drTeamRowNet("Back")
			objBackNet.X = drTeamRowNet("BackX")
			'END loading scores not processed hole by hole
		End With

		' Set up and calculate Score behind scenes
		' Score the Score here
		With m_SC
			.Initialize(1)
			.StablefordValues = m_nPoints
			.ChicagoQuota = g_objTournament.ChicagoQuota
			.HandicapMethod = m_objScoringSettings.HandicapMethod
			'UPGRADE_WARNING: Couldn't resolve default property of object drTeamRowGross(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.PlayerCourseHandicap(Position) = drTeamRowGross("CourseHandicap")
			.TournamentPlayerID(Position) = nID
			.RoundInProgress = False
			.RoundLength = m_objRound.RoundLength
			.ScoreType = m_objScoringSettings.ScoreType
			.ScoringMethod = m_objScoringSettings.ScoringMethod
			.PlayerGrossTotal(Position) = objTotalGross
			.PlayerNetTotal(Position) = objTotalNet
			.PlayerGrossFront(Position) = objFrontGross
			.PlayerGrossBack(Position) = objBackGross
			.PlayerNetFront(Position) = objFrontNet
			.PlayerNetBack(Position) = objBackNet
			.CalculateScoresTeamByTeam(Position)
			objTotalGross = .PlayerGrossTotal(Position)
			objTotalNet = .PlayerNetTotal(Position)
		End With

		With grdScoring
			'- load player's appropriate scores
			.Item(8, 10) = ScoreFormat(objFrontGross.Score)
			.Item(8, 20) = ScoreFormat(objBackGross.Score)
			.Item(8, 21) = ScoreFormat(objTotalGross.Score)
			.Item(9, 10) = ScoreFormat(objFrontNet.Score)
			.Item(9, 20) = ScoreFormat(objBackNet.Score)
			.Item(9, 21) = ScoreFormat(objTotalNet.Score)
		End With
	End Sub

#End Region

End Class
