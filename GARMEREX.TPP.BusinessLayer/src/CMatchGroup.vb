' Holds one match group of a tournament (its type, size, flight, round-robin setup and scoring
' flags) and writes it to the database through stored procedures. Flight and round-robin setup are
' stored as IDs and resolved lazily to objects through the tournament, and setting either the ID
' or the object keeps the pair in step. MatchType and MatchSize validate each other, and for round
' robin and league the size also sets the length of the seed list held in a
' CMatchGroupDistribution. Update saves the row and reads back the ID, and the build methods call
' Update before asking the database to generate matches.
Imports GARMEREX.TPP.Infrastructure, GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.ADO, GARMEREX.Infrastructure.ADO

Public Class CMatchGroup
    Private m_nID As Integer
    Private m_nFlightID As Integer
    Private m_nRoundRobinSetupID As Integer
    Private m_szName As String
    ''' <summary>
    ''' Seed distribution created in the constructor; the MatchSize setter resizes it, and Update
    ''' saves it only for round-robin groups.
    ''' </summary>
    Private m_objDistribution As CMatchGroupDistribution
    Private m_nMatchType As TPPMatchGroupTypes
    Private m_nMatchSize As Integer
    Private m_nConsolationMethod As TPPMatchPlayConsolationMethod
    Private m_bFinal36 As Boolean
    Private m_bScoringNet As Boolean
    Private m_bUseTBD As Boolean
    Private m_bLastRoundFinish As Boolean
    Private m_objFlight As CFlight
    Private m_objTournament As CTournament
    Private m_objMatchGroupRounds As CMatchGroupRounds
    Private m_objRoundRobinSetup As CRoundRobinSetup
    Private m_nByes As Integer
