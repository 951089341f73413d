#Region " Options "

Option Explicit On
Option Strict On

#End Region

Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.TPP.Infrastructure

Partial Public Class CTournamentScores

#Region " Types "

	' Field 'Total' is the total used for ranking.  'RankNumeric' is the easily sortable ranking field (ie. 1, 2, 2, 4), 'Rank' is the formatted rank that appears to the user (ie. 1, 2, 2, T4)

#End Region

#Region " Fields "

	Public Event ProgressChanged As ProgressChangedEventHandler

	Private m_objRound As CRound
	Private m_objRounds As CRounds

	' Always have one of the last three defined - having them all defined at once should be considered invalid
	Private m_objTournamentPlayerIds As CGHINIDArrayList             ' Return score for these TournamentPlayerIDs
	Private m_objFlightIds As CGHINIDArrayList                       ' Return score for these FlightIDs
	Private m_objTeamIds As CGHINIDArrayList                         ' Return score for these TeamIDs

	Private m_objBestBallValues As CBestBallValues
	Private m_objStablefordValues As CStablefordValues
	Private m_objTieBreakRanges As CTieBreakRanges
	Private m_objPlayoffHoles As CPlayoffHoles
	Private m_objPlayoffHolesRezized As CPlayoffHoles

	Private m_nTieBreakOption As TPPTieBreakOptions = TPPTieBreakOptions.SubTotalOnly
	Private m_nRoundLength As TPPRoundLengths
	Private m_nFlightGroupID As Integer
	Private m_nTeamGroupID As Integer
	Private m_bRoundInProgress As Boolean
	Private m_bRankFlightsIndividually As Boolean = False
	Private m_bAlwaysDisplayTie As Boolean = False
	Private m_nHandicapMethod As TPPHandicapMethod = TPPHandicapMethod.USGA
	Private m_nTieBreakMethod As TPPTieBreakMethod = TPPTieBreakMethod.None
	Private m_nScoreType As TPPScoreType = TPPScoreType.GrossNet
	''' <summary>
	''' Nine elements, indexes 0 to 8.
	''' </summary>
	Private m_nStableford(8) As Integer

	Private m_nBallsTotal() As Integer

	Private m_nTournamentID As Integer

	Private Const mc_nSetHigh As Integer = 999999
	Private Const mc_szFieldTotalChicago As String = "Chicago"
	Private Const mc_szFieldSubtotalChicago As String = "SubTotalChicago"
	Private Const mc_szFieldTotal As String = "Total"
	Private Const mc_szFieldRankNumeric As String = "RankNumeric"
	Private Const mc_szFieldRank As String = "Rank"
	Private Const mc_szFieldSubTotal As String = "SubTotal"
	Private Const mc_szFieldSubTotalRankNumeric As String = "SubTotalRankNumeric"
	Private Const mc_szFieldSubTotalRank As String = "SubTotalRank"
	Private Const mc_szFieldTempRankNumeric As String = "TempRankNumeric"
	Private Const mc_szFieldTempRank As String = "TempRank"

	Private Const mc_szTablePlayerGross As String = "PlayerGross"
	Private Const mc_szTablePlayerGrossStableford As String = "PlayerGrossStableford"
	Private Const mc_szTablePlayerNet As String = "PlayerNet"
	Private Const mc_szTablePlayerNetStableford As String = "PlayerNetStableford"
	Private Const mc_szTablePlayerESC As String = "PlayerESC"

	Private Const mc_szTableTeamGross As String = "TeamGross"
	Private Const mc_szTableTeamGrossStableford As String = "TeamGrossStableford"
	Private Const mc_szTableTeamNet As String = "TeamNet"
	Private Const mc_szTableTeamNetStableford As String = "TeamNetStableford"

	Private m_bLeaveMostLikelyScores As Boolean

	Private m_bUsePro As Boolean
	Private m_nScoreMethod As TPPScoringMethod
	Private m_bStablefordOverRidden As Boolean
	Private m_bBestBallOverRidden As Boolean

	Private m_nRounds As Integer
	Private m_nProgress As Integer
	Private m_nProgressHoldValue As Integer
	Private m_szProgressMessage As String
	Private m_szProgressHoldMessage As String

	Private m_bReturnStablefordScores As Boolean     ' Load return Stableford scores?

	''' <summary>
	''' Tracks whether there are teams separately from any team object.
	''' </summary>
	Private m_bTeams As Boolean                     ' m_objTeams could be nothing, even if there are teams
	Private m_nHoles As Integer

	Private m_nChicagoQuota As Integer

	Private m_nFlightID As Integer
	Private m_nTeamID As Integer
	Private m_nTournamentPlayerID As Integer

	Private m_szSortField As String

	Private m_nTeamSize As Integer

	Private m_nlastRoundID As Integer
	Private m_nTournamentGender As TPPGender
	Private m_nCardMatchPlayer As TPPCardMatchMethod
	Private m_nCardMatchTeam As TPPCardMatchMethod

