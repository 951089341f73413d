' Holds the pairings of one tournament, keyed by PairingID and filled from the PairingList
' database function, ordered by round and then by course. Three public Add overloads build and
' persist a CPairing: one for match play with a flight list, one for flight-list pairings that
' hands match types on to the first, and one with no flight list. Each overload writes the pairing
' with Update before keying it by the resulting ID. Lookups work by ID, or by round, course and an
' optional flight. Removal deletes the pairing through a stored procedure that has no command
' timeout.
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure


Public Class CPairings
    Inherits GARMEREXDataCollection

#Region " Private variables "
    ''' <summary>
    ''' Owning tournament: it supplies the ID for the query and is passed to each pairing created
    ''' here.
    ''' </summary>
    Private m_objTournament As CTournament
#End Region

#Region " Friend functions "
    Friend Sub SetTournament(ByVal obj As CTournament)
        m_objTournament = obj
    End Sub
#End Region

#Region " Properties "

    Public Function Tournament() As CTournament
        Return m_objTournament
    End Function

#End Region

#Region " GARMEREXDataCollection overrides "

    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean
        ' There is no in-memory source here, unlike CPairingGroups, so the engine alone decides
        ' from the table name and the last-load time.
        Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
    End Function

    Protected Overrides Function LoadDataTable() As DataTable
        Try
            Dim szSql As String
            If Not m_objTournament Is Nothing Then
                ' Only the tournament ID varies; the three remaining arguments of PairingList are
                ' fixed at 0.
                szSql = "SELECT *  FROM dbo.PairingList(" & m_objTournament.ID & ",0,0,0) ORDER BY [Round], TournamentCourseID"
                Return TPPDatabase.PopulateDataTable(szSql)

            Else
                ' Without a tournament the result is Nothing.
                Return Nothing
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
        Try
            Dim objPairing As CPairing
            objPairing = CType(objObject, CPairing)
            ' An existing object is refilled in place; otherwise a new pairing is created and
            ' bound to this tournament.
            If objPairing Is Nothing Then objPairing = New CPairing(m_objTournament)
            With objPairing
                ' Required columns are converted directly, and a NULL in any of them throws.
                ' FlightGroupID, TeamGroupID, ABCDRandomization, ScoreType, TieBreakMethod,
                ' MatchTBD and ShotgunRotateValue are turned from NULL into 0 first. Any failure
                ' is wrapped in TPPBusinessLayerException.
                .LoadValues(Convert.ToInt32(dr.Item("PairingID")), Convert.ToInt32(dr.Item("MembersPerGroup")), _
                            Convert.ToDateTime(dr.Item("PlayDate")), Convert.ToBoolean(dr.Item("SmallGroupsOnTop")), _
                            CType(dr.Item("FlightMethod"), TPPPairingFlight), _
                            CType(dr.Item("PairingType"), TPPPairingTypes), _
                            CType(dr.Item("PairingMethod"), TPPPairingMethod), _
                            CType(dr.Item("PairingSubMethod"), TPPPairingMethod), _
                            Convert.ToInt32(dr.Item("PairingSubMethodDist")), _
                            CType(dr.Item("Sort"), TPPPairingSort), _
                            Convert.ToInt32(dr.Item("CollegeSize")), _
                            CType(dr.Item("CollegeSeed"), TPPPairingCollegeSeed), _
                            dr.Item("CollegeDistribution").ToString, _
                            Convert.ToInt32(dr.Item("TournamentRoundID")), _
                            Convert.ToInt32(dr.Item("TournamentCourseID")), _
                            Convert.ToInt32(SQLServer.NullToValue(dr.Item("FlightGroupID"), 0)), _
                            Convert.ToInt32(SQLServer.NullToValue(dr.Item("TeamGroupID"), 0)), _
                            Convert.ToInt32(SQLServer.NullToValue(dr.Item("ABCDRandomization"), 0)), _
                            CType(SQLServer.NullToValue(dr.Item("ScoreType"), 0), TPPScoreType), _
                            CType(SQLServer.NullToValue(dr.Item("TieBreakMethod"), 0), TPPTieBreakMethod), _
                            CType(SQLServer.NullToValue(dr.Item("MatchTBD"), 0), TPPPairingMatchTBD), _
                            Convert.ToInt32(SQLServer.NullToValue(dr.Item("ShotgunRotateValue"), 0)))

            End With
            Return objPairing
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "Pairing"
        End Get
    End Property

    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "PairingID"
        End Get
    End Property

    Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property