#Region " Properties and Methods "
    Friend Sub SetTournament(ByVal obj As CTournament)
        m_objTournament = obj
    End Sub
    Public Function Tournament() As CTournament
        Return m_objTournament
    End Function
    Public Property Byes() As Integer
        Get
            Return m_nByes
        End Get
        Set(ByVal Value As Integer)
            m_nByes = Value
        End Set
    End Property
    Friend Property ID() As Integer
        Get
            Return m_nID
        End Get
        Set(ByVal Value As Integer)
            m_nID = Value
        End Set
    End Property
    Public ReadOnly Property MatchGroupID() As Integer
        Get
            Return Me.m_nID
        End Get
    End Property
    ''' <summary>
    ''' Returns True when no flight is set; otherwise the flight group's Players setting decides.
    ''' </summary>
    Public ReadOnly Property Players() As Boolean
        Get
            If Me.Flight Is Nothing Then Return True
            Return Me.Flight.FlightGroup().Players
        End Get
    End Property
    Public Property UseTBD() As Boolean
        Get
            Return m_bUseTBD
        End Get
        Set(ByVal Value As Boolean)
            m_bUseTBD = Value
        End Set
    End Property
    Public Property LastRoundFinish() As Boolean
        Get
            Return m_bLastRoundFinish
        End Get
        Set(ByVal Value As Boolean)
            m_bLastRoundFinish = Value
        End Set
    End Property
    Public Property Final36() As Boolean
        Get
            Return m_bFinal36
        End Get
        Set(ByVal Value As Boolean)
            m_bFinal36 = Value
        End Set
    End Property
    Public Property ScoringNet() As Boolean
        Get
            Return m_bScoringNet
        End Get
        Set(ByVal Value As Boolean)
            m_bScoringNet = Value
        End Set
    End Property
    Public Property ConsolationMethod() As TPPMatchPlayConsolationMethod
        Get
            Return m_nConsolationMethod
        End Get
        Set(ByVal Value As TPPMatchPlayConsolationMethod)
            m_nConsolationMethod = Value
        End Set
    End Property
    Public Property MatchType() As TPPMatchGroupTypes
        Get
            Return m_nMatchType
        End Get
        Set(ByVal Value As TPPMatchGroupTypes)
            m_nMatchType = Value
            ' Running the MatchSize setter after a type change revalidates the stored size under
            ' the new type's rules: round robin and league pass 0 so the size becomes the default
            ' maximum, and other types resubmit the current size.
            Select Case Value
                Case TPPMatchGroupTypes.RoundRobin, TPPMatchGroupTypes.League
                    Me.MatchSize = 0
                Case Else
                    Me.MatchSize = Me.m_nMatchSize
            End Select
        End Set
    End Property
    Public Property MatchSize() As Integer
        Get
            Return m_nMatchSize
        End Get
        Set(ByVal Value As Integer)
            ' nMax is the default size computed from the current type, consolation method,
            ' tournament and flight, so the type and method fields must be set before a size is
            ' assigned.
            Dim nMax As Integer = GetMatchGroupDefaultSize(Me.m_nMatchType, Me.m_nConsolationMethod, m_objTournament, Flight)
            ' A zero size, or any round-robin or league group, takes nMax, and only this branch
            ' resizes the distribution list to match.
            If Value = 0 Or Me.m_nMatchType = TPPMatchGroupTypes.RoundRobin Or Me.m_nMatchType = TPPMatchGroupTypes.League Then
                'round robin or leagues -- there is no size so force it to max
                m_nMatchSize = nMax
                m_objDistribution.SetSize()
            Else
                ' Knockout sizes must be a power of two of at least 2, and nBase doubles until it
                ' reaches Value. With Value 6, nBase goes 2, 4, 8, and 8 differs from 6 so the
                ' size falls back to nMax. With Value 8 it stops at 8 and nMax is raised to 8, so
                ' an exact power of two is accepted even above the default.
                If Me.m_nMatchType = TPPMatchGroupTypes.Consolation Or Me.m_nMatchType = TPPMatchGroupTypes.Match Then
                    '2 to the nth number
                    Dim nBase As Integer = 2
                    While nBase < Value
                        nBase = nBase * 2
                    End While
                    If nBase <> Value Then
                        Value = nMax
                    Else
                        nMax = Value
                    End If
                End If
                ' For types outside the four handled above, a size above nMax is cut to nMax.
                If Value <= nMax Then
                    m_nMatchSize = Value
                Else
                    m_nMatchSize = nMax
                End If
            End If
        End Set
    End Property
    Public Property Name() As String
        Get
            Return m_szName
        End Get
        Set(ByVal Value As String)
            m_szName = Value
        End Set
    End Property
    Public Property Flight() As CFlight
        Get
            ' Resolves the flight from m_nFlightID through the tournament's flight groups on first
            ' use and caches it.
            If m_objFlight Is Nothing Then
                m_objFlight = FindFlight(Me.m_objTournament.FlightGroups(), Me.m_nFlightID)
            End If
            Return m_objFlight
        End Get
        Set(ByVal Value As CFlight)
            ' Clearing the flight also zeroes the ID, so Update stores no flight.
            If Value Is Nothing Then
                m_objFlight = Nothing
                Me.m_nFlightID = 0
            Else
                m_objFlight = Value
                Me.m_nFlightID = Value.ID
            End If
        End Set
    End Property
    Public Property RoundRobinSetup() As CRoundRobinSetup
        Get
            ' Same lazy lookup as Flight, through the engine's round-robin setup list keyed by
            ' m_nRoundRobinSetupID.
            If m_objRoundRobinSetup Is Nothing Then
                Me.m_objRoundRobinSetup = Me.m_objTournament.TPPEngine.RoundRobinSetups().Find(Me.m_nRoundRobinSetupID)
            End If
            Return Me.m_objRoundRobinSetup
        End Get
        Set(ByVal Value As CRoundRobinSetup)
            If Value Is Nothing Then
                m_objRoundRobinSetup = Nothing
                Me.m_nRoundRobinSetupID = 0
            Else
                m_objRoundRobinSetup = Value
                Me.m_nRoundRobinSetupID = Value.ID
            End If
        End Set
    End Property
    Public Property FlightID() As Integer
        Get
            Return m_nFlightID
        End Get
        Set(ByVal Value As Integer)
            ' Dropping the cached object forces the Flight getter to look up the new ID.
            m_objFlight = Nothing
            m_nFlightID = Value
        End Set
    End Property
    Public Property RoundRobinSetupID() As Integer
        Get
            Return Me.m_nRoundRobinSetupID
        End Get
        Set(ByVal Value As Integer)
            ' Cleared so RoundRobinSetup resolves the new ID on its next read.
            m_objRoundRobinSetup = Nothing
            Me.m_nRoundRobinSetupID = Value
        End Set
    End Property
    ''' <summary>
    ''' Asks the database for a name that is unique within the tournament, starting from the current
    ''' name, and replaces m_szName with the returned value of up to 100 characters.
    ''' </summary>
    Public Sub SetUniqueName()
        Try
            Dim objCmd As New SqlClient.SqlCommand
            With objCmd
                .CommandText = "MatchGroupGetUniqueName"
                With .Parameters
                    .Add("@nMatchGroupID", m_nID)
                    .Add("@nTournamentID", m_objTournament.ID)
                    .Add("@szName", m_szName)
                    .Add("@szNewName", SqlDbType.VarChar, 100)
                End With
                .Parameters("@szNewName").Direction = ParameterDirection.Output
                GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(objCmd)
                m_szName = CStr(.Parameters("@szNewName").Value)
            End With
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Saves every field through MatchGroupUpdate. With GetUniqueName the name is first rewritten
    ''' to a unique one, so no uniqueness check is made. Otherwise a duplicate name raises
    ''' UniqueIndexException, which the outer Catch wraps in TPPBusinessLayerException like every
    ''' other failure here.
    ''' </summary>
    Public Sub Update(Optional ByVal GetUniqueName As Boolean = False)
        Try
            Dim bUnique As Boolean
            If GetUniqueName Then
                Call Me.SetUniqueName()
                bUnique = True
            Else
                bUnique = Me.IsUnique()
            End If
            If bUnique Then
                Dim objcmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("MatchGroupUpdate")
                With objcmd
                    With .Parameters
                        .Add("@nMatchGroupID", Me.m_nID)
                        .Add("@nTournamentID", Me.m_objTournament.ID)
                        .Add("@szName", Me.m_szName)
                        .Add("@nFlightID", Me.m_nFlightID)
                        .Add("@nType", Me.m_nMatchType)
                        .Add("@nSize", Me.m_nMatchSize)
                        .Add("@nConsolationMethod", Me.m_nConsolationMethod)
                        .Add("@bScoringNet", Me.m_bScoringNet)
                        .Add("@bFinal36", Me.m_bFinal36)
                        .Add("@nRoundRobinSetupID", Me.m_nRoundRobinSetupID)
                        .Add("@bUseTBD", Me.m_bUseTBD)
                        .Add("@bLastRoundFinish", Me.m_bLastRoundFinish)
                        .Add("@nByes", m_nByes)
                    End With
                    ' The group's ID is read back from this parameter into m_nID before the
                    ' distribution is saved, because the distribution rows are keyed by that ID.
                    .Parameters("@nMatchGroupID").Direction = ParameterDirection.InputOutput
                    Try
                        GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(objcmd)
                        Me.m_nID = CInt(.Parameters("@nMatchGroupID").Value)
                        ' Only round-robin groups persist their seed distribution.
                        If Me.m_nMatchType = TPPMatchGroupTypes.RoundRobin Then
                            Me.m_objDistribution.Update()
                        End If
                    Catch ex As Exception
                        Throw New TPPBusinessLayerException(ex)
                    End Try
                    .Dispose()
                End With
                objcmd = Nothing
            Else
                Throw New UniqueIndexException("MatchGroupID")
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the database's answer on whether the current name is free within the tournament for
    ''' this group ID; nothing is written.
    ''' </summary>
    Public Function IsUnique() As Boolean
        Try
            Dim objcmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("MatchGroupIsUnique")
            With objcmd
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Add("@nMatchGroupID", Me.m_nID)
                    .Add("@nTournamentID", Me.m_objTournament.ID)
                    .Add("@szName", Me.m_szName)
                    .Add("@bUnique", False)
                End With
                .Parameters("@bUnique").Direction = ParameterDirection.Output
                GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(objcmd)
                IsUnique = CBool(.Parameters("@bUnique").Value)
            End With
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function
    ''' <summary>
    ''' Fills the group from stored values. Type and consolation method are set first and MatchSize
    ''' last because the size setter reads them and the flight to compute its maximum, so a stored
    ''' size is revalidated rather than copied. FlightID and RoundRobinSetupID go through their
    ''' setters so any cached objects are dropped.
    ''' </summary>
    Protected Friend Overloads Sub LoadValues(ByVal nID As Integer, ByVal szName As String, ByVal nMatchType As TPPMatchGroupTypes, ByVal nSize As Integer, ByVal nFlightID As Integer, ByVal nConsolationMethod As TPPMatchPlayConsolationMethod, ByVal bScoringNet As Boolean, ByVal bFinal36 As Boolean, ByVal nRoundRobinSetupID As Integer, ByVal bUseTBD As Boolean, ByVal bLastRoundFinish As Boolean, ByVal nByes As Integer)
        m_nID = nID
        m_szName = szName
        m_nMatchType = nMatchType
        m_bUseTBD = bUseTBD
        m_nConsolationMethod = nConsolationMethod
        m_bScoringNet = bScoringNet
        m_bLastRoundFinish = bLastRoundFinish
        m_bFinal36 = bFinal36
        m_nByes = nByes
        Me.RoundRobinSetupID = nRoundRobinSetupID
        Me.FlightID = nFlightID
        Me.MatchSize = nSize
    End Sub
    ''' <summary>
    ''' Same as the ID overload but takes objects; their setters record the matching IDs, or 0 for
    ''' Nothing, before the size is revalidated.
    ''' </summary>
    Protected Friend Overloads Sub LoadValues(ByVal nID As Integer, ByVal szName As String, ByVal nMatchType As TPPMatchGroupTypes, ByVal nSize As Integer, ByVal objFlight As CFlight, ByVal nConsolationMethod As TPPMatchPlayConsolationMethod, ByVal bScoringNet As Boolean, ByVal bFinal36 As Boolean, ByVal objRoundRobinSetup As CRoundRobinSetup, ByVal bUseTBD As Boolean, ByVal bLastRoundFinish As Boolean, ByVal nByes As Integer)
        m_nID = nID
        m_szName = szName
        m_nMatchType = nMatchType
        m_nConsolationMethod = nConsolationMethod
        m_bScoringNet = bScoringNet
        m_bFinal36 = bFinal36
        m_bUseTBD = bUseTBD
        m_bLastRoundFinish = bLastRoundFinish
        m_nByes = nByes
        Me.RoundRobinSetup = objRoundRobinSetup
        Me.Flight = objFlight
        Me.MatchSize = nSize
    End Sub
    ''' <summary>
    ''' Saves the group so the database has its current ID and settings, then has
    ''' CupMatchBuildMatches create the cup matches for one tournament round, with AdjustPairings
    ''' passed as the adjust-only flag. A missing flight is reported only after the save and reaches
    ''' the caller wrapped in TPPBusinessLayerException.
    ''' </summary>
    Public Sub BuildCupMatches(ByVal TournamentRoundID As Integer, ByVal AdjustPairings As Boolean)
        Try
            Me.Update()
            If Me.Flight Is Nothing Then
                Throw New MissingFieldException("Please provide a flight and try again")
            End If
            Dim objCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("CupMatchBuildMatches")
            GARMEREX.Infrastructure.ADO.SQLServer.CreateParameter(objCmd.Parameters, "@nMatchGroupID", SqlDbType.Int, Me.m_nID, ParameterDirection.Input, 0, 0, 0)
            GARMEREX.Infrastructure.ADO.SQLServer.CreateParameter(objCmd.Parameters, "@nTournamentRoundID", SqlDbType.Int, TournamentRoundID, ParameterDirection.Input, 0, 0, 0)
            GARMEREX.Infrastructure.ADO.SQLServer.CreateParameter(objCmd.Parameters, "@bAdjustOnly", SqlDbType.Bit, AdjustPairings, ParameterDirection.Input, 0, 0, 0)
            GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(objCmd)
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub
    Public Sub BuildMatches()
        Try
            Me.Update()
            If Me.Flight Is Nothing Then
                Throw New MissingFieldException("Please provide a flight and try again")
            End If
            Dim objCmd As SqlClient.SqlCommand
            ' Picks the build procedure by type, with reseed-only off so matches are built in
            ' full; a type other than the four listed builds nothing.
            Select Case m_nMatchType
                Case TPPMatchGroupTypes.Consolation, TPPMatchGroupTypes.Match
                    'build matches
                    objCmd = New SqlClient.SqlCommand("MatchPlayBuildMatches")
                    With objCmd
                        With .Parameters
                            .Add("@nMatchGroupID", Me.m_nID)
                            .Add("@bReseedOnly", SqlDbType.Bit)
                        End With
                        .Parameters("@bReseedOnly").Value = False
                        GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(objCmd)
                    End With
                Case TPPMatchGroupTypes.RoundRobin
                    objCmd = New SqlClient.SqlCommand("RoundRobinBuildMatches")
                    With objCmd
                        With .Parameters
                            .Add("@nMatchGroupID", Me.m_nID)
                            .Add("@bReseedOnly", SqlDbType.Bit)
                        End With
                        .Parameters("@bReseedOnly").Value = False
                        GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(objCmd)
                    End With
                Case TPPMatchGroupTypes.League
                    objCmd = New SqlClient.SqlCommand("LeaguePlayBuildMatches")
                    With objCmd
                        With .Parameters
                            .Add("@nMatchGroupID", Me.m_nID)
                            .Add("@bReseedOnly", SqlDbType.Bit)
                        End With
                        .Parameters("@bReseedOnly").Value = False
                        GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(objCmd)
                    End With
            End Select
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub
    Friend Sub New(ByVal objTournament As CTournament)
        Me.m_objTournament = objTournament
        ' The size is set to 0 before the distribution is created because the distribution's
        ' constructor loads and resizes itself from MatchSize.
        m_nMatchSize = 0
        m_objDistribution = New CMatchGroupDistribution(Me)
    End Sub
    ''' <summary>
    ''' Disposes the rounds collection if one was created and drops the tournament reference.
    ''' </summary>
    Public Sub Dispose()
        Me.m_objTournament = Nothing
        If Not Me.m_objMatchGroupRounds Is Nothing Then
            Me.m_objMatchGroupRounds.Dispose()
        End If
        Me.m_objMatchGroupRounds = Nothing
    End Sub
    ''' <summary>
    ''' Creates the rounds collection on first use; later calls reload it, so each call returns the
    ''' same object with fresh contents.
    ''' </summary>
    Public Function Rounds() As CMatchGroupRounds
        If Me.m_objMatchGroupRounds Is Nothing Then
            Me.m_objMatchGroupRounds = New CMatchGroupRounds(Me)
        Else
            Me.m_objMatchGroupRounds.Load()
        End If
        Return Me.m_objMatchGroupRounds
    End Function
    ''' <summary>
    ''' Returns the seed distribution, creating it if absent and reloading it otherwise.
    ''' </summary>
    Public Function RRDistribution() As CMatchGroupDistribution
        If m_objDistribution Is Nothing Then
            m_objDistribution = New CMatchGroupDistribution(Me)
        Else
            m_objDistribution.Load()
        End If
        Return m_objDistribution
    End Function
#End Region
End Class