#End Region

#Region " Properties "

	Public WriteOnly Property LeaveMostLikelyScores() As Boolean
		Set(ByVal Value As Boolean)
			m_bLeaveMostLikelyScores = Value
		End Set
	End Property

	Public WriteOnly Property TieBreakOption() As TPPTieBreakOptions
		Set(ByVal Value As TPPTieBreakOptions)
			m_nTieBreakOption = Value
		End Set
	End Property

	Public WriteOnly Property AlwaysDisplayTie() As Boolean
		Set(ByVal Value As Boolean)
			m_bAlwaysDisplayTie = Value
		End Set
	End Property

	Public WriteOnly Property PlayoffHoles() As CPlayoffHoles
		Set(ByVal Value As CPlayoffHoles)
			m_objPlayoffHoles = Value
		End Set
	End Property

	Public WriteOnly Property TieBreakRanges() As CTieBreakRanges
		Set(ByVal Value As CTieBreakRanges)
			m_objTieBreakRanges = Value
		End Set
	End Property

	''' <summary>
	''' The three id lists are mutually exclusive. Setting one clears the other two, so the last
	''' one assigned wins.
	''' </summary>
	Public WriteOnly Property TournamentPlayerIds() As CGHINIDArrayList
		Set(ByVal Value As CGHINIDArrayList)
			m_objFlightIds = Nothing
			m_objTeamIds = Nothing
			m_objTournamentPlayerIds = Value
		End Set
	End Property

	Public WriteOnly Property FlightIds() As CGHINIDArrayList
		Set(ByVal Value As CGHINIDArrayList)
			m_objFlightIds = Value
			m_objTeamIds = Nothing
			m_objTournamentPlayerIds = Nothing
		End Set
	End Property

	Public WriteOnly Property TeamIds() As CGHINIDArrayList
		Set(ByVal Value As CGHINIDArrayList)
			m_objFlightIds = Nothing
			m_objTeamIds = Value
			m_objTournamentPlayerIds = Nothing
		End Set
	End Property

	Public WriteOnly Property FlightGroupID() As Integer
		Set(ByVal Value As Integer)
			m_nFlightGroupID = Value
		End Set
	End Property

	Public WriteOnly Property TeamGroupID() As Integer
		Set(ByVal Value As Integer)
			m_nTeamGroupID = Value
		End Set
	End Property

	''' <summary>
	''' Any score type other than GrossNet also turns on loading of Stableford scores.
	''' </summary>
	Public WriteOnly Property ScoreType() As TPPScoreType
		Set(ByVal Value As TPPScoreType)
			m_nScoreType = Value
			m_bReturnStablefordScores = Not (m_nScoreType = TPPScoreType.GrossNet)
		End Set
	End Property

	Public WriteOnly Property TieBreakMethod() As TPPTieBreakMethod
		Set(ByVal Value As TPPTieBreakMethod)
			m_nTieBreakMethod = Value
		End Set
	End Property

	Public WriteOnly Property HandicapMethod() As TPPHandicapMethod
		Set(ByVal Value As TPPHandicapMethod)
			m_nHandicapMethod = Value
		End Set
	End Property

	Public WriteOnly Property RankFlightsIndividually() As Boolean
		Set(ByVal Value As Boolean)
			m_bRankFlightsIndividually = Value
		End Set
	End Property

	Public WriteOnly Property StablefordValues() As CStablefordValues
		Set(ByVal Value As CStablefordValues)
			m_objStablefordValues = Value
		End Set
	End Property

	Public WriteOnly Property BestBallValues() As CBestBallValues
		Set(ByVal Value As CBestBallValues)
			m_objBestBallValues = Value
		End Set
	End Property

	Public WriteOnly Property RoundInProgress() As Boolean
		Set(ByVal Value As Boolean)
			m_bRoundInProgress = Value
		End Set
	End Property

#End Region

#Region " Constructors and Destructors "

	Public Sub New()

		MyBase.New()

		m_bLeaveMostLikelyScores = False

		m_bUsePro = False
		m_nScoreMethod = TPPScoringMethod.BestBall
		m_bStablefordOverRidden = False
		m_bBestBallOverRidden = False

	End Sub

	Public Sub New(ByVal objRounds As CRounds, ByVal nScoreType As TPPScoreType)

		MyBase.New()

		m_bLeaveMostLikelyScores = False

		m_bUsePro = False
		m_nScoreMethod = TPPScoringMethod.BestBall
		m_bStablefordOverRidden = False
		m_bBestBallOverRidden = False

		m_objRounds = objRounds

		' This goes through the property, not the field, so the Stableford flag is set too.
		ScoreType = nScoreType

	End Sub

	Public Overloads Sub Dispose()
		' Value type member variables requires no disposing

		m_objRound = Nothing

		If m_objRounds IsNot Nothing Then

			m_objRounds.Clear()

		End If
		m_objRounds = Nothing

		If m_objTournamentPlayerIds IsNot Nothing Then

			m_objTournamentPlayerIds.Clear()

		End If
		m_objTournamentPlayerIds = Nothing

		If m_objFlightIds IsNot Nothing Then

			m_objFlightIds.Clear()

		End If
		m_objFlightIds = Nothing

		If m_objTeamIds IsNot Nothing Then

			m_objTeamIds.Clear()

		End If
		m_objTeamIds = Nothing

		m_objBestBallValues = Nothing

		m_objStablefordValues = Nothing

		If m_objTieBreakRanges IsNot Nothing Then

			m_objTieBreakRanges.Clear()

		End If
		m_objTieBreakRanges = Nothing

		m_objPlayoffHoles = Nothing
		m_objPlayoffHolesRezized = Nothing

	End Sub

#End Region

#Region " Methods "

	Private Sub TeamCalculateSide(ByRef dtGross As DataTable, ByRef dtNet As DataTable)
		Dim dtSide As DataTable

		dtSide = TPPDatabase.PopulateDataTable(String.Format("SELECT * FROM ScoringTeamSide({0})", m_nTournamentID))
		With dtSide
			' The key order must match the Find call below: TeamID first, then
			' TournamentRoundID.
			.PrimaryKey = New DataColumn() {.Columns("TeamID"), .Columns("TournamentRoundID")}
		End With

		TeamCalculateSideSet(dtSide, dtGross)
		TeamCalculateSideSet(dtSide, dtNet)
	End Sub

	''' <summary>
	''' Adds a Side column to dtTeam and fills it from dtSide. Adding the column twice throws,
	''' so call this only once per table.
	''' </summary>
	Private Sub TeamCalculateSideSet(ByVal dtSide As DataTable, ByRef dtTeam As DataTable)

		Dim drSide As DataRow
		Dim drTeam As DataRow


		dtTeam.Columns.Add("Side", GetType(Int32))

		For Each drTeam In dtTeam.Rows

			drSide = dtSide.Rows.Find(New Object() {drTeam("TeamID"), drTeam("TournamentRoundID")})

			' A team with no side row for that round gets TPPSide.Side18.
			If drSide Is Nothing Then
				drTeam("Side") = TPPSide.Side18
			Else
				drTeam("Side") = drSide("Side")
			End If

		Next

	End Sub

	''' <summary>
	''' Builds one skins table per score table. Player tables are used when no team group is
	''' set, team tables otherwise. Gross is always added before Net.
	''' </summary>
	Public Function GetSkins() As DataSet
		' Has to always be a Gross/Net with a Team for skin calculation

		Dim ds As DataSet
		Dim dsSkin As DataSet

		ds = MyClass.GetTournamentScoresP(True)
		' Team tables get their Side column here, before GetSkinTable runs. The skin filter
		' and AddSkin both read Side, so this call must come first.
		If m_nTeamGroupID > 0 Then
			MyClass.TeamCalculateSide(ds.Tables(mc_szTableTeamGross), ds.Tables(mc_szTableTeamNet))
		End If

		dsSkin = New DataSet("Skins")

		If m_nTeamGroupID = 0 Then
			dsSkin.Tables.Add(MyClass.GetSkinTable(ds.Tables(mc_szTablePlayerGross)))
		End If

		If m_nTeamGroupID = 0 Then
			dsSkin.Tables.Add(MyClass.GetSkinTable(ds.Tables(mc_szTablePlayerNet)))
		End If

		If m_nTeamGroupID > 0 Then
			dsSkin.Tables.Add(MyClass.GetSkinTable(ds.Tables(mc_szTableTeamGross)))
		End If

		If m_nTeamGroupID > 0 Then
			dsSkin.Tables.Add(MyClass.GetSkinTable(ds.Tables(mc_szTableTeamNet)))
		End If

		GetSkins = dsSkin

	End Function

	''' <summary>
	''' Returns an empty collection, never Nothing, when no rounds are found. A round is listed
	''' only if at least one of its six total or hole-by-hole columns is non-null.
	''' </summary>
	Public Function GetScoredRounds(ByVal TournamentID As Integer, Optional ByVal TeamGroupID As Integer = 0) As CScoredRounds
		Dim dt As DataTable
		Dim nCount As Integer
		Dim nIndex As Integer

		Dim oScoredRounds As New CScoredRounds
		Dim szSQL As String

		Dim bPlayer As Boolean
		Dim bPlayerHBH As Boolean
		Dim bTeamPlayer As Boolean
		Dim bTeamPlayerHBH As Boolean
		Dim bTeam As Boolean
		Dim bTeamHBH As Boolean

		Dim dr As DataRow
		Dim nID As Integer
		Dim oScoredRound As CScoredRound

		szSQL = "SELECT * FROM dbo.ScoringScoredRounds(" & TournamentID & "," & TeamGroupID & ") "
		dt = TPPDatabase.PopulateDataTable(szSQL, 0)

		nCount = dt.Rows.Count
		If nCount > 0 Then
			For nIndex = 0 To nCount - 1
				dr = dt.Rows(nIndex)
				With dr
					bPlayer = Not dr.IsNull("PlayerTotal")
					bPlayerHBH = Not dr.IsNull("PlayerHBH")

					bTeamPlayer = Not dr.IsNull("TeamPlayerTotal")
					bTeamPlayerHBH = Not dr.IsNull("TeamPlayerHBH")

					bTeam = Not dr.IsNull("TeamTotal")
					bTeamHBH = Not dr.IsNull("TeamHBH")
				End With
				If bPlayer OrElse bPlayerHBH OrElse bTeamPlayer OrElse bTeamPlayerHBH OrElse bTeam OrElse bTeamHBH Then
					nID = CType(dr("TournamentRoundID"), Integer)
					oScoredRound = New CScoredRound(nID, bPlayer, bPlayerHBH, bTeamPlayer, bTeamPlayerHBH, bTeam, bTeamHBH)
					oScoredRounds.Add(oScoredRound)
				End If
				dr = Nothing
			Next nIndex
			dt.Dispose()
			dt = Nothing
		End If
		GetScoredRounds = oScoredRounds
	End Function

	Public Function GetTournamentScores() As DataSet
		Return MyClass.GetTournamentScoresP(False)

	End Function

	''' <summary>
	''' With no round list, m_objRound is scored alone. With a list, each round becomes
	''' m_objRound in turn before Initialize runs.
	''' </summary>
	Public Function GetESCScores() As DataSet
		Dim ds, dsRound As DataSet
		Dim nRoundCounter As Integer
		Dim scoringIDError As ScoringIDErrors
		Dim ex As Exception

		Try

			If MyClass.m_objRounds Is Nothing Then
				m_nRounds = 1

				scoringIDError = Initialize()
				If scoringIDError = ScoringIDErrors.InvalidTournament Then

					If ds IsNot Nothing Then

						ds.Clear()
						ds.Dispose()
						ds = Nothing

					End If
					Throw (New TPPScoringException(CStr(Me.m_objRound.TournamentRoundID) & " is an invalid TournamentRoundID"))

				End If
				ds = MyClass.GetESCScoresByPlayers()

			Else
				MyClass.m_nRounds = Me.m_objRounds.Count
				For nRoundCounter = 0 To m_nRounds - 1
					m_objRound = CType(MyClass.m_objRounds(nRoundCounter), CRound)

					scoringIDError = Initialize()
					If scoringIDError = ScoringIDErrors.InvalidTournament Then

						If ds IsNot Nothing Then

							ds.Clear()
							ds.Dispose()
							ds = Nothing

						End If
						Throw (New TPPScoringException(CStr(Me.m_objRound.TournamentRoundID) & " is an invalid TournamentRoundID"))

					End If
					' Division here is floating point, and the result is rounded to an
					' integer. With 3 rounds, progress goes 0, 33, 67, and 100 is only
					' reported after the loop.
					m_nProgress = CType(nRoundCounter / m_nRounds * 100, Integer)

					dsRound = MyClass.GetESCScoresByPlayers()
					' If any round returns Nothing, the whole result becomes Nothing and the
					' remaining rounds are skipped.
					If dsRound Is Nothing Then
						If ds IsNot Nothing Then
							ds.Dispose()
						End If
						ds = Nothing
						Exit For
					Else
						If ds Is Nothing Then
							' The first round is copied so that later merges do not change the
							' per-round set.
							ds = dsRound.Copy
						Else
							ds.Merge(dsRound)
						End If
					End If
				Next nRoundCounter
			End If

			If ds IsNot Nothing Then
				' 100 percent is only reported when there is a result to return.
				Call MyClass.ScoringProgressChanged("Totaling Scores...", 100)
			End If
			GetESCScores = ds

		Catch ex
			If ds IsNot Nothing Then
				ds.Clear()
				ds.Dispose()
			End If
			ds = Nothing
			Throw (New TPPScoringException(ex))
		End Try
	End Function

	''' <summary>
	''' Every table in ds must have both TournamentCourseID and Skins columns. Remove throws if
	''' either is missing.
	''' </summary>
	Private Sub RemoveSkinColumns(ByRef ds As DataSet)
		Dim dt As DataTable
		Dim dc As DataColumnCollection
		Dim nCounter As Integer

		For nCounter = 0 To ds.Tables.Count - 1
			dt = ds.Tables(nCounter)
			dc = dt.Columns
			dc.Remove("TournamentCourseID")
			dc.Remove("Skins")
			dc = Nothing
		Next nCounter
	End Sub

	Private Function GetSkinTable(ByVal dtScores As DataTable) As DataTable
		Dim dt As DataTable
		Dim nRoundCounter As Integer
		Dim nFlightCounter As Integer
		Dim nHoleCounter As Integer
		Dim nCourseCounter As Integer
		Dim rounds As CRounds
		Dim nCourseIDs() As Integer
		Dim nFlightIDs() As Integer
		Dim nStartHole As Integer
		Dim nEndHole As Integer
		Dim sb As System.Text.StringBuilder
		Dim szCriteria As String
		Dim szSort As String
		Dim dv As DataView
		Dim nScore As Integer
		Dim nTieScore As Integer
		Dim nHole As Integer
		Dim nRound As Integer
		Dim dvSkin As DataView
		Dim nTournamentRoundID As Integer

		' The "Player" prefix of the table name picks the player layout. Any other name gets
		' the team layout.
		If dtScores.TableName.StartsWith("Player") Then
			dt = MyClass.CreatePlayerSkinDataTable
		Else
			dt = MyClass.CreateTeamSkinDataTable
		End If
		dt.TableName = dtScores.TableName

		' m_objRounds must be set, and every round in it needs at least one row in dtScores,
		' because dv(0) is read below without a count check.
		rounds = MyClass.m_objRounds
		nCourseIDs = GetCourseIDs(dtScores)
		' nFlightIDs is only filled on this path. Otherwise it stays Nothing.
		If m_bRankFlightsIndividually = True Then
			' Get a list of FlightIDs
			nFlightIDs = GetFlightIDs(dtScores)
			' An upper bound of 0 means only one flight. Clearing the field, not a local, also
			' turns off per-flight ranking for the next table built by this instance in
			' GetSkins.
			If nFlightIDs.GetUpperBound(0) = 0 Then
				m_bRankFlightsIndividually = False
			End If
		End If

		Select Case m_nRoundLength
			Case TPPRoundLengths.Holes18 'Note: Assumes that Full indicates 18 holes
				nStartHole = 1
				nEndHole = 18

			Case TPPRoundLengths.Holes36
				nStartHole = 1
				nEndHole = 36

			Case TPPRoundLengths.Holes9
				' Nine-hole rounds span 1-9 with front rows only, 10-18 with back rows only,
				' and 1-18 when both sides have rows (see GetNineHole).
				nStartHole = GetNineHole(dtScores, True)
				nEndHole = GetNineHole(dtScores, False)
		End Select

		If m_bRankFlightsIndividually = True Then
			For nRoundCounter = 0 To rounds.Count - 1
				For nFlightCounter = 0 To nFlightIDs.GetUpperBound(0)
					For nCourseCounter = 0 To nCourseIDs.GetUpperBound(0)
						For nHoleCounter = nStartHole To nEndHole
							'  Build criteria specifying Round and all columns
							'   This criteria is used to obtain a list of those who had the lowest scores
							sb = New System.Text.StringBuilder
							nTournamentRoundID = CType(rounds(nRoundCounter), CRound).TournamentRoundID
							sb.Append("TournamentRoundID = ")
							sb.Append(nTournamentRoundID.ToString)
							dv = New DataView(dtScores, sb.ToString, "Round", DataViewRowState.CurrentRows)
							nRound = CType(dv(0)("Round"), Integer)
							'  Build criteria specifying Round, Flight, Course and Hole
							'   This criteria is used to obtain the number of skins
							sb.Length = 0
							sb.Append("FlightID = ")
							sb.Append(nFlightIDs(nFlightCounter).ToString)
							sb.Append(" And TournamentCourseID = ")
							sb.Append(nCourseIDs(nCourseCounter).ToString)
							sb.Append(" And TournamentRoundID = ")
							sb.Append(nTournamentRoundID.ToString)
							If m_nRoundLength = TPPRoundLengths.Holes9 Then
								sb.Append(" And Side = ")
								If nHoleCounter > 9 Then
									sb.Append(CInt(TPPSide.Back))
								Else
									sb.Append(CInt(TPPSide.Front))
								End If
							End If
							' Only rows with Skins = 1 compete for a skin.
							sb.Append(" And Skins = 1")
							szCriteria = sb.ToString
							'  Build a string capturing the column names that hold the score to be compared (Hole01 through Hole18 or HoleX[number])
							nHole = nHoleCounter
							' Back-nine holes live in columns 1-9 of the row. For hole 14,
							' nHole becomes 5, so the sort reads HoleX5 and Hole5.
							If m_nRoundLength = TPPRoundLengths.Holes9 AndAlso nHole >= 10 Then
								nHole -= 9
							End If
							sb.Length = 0
							sb.Append("HoleX")
							sb.Append(nHole.ToString)
							sb.Append(",Hole")
							sb.Append(nHole.ToString)
							' The sort is ascending by HoleX then Hole for this hole, so
							' dvSkin(0) is the lowest row and dvSkin(1) the next lowest.
							szSort = sb.ToString
							'  Get a list of those who had the lowest scores
							dvSkin = New DataView(dtScores, szCriteria, szSort, DataViewRowState.CurrentRows)
							'  Evaluate the number of individuals with the same score
							If dvSkin.Count = 0 Then
								' No rows for that hole, add a blank (no score) row so the hole isn't skipped
								AddSkin(nTournamentRoundID, nRound, nFlightIDs(nFlightCounter), nCourseIDs(nCourseCounter), dt, nHoleCounter)
							ElseIf dvSkin.Count = 1 Then
								' One individual had fewer strokes than everyone else
								AddSkin(dt, nHoleCounter, dvSkin(0), False)
							Else
								' Two or more players had the same score
								'  Need to see if these scores are the same as the next score.  
								'  If they are the same, then this is a tie.
								nScore = Convert.ToInt32(SQLServer.NullToValue(dvSkin(0)("Hole" & nHole.ToString), TPPConstants.NoScore))
								' A tie means the two lowest rows have equal Hole values. Rows
								' after the second are never examined, because the sort
								' already orders them.
								nTieScore = Convert.ToInt32(SQLServer.NullToValue(dvSkin(1)("Hole" & nHole.ToString), TPPConstants.NoScore))
								AddSkin(dt, nHoleCounter, dvSkin(0), (nScore = nTieScore))
							End If
						Next nHoleCounter
					Next nCourseCounter
				Next nFlightCounter
			Next nRoundCounter
		Else
			For nRoundCounter = 0 To rounds.Count - 1
				For nCourseCounter = 0 To nCourseIDs.GetUpperBound(0)
					For nHoleCounter = nStartHole To nEndHole
						'  Build criteria specifying Round and all columns
						'   This criteria is used to obtain a list of those who had the lowest scores
						sb = New System.Text.StringBuilder
						nTournamentRoundID = CType(rounds(nRoundCounter), CRound).TournamentRoundID
						sb.Append("TournamentRoundID = ")
						sb.Append(nTournamentRoundID.ToString)
						dv = New DataView(dtScores, sb.ToString, "Round", DataViewRowState.CurrentRows)
						nRound = CType(dv(0)("Round"), Integer)
						'  Build criteria specifying Round, Flight, Course and Hole
						'   This criteria is used to obtain the number of skins
						sb.Length = 0
						sb.Append("TournamentCourseID = ")
						sb.Append(nCourseIDs(nCourseCounter).ToString)
						sb.Append(" And TournamentRoundID = ")
						sb.Append(CType(rounds(nRoundCounter), CRound).TournamentRoundID.ToString)
						If m_nRoundLength = TPPRoundLengths.Holes9 Then
							sb.Append(" And Side = ")
							If nHoleCounter > 9 Then
								sb.Append(CInt(TPPSide.Back))
							Else
								sb.Append(CInt(TPPSide.Front))
							End If
						End If
						sb.Append(" And Skins = 1")
						szCriteria = sb.ToString
						'  Build a string capturing the column names that hold the score to be compared (Hole01 through Hole18 or HoleX[number])
						nHole = nHoleCounter
						If m_nRoundLength = TPPRoundLengths.Holes9 AndAlso nHole >= 10 Then
							nHole -= 9
						End If
						sb.Length = 0
						sb.Append("HoleX")
						sb.Append(nHole.ToString)
						sb.Append(",Hole")
						sb.Append(nHole.ToString)
						szSort = sb.ToString
						'  Get a list of those who had the lowest scores
						dvSkin = New DataView(dtScores, szCriteria, szSort, DataViewRowState.CurrentRows)
						'  Evaluate the number of individuals with the same score
						If dvSkin.Count = 0 Then
							' No rows for that hole, add a blank (no score) row so the hole isn't skipped
							If nFlightIDs Is Nothing OrElse nFlightIDs.Length >= nFlightCounter Then
								' Flight 0 leaves FlightID null in the blank row, because
								' AddSkin only writes positive flight ids.
								AddSkin(nTournamentRoundID, nRound, 0, nCourseIDs(nCourseCounter), dt, nHoleCounter)
							Else
								AddSkin(nTournamentRoundID, nRound, nFlightIDs(nFlightCounter), nCourseIDs(nCourseCounter), dt, nHoleCounter)
							End If
						ElseIf dvSkin.Count = 1 Then
							' One individual had fewer strokes than everyone else
							AddSkin(dt, nHoleCounter, dvSkin(0), False)
						Else
							' Two or more players had the same score
							'  Need to see if these scores are the same as the next score.  
							'  If they are the same, then this is a tie.
							nScore = Convert.ToInt32(SQLServer.NullToValue(dvSkin(0)("Hole" & nHole.ToString), TPPConstants.NoScore))
							nTieScore = Convert.ToInt32(SQLServer.NullToValue(dvSkin(1)("Hole" & nHole.ToString), TPPConstants.NoScore))
							AddSkin(dt, nHoleCounter, dvSkin(0), (nScore = nTieScore))
						End If
					Next nHoleCounter
				Next nCourseCounter
			Next nRoundCounter
		End If

		Return dt
	End Function

	''' <summary>
	''' Start hole is 1 if any row has Side = 1, else 10. End hole is 18 if any row has Side =
	''' 2, else 9. Example: only Side 2 rows gives holes 10 to 18.
	''' </summary>
	Private Function GetNineHole(ByVal dt As DataTable, ByVal bStart As Boolean) As Integer
		Dim drSides() As DataRow
		Dim nSide As Integer

		If bStart Then
			GetNineHole = 10
			nSide = TPPSide.Front
			drSides = dt.Select(String.Format("Side = {0}", nSide))
			If drSides IsNot Nothing AndAlso drSides.Length > 0 Then
				GetNineHole = 1
			End If
		Else
			GetNineHole = 9
			nSide = TPPSide.Back
			drSides = dt.Select(String.Format("Side = {0}", nSide))
			If drSides IsNot Nothing AndAlso drSides.Length > 0 Then
				GetNineHole = 18
			End If
		End If
	End Function

	''' <summary>
	''' Adds one skin result. A tie keeps round, flight, course, hole and score, but sets the
	''' player or team id to -1 and leaves the other identity columns null.
	''' </summary>
	Public Sub AddSkin(ByVal dt As DataTable, ByVal nHole As Integer, ByVal dvr As DataRowView, ByVal bTie As Boolean)
		Dim dr As DataRow

		dr = dt.NewRow
		If dt.TableName.StartsWith("Player") Then
			dr("TournamentRoundID") = dvr("TournamentRoundID")
			dr("Round") = dvr("Round")
			dr("FlightID") = dvr("FlightID")
			dr("TournamentCourseID") = dvr("TournamentCourseID")
			dr("Hole") = nHole
			' A Side of 2 means the row stores the back nine in columns 1-9. Hole 14 reads
			' Hole5.
			If CType(dvr("Side"), Integer) = TPPSide.Back Then
				dr("Score") = dvr("Hole" & (nHole - 9).ToString)
			Else
				dr("Score") = dvr("Hole" & nHole.ToString)
			End If
			dr("TournamentPlayerID") = -1   ' Assume tie for now
			If Not bTie Then
				dr("TournamentPlayerID") = dvr("TournamentPlayerID")
				dr("PlayerID") = dvr("PlayerID")
				dr("TournamentTeeID") = dvr("TournamentTeeID")
				dr("CourseHandicap") = dvr("CourseHandicap")
				dr("TeamID") = dvr("TeamID")
				dr("Side") = dvr("Side")
				dr("StatusID") = dvr("StatusID")
				dr("Cut") = dvr("Cut")
			End If
		Else
			dr("TournamentRoundID") = dvr("TournamentRoundID")
			dr("Round") = dvr("Round")
			dr("FlightID") = dvr("FlightID")
			dr("TournamentCourseID") = dvr("TournamentCourseID")
			dr("Hole") = nHole
			If CType(dvr("Side"), Integer) = 2 Then
				dr("Score") = dvr("Hole" & (nHole - 9).ToString)
			Else
				dr("Score") = dvr("Hole" & nHole.ToString)
			End If
			dr("TeamID") = -1   ' Assume tie for now
			If Not bTie Then
				dr("TeamID") = dvr("TeamID")
				dr("CourseHandicap") = dvr("CourseHandicap")
				dr("StatusID") = dvr("StatusID")
				dr("Cut") = dvr("Cut")
			End If
		End If
		dt.Rows.Add(dr)
	End Sub

	''' <summary>
	''' Adds a placeholder for a hole nobody qualified on. It carries NoScore as the score
	''' and -1 as the player or team id.
	''' </summary>
	Public Sub AddSkin(ByVal nTournamentRoundId As Integer, ByVal nRound As Integer, ByVal nFlightID As Integer, ByVal nTournamentCourseID As Integer, ByVal dt As DataTable, ByVal nHole As Integer)
		Dim dr As DataRow

		dr = dt.NewRow
		If dt.TableName.StartsWith("Player") Then
			dr("TournamentRoundID") = nTournamentRoundId
			dr("Round") = nRound
			' A flight id of 0 or less leaves FlightID null.
			If nFlightID > 0 Then
				dr("FlightID") = nFlightID
			End If
			dr("TournamentCourseID") = nTournamentCourseID
			dr("hole") = nHole
			dr("Score") = TPPConstants.NoScore   ' Set to NoScore, not HighInvalid so that there is an asterisk by the player name
			dr("TournamentPlayerID") = -1   ' Set -1 so that this record will be removed from the standard data set by the clsLeaderBoard class
		Else
			dr("TournamentRoundID") = nTournamentRoundId
			dr("Round") = nRound
			If nFlightID > 0 Then
				dr("FlightID") = nFlightID
			End If
			dr("TournamentCourseID") = nTournamentCourseID
			dr("Hole") = nHole
			dr("Score") = TPPConstants.NoScore   ' Set to NoScore, not HighInvalid so that there is an asterisk by the team name
			dr("TeamID") = -1   ' Set -1 so that this record will be removed from the standard data set by the clsLeaderBoard class
		End If
		dt.Rows.Add(dr)
	End Sub

#End Region

End Class
