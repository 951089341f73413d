' Posts the score entered for the selected player or team back to its tournament round object, to
' the cached score tables in m_dsScores and to the summary columns of grdPlayers. PostScores is
' the entry point: it first saves a pending status change and then, when scores are dirty,
' dispatches by score entry method to the hole-by-hole, front/back or total-score routine. The
' player routines here read values from row 3 of grdScoring, write them into the round and refresh
' totals and subtotals from the m_SC scorecard. When the scoring settings name a team group, they
' also recalculate the team scorecard m_SCTeam and its billboard. Each clears m_bDirty and returns
' focus to grdPlayers.
Imports C1.Win.C1FlexGrid
Imports GARMEREXVal = GARMEREX.GolfHandicap.Value
Imports GARMEREX.Golf
Imports GARMEREX.Math
Imports GARMEREX.Utilities
Imports GARMEREX.Utilities.CString
Imports GARMEREX.Utilities.Report
Imports GARMEREX.DB.DBUtils
Imports GARMEREX.Utilities.FlexGrid
Imports GARMEREX.Utilities.MessageBoxFunctions
Imports GARMEREX.Utilities.ErrorHandling
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Data
Imports GARMEREX.TPP.Scoring
Imports GARMEREX.TPP.CALSAVIA
Imports GARMEREX.TPP.Infrastructure

Imports System.Drawing

Partial Public Class frmScoring
	Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom



#Region " Member Variables "

#End Region

