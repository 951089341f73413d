' Defines CTournament, which keeps one tournament's settings in fields and fills them through
' LoadValues, directly or via Load and a data row. It saves them through the TournamentUpdate
' stored procedure after a name-uniqueness check, and hands out child collections such as players,
' rounds, courses and groups, each built on first request and reloaded on later ones. The Section
' 35 tee is kept as both an object and an ID, so it can be resolved lazily from the courses
' collection after loading. CTieBreakRanges is an abstract list of scoring tie-break ranges keyed
' by start position. It loads them from data rows, copies them into a scoring collection, and
' saves them by clearing the stored set and then inserting each range again.
Option Explicit On 

Imports GARMEREX.Infrastructure.ADO.SQLServer
Imports GARMEREX.TPP.Infrastructure

#Region "Enumerations"
#Region "Tournaments"

#End Region
#End Region
#Region "CTournament"
''' <summary>
''' A tournament's settings and its lazily created child collections. The engine reference is passed
''' in by the Friend constructor, so only this assembly creates instances. Settings change only in
''' memory until Update is called.
''' </summary>
Public Class CTournament
    Implements IDisposable


    ''' <summary>
    ''' Child collection caches stay Nothing until their accessor is first called, and Dispose sets
    ''' some of them back to Nothing.
    ''' </summary>
    Private m_objTournamentPlayers As CTournamentPlayers
    Private m_objTournamentRounds As CTournamentRounds
    Private m_objTournamentCourses As CTournamentCourses
    Private m_objTournamentWaiting As CTournamentWaitingList
    Private m_objTournamentBestBall As CTournamentBestBall
    Private m_objTournamentStableford As CTournamentStableford
    Private m_objPlayoffHoles As CPlayoffHoles
    Private m_objMatchGroups As CMatchGroups
    Private m_objTeamGroups As CTeamGroups
    Private m_objFlightGroups As CFlightGroups
    ''' <summary>
    ''' Back-reference to the engine, set in the constructor and replaceable through the Friend
    ''' TPPEngine property.
    ''' </summary>
    Private m_objTPP As CTPPEngine
    ''' <summary>
    ''' The Section 35 tee is held twice: as an object and as its ID. LoadValues sets only the ID
    ''' and clears the object, and the Section35TournamentTee getter later resolves the object from
    ''' the ID.
    ''' </summary>
    Private m_objTournamentTeeSection35 As CTournamentTee
    Private m_nSection35TeeID As Integer
    Private m_objPairings As CPairings

    Private m_bUseHandicapLimitCH As Boolean
    Private m_szName As String
    Private m_szDescription As String
    Private m_szHost As String
    Private m_szSponsor As String
    Private m_nID As Integer
    Private m_nChicagoQuota As Integer
    Private m_decEntryFeePro As Decimal
    Private m_decEntryFeeAmateur As Decimal
    Private m_bUse18 As Boolean
    Private m_bShotgunUseA As Boolean
    Private m_nGender As TPPGender
    Private m_nSection35 As TPPSection35
    Private m_nSection35Side As TPPSide
    Private m_dtCreated As DateTime
    ''' <summary>
    ''' The opened date is filled only by LoadValues; nothing in this class sets it otherwise.
    ''' </summary>
    Private m_dtOpened As DateTime
    ''' <summary>
    ''' The begin and end dates and the player count are not part of LoadValues or Update; they are
    ''' filled only through SetDatesAndCounts.
    ''' </summary>
    Private m_dtDateBegin As DateTime
    Private m_dtDateEnd As DateTime
    Private m_nPlayerCount As Integer
    '=========================================================================================
    '
    '=========================================================================================
    Friend Property TPPEngine() As CTPPEngine
        Get
            Return m_objTPP
        End Get
        Set(ByVal value As CTPPEngine)
            m_objTPP = value
        End Set
    End Property
    '=========================================================================================
    '
    '=========================================================================================
    Public ReadOnly Property TournamentDateBegin() As DateTime
        Get
            Return m_dtDateBegin
        End Get
    End Property
    '=========================================================================================
    '
    '=========================================================================================
    Public ReadOnly Property TournamentDateEnd() As DateTime
        Get
            Return m_dtDateEnd
        End Get
    End Property
    '=========================================================================================
    '
    '=========================================================================================
    Public ReadOnly Property PlayerCount() As Integer
        Get
            Return m_nPlayerCount
        End Get
    End Property
    '=========================================================================================
    '
    '=========================================================================================
    Friend Sub SetDatesAndCounts(ByVal dtBegin As DateTime, ByVal dtEnd As DateTime, ByVal nCount As Integer)
        m_dtDateBegin = dtBegin
        m_dtDateEnd = dtEnd
        m_nPlayerCount = nCount
    End Sub
    '=========================================================================================
    ' Date the tournament is created
    '=========================================================================================
    Public ReadOnly Property DateCreated() As DateTime
        Get
            Return m_dtCreated
        End Get
    End Property
    '=========================================================================================
    ' Date the tournament is opened for handling rounds
    '=========================================================================================
    Public ReadOnly Property DateOpened() As DateTime
        Get
            Return m_dtOpened
        End Get
    End Property
    '=========================================================================================
    ' This condition flags the use of the Chicago handicap limit
    ' For example in Chicago rules a player plays in amateur status even if his/her
    ' calculated handicap is above the men's 44 legal limit. It is then restricted at that
    ' 44 handicap for the flight competition. He is put into Flight B though his HI is above
    ' the 44.0 limit.
    '=========================================================================================
    Public Property UseHandicapLimitCH() As Boolean
        Get
            Return m_bUseHandicapLimitCH
        End Get
        Set(ByVal value As Boolean)
            m_bUseHandicapLimitCH = value
        End Set
    End Property
    '=========================================================================================
    ' This condition flag is used when Shotgun is used to men's/women's start.
    ' If true for example, Flight A will play their first round in Shotgun format AA and
    ' Flight B will play their first round in Shotgun format B,C.
    ' if false flight A play Shotgun A,B; and Flight B plays shotgun C,D. etc.
    '=========================================================================================
    Public Property ShotgunUseA() As Boolean
        Get
            Return m_bShotgunUseA
        End Get
        Set(ByVal value As Boolean)
            m_bShotgunUseA = value
        End Set
    End Property
    '=========================================================================================
    ' Is player status based on a 9 or 18 hole match.
    '=========================================================================================
    Public Property Use18() As Boolean
        Get
            Return m_bUse18
        End Get
        Set(ByVal value As Boolean)
            m_bUse18 = value
        End Set
    End Property
    '=========================================================================================
    '
    '=========================================================================================
    Public Property Name() As String
        Get
            Return m_szName
        End Get
        Set(ByVal value As String)
            m_szName = value
        End Set
    End Property
    '=========================================================================================
    ' Identification of Tournament instance.
    '=========================================================================================
    Friend Property ID() As Integer
        Get
            Return m_nID
        End Get
        Set(ByVal value As Integer)
            m_nID = value
        End Set
    End Property
    '=========================================================================================
    '
    '=========================================================================================
    Public ReadOnly Property TournamentID() As Integer
        Get
            Return m_nID
        End Get
    End Property
    '=========================================================================================
    ' Gender of players in Tournament - Both, Male or Female
    '=========================================================================================
    Public Property Gender() As TPPGender
        Get
            Return m_nGender
        End Get
        Set(ByVal value As TPPGender)
            m_nGender = value
        End Set
    End Property
    '=========================================================================================
    '
    '=========================================================================================
    Public ReadOnly Property Section35TournamentTee() As CTournamentTee
        Get

            ' The tee is resolved only when no object is held. With an ID of 0 the result stays
            ' Nothing, and the check runs again on every read.
            If m_objTournamentTeeSection35 Is Nothing Then
                If m_nSection35TeeID = 0 Then
                    m_objTournamentTeeSection35 = Nothing
                Else
                    ' Calling Courses() here reloads the course collection if it already exists,
                    ' so this first read can cost a database round trip.
                    m_objTournamentTeeSection35 = FindTournamentTee(Courses(), m_nSection35TeeID, TPPTournamentTeeFind.ID)
                End If
            End If

            Return m_objTournamentTeeSection35
        End Get
    End Property

    Public ReadOnly Property Section35Side() As TPPSide
        Get
            Return m_nSection35Side
        End Get
    End Property

    Public ReadOnly Property Section35() As TPPSection35
        Get
            Return m_nSection35
        End Get
    End Property
    '=========================================================================================
    ' This sub sets the section 35 condition to the type (TPPSection35) passed
    ' Set the type to TPPSection35.Flight if you plan to play from the flight's section 35 tee on
    ' all rounds. If this is set then no other TPGTeeSection35 property should be used as
    ' there is no constant relationship between flights and odd tees.
    '
    '=========================================================================================
    Public Sub SetSection35(ByVal objTee As CTournamentTee, ByVal nSide As TPPSide)

        If objTee Is Nothing Then
            SetSection35(TPPSection35.None)
        Else
            m_objTournamentTeeSection35 = objTee
            m_nSection35TeeID = objTee.ID
            m_nSection35 = TPPSection35.Tee
            m_nSection35Side = nSide
        End If

    End Sub

    ''' <summary>
    ''' A course tee is first mapped to a tournament tee through FindOrCreateTournamentTee on the
    ''' course collection. The work is then passed to the CTournamentTee overload, so the same rules
    ''' apply.
    ''' </summary>
    Public Sub SetSection35(ByVal objTee As CCourseTee, ByVal nSide As TPPSide)

        If objTee Is Nothing Then
            SetSection35(TPPSection35.None)
        Else
            Dim objTourneyTee As CTournamentTee = FindOrCreateTournamentTee(Courses, objTee)
            SetSection35(objTourneyTee, nSide)
        End If

    End Sub

    ''' <summary>
    ''' Sets a Section 35 type that needs no tee, and drops any held tee and its ID. The stored side
    ''' is left as it was.
    ''' </summary>
    Public Sub SetSection35(ByVal nType As TPPSection35)

        ' Tee cannot be chosen without a tee object, so it is turned into None. For example,
        ' SetSection35(TPPSection35.Tee) leaves Section35 = None with no tee.
        If nType = TPPSection35.Tee Then
            nType = TPPSection35.None
        End If

        m_nSection35 = nType
        m_objTournamentTeeSection35 = Nothing
        m_nSection35TeeID = 0

    End Sub
    '=========================================================================================
    '
    '=========================================================================================
    Public Property Description() As String
        Get
            Return m_szDescription
        End Get
        Set(ByVal value As String)
            m_szDescription = value
        End Set
    End Property
    '=========================================================================================
    '
    '=========================================================================================
    Public Property Host() As String
        Get
            Return m_szHost
        End Get
        Set(ByVal value As String)
            m_szHost = value
        End Set
    End Property

    Public Property Sponsor() As String
        Get
            Return m_szSponsor
        End Get
        Set(ByVal value As String)
            m_szSponsor = value
        End Set
    End Property
    '=========================================================================================
    '
    '=========================================================================================
    Public Property EntryFeePro() As Decimal
        Get
            Return m_decEntryFeePro
        End Get
        Set(ByVal value As Decimal)
            m_decEntryFeePro = value
        End Set
    End Property
    '=========================================================================================
    '
    '=========================================================================================
    Public Property EntryFeeAmateur() As Decimal
        Get
            Return m_decEntryFeeAmateur
        End Get
        Set(ByVal value As Decimal)
            m_decEntryFeeAmateur = value
        End Set
    End Property
    '=========================================================================================
    ' The points below a winning ES and to the right of the net tie mark that places a player
    ' in the cash range at match end. Used for first place purse.
    '=========================================================================================
    Public Property ChicagoQuota() As Integer
        Get
            Return m_nChicagoQuota
        End Get
        Set(ByVal value As Integer)
            m_nChicagoQuota = value
        End Set
    End Property
    '=========================================================================================
    ' construction and destruction
    '=========================================================================================
    Friend Sub New(ByVal objTPP As CTPPEngine)
        MyBase.New()
        m_objTPP = objTPP
    End Sub

    ''' <summary>
    ''' Disposes the held players, rounds, courses, waiting list, team groups, best ball, Stableford
    ''' and playoff-hole collections and sets them to Nothing, so a later accessor call builds a new
    ''' one. Any exception raised while disposing is swallowed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If m_objTournamentPlayers IsNot Nothing Then m_objTournamentPlayers.Dispose()
            m_objTournamentPlayers = Nothing
            If m_objTournamentRounds IsNot Nothing Then m_objTournamentRounds.Dispose()
            m_objTournamentRounds = Nothing
            If m_objTournamentCourses IsNot Nothing Then m_objTournamentCourses.Dispose()
            m_objTournamentCourses = Nothing
            If m_objTournamentWaiting IsNot Nothing Then m_objTournamentWaiting.Dispose()
            m_objTournamentWaiting = Nothing
            If m_objTeamGroups IsNot Nothing Then m_objTeamGroups.Dispose()
            m_objTeamGroups = Nothing
            If m_objTournamentBestBall IsNot Nothing Then m_objTournamentBestBall.Dispose()
            m_objTournamentBestBall = Nothing
            If m_objTournamentStableford IsNot Nothing Then m_objTournamentStableford.Dispose()
            m_objTournamentStableford = Nothing
            If m_objPlayoffHoles IsNot Nothing Then m_objPlayoffHoles.Dispose()
            m_objPlayoffHoles = Nothing
        Catch ex As Exception

        End Try
    End Sub
    '=========================================================================================
    '
    '=========================================================================================
    Friend Sub Load(ByVal TournamentID As Integer)
        Try

            Dim dtTournaments As DataTable = GetTournamentDataTable(TournamentID)
            If dtTournaments.Rows.Count > 0 Then
                LoadTournamentObject(Me, dtTournaments.Rows(0))
            End If
            dtTournaments.Dispose()
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the persisted settings without touching the Section 35 tee ID, tee object or side. The
    ''' dates and player count from SetDatesAndCounts are also left alone.
    ''' </summary>
    Friend Sub LoadValues(ByVal nTournamentID As Integer, ByVal szName As String, ByVal nGender As TPPGender, ByVal nSection35 As TPPSection35, ByVal szDescription As String, ByVal szHost As String, ByVal decEntryFeePro As Decimal, ByVal decEntryFeeAmateur As Decimal, ByVal nChicagoQuota As Integer, ByVal dtCreated As DateTime, ByVal dtOpened As DateTime, ByVal bShotgunUseA As Boolean, ByVal bUse18 As Boolean, ByVal szSponsor As String, ByVal bUseHandicapLimitCH As Boolean)

        m_szName = szName
        m_nID = nTournamentID
        m_szDescription = szDescription
        m_szHost = szHost
        m_nChicagoQuota = nChicagoQuota
        m_decEntryFeePro = decEntryFeePro
        m_decEntryFeeAmateur = decEntryFeeAmateur
        m_nGender = nGender
        m_nSection35 = nSection35
        m_dtOpened = dtOpened
        m_dtCreated = dtCreated
        m_bShotgunUseA = bShotgunUseA
        m_bUse18 = bUse18
        m_szSponsor = szSponsor
        m_bUseHandicapLimitCH = bUseHandicapLimitCH
    End Sub

    ''' <summary>
    ''' Same as the shorter overload, plus the Section 35 tee ID and side.
    ''' </summary>
    Friend Sub LoadValues(ByVal nTournamentID As Integer, ByVal szName As String, ByVal nGender As TPPGender, ByVal nSection35 As TPPSection35, ByVal szDescription As String, ByVal szHost As String, ByVal decEntryFeePro As Decimal, ByVal decEntryFeeAmateur As Decimal, ByVal nChicagoQuota As Integer, ByVal nSection35TeeID As Integer, ByVal nSection35Side As TPPSide, ByVal dtCreated As DateTime, ByVal dtOpened As DateTime, ByVal bShotgunUseA As Boolean, ByVal bUse18 As Boolean, ByVal szSponsor As String, ByVal bUseHandicapLimitCH As Boolean)
        Call LoadValues(nTournamentID, szName, nGender, nSection35, szDescription, szHost, decEntryFeePro, decEntryFeeAmateur, nChicagoQuota, dtCreated, dtOpened, bShotgunUseA, bUse18, szSponsor, bUseHandicapLimitCH)
        m_nSection35TeeID = nSection35TeeID
        ' The cached tee is cleared so that the next read of Section35TournamentTee resolves it
        ' again against the new ID rather than returning a tee for an old one.
        m_objTournamentTeeSection35 = Nothing
        m_nSection35Side = nSection35Side
    End Sub
    '=========================================================================================
    '
    '=========================================================================================
    Public Sub Update(Optional ByVal GetUniqueName As Boolean = False)

        Dim nSQLCS As Integer
        Try

            Dim bUnique As Boolean
            Dim objCommand As SqlClient.SqlCommand
            If GetUniqueName Then
                ' SetUniqueName overwrites m_szName before the parameters are built, so the new
                ' name is what gets saved.
                Call SetUniqueName()
                bUnique = True
            Else
                bUnique = IsUnique()
            End If

            If bUnique Then

                objCommand = New SqlClient.SqlCommand("TournamentUpdate")
                With objCommand
                    .CommandType = CommandType.StoredProcedure
                    With .Parameters
                        .Add("@nTournamentID", m_nID)
                        .Add("@szName", m_szName)
                        .Add("@szGender", TranslateGender(m_nGender))
                        .Add("@nSection35", m_nSection35)
                        .Add("@szDescription", m_szDescription)
                        .Add("@szTournamentHost", m_szHost)
                        .Add("@curEntryFeePro", m_decEntryFeePro)
                        .Add("@curEntryFeeamateur", m_decEntryFeeAmateur)
                        .Add("@nChicagoQuota", m_nChicagoQuota)
                        ' The tee ID is taken from the held tee object. The stored ID is passed
                        ' when no object is held.
                        If m_objTournamentTeeSection35 Is Nothing Then
                            ' With no held object, the raw ID from loading is sent, so an
                            ' unresolved tee still keeps its stored value.
                            nSQLCS = m_nSection35TeeID
                        Else
                            nSQLCS = m_objTournamentTeeSection35.ID
                        End If
                        .Add("@nSection35TournamentTeeID", nSQLCS)
                        .Add("@nSection35Side", m_nSection35Side)
                        .Add("@bShotgunUseA", m_bShotgunUseA)
                        .Add("@bUse18", m_bUse18)
                        .Add("@szSponsor", m_szSponsor)
                        .Add("@bHandicapLimitCH", m_bUseHandicapLimitCH)
                    End With
                    ' The ID is InputOutput so the procedure can write back the tournament's
                    ' stored ID.
                    .Parameters("@nTournamentID").Direction = ParameterDirection.InputOutput
                End With
                TPPDatabase.ExecuteStoredProc(objCommand)
                ' Copying the returned ID back means a later Update or IsUnique call on this
                ' instance works with the ID the database holds.
                m_nID = objCommand.Parameters("@nTournamentID").Value
            Else
                ' This is thrown inside the Try, so the Catch below re-wraps it before it reaches
                ' the caller.
                Throw New UniqueIndexException("Tournament")
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Sub

    '=========================================================================================
    ' Determine if name is unique.
    ' Assume Unique ID has been set.
    ' Return true if unique.
    '=========================================================================================
    Public Function IsUnique() As Boolean
        Try

            Dim bUnique As Boolean
            Dim objCommand As SqlClient.SqlCommand
            objCommand = New SqlClient.SqlCommand("TournamentUniqueName")
            With objCommand
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Add("@nTournamentID", m_nID)
                    .Add("@szName", m_szName)
                    ' False is only a placeholder value. The parameter is switched to Output below
                    ' and read back after execution.
                    .Add("@bUnique", False)
                End With
                .Parameters("@bUnique").Direction = ParameterDirection.Output
            End With
            TPPDatabase.ExecuteStoredProc(objCommand)
            bUnique = objCommand.Parameters("@bUnique").Value
            IsUnique = bUnique
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Function
    '=========================================================================================
    ' if a tournament name that is not unique is entered, have the database SP find a unique
    ' name. This needs to be updated into this class instance and into the database.
    '=========================================================================================
    Public Sub SetUniqueName()
        Try


            Dim objCommand As New SqlClient.SqlCommand
            With objCommand
                .CommandText = "TournamentGetUniqueName"
                Dim objParameters As SqlClient.SqlParameterCollection = .Parameters
                objParameters.Add("@nTournamentID", m_nID)
                objParameters.Add("@szName", m_szName)
                ' The output parameter is declared as VarChar(100), so that is the most text that
                ' can come back for the new name.
                objParameters.Add("@szNewName", SqlDbType.VarChar, 100)
                objParameters("@szNewName").Direction = ParameterDirection.Output
                TPPDatabase.ExecuteStoredProc(objCommand)
                m_szName = .Parameters("@szNewName").Value
            End With
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Sub
    '=========================================================================================
    '
    '=========================================================================================
    Public Function GetPairedTournamentPlayerIDs(Optional ByVal objRound As CTournamentRound = Nothing, Optional ByVal objCourse As CTournamentCourse = Nothing, Optional ByVal bUnpairedPlayers As Boolean = False) As ArrayList
        Dim objList As New ArrayList
        Dim dt As DataTable
        Dim drPP As DataRow
        Dim sb As New Text.StringBuilder
        With sb
            .Append("SELECT * ")
            If bUnpairedPlayers Then
                .Append("  FROM dbo.PairingPlayersUnpaired")
            Else
                .Append("  FROM dbo.PairingPlayersPaired")
            End If
            .Append("(")

            If objRound Is Nothing Then
                .Append("0")
            Else
                .Append(objRound.ID)
            End If
            .Append(",")
            If objCourse Is Nothing Then
                .Append("0")
            Else
                .Append(objCourse.ID)
            End If
            .Append(")")
            ' Only the round and course IDs are passed; the tournament's own ID is not part of
            ' this query.
            dt = TPPDatabase.PopulateDataTable(.ToString)
        End With

        ' Only column 0 is read and converted to Integer. DBNull rows are skipped, so the list can
        ' be shorter than the table.
        For Each drPP In dt.Rows
            If Not IsDBNull(drPP(0)) Then
                objList.Add(CType(drPP(0), Integer))
            End If
        Next


        Return objList
    End Function
    '=========================================================================================
    '
    '=========================================================================================
    Public Function ReassignTeesMemberList(ByVal TournamentRoundID As Integer, ByVal TeamGroupID As Integer, ByVal FlightGroupID As Integer, ByVal ReturnMembers As Boolean) As DataTable
        Dim sb As New Text.StringBuilder
        Dim szFunction As String
        Dim objArgs As New ArrayList
        Dim intArgs As Integer
        Dim i As Integer
        With sb

            ' The function is chosen by which of the team and flight IDs are above 0 and by
            ' ReturnMembers. With neither ID set, ReturnMembers makes no difference.
            Select Case True
                Case TeamGroupID = 0 AndAlso FlightGroupID = 0
                    szFunction = "ReassignTeesMLPlayers"
                Case TeamGroupID = 0 AndAlso FlightGroupID > 0 AndAlso Not ReturnMembers
                    szFunction = "ReassignTeesMLPlayerFlights"
                    objArgs.Add(FlightGroupID)
                Case TeamGroupID = 0 AndAlso FlightGroupID > 0 AndAlso ReturnMembers
                    szFunction = "ReassignTeesMLPlayersByFlight"
                    objArgs.Add(FlightGroupID)
                Case TeamGroupID > 0 AndAlso FlightGroupID = 0 AndAlso Not ReturnMembers
                    szFunction = "ReassignTeesMLTeams"
                    objArgs.Add(TeamGroupID)
                Case TeamGroupID > 0 AndAlso FlightGroupID = 0 AndAlso ReturnMembers
                    szFunction = "ReassignTeesMLPlayersByTeam"
                    objArgs.Add(TeamGroupID)
                Case TeamGroupID > 0 AndAlso FlightGroupID > 0 AndAlso Not ReturnMembers
                    szFunction = "ReassignTeesMLTeamFlights"
                    objArgs.Add(TeamGroupID)
                    objArgs.Add(FlightGroupID)
                Case TeamGroupID > 0 AndAlso FlightGroupID > 0 AndAlso ReturnMembers
                    szFunction = "ReassignTeesMLTeamsByFlight"
                    objArgs.Add(TeamGroupID)
                    objArgs.Add(FlightGroupID)
            End Select

            ' Example: tournament 12, round 3, team 0, flight 5 with ReturnMembers True gives
            ' "SELECT *  FROM dbo.ReassignTeesMLPlayersByFlight(12,3,5)".
            .Append("SELECT *")
            .Append("  FROM dbo.")
            .Append(szFunction)
            .Append("(")
            .Append(m_nID)
            .Append(",")
            .Append(TournamentRoundID)
            ' The bound is Count - 1, so with no extra arguments, as in the 0/0 case, the loop
            ' does not run and only two arguments are sent.
            intArgs = objArgs.Count - 1
            For i = 0 To intArgs
                .Append(",")
                .Append(CType(objArgs.Item(i), Integer))
            Next
            .Append(")")
        End With
        Return TPPDatabase.PopulateDataTable(sb.ToString)
    End Function
    '=========================================================================================
    '
    '=========================================================================================
    Public Sub SetupCupMatches()
        Dim objCommand As New SqlClient.SqlCommand("CupMatchCreate")
        GARMEREX.Infrastructure.ADO.SQLServer.CreateParameter(objCommand.Parameters, "@nTournamentID", SqlDbType.Int, m_nID, ParameterDirection.Input, 0, 0, 0)
        TPPDatabase.ExecuteStoredProc(objCommand)
    End Sub
    '=========================================================================================
    '
    '=========================================================================================
    Public Function PlayoffHoles() As CPlayoffHoles
        If m_objPlayoffHoles Is Nothing Then
            m_objPlayoffHoles = New CPlayoffHoles(Me)
        Else
            m_objPlayoffHoles.Load()
        End If
        Return m_objPlayoffHoles
    End Function

    ''' <summary>
    ''' Built on first call, reloaded on each later call.
    ''' </summary>
    Public Function VariableBestBall() As CTournamentBestBall
        If m_objTournamentBestBall Is Nothing Then
            m_objTournamentBestBall = New CTournamentBestBall(Me)
        Else
            m_objTournamentBestBall.Load()
        End If
        Return m_objTournamentBestBall
    End Function

    ''' <summary>
    ''' Built on first call, reloaded on each later call.
    ''' </summary>
    Public Function Stableford() As CTournamentStableford
        If m_objTournamentStableford Is Nothing Then
            m_objTournamentStableford = New CTournamentStableford(Me)
        Else
            m_objTournamentStableford.Load()
        End If
        Return m_objTournamentStableford
    End Function

    ''' <summary>
    ''' Not released by Dispose, so after Dispose a later call reloads the existing instance.
    ''' </summary>
    Public Function FlightGroups() As CFlightGroups
        If m_objFlightGroups Is Nothing Then
            m_objFlightGroups = New CFlightGroups(Me)
        Else
            m_objFlightGroups.Load()
        End If
        Return m_objFlightGroups
    End Function
    '=========================================================================================
    '
    '=========================================================================================
    Public Function MatchGroups() As CMatchGroups
        If m_objMatchGroups Is Nothing Then
            m_objMatchGroups = New CMatchGroups(Me)
        Else
            m_objMatchGroups.Load()
        End If
        Return m_objMatchGroups
    End Function
    '=========================================================================================
    '
    '=========================================================================================
    Public Function Pairings() As CPairings
        If m_objPairings Is Nothing Then
            m_objPairings = New CPairings(Me)
        Else
            m_objPairings.Load()
        End If
        Return m_objPairings
    End Function
    '=========================================================================================
    '
    '=========================================================================================
    Public Function TeamGroups() As CTeamGroups
        If m_objTeamGroups Is Nothing Then
            m_objTeamGroups = New CTeamGroups(Me)
        Else
            m_objTeamGroups.Load()
        End If
        Return m_objTeamGroups
    End Function
    '=========================================================================================
    '
    '=========================================================================================
    Public Function WaitingList() As CTournamentWaitingList
        If m_objTournamentWaiting Is Nothing Then
            m_objTournamentWaiting = New CTournamentWaitingList(Me)
        Else
            m_objTournamentWaiting.Load()
        End If
        Return m_objTournamentWaiting
    End Function
    '=========================================================================================
    '
    '=========================================================================================
    Public Function Players() As CTournamentPlayers
        If m_objTournamentPlayers Is Nothing Then
            m_objTournamentPlayers = New CTournamentPlayers(Me)
        Else
            m_objTournamentPlayers.Load()
        End If
        Return m_objTournamentPlayers
    End Function
    '=========================================================================================
    '
    '=========================================================================================
    Public Function Rounds() As CTournamentRounds
        If m_objTournamentRounds Is Nothing Then
            m_objTournamentRounds = New CTournamentRounds(Me)
        Else
            m_objTournamentRounds.Load()
        End If
        Return m_objTournamentRounds
    End Function
    '=========================================================================================
    '
    '=========================================================================================
    Public Function Courses() As CTournamentCourses
        If m_objTournamentCourses Is Nothing Then
            m_objTournamentCourses = New CTournamentCourses(Me)
        Else
            m_objTournamentCourses.Load()
        End If
        Return m_objTournamentCourses
    End Function
    '=========================================================================================
    '
    '=========================================================================================
    Public Function PlayerRounds() As CTournamentPlayerRounds
        Return New CTournamentPlayerRounds(Me, Nothing, Nothing)
    End Function