#End Region

#Region " Public Add methods "

    ''' <summary>
    ''' Adds a match pairing over a flight list. FlightList must report at least one match
    ''' (CountMatch above 0), or MissingFieldException is thrown. Flight handling, type and both
    ''' methods are fixed to Individually, Match and EntryNumber, with no college settings and no
    ''' team group. MatchTBD, Sort and ShotgunRotateValue come from the caller. This overload has no
    ''' Try, so a direct caller receives its exceptions unwrapped.
    ''' </summary>
    Public Function Add(ByVal PairingSize As Integer, _
                        ByVal DatePlayed As Date, _
                        ByVal SmallGroupsOnTop As Boolean, _
                        ByVal TournamentRound As CTournamentRound, _
                        ByVal TournamentCourse As CTournamentCourse, _
                        ByVal FlightList As CFlightList, _
                        ByVal MatchTBD As TPPPairingMatchTBD, _
            Optional ByVal Sort As TPPPairingSort = TPPPairingSort.Ascending, _
            Optional ByVal ShotgunRotateValue As Integer = 0) As CPairing

        ' Match flights pairing
        ' --- check the validation ---
        If FlightList Is Nothing OrElse FlightList.CountMatch = 0 Then
            Throw New MissingFieldException("Please provide the flight list")
        End If
        ' --- add pairing ---
        Dim objPairing As New CPairing(m_objTournament, FlightList)
        With objPairing
            .LoadValues(0, PairingSize, DatePlayed, SmallGroupsOnTop, _
                        TPPPairingFlight.Individually, _
                        TPPPairingTypes.Match, _
                        TPPPairingMethod.EntryNumber, _
                        TPPPairingMethod.EntryNumber, 0, _
                        Sort, 0, TPPPairingCollegeSeed.PlayerSeed, Nothing, _
                        TournamentRound, TournamentCourse, _
                        FlightList.FlightGroup, Nothing, _
                        0, 0, 0, MatchTBD, ShotgunRotateValue)
            ' Update persists the new pairing, and the ID it leaves becomes the collection key, so
            ' Update must come before the Add.
            .Update()
            MyBase.Add(objPairing, .ID)
        End With
        Return objPairing
    End Function

    ''' <summary>
    ''' Adds a pairing over a flight list. A Match type is handed to the match overload with
    ''' MatchTBD set to AssignedOrder and with this Sort, so the method, sub-method, team group,
    ''' score, tie-break, randomization and college values are not used. Other types need a
    ''' non-empty FlightList (Count above 0, not CountMatch). They are stored with flight method
    ''' Individually and a shotgun rotate of 0.
    ''' </summary>
    Public Function Add(ByVal PairingSize As Integer, _
                        ByVal DatePlayed As Date, _
                        ByVal SmallGroupsOnTop As Boolean, _
                        ByVal TournamentRound As CTournamentRound, _
                        ByVal TournamentCourse As CTournamentCourse, _
                        ByVal FlightList As CFlightList, _
                        ByVal PairingType As TPPPairingTypes, _
                        ByVal PairingMethod As TPPPairingMethod, _
           Optional ByVal PairingSubMethod As TPPPairingMethod = TPPPairingMethod.HandicapIndex, _
           Optional ByVal PairingSubMethodDistribution As Integer = 0, _
           Optional ByVal Sort As TPPPairingSort = TPPPairingSort.Ascending, _
           Optional ByVal TeamGroup As CTeamGroup = Nothing, _
           Optional ByVal ScoreType As TPPScoreType = 0, _
           Optional ByVal TieBreakMethod As TPPTieBreakMethod = 0, _
           Optional ByVal ABCDRandomization As Integer = 0, _
           Optional ByVal CollegeSize As Integer = 0, _
           Optional ByVal CollegeSeed As TPPPairingCollegeSeed = TPPPairingCollegeSeed.PlayerSeed, _
           Optional ByVal CollegeDistribution As String = Nothing) As CPairing

        Try
            If PairingType = TPPPairingTypes.Match Then
                ' Errors from the match overload, including its MissingFieldException, are wrapped
                ' in TPPBusinessLayerException by the Catch below.
                Return Add(PairingSize, DatePlayed, SmallGroupsOnTop, TournamentRound, TournamentCourse, FlightList, TPPPairingMatchTBD.AssignedOrder, Sort)
            Else
                ' --- check the validation ---
                If FlightList Is Nothing OrElse FlightList.Count = 0 Then
                    Throw New MissingFieldException("Please provide the flight list")
                End If
                ' --- add pairing ---
                Dim objPairing As New CPairing(m_objTournament, FlightList)
                With objPairing
                    .LoadValues(0, PairingSize, DatePlayed, SmallGroupsOnTop, _
                                TPPPairingFlight.Individually, _
                                PairingType, _
                                PairingMethod, _
                                PairingSubMethod, _
                                PairingSubMethodDistribution, _
                                Sort, CollegeSize, CollegeSeed, CollegeDistribution, _
                                TournamentRound, TournamentCourse, _
                                FlightList.FlightGroup, TeamGroup, _
                                ABCDRandomization, _
                                ScoreType, TieBreakMethod, TPPPairingMatchTBD.AssignedOrder, _
                                0)
                    .Update()
                    MyBase.Add(objPairing, .ID)
                End With
                Return objPairing
            End If
        Catch ex As Exception
            ' Any failure in either branch, including a failed Update, reaches the caller wrapped
            ' in TPPBusinessLayerException, and no pairing is added.
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Function

    'Overloaded Public Add
    Public Function Add(ByVal PairingSize As Integer, _
                        ByVal DatePlayed As Date, _
                        ByVal SmallGroupsOnTop As Boolean, _
                        ByVal TournamentRound As CTournamentRound, _
                        ByVal TournamentCourse As CTournamentCourse, _
                        ByVal PairingType As TPPPairingTypes, _
                        ByVal PairingMethod As TPPPairingMethod, _
           Optional ByVal PairingSubMethod As TPPPairingMethod = TPPPairingMethod.HandicapIndex, _
           Optional ByVal PairingSubMethodDistribution As Integer = 0, _
           Optional ByVal Sort As TPPPairingSort = TPPPairingSort.Ascending, _
           Optional ByVal TeamGroup As CTeamGroup = Nothing, _
           Optional ByVal FlightGroup As CFlightGroup = Nothing, _
           Optional ByVal FlightMethod As TPPPairingFlight = TPPPairingFlight.Ignore, _
           Optional ByVal ScoreType As TPPScoreType = 0, _
           Optional ByVal TieBreakMethod As TPPTieBreakMethod = Nothing, _
           Optional ByVal ABCDRandomization As Integer = 0, _
           Optional ByVal CollegeSize As Integer = 0, _
           Optional ByVal CollegeSeed As TPPPairingCollegeSeed = TPPPairingCollegeSeed.PlayerSeed, _
           Optional ByVal CollegeDistribution As String = Nothing) As CPairing
        ' Non Flights Pairing
        Try

            ' Adds a pairing with no flight list. Individually requires a list, so that flight
            ' method is rejected with MissingFieldException, which the Catch then wraps. Any other
            ' method, Ignore by default, stores the pairing with the optional FlightGroup and a
            ' shotgun rotate of 0.
            If FlightMethod = TPPPairingFlight.Individually Then
                Throw New MissingFieldException("Please provide the flight list")
            Else
                ' --- add pairing ---
                Dim objPairing As New CPairing(m_objTournament)
                With objPairing
                    .LoadValues(0, PairingSize, DatePlayed, SmallGroupsOnTop, _
                                FlightMethod, _
                                PairingType, _
                                PairingMethod, _
                                PairingSubMethod, _
                                PairingSubMethodDistribution, _
                                Sort, CollegeSize, CollegeSeed, CollegeDistribution, _
                                TournamentRound, TournamentCourse, _
                                FlightGroup, TeamGroup, _
                                ABCDRandomization, _
                                ScoreType, TieBreakMethod, TPPPairingMatchTBD.AssignedOrder, _
                                0)
                    .Update()
                    MyBase.Add(objPairing, .ID)
                End With
                Return objPairing
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Attaches an existing pairing with no database write. It is rebound to this tournament and
    ''' keyed by its current ID.
    ''' </summary>
    Protected Friend Function Add(ByVal objPairing As CPairing) As CPairing
        objPairing.SetTournament(Me.m_objTournament)
        MyBase.Add(objPairing, objPairing.ID)
        Return objPairing
    End Function

