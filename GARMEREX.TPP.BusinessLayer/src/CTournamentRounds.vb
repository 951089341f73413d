' Keeps the rounds of one tournament, loading them from the database function TournamentRoundList
' ordered by round number and turning each row into a CTournamentRound. Cup match columns that are
' missing or null get fixed defaults. New rounds come from tournament tees, from course tees, or
' from a DataRow copied from elsewhere. The course tee and DataRow paths end up saving the round
' with Update before it is keyed by its ID in the base collection. The constructor stores the
' tournament before calling Load, because loading reads the tournament's ID.
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.ADO.SQLServer
Imports GARMEREX.TPP.Infrastructure

Public Class CTournamentRounds : Inherits GARMEREXDataCollection

	' Data members
	Private m_objTournament As CTournament

	' Methods
	Friend Sub SetTournament(ByVal obj As CTournament)

		' Only replaces the reference. Rounds already loaded are not reloaded.
		m_objTournament = obj

	End Sub
	Public Function Tournament() As CTournament

		Return m_objTournament

	End Function

	' Base class overloads
	Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean

		' Defers to the engine-wide check, passing the table name and last load time straight
		' through.
		Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)

	End Function
	Protected Overrides Function LoadDataTable() As DataTable

		Try
			' With no tournament there is nothing to query, so Nothing is returned instead of a
			' table.
			If Not m_objTournament Is Nothing Then
				Dim sSQL As String

				' Rows come back ordered by Round, so the collection's order follows round
				' numbers.
				sSQL = "SELECT " & _
						"* " & _
						"  FROM dbo.TournamentRoundList(" & m_objTournament.ID & ") ORDER BY Round"
				LoadDataTable = TPPDatabase.PopulateDataTable(sSQL)
			Else
				LoadDataTable = Nothing
			End If

		Catch ex As Exception
			' Any load failure reaches callers as a TPPBusinessLayerException wrapping the
			' original error.
			Throw New TPPBusinessLayerException(ex)
		End Try

	End Function
	Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As DataRow) As Object

		Try

			' Defaults apply when a cup match column is absent or null: 4 matches from 08:00, 10
			' minutes apart, starting at tee 1, scoring 1 for a win, 0.5 for a tie and 0 for a
			' loss.
			Dim bCupMatchPlayers As Boolean
			Dim nCupMatchCount As Integer = 4
			Dim nCupMatchHour As Integer = 8
			Dim nCupMatchMinute As Integer = 0
			Dim nCupMatchInterval As Integer = 10
			Dim nCupMatchTee As Integer = 1
			Dim xwPointsWin As Decimal = 1D
			Dim xwPointsTie As Decimal = 0.5D
			Dim xwPointsLoss As Decimal = 0D

			LoadDataObject = Nothing

			' A refresh passes the existing round in to be refilled. Otherwise a new round bound
			' to this tournament is created.
			Dim objTournamentRound As CTournamentRound = objObject
			If objTournamentRound Is Nothing Then
				objTournamentRound = New CTournamentRound(m_objTournament)
			End If

			' Set defaults
			bCupMatchPlayers = False

			' Each cup match column is checked with Contains before it is read, so a result set
			' without these columns still loads.
			With dr.Table.Columns
				If .Contains("CupMatchPlayers") Then
					If Not dr.IsNull("CupMatchPlayers") Then
						bCupMatchPlayers = System.Convert.ToBoolean(dr("CupMatchPlayers"))
					End If
				End If

				If .Contains("CupMatchCount") Then
					If Not dr.IsNull("CupMatchCount") Then
						nCupMatchCount = System.Convert.ToInt32(dr("CupMatchCount"))
					End If
				End If

				If .Contains("CupMatchHour") Then
					If Not dr.IsNull("CupMatchHour") Then
						nCupMatchHour = System.Convert.ToInt32(dr("CupMatchHour"))
					End If
				End If

				If .Contains("CupMatchMinute") Then
					If Not dr.IsNull("CupMatchMinute") Then
						nCupMatchMinute = System.Convert.ToInt32(dr("CupMatchMinute"))
					End If
				End If

				If .Contains("CupMatchInterval") Then
					If Not dr.IsNull("CupMatchInterval") Then
						nCupMatchInterval = System.Convert.ToInt32(dr("CupMatchInterval"))
					End If
				End If

				If .Contains("CupMatchTee") Then
					If Not dr.IsNull("CupMatchTee") Then
						nCupMatchTee = System.Convert.ToInt32(dr("CupMatchTee"))
					End If
				End If

				If .Contains("CupMatchPointsWin") Then
					If Not dr.IsNull("CupMatchPointsWin") Then
						xwPointsWin = System.Convert.ToDecimal(dr("CupMatchPointsWin"))
					End If
				End If

				If .Contains("CupMatchPointsTie") Then
					If Not dr.IsNull("CupMatchPointsTie") Then
						xwPointsTie = System.Convert.ToDecimal(dr("CupMatchPointsTie"))
					End If
				End If

				If .Contains("CupMatchPointsLoss") Then
					If Not dr.IsNull("CupMatchPointsLoss") Then
						xwPointsLoss = System.Convert.ToDecimal(dr("CupMatchPointsLoss"))
					End If
				End If

			End With

			' Only the time of day matters. For example, hour 8 and minute 0 give 08:00, the same
			' value that Add passes as New Date(1, 1, 1, 8, 0, 0).
			Dim dtCupMatchTime As Date = TimeSerial(nCupMatchHour, nCupMatchMinute, 0)
			' TournamentRoundID, Round, RoundLength and RoundType are cast directly, so a null
			' there raises an error that gets wrapped. Nullable columns fall back to tee ID 0,
			' side 0, handicap limits of -9.9 to 36.4 for men and -9.9 to 40.4 for women, and
			' 12/31/1899 for dates.
			objTournamentRound.LoadValues(CInt(dr("TournamentRoundID")), _
							CInt(dr("Round")), _
							CInt(NullToValue(dr("MenTournamentTeeID"), 0)), _
							CInt(NullToValue(dr("WomenTournamentTeeID"), 0)), _
							CType(NullToValue(dr("MenSide"), CType(0, TPPSide)), TPPSide), _
							CType(NullToValue(dr("WomenSide"), CType(0, TPPSide)), TPPSide), _
							CInt(dr("RoundLength")), _
							CType(dr("RoundType"), TPPRoundTypes), _
							CStr(NullToValue(dr("Description"), Nothing)), _
							CDec(NullToValue(dr("MenHandicapLimitLow"), -9.9D)), _
							CDec(NullToValue(dr("MenHandicapLimitHigh"), 36.4D)), _
							CDec(NullToValue(dr("WomenHandicapLimitLow"), -9.9D)), _
							CDec(NullToValue(dr("WomenHandicapLimitHigh"), 40.4D)), _
							CDate(NullToValue(dr("PlayDateBegin"), New Date(1899, 12, 31))), _
							CDate(NullToValue(dr("PlayDateEnd"), New Date(1899, 12, 31))), _
							bCupMatchPlayers, nCupMatchCount, dtCupMatchTime, nCupMatchInterval, nCupMatchTee, xwPointsWin, xwPointsTie, xwPointsLoss)

			LoadDataObject = objTournamentRound

		Catch ex As Exception
			Throw New TPPBusinessLayerException(ex)
		End Try


	End Function

	' Properties
	Protected Overrides ReadOnly Property TableName() As String
		Get
			Return "TournamentRound"
		End Get
	End Property
	Protected Overrides ReadOnly Property KeyFieldName() As String
		Get
			Return "TournamentRoundID"
		End Get
	End Property
	Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
		Get
			Return Me
		End Get
	End Property

	' Public Add functions
	Public Function Add(ByVal Round As Integer, _
				ByVal RoundType As TPPRoundTypes, _
				ByVal RoundLength As TPPRoundLengths, _
				ByVal MenTeeObject As CTournamentTee, _
				ByVal WomenTeeObject As CTournamentTee, _
				ByVal PlayDateBegin As Date, _
				Optional ByVal PlayDateEnd As Date = #12/31/1899#, _
				Optional ByVal MenSide As TPPSide = 0, _
				Optional ByVal WomenSide As TPPSide = 0, _
				Optional ByVal Description As String = Nothing, _
				Optional ByVal HILowMen As Decimal = -9.9D, _
				Optional ByVal HIHighMen As Decimal = 36.4D, _
				Optional ByVal HILowWomen As Decimal = -9.9D, _
				Optional ByVal HIHighWomen As Decimal = 40.4D _
					) As CTournamentRound

		' Checks that the tees required by the tournament's gender are present, fills in the round
		' with default cup match settings, saves it, then adds it keyed by its ID.
		Try

			Dim nMenTournamentTeeID As Integer
			Dim nWomenTournamentTeeID As Integer

			Dim bValid As Boolean
			Dim objRound As CTournamentRound

			objRound = New CTournamentRound(m_objTournament)

			' Verify and assign defaults
			If MenTeeObject Is Nothing Then
				nMenTournamentTeeID = 0
			Else
				nMenTournamentTeeID = MenTeeObject.ID
			End If
			If WomenTeeObject Is Nothing Then
				nWomenTournamentTeeID = 0
			Else
				nWomenTournamentTeeID = WomenTeeObject.ID
			End If

			' Validate play dates and assign
			If PlayDateEnd <= #12/31/1899# Then
				PlayDateEnd = PlayDateBegin
			End If

			' If no men or women tee given, cancel
			Select Case m_objTournament.Gender
				Case TPPGender.Female
					bValid = nWomenTournamentTeeID <> 0
				Case TPPGender.Male
					bValid = nMenTournamentTeeID <> 0
				Case TPPGender.Mixed
					bValid = nWomenTournamentTeeID <> 0 And nMenTournamentTeeID <> 0
			End Select

			If bValid Then

				' ID 0 is passed to LoadValues, and the cup match values match the defaults in
				' LoadDataObject.
				objRound.LoadValues(0, Round, MenTeeObject, WomenTeeObject, _
								   MenSide, WomenSide, RoundLength, RoundType, Description, _
								   HILowMen, HIHighMen, HILowWomen, HIHighWomen, _
								   PlayDateBegin, PlayDateEnd, False, 4, New Date(1, 1, 1, 8, 0, 0), 10, 1, 1D, 0.5D, 0D)

				' The collection key is read from objRound.ID after Update, so the save has to
				' come first.
				objRound.Update()
				MyBase.Add(objRound, objRound.ID)

				Add = objRound

			Else

				Dim exA As ArgumentNullException

				Select Case m_objTournament.Gender
					Case TPPGender.Female
						exA = New ArgumentNullException("Tee", "Please provide a women's tee and try again.")
					Case TPPGender.Male
						exA = New ArgumentNullException("Tee", "Please provide a men's tee and try again.")
					Case TPPGender.Mixed
						exA = New ArgumentNullException("Tee", "Please provide a men's and women's tee and try again.")
				End Select

				' This throw happens inside the Try, so the outer Catch wraps the exception a
				' second time.
				Throw New TPPBusinessLayerException(exA)
			End If

		Catch ex As Exception
			Throw New TPPBusinessLayerException(ex)
		End Try

	End Function
	Public Function Add(ByVal Round As Integer, _
				ByVal RoundType As TPPRoundTypes, _
				ByVal RoundLength As TPPRoundLengths, _
				ByVal MenTeeObject As CCourseTee, _
				ByVal WomenTeeObject As CCourseTee, _
				ByVal PlayDateBegin As Date, _
				Optional ByVal PlayDateEnd As Date = #12/31/1899#, _
				Optional ByVal MenSide As TPPSide = 0, _
				Optional ByVal WomenSide As TPPSide = 0, _
				Optional ByVal Description As String = Nothing, _
				Optional ByVal HILowMen As Decimal = -9.9D, _
				Optional ByVal HIHighMen As Decimal = 36.4D, _
				Optional ByVal HILowWomen As Decimal = -9.9D, _
				Optional ByVal HIHighWomen As Decimal = 40.4D _
					) As CTournamentRound

		' Accepts course tees rather than tournament tees. It makes sure each given tee's course
		' and tee belong to the tournament, then hands off to the tournament tee overload, which
		' validates and saves.
		Try

			Dim bValid As Boolean
			Dim objCourse As CTournamentCourse
			Dim objMenTee As CTournamentTee
			Dim objWomenTee As CTournamentTee

			' If the tee isn't in the tournament, add it

			' If no men or women tee given, cancel
			Select Case m_objTournament.Gender
				Case TPPGender.Female
					' Here validation tests the tee objects themselves. The other overload tests
					' their IDs.
					bValid = Not WomenTeeObject Is Nothing
				Case TPPGender.Male
					bValid = Not MenTeeObject Is Nothing
				Case TPPGender.Mixed
					bValid = Not MenTeeObject Is Nothing And Not WomenTeeObject Is Nothing
			End Select

			If bValid Then
				' Men
				If Not MenTeeObject Is Nothing Then

					' The course is found by the tee's CourseID. If it is not yet in the
					' tournament, it is taken from the engine's CourseClubs and added.
					objCourse = FindTournamentCourse(m_objTournament.Courses, MenTeeObject.CourseID)

					If objCourse Is Nothing Then
						objCourse = m_objTournament.Courses.Add(FindCourse(m_objTournament.TPPEngine.CourseClubs, MenTeeObject.CourseID))
					End If

					' The tee is searched for across all tournament courses by its course tee ID,
					' so a tee already in the tournament is reused rather than added twice.
					objMenTee = FindTournamentTee(m_objTournament.Courses, MenTeeObject.ID, TPPTournamentTeeFind.CourseTeeID)

					If objMenTee Is Nothing Then
						objMenTee = objCourse.Tees.Add(MenTeeObject)
					End If

				End If

				' Women
				If Not WomenTeeObject Is Nothing Then

					objCourse = FindTournamentCourse(m_objTournament.Courses, WomenTeeObject.CourseID)

					If objCourse Is Nothing Then
						objCourse = m_objTournament.Courses.Add(FindCourse(m_objTournament.TPPEngine.CourseClubs, WomenTeeObject.CourseID))
					End If

					objWomenTee = FindTournamentTee(m_objTournament.Courses, WomenTeeObject.ID, TPPTournamentTeeFind.CourseTeeID)

					If objWomenTee Is Nothing Then
						objWomenTee = objCourse.Tees.Add(WomenTeeObject)
					End If

				End If

				' When bValid is False nothing is thrown and the function returns Nothing.
				Add = Add(Round, RoundType, RoundLength, objMenTee, objWomenTee, PlayDateBegin, PlayDateEnd, _
						MenSide, WomenSide, Description, _
						HILowMen, HIHighMen, HILowWomen, HIHighWomen)

			End If

		Catch ex As Exception
			Throw New TPPBusinessLayerException(ex)
		End Try

	End Function
	''' <summary>
	''' Copies a round from a row unless a round with the same Round number already exists, in which
	''' case the existing round is returned unchanged.
	''' </summary>
	Friend Function Add(ByVal dr As DataRow) As CTournamentRound

		Dim nRound As Integer = System.Convert.ToInt32(dr("Round"))
		Dim obj As CTournamentRound = Find(nRound, TPPTournamentRoundFind.Round)

		If obj Is Nothing Then
			obj = LoadDataObject(Nothing, dr)
			' Resetting ID to 0 before Update makes the copy be saved as a new record rather than
			' overwriting the source row's ID.
			obj.ID = 0
			obj.Update()
			MyBase.Add(obj, obj.ID)
		End If

		Return obj

	End Function
	''' <summary>
	''' Attaches an already built round to this tournament and collection without saving it. The key
	''' is whatever ID it currently has.
	''' </summary>
	Protected Friend Function Add(ByVal objTournamentRound As CTournamentRound) As CTournamentRound

		objTournamentRound.SetTournament(m_objTournament)
		MyBase.Add(objTournamentRound, objTournamentRound.ID)

		Return objTournamentRound

	End Function

	' Collection item retrieval by index or key
	Default Public Shadows ReadOnly Property Item(ByVal Index As Integer) As CTournamentRound
		Get
			' The base item is returned as a CTournamentRound.
			Return MyBase.Item(Index)
		End Get
	End Property
	Default Public Shadows ReadOnly Property Item(ByVal Key As String) As CTournamentRound
		Get
			Return MyBase.Item(Key)
		End Get
	End Property
	''' <summary>
	''' RoundID is passed to the base IndexOf.
	''' </summary>
	Public Function IndexOf(ByVal RoundID As Integer) As Integer

		Return MyBase.IndexOf(RoundID)

	End Function

	' Specialized retrieval
	Public Function Find(ByVal nID As Integer, ByVal nMethod As TPPTournamentRoundFind) As CTournamentRound

		' The ID method uses the base keyed Find. The Round method matches nID against each
		' round's Round property, so Find(2, TPPTournamentRoundFind.Round) returns the round
		' numbered 2.
		Dim sColumnName As String
		Dim xMethod As TPPTournamentRoundFind = nMethod

		Select Case xMethod

			Case TPPTournamentRoundFind.ID
				Return MyBase.Find(nID)

		End Select

		Select Case nMethod

			Case TPPTournamentRoundFind.Round
				sColumnName = "Round"

		End Select

		Find = MyBase.FindByProperty(nID, sColumnName, CallType.Get)

	End Function

	' Base class overload to handle deletion
	Protected Overrides Sub RemoveItem(ByVal obj As Object)

		Dim objTournamentRound As CTournamentRound
		Dim nID As Integer
		Dim objCommand As SqlClient.SqlCommand

		' The database record is deleted through the TournamentRoundDelete stored procedure before
		' the round object is disposed. A CommandTimeout of 0 lets the command wait without a time
		' limit.
		Try

			objTournamentRound = obj

			If Not objTournamentRound Is Nothing Then

				nID = objTournamentRound.ID

				objCommand = New SqlClient.SqlCommand("TournamentRoundDelete")
				With objCommand
					.Parameters.Add("@nTournamentRoundID", nID)
					.CommandTimeout = 0

					TPPDatabase.ExecuteStoredProc(objCommand)

				End With

				objTournamentRound.Dispose()
				' Setting the command to Nothing after disposing it stops the Finally block from
				' disposing it again. If the call fails, Finally does the dispose.
				objCommand.Dispose()
				objCommand = Nothing

			End If

		Catch ex As Exception
			Throw New TPPBusinessLayerException(ex)
		Finally
			If Not objCommand Is Nothing Then objCommand.Dispose()
		End Try

	End Sub

	' Specialized type-safe remove for public access
	Public Overloads Sub Remove(ByVal nID As Integer, ByVal nMethod As TPPTournamentRoundFind)

		Dim objRound As CTournamentRound

		' Uses the same lookup methods as Find, then removes the round by its ID converted to a
		' string key. A round that is not found is ignored.
		objRound = Find(nID, nMethod)

		If Not objRound Is Nothing Then
			MyBase.Remove(CStr(objRound.ID))
		End If

	End Sub

	' Constructor
	Friend Sub New(ByVal objTournament As CTournament)

		MyBase.New()

		' Must be set before Load, since LoadDataTable builds its query from this tournament's ID.
		m_objTournament = objTournament
		MyBase.Load()

	End Sub
	Public Sub Dispose()

		' The tournament reference is dropped before the base collection is disposed.
		m_objTournament = Nothing

		MyBase.Dispose()

	End Sub

End Class