End Class

#End Region

''' <summary>
''' Abstract list of scoring tie-break ranges keyed by start position, so at most one range per
''' start position is expected. Derived classes supply the stored procedure names and the owner ID
''' used by Update.
''' </summary>
Public MustInherit Class CTieBreakRanges
    Inherits TPPList

    ''' <summary>
    ''' Turns one data row into a new CTieBreakRange. Null columns become 0. For example, a row with
    ''' StartPosition null, EndPosition 5 and TieBreakMethod null gives a range of (0, 5, method 0).
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
        Try
            ' The passed object is only used as the variable's starting value; it is replaced on
            ' the next line, so the argument has no effect.
            Dim objTBR As GARMEREX.TPP.Scoring.CTieBreakRange = objObject
            objTBR = New GARMEREX.TPP.Scoring.CTieBreakRange( _
                            CInt(NullToValue(dr("StartPosition"), 0)), _
                            CInt(NullToValue(dr("EndPosition"), 0)), _
                            CType(CInt(NullToValue(dr("TieBreakMethod"), CType(0, GARMEREX.TPP.Infrastructure.TPPTieBreakMethod))), GARMEREX.TPP.Infrastructure.TPPTieBreakMethod))
            LoadDataObject = objTBR
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try


    End Function

    ''' <summary>
    ''' StartPosition is the key, which is why Add, Find and Remove all work by start position.
    ''' </summary>
    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "StartPosition"
        End Get
    End Property

    ''' <summary>
    ''' Adds a range only when none exists for that start position. On a duplicate, nothing is added
    ''' and the function returns Nothing. For example, after Add(1, 3, m), calling Add(1, 5, m2)
    ''' returns Nothing and keeps (1, 3).
    ''' </summary>
    Public Function Add(ByVal nStartPosition As Integer, _
                        ByVal nEndPosition As Integer, _
                        ByVal nTieBreakMethod As GARMEREX.TPP.Infrastructure.TPPTieBreakMethod) As GARMEREX.TPP.Scoring.CTieBreakRange
        Try
            Dim objTBR As GARMEREX.TPP.Scoring.CTieBreakRange = Find(nStartPosition)
            If objTBR Is Nothing Then
                objTBR = New GARMEREX.TPP.Scoring.CTieBreakRange(nStartPosition, nEndPosition, nTieBreakMethod)
                MyBase.Add(objTBR, nStartPosition)
                Add = objTBR
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Adds an existing range object under its own start position with no duplicate check; Copy
    ''' relies on this overload.
    ''' </summary>
    Protected Friend Function Add(ByVal objTBR As Scoring.CTieBreakRange) As Scoring.CTieBreakRange
        MyBase.Add(objTBR, objTBR.StartPosition)
        Add = objTBR
    End Function

    ''' <summary>
    ''' Reads by position in the list and casts the result to a scoring range.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal Index As Integer) As GARMEREX.TPP.Scoring.CTieBreakRange
        Get
            Item = CType(MyBase.Item(Index), GARMEREX.TPP.Scoring.CTieBreakRange)
        End Get
    End Property

    ''' <summary>
    ''' Reads by key string, which is the start position held as the key.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal Key As String) As GARMEREX.TPP.Scoring.CTieBreakRange
        Get
            Return CType(MyBase.Item(Key), GARMEREX.TPP.Scoring.CTieBreakRange)
        End Get
    End Property


    ''' <summary>
    ''' Passes the start position to the base list's index lookup.
    ''' </summary>
    Public Function IndexOf(ByVal StartPosition As Integer) As Integer
        Return MyBase.IndexOf(StartPosition)
    End Function

    ''' <summary>
    ''' Returns Nothing when no range has this start position, which is the case Add uses to allow
    ''' an insert.
    ''' </summary>
    Public Function Find(ByVal StartPosition As Integer) As GARMEREX.TPP.Scoring.CTieBreakRange
        Return DirectCast(MyBase.Find(StartPosition), Scoring.CTieBreakRange)
    End Function

    ''' <summary>
    ''' Removing a start position that isn't present does nothing.
    ''' </summary>
    Public Shadows Sub Remove(ByVal StartPosition As Integer)
        Dim objTBR As Scoring.CTieBreakRange = Find(StartPosition)
        If Not objTBR Is Nothing Then
            MyBase.Remove(objTBR.StartPosition)
        End If
    End Sub

    Friend Sub New()
        MyBase.New()

    End Sub

    Public Shadows Sub Dispose()
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Returns a new scoring collection holding each range object of this list, in the list's
    ''' enumeration order.
    ''' </summary>
    Public Function CreateScoringCollection() As Scoring.CTieBreakRanges
        Try
            Dim objTieRanges As Scoring.CTieBreakRanges = New Scoring.CTieBreakRanges
            Dim objTieRange As Scoring.CTieBreakRange




            For Each objTieRange In Me
                objTieRanges.Add(objTieRange)
            Next

            CreateScoringCollection = objTieRanges

        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Saves the list by first running the clear procedure for this owner and then running the
    ''' update procedure once per range. Ranges removed in memory therefore also disappear from the
    ''' database. If an insert fails, the earlier inserts stay and the clear is not undone. The
    ''' exception leaves unwrapped after both commands are disposed.
    ''' </summary>
    Public Overridable Sub Update()

        Dim objCommand As New SqlClient.SqlCommand(UpdateStoredProcedure)
        Dim objClearCommand As New SqlClient.SqlCommand(ClearStoredProcedure)
        Try
        ' The owner ID's parameter name and value come from IDParameterName and IDValue, so the
        ' clear and the inserts target the same owner.
        objClearCommand.Parameters.Add(IDParameterName, IDValue)
        TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(objClearCommand)
        With objCommand
            With .Parameters
                .Add(IDParameterName, IDValue)
                ' These parameters are created without values; the loop sets them for each range
                ' and reuses the single command.
                .Add("@nStartPosition", SqlDbType.Int)
                .Add("@nEndPosition", SqlDbType.Int)
                .Add("@nTieBreakMethod", SqlDbType.Int)

            End With

            Dim objTieBreakRange As Scoring.CTieBreakRange
            For Each objTieBreakRange In Me
                .Parameters("@nStartPosition").Value = objTieBreakRange.StartPosition
                .Parameters("@nEndPosition").Value = objTieBreakRange.EndPosition
                .Parameters("@nTieBreakMethod").Value = objTieBreakRange.TieBreakMethod
                TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(objCommand)
            Next
        End With
        Finally
            ' Both commands are disposed even when a procedure call fails.
            objClearCommand.Dispose()
            objCommand.Dispose()
        End Try
        objCommand = Nothing

    End Sub

    ''' <summary>
    ''' Replaces the contents with the ranges of another list, using the Add overload that skips the
    ''' duplicate check. Given Nothing, the list is left empty. Given itself, the list is cleared
    ''' before the loop reads it, so it ends up empty.
    ''' </summary>
    Public Sub Copy(ByVal objTG As CTieBreakRanges)
        MyBase.ClearObject()
        If Not objTG Is Nothing Then

            Dim objTeams As Scoring.CTieBreakRange

            For Each objTeams In objTG
                Add(objTeams)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same as the overload above, but the source is a scoring collection.
    ''' </summary>
    Public Sub Copy(ByVal objTG As Scoring.CTieBreakRanges)
        MyBase.ClearObject()
        If Not objTG Is Nothing Then

            Dim objTeams As Scoring.CTieBreakRange

            For Each objTeams In objTG
                Add(objTeams)
            Next
        End If
    End Sub
End Class