#End Region

#Region " Public find and remove methods "

    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As CPairing
        Get
            Return CType(MyBase.Item(Index), CPairing)
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal Key As String) As CPairing
        Get
            Return CType(MyBase.Item(Key), CPairing)
        End Get
    End Property

    Public Overloads Function IndexOf(ByVal Key As String) As Integer
        Return MyBase.IndexOf(Key)
    End Function

    Public Function Find(ByVal PairingID As Integer) As CPairing
        ' Looks the pairing up by the string form of its ID, which is the collection key.
        Return CType(MyBase.Find(CStr(PairingID)), CPairing)
    End Function
    Public Function Find(ByVal TournamentRound As CTournamentRound, _
                         ByVal TournamentCourse As CTournamentCourse, _
                         ByVal Flight As CFlight) As CPairing
        ' A missing flight is passed on as ID 0, which the ID overload treats as matching any
        ' flight.
        If Flight Is Nothing Then
            Return Find(TournamentRound.ID, TournamentCourse.ID, 0)
        Else
            Return Find(TournamentRound.ID, TournamentCourse.ID, Flight.ID)
        End If
    End Function

    ''' <summary>
    ''' Returns the first pairing, in collection order, whose round ID and course ID both match.
    ''' With FlightID 0, that first match is returned at once. Otherwise a pairing qualifies only if
    ''' its flight list contains FlightID, so later pairings with the same round and course are
    ''' still checked. No match yields Nothing.
    ''' </summary>
    Public Function Find(ByVal TournamentRoundID As Integer, _
                         ByVal TournamentCourseID As Integer, _
                         ByVal FlightID As Integer) As CPairing
        Dim objPairing As CPairing
        Dim objFlight As CFlightListItem
        Dim objFlights As CPairingFlights
        ' --- Find the pairing of the tournament round and the tournament course ---
        For Each objPairing In Me
            If objPairing.TournamentRound.ID = TournamentRoundID And objPairing.TournamentCourse.ID = TournamentCourseID Then
                If FlightID = 0 Then
                    Return objPairing
                Else
                    ' --- Find flight if specified ---
                    objFlights = objPairing.Flights()
                    objFlight = objFlights.Find(FlightID, TPPFlightListFind.FlightID)
                    If Not objFlight Is Nothing Then
                        Return objPairing
                    End If
                End If
            End If
        Next
    End Function

    ''' <summary>
    ''' Removes the pairing that the matching Find returns, keyed by its ID; if nothing matches,
    ''' nothing is removed.
    ''' </summary>
    Public Shadows Sub Remove(ByVal TournamentRound As CTournamentRound, _
                      ByVal TournamentCourse As CTournamentCourse, _
                      ByVal Flight As CFlight)
        Dim objPairing As CPairing
        objPairing = Find(TournamentRound, TournamentCourse, Flight)
        If Not objPairing Is Nothing Then
            MyBase.Remove(CStr(objPairing.ID))
        End If
    End Sub
    Public Shadows Sub Remove(ByVal TournamentRoundID As Integer, _
                      ByVal TournamentCourseID As Integer, _
                      ByVal FlightID As Integer)
        Dim objPairing As CPairing
        objPairing = Find(TournamentRoundID, TournamentCourseID, FlightID)
        If Not objPairing Is Nothing Then
            MyBase.Remove(CStr(objPairing.ID))
        End If
    End Sub