#Region " Functions "
	'Formats score to be displayed on ui grid
	Private Function ScoreFormat(ByVal hsScore As HoleScore) As String
		' Prefixes "X" when the hole score carries the X flag, then appends the integer formatting
		' of Score from the other ScoreFormat overload; for example, X set with Score 7 gives "X"
		' followed by that formatting of 7.
		Dim sRet As String
		If hsScore.X Then
			sRet = "X"
		End If
		sRet &= ScoreFormat(hsScore.Score)
		Return sRet
	End Function

	''' <summary>
	''' Returns Nothing when the ESC score is flagged X, so such a score leaves the cell empty;
	''' otherwise it formats the ESC score through the single-argument overload.
	''' </summary>
	Private Function ScoreFormat(ByVal hsESCScore As HoleScore, ByVal hsScore As HoleScore) As String
		If hsESCScore.X Then
			Return Nothing
		Else
			Return ScoreFormat(hsESCScore)
		End If
	End Function


	''' <summary>
	''' Keeps the round's return sequence in step with scorecard completion: a completed card with
	''' no sequence (0) gets one assigned, and an incomplete card that has one is reset to 0. Only
	''' the reset path calls Update itself, and only when bUpdate is True; callers passing False
	''' save the round afterwards.
	''' </summary>
	Private Sub SetReturnSequence(ByVal objPlayerRound As CTournamentPlayerRound, ByVal bUpdate As Boolean)
		If ScorecardCompleted() Then
			If objPlayerRound.ReturnSequence = 0 Then
				objPlayerRound.SetReturnSequence()
			End If
		Else
			If objPlayerRound.ReturnSequence <> 0 Then
				objPlayerRound.ReturnSequence = 0
				If bUpdate Then
					objPlayerRound.Update()
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Same rule as the player overload, applied to a team round.
	''' </summary>
	Private Sub SetReturnSequence(ByVal objTeamRound As CTeamRound, ByVal bUpdate As Boolean)
		If ScorecardCompleted() Then
			If objTeamRound.ReturnSequence = 0 Then
				objTeamRound.SetReturnSequence()
			End If
		Else
			If objTeamRound.ReturnSequence <> 0 Then
				objTeamRound.ReturnSequence = 0
				If bUpdate Then
					objTeamRound.Update()
				End If
			End If
		End If
	End Sub


	''' <summary>
	''' Treats the card as complete when a total cell of grdScoring is non-empty: row 3 of column 21
	''' for player entry, and row 8 or row 9 of column 21 for team entry. Any other entry method
	''' falls out of the Select and returns the Boolean default, False.
	''' </summary>
	Private Function ScorecardCompleted() As Boolean
		Dim obj, objX As Object

		Select Case m_objScoringSettings.ScoreEntryMethod
			Case ScoreEntryMethod.PlayerHBH, ScoreEntryMethod.PlayerFB, ScoreEntryMethod.PlayerTS
				obj = grdScoring(3, 21)
				Return (Not obj Is Nothing AndAlso obj.ToString.Length > 0)

			Case ScoreEntryMethod.TeamHBH, ScoreEntryMethod.TeamFB, ScoreEntryMethod.TeamTS
				obj = grdScoring(8, 21)
				objX = grdScoring(9, 21)
				Return (obj IsNot Nothing AndAlso obj.ToString.Length > 0) OrElse (objX IsNot Nothing AndAlso objX.ToString.Length > 0)

		End Select
	End Function

	''' <summary>
	''' Saves pending edits for entity nID, whose summary sits in row nRow of grdPlayers. The status
	''' change is written first, so it persists even when no score was edited.
	''' </summary>
	Private Sub PostScores(ByVal nID As Integer, ByVal nRow As Integer)
		Dim dtPlayed As Date
		Dim nStatus As TPPStatus
		Dim objPlayerRound As CTournamentPlayerRound
		Dim objTeamRound As CTeamRound

		If m_bDirtyStatus Then
			' Column 20 holds the status as a TPPStatus member name, which is parsed by name, and
			' column 21 holds the date played; Parse throws if the text is not a member name.
			nStatus = CType([Enum].Parse(GetType(TPPStatus), grdPlayers(nRow, 20).ToString), TPPStatus)
			dtPlayed = Convert.ToDateTime(grdPlayers(nRow, 21))
			Select Case m_objScoringSettings.ScoreEntryMethod
				Case ScoreEntryMethod.PlayerHBH, ScoreEntryMethod.PlayerFB, ScoreEntryMethod.PlayerTS
					objPlayerRound = m_objPlayerRounds.Find(nID, TPPTournamentPlayerRoundFind.TournamentPlayerID)
					objPlayerRound.DatePlayed = dtPlayed
					objPlayerRound.Status = nStatus
					objPlayerRound.Update()

				' Team rounds take only the status; the date read above applies to player rounds
				' alone.
				Case ScoreEntryMethod.TeamHBH, ScoreEntryMethod.TeamFB, ScoreEntryMethod.TeamTS
					objTeamRound = m_objTeamRounds.Find(nID, TPPTeamRoundFind.TeamID)
					objTeamRound.Status = nStatus
					objTeamRound.Update()
			End Select
			m_bDirtyStatus = False
		End If

		If m_bDirty Then
			' Each entry method has its own posting routine; any method not listed posts nothing.
			Select Case m_objScoringSettings.ScoreEntryMethod
				Case ScoreEntryMethod.PlayerHBH
					PostScoresHBH(nID, nRow)
				Case ScoreEntryMethod.PlayerFB
					PostScoresFB(nID, nRow)
				Case ScoreEntryMethod.PlayerTS
					PostScoresTS(nID, nRow)
				Case ScoreEntryMethod.TeamHBH
					PostScoresManualTeamHBH(nID, nRow)
				Case ScoreEntryMethod.TeamFB
					PostScoresManualTeamFB(nID, nRow)
				Case ScoreEntryMethod.TeamTS
					PostScoresManualTeamTS(nID, nRow)
			End Select
		End If
	End Sub

	''' <summary>
	''' Copies the 18 hole cells of grdScoring row 3 into the player round, then rewrites the cached
	''' gross hole columns, totals and subtotals, refreshes the player's grdPlayers summary and,
	''' when there is a team group, the team totals.
	''' </summary>
	Private Sub PostScoresHBH(ByVal nID As Integer, ByVal nRow As Integer)
		Dim bStableford As Boolean
		Dim drNetStableford, drNet, drGrossStableford, drGross As DataRow
		Dim dtNetStableford, dtNet, dtGrossStableford, dtGross As DataTable
		Dim hsScore As HoleScore
		Dim nHole As Integer
		Dim objHoles As CHoleScores
		Dim objPlayerRound As CTournamentPlayerRound = m_objPlayerRounds.Find(nID, TPPTournamentPlayerRoundFind.TournamentPlayerID)

		objHoles = objPlayerRound.Holes
		For nHole = 0 To 17
			hsScore = CreateHoleScoreFromString(CStr(grdScoring(3, "Hole" & (nHole + 1).ToString)), True)
			hsScore.Hole = nHole + 1
			' A score of 9999 with no X flag marks an empty cell, so an existing hole is removed
			' rather than saved; any other value, X included, updates the hole or adds it.
			If hsScore.Score = 9999 And Not hsScore.X Then
				If objHoles.Contains(nHole + 1) Then
					objHoles.Remove(nHole + 1)
				End If
			Else
				If objHoles.Contains(nHole + 1) Then
					objHoles.Score(nHole + 1) = hsScore.Score
					objHoles.ScoreX(nHole + 1) = hsScore.X
				Else
					objHoles.Add(hsScore.Hole, hsScore.Score, hsScore.X)
				End If
			End If
		Next
		objPlayerRound.Holes = objHoles

		Dim sFilter As String
		' sPlayerFilter spans all of the player's rows for subtotals, while sFilter picks this
		' round's row; for example, nID 42 in round 2 gives "TournamentPlayerID =42 AND Round =
		' 2". Select(...)(0) expects that row to exist.
		Dim sPlayerFilter As String = "TournamentPlayerID =" & nID.ToString
		sFilter = "TournamentPlayerID =" & nID.ToString & " AND Round = " & objPlayerRound.TournamentRound().Round.ToString

		' Every score type other than GrossNet also keeps Stableford rows, and the Chicago values
		' are stored in those rows as well.
		bStableford = Not (m_objScoringSettings.ScoreType = TPPScoreType.GrossNet)
		dtGross = m_dsScores.Tables("PlayerGross")
		dtNet = m_dsScores.Tables("PlayerNet")
		drGross = dtGross.Select(sFilter)(0)
		drNet = dtNet.Select(sFilter)(0)
		If bStableford Then
			dtGrossStableford = m_dsScores.Tables("PlayerGrossStableford")
			dtNetStableford = m_dsScores.Tables("PlayerNetStableford")
			drGrossStableford = dtGrossStableford.Select(sFilter)(0)
			drNetStableford = dtNetStableford.Select(sFilter)(0)
		End If

		Dim nHoleIndex, nActualHole As Integer
		Dim sHoleCol, sHoleXCol As String
		Dim nGrossChicago, nNetChicago As Integer
		Dim hsGross, hsNet As HoleScore
		Dim bRoundInProgress As Boolean
		Dim drRows() As DataRow
		Dim drTeamNet, drTeam As DataRow
		Dim nTeamID As Integer
		Dim objTeam As CTeam
		Dim sFormattedTeamName, sNetTable, sGrossTable, sTeamName, sTeamRoundFilter, sTeamFilter As String

		' Table columns are numbered from 1 across only the holes being played; on the back side
		' they are offset by 9, so nHoleIndex 3 maps to hole 12. Holes with no score get
		' TPPConstants.NoScore and a cleared X flag.
		For nHoleIndex = 1 To m_nHoles
			nActualHole = nHoleIndex
			If m_nSide = TPPSide.Back Then
				nActualHole = nActualHole + 9
			End If
			sHoleCol = String.Format("Hole{0}", nHoleIndex)
			sHoleXCol = String.Format("HoleX{0}", nHoleIndex)
			If objHoles.Contains(nActualHole) Then
				drGross(sHoleCol) = objHoles.Score(nActualHole)
				drGross(sHoleXCol) = objHoles.ScoreX(nActualHole)
			Else
				drGross(sHoleCol) = TPPConstants.NoScore
				drGross(sHoleXCol) = False
			End If
		Next

		' Passes True so that a reset sequence is saved at once.
		SetReturnSequence(objPlayerRound, True)

		With grdPlayers
			' Totals come from position 1 of m_SC and are followed by SetSubTotal so that each
			' table's Subtotal reflects the new total before the grid reads it.
			hsGross = m_SC.PlayerGrossTotal(1)
			hsNet = m_SC.PlayerNetTotal(1)
			drGross("Total") = hsGross.Score
			drGross("TotalX") = hsGross.X
			SetSubTotal(sPlayerFilter, dtGross.TableName)
			drNet("Total") = hsNet.Score
			drNet("TotalX") = hsNet.X
			SetSubTotal(sPlayerFilter, dtNet.TableName)
			' In Stableford modes hsGross and hsNet are overwritten with Stableford totals, and
			' those are what the grid shows below for the Stableford score type.
			If bStableford Then
				hsGross = m_SC.PlayerGrossStablefordTotal(1)
				hsNet = m_SC.PlayerNetStablefordTotal(1)
				nGrossChicago = m_SC.PlayerGrossChicago(1)
				drGrossStableford("Total") = hsGross.Score
				drGrossStableford("TotalX") = hsGross.X
				drGrossStableford("Chicago") = nGrossChicago
				SetSubTotal(sPlayerFilter, dtGrossStableford.TableName)
				nNetChicago = m_SC.PlayerNetChicago(1)
				drNetStableford("Total") = hsNet.Score
				drNetStableford("TotalX") = hsNet.X
				drNetStableford("Chicago") = nNetChicago
				SetSubTotal(sPlayerFilter, dtNetStableford.TableName)
			End If

			' Column 17 copies grdScoring row 5, column 21 as is; columns 15 and 16 take the round
			' totals, and columns 18 and 19 take the subtotals that SetSubTotal just refreshed.
			.Item(nRow, 17) = grdScoring(5, 21)
			Select Case m_objScoringSettings.ScoreType
				Case TPPScoreType.GrossNet, TPPScoreType.Stableford
					.Item(nRow, 15) = ScoreFormat(hsGross)
					.Item(nRow, 16) = ScoreFormat(hsNet)
					If m_objScoringSettings.ScoreType = TPPScoreType.GrossNet Then
						.Item(nRow, 18) = ScoreFormat(CInt(drGross("Subtotal")))
						.Item(nRow, 19) = ScoreFormat(CInt(drNet("Subtotal")))
					Else
						.Item(nRow, 18) = ScoreFormat(CInt(drGrossStableford("Subtotal")))
						.Item(nRow, 19) = ScoreFormat(CInt(drNetStableford("Subtotal")))
					End If
				' Any other score type shows Chicago values and their subtotals; nGrossChicago and
				' nNetChicago are set above because such types are never GrossNet, so bStableford
				' is True.
				Case Else
					.Item(nRow, 15) = ScoreFormat(nGrossChicago)
					.Item(nRow, 16) = ScoreFormat(nNetChicago)
					.Item(nRow, 18) = ScoreFormat(CInt(drGrossStableford("ChicagoSubtotal")))
					.Item(nRow, 19) = ScoreFormat(CInt(drNetStableford("ChicagoSubtotal")))
			End Select
		End With

		' When the settings name a team group (ID above 0), the team card m_SCTeam is recalculated
		' and its cached rows are updated.
		If m_objScoringSettings.TeamGroupID > 0 Then
			With m_SCTeam
				nTeamID = .TeamTeamID
				sTeamFilter = "TeamId = " & nTeamID.ToString
				sTeamRoundFilter = "TeamId = " & nTeamID.ToString & " AND TournamentRoundID = " & m_objRound.TournamentRoundID.ToString
				sFormattedTeamName = CStr(grdPlayers(nRow, 2))
				sTeamName = Nothing
				' A team that is not found leaves sTeamName as Nothing instead of failing.
				objTeam = m_objTeamGroup.Teams().Find(nTeamID)
				If Not objTeam Is Nothing Then
					sTeamName = objTeam.Name
				End If
				If m_objScoringSettings.ScoreType <> TPPScoreType.GrossNet Then
					sGrossTable = "TeamGrossStableford"
					sNetTable = "TeamNetStableford"
				Else
					sGrossTable = "TeamGross"
					sNetTable = "TeamNet"
				End If

				' RoundInProgress is forced False only around CalculateScoresTeam and then
				' restored, so the card's own setting survives the recalculation.
				bRoundInProgress = .RoundInProgress
				.RoundInProgress = False
				.CalculateScoresTeam()
				.RoundInProgress = bRoundInProgress

				' Team rows that are missing are tolerated here: totals go only to rows that were
				' found, and the billboard needs both the gross and the net row.
				drRows = m_dsScores.Tables(sGrossTable).Select(sTeamRoundFilter)
				If Not drRows Is Nothing AndAlso drRows.Length > 0 Then
					drTeam = drRows(0)
				End If
				drRows = m_dsScores.Tables(sNetTable).Select(sTeamRoundFilter)
				If Not drRows Is Nothing AndAlso drRows.Length > 0 Then
					drTeamNet = drRows(0)
				End If

				If Not drTeam Is Nothing Then
					drTeam("Total") = .TeamGrossTotal.Score
					drTeam("TotalX") = .TeamGrossTotal.X
					SetSubTotal(sTeamFilter, sGrossTable)
				End If
				If Not drTeamNet Is Nothing Then
					drTeamNet("Total") = .TeamNetTotal.Score
					drTeamNet("TotalX") = .TeamNetTotal.X
					SetSubTotal(sTeamFilter, sNetTable)
				End If

				If Not drTeam Is Nothing AndAlso Not drTeamNet Is Nothing Then
					SetupTeamBillboard(sFormattedTeamName, sTeamName, drTeam, drTeamNet)
				End If
			End With
		End If

		m_bDirty = False
		grdPlayers.Focus()
	End Sub

	''' <summary>
	''' Builds gross and net subtotal HoleScores by prefixing "X" to the stored subtotal when
	''' SubtotalX is set; for example, Subtotal 150 with SubtotalX True parses "X150". It then shows
	''' them with the team totals: GrossNet uses the plain totals, and every other score type uses
	''' the Stableford totals.
	''' </summary>
	Private Sub SetupTeamBillboard(ByVal szFormattedTeamName As String, ByVal szTeamName As String, ByVal drTeam As DataRow, ByVal drNetTeam As DataRow)
		Dim hsNetSubtotal As HoleScore
		Dim hsGrossSubtotal As HoleScore = GetHoleScoreFromString(CStr(IIf(CBool(drTeam("SubtotalX")), "X", "")) & CStr(drTeam("Subtotal")))
		hsNetSubtotal = GetHoleScoreFromString(CStr(IIf(CBool(drNetTeam("SubtotalX")), "X", "")) & CStr(drNetTeam("Subtotal")))

		With m_SCTeam
			If m_objScoringSettings.ScoreType = TPPScoreType.GrossNet Then
				SetTeamBillBoard(szFormattedTeamName, szTeamName, ScoreFormat(.TeamGrossTotal), ScoreFormat(.TeamNetTotal), ScoreFormat(hsGrossSubtotal), ScoreFormat(hsNetSubtotal))
			Else
				SetTeamBillBoard(szFormattedTeamName, szTeamName, ScoreFormat(.TeamGrossStablefordTotal), ScoreFormat(.TeamNetStablefordTotal), ScoreFormat(hsGrossSubtotal), ScoreFormat(hsNetSubtotal))
			End If
			grdPlayers.AutoSizeRows()
		End With
	End Sub

	''' <summary>
	''' Posts front-nine/back-nine entry: the gross nines come from columns 10 and 20 of grdScoring
	''' row 3, the net nines are derived from the course handicap, and the ESC value comes from
	''' column 23.
	''' </summary>
	Public Sub PostScoresFB(ByVal nId As Integer, ByVal nRow As Integer)
		Dim drNet, drGross As DataRow
		Dim hsTotal, hsNetTotal As HoleScore
		Dim hsGross(), hsNet() As HoleScore
		Dim nCourseHandicap As Integer
		Dim objPlayerRound As CTournamentPlayerRound = m_objPlayerRounds.Find(nId, TPPTournamentPlayerRoundFind.TournamentPlayerID)

		ReDim hsGross(1)
		ReDim hsNet(1)
		hsGross(0) = CreateHoleScoreFromString(CStr(grdScoring(3, 10)), True)
		hsGross(1) = CreateHoleScoreFromString(CStr(grdScoring(3, 20)), True)
		objPlayerRound.GrossScoreFront = hsGross(0).Score
		objPlayerRound.GrossScoreBack = hsGross(1).Score
		hsTotal = CreateHoleScoreFromString(CStr(grdScoring(3, 21)), True)
		hsNetTotal = CreateHoleScoreFromString(CStr(grdScoring(3, 22)), True)
		nCourseHandicap = m_SC.PlayerCourseHandicap(1)
		' The Boolean selects the nine: True for the front nine, False for the back.
		hsNet(0) = m_SC.CalculateF9B9NetFromGross(nCourseHandicap, hsGross(0), True)
		hsNet(1) = m_SC.CalculateF9B9NetFromGross(nCourseHandicap, hsGross(1), False)
		objPlayerRound.NetScoreFront = hsNet(0).Score
		objPlayerRound.NetScoreBack = hsNet(1).Score
		' hsGross(0) is reused for the ESC cell, so from here on it holds the ESC score, not the
		' front nine; grid column 17 below shows it.
		hsGross(0) = CreateHoleScoreFromString(CStr(grdScoring(3, 23)), True)
		objPlayerRound.ESCScore = hsGross(0).Score

		Dim sFilter As String
		Dim sPlayerFilter As String = "TournamentPlayerID =" & nId.ToString
		sFilter = "TournamentPlayerID =" & nId.ToString & " AND Round = " & objPlayerRound.TournamentRound().Round.ToString
		drGross = m_dsScores.Tables("PlayerGross").Select(sFilter)(0)
		drNet = m_dsScores.Tables("PlayerNet").Select(sFilter)(0)

		' False defers saving to the Update on the next line, which stores both the scores and any
		' sequence change.
		SetReturnSequence(objPlayerRound, False)
		objPlayerRound.Update()

		Dim bRoundInProgress As Boolean
		Dim drTeamNet, drTeam As DataRow
		Dim nPosition, nTeamID As Integer
		Dim sFormattedTeamName, sNetTable, sGrossTable, sTeamName, sTeamRoundFilter, sTeamFilter As String

		With grdPlayers
			' Front, back and total values are read from position 1 of m_SC, then SetSubTotal
			' refreshes Subtotal before the grid reads it.
			drGross("Front") = m_SC.PlayerGrossFront(1).Score
			drGross("FrontX") = m_SC.PlayerGrossFront(1).X
			drGross("Back") = m_SC.PlayerGrossBack(1).Score
			drGross("BackX") = m_SC.PlayerGrossBack(1).X
			drGross("Total") = m_SC.PlayerGrossTotal(1).Score
			drGross("TotalX") = m_SC.PlayerGrossTotal(1).X
			SetSubTotal(sPlayerFilter, "PlayerGross")
			drNet("Total") = m_SC.PlayerNetTotal(1).Score
			drNet("TotalX") = m_SC.PlayerNetTotal(1).X
			SetSubTotal(sPlayerFilter, "PlayerNet")

			.Item(nRow, 15) = ScoreFormat(m_SC.PlayerGrossTotal(1))
			.Item(nRow, 18) = ScoreFormat(CInt(drGross("Subtotal")))
			.Item(nRow, 16) = ScoreFormat(m_SC.PlayerNetTotal(1))
			.Item(nRow, 17) = ScoreFormat(hsGross(0))
			.Item(nRow, 19) = ScoreFormat(CInt(drNet("Subtotal")))
		End With

		If m_objScoringSettings.TeamGroupID > 0 Then
			With m_SCTeam
				nTeamID = .TeamTeamID
				sTeamFilter = "TeamId = " & nTeamID.ToString
				sTeamRoundFilter = "TeamId = " & nTeamID.ToString & " AND TournamentRoundID = " & m_objRound.TournamentRoundID.ToString
				sFormattedTeamName = CStr(grdPlayers(nRow, 2))
				sTeamName = m_objTeamGroup.Teams().Find(nTeamID).Name
				If m_objScoringSettings.ScoreType <> TPPScoreType.GrossNet Then
					sGrossTable = "TeamGrossStableford"
					sNetTable = "TeamNetStableford"
				Else
					sGrossTable = "TeamGross"
					sNetTable = "TeamNet"
				End If

				' The player's Position in the gross row selects the slot in m_SCTeam, so the team
				' card receives this player's new totals before CalculateScoresTeam runs.
				nPosition = CInt(drGross("Position"))
				.PlayerGrossTotal(nPosition) = m_SC.PlayerGrossTotal(1)
				.PlayerNetTotal(nPosition) = m_SC.PlayerNetTotal(1)
				bRoundInProgress = .RoundInProgress
				.RoundInProgress = False
				.CalculateScoresTeam()
				.RoundInProgress = bRoundInProgress

				' These Select calls expect a team row for this round; an empty result throws at
				' index 0.
				drTeam = m_dsScores.Tables(sGrossTable).Select(sTeamRoundFilter)(0)
				drTeamNet = m_dsScores.Tables(sNetTable).Select(sTeamRoundFilter)(0)

				drTeam("Total") = .TeamGrossTotal.Score
				drTeam("TotalX") = .TeamGrossTotal.X
				SetSubTotal(sTeamFilter, sGrossTable)
				drTeamNet("Total") = .TeamNetTotal.Score
				drTeamNet("TotalX") = .TeamNetTotal.X
				SetSubTotal(sTeamFilter, sNetTable)

				SetupTeamBillboard(sFormattedTeamName, sTeamName, drTeam, drTeamNet)
			End With
		End If

		m_bDirty = False
		grdPlayers.Focus()
	End Sub

	''' <summary>
	''' Posts total-score entry: gross, net and ESC come straight from columns 21, 22 and 23 of
	''' grdScoring row 3, with no per-hole or per-nine detail.
	''' </summary>
	Public Sub PostScoresTS(ByVal nId As Integer, ByVal nRow As Integer)
		Dim drNet, drGross As DataRow
		Dim hsScore As HoleScore
		Dim objPlayerRound As CTournamentPlayerRound = m_objPlayerRounds.Find(nId, TPPTournamentPlayerRoundFind.TournamentPlayerID)

		hsScore = CreateHoleScoreFromString(CStr(grdScoring(3, 21)), True)
		objPlayerRound.GrossScore = hsScore.Score
		hsScore = CreateHoleScoreFromString(CStr(grdScoring(3, 22)), True)
		objPlayerRound.NetScore = hsScore.Score
		hsScore = CreateHoleScoreFromString(CStr(grdScoring(3, 23)), True)
		objPlayerRound.ESCScore = hsScore.Score

		' False defers saving to the Update on the next line.
		SetReturnSequence(objPlayerRound, False)
		objPlayerRound.Update()

		Dim sFilter As String
		Dim sPlayerFilter As String = "TournamentPlayerID =" & nId.ToString
		sFilter = "TournamentPlayerID =" & nId.ToString & " AND Round = " & objPlayerRound.TournamentRound().Round.ToString
		drGross = m_dsScores.Tables("PlayerGross").Select(sFilter)(0)
		drNet = m_dsScores.Tables("PlayerNet").Select(sFilter)(0)

		Dim bRoundInProgress As Boolean
		Dim drTeamNet, drTeam As DataRow
		Dim nPosition, nTeamID As Integer
		Dim sFormattedTeamName, sNetTable, sGrossTable, sTeamName, sTeamRoundFilter, sTeamFilter As String

		With grdPlayers
			drGross("Total") = m_SC.PlayerGrossTotal(1).Score
			drGross("TotalX") = m_SC.PlayerGrossTotal(1).X
			SetSubTotal(sPlayerFilter, "PlayerGross")
			drNet("Total") = m_SC.PlayerNetTotal(1).Score
			drNet("TotalX") = m_SC.PlayerNetTotal(1).X
			SetSubTotal(sPlayerFilter, "PlayerNet")

			.Item(nRow, 15) = ScoreFormat(m_SC.PlayerGrossTotal(1))
			.Item(nRow, 18) = ScoreFormat(CInt(drGross("Subtotal")))
			' Column 17 shows the ESC score just stored on the round, formatted as an integer.
			.Item(nRow, 17) = ScoreFormat(objPlayerRound.ESCScore)
			.Item(nRow, 16) = ScoreFormat(m_SC.PlayerNetTotal(1))
			.Item(nRow, 19) = ScoreFormat(CInt(drNet("Subtotal")))
		End With

		If m_objScoringSettings.TeamGroupID > 0 Then
			With m_SCTeam
				nTeamID = .TeamTeamID
				sTeamFilter = "TeamId = " & nTeamID.ToString
				sTeamRoundFilter = "TeamId = " & nTeamID.ToString & " AND TournamentRoundID = " & m_objRound.TournamentRoundID.ToString
				sFormattedTeamName = CStr(grdPlayers(nRow, 2))
				sTeamName = m_objTeamGroup.Teams().Find(nTeamID).Name
				If m_objScoringSettings.ScoreType <> TPPScoreType.GrossNet Then
					sGrossTable = "TeamGrossStableford"
					sNetTable = "TeamNetStableford"
				Else
					sGrossTable = "TeamGross"
					sNetTable = "TeamNet"
				End If

				drTeam = m_dsScores.Tables(sGrossTable).Select(sTeamRoundFilter)(0)
				drTeamNet = m_dsScores.Tables(sNetTable).Select(sTeamRoundFilter)(0)

				' Follows the same team refresh as PostScoresFB: this player's totals go into
				' their Position slot before the team recalculation.
				nPosition = CInt(drGross("Position"))
				.PlayerGrossTotal(nPosition) = m_SC.PlayerGrossTotal(1)
				.PlayerNetTotal(nPosition) = m_SC.PlayerNetTotal(1)
				bRoundInProgress = .RoundInProgress
				.RoundInProgress = False
				.CalculateScoresTeam()
				.RoundInProgress = bRoundInProgress

				drTeam("Total") = .TeamGrossTotal.Score
				drTeam("TotalX") = .TeamGrossTotal.X
				SetSubTotal(sTeamFilter, sGrossTable)
				drTeamNet("Total") = .TeamNetTotal.Score
				drTeamNet("TotalX") = .TeamNetTotal.X
				SetSubTotal(sTeamFilter, sNetTable)

				SetupTeamBillboard(sFormattedTeamName, sTeamName, drTeam, drTeamNet)
			End With
		End If

		m_bDirty = False
		grdPlayers.Focus()
	End Sub
#End Region

End Class