#End Region

#Region " GARMEREXCollection overrides "

    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        If Not obj Is Nothing Then
            Dim nID As Integer
            Dim objSQLCommand As SqlClient.SqlCommand
            Dim objPairing As CPairing
            objPairing = CType(obj, CPairing)
            ' The ID is read before Dispose so that the delete command still has it after the
            ' object is released.
            nID = objPairing.ID
            objPairing.Dispose()
            objPairing = Nothing
            ' The row is deleted through the PairingDelete stored procedure, using the captured
            ' ID.
            objSQLCommand = New SqlClient.SqlCommand("PairingDelete")
            With objSQLCommand
                .Parameters.Add("@nPairingID", nID)
                .CommandTimeout = 0 ' no timeout
                TPPDatabase.ExecuteStoredProc(objSQLCommand)
            End With
            objSQLCommand.Dispose()
            objSQLCommand = Nothing
        End If
    End Sub

    Public Shadows Sub Remove(ByVal PairingID As Integer)
        ' Removes by the string form of the ID, the same key that Add uses.
        MyBase.Remove(CStr(PairingID))
    End Sub

    Friend Sub New(ByVal objTournament As CTournament)
        MyBase.New()
        ' The tournament is assigned before MyBase.Load, because LoadDataTable builds its query
        ' from it.
        m_objTournament = objTournament
        MyBase.Load()
    End Sub

    Overloads Sub Dispose()
        ' remove ref to tournament
        m_objTournament = Nothing
        MyBase.Dispose()
    End Sub

#End Region

End Class
