' Represents one round of a match group, tied to a tournament round and optionally to a
' consolation match group. The tournament round and consolation group are kept as IDs and resolved
' lazily through the parent match group's tournament, and LoadValues clears a cached object only
' when its ID changes. Matches, results, course moves and pairing lookups go through the parent
' group and stored procedures keyed by this round's ID.
Imports GARMEREX.TPP.ADO

Public Class CMatchGroupRound
    Private m_objTournamentRound As CTournamentRound
    Private m_nID As Integer
    Private m_nTournamentRoundID As Integer
    Private m_nRound As Integer
    Private m_szDescription As String
    Private m_objMatchGroup As CMatchGroup
    Private m_objMatches As CMatches
    Private m_nConsolationMatchID As Integer
    Private m_objMatchGroupConsolation As CMatchGroup
#Region " Poperties and Methods "
    Friend Sub SetMatchGroup(ByVal objMG As CMatchGroup)
        m_objMatchGroup = objMG
    End Sub
    Public ReadOnly Property MatchGroup() As CMatchGroup
        Get
            Return m_objMatchGroup
        End Get
    End Property
    Friend Property ID() As Integer
        Get
            Return m_nID
        End Get
        Set(ByVal Value As Integer)
            m_nID = Value
        End Set
    End Property
    Public ReadOnly Property MatchGroupRoundID() As Integer
        Get
            Return Me.m_nID
        End Get
    End Property
    Public ReadOnly Property ConsolationMatchGroup() As CMatchGroup
        Get
            ' Looks up the consolation group by m_nConsolationMatchID among the tournament's match
            ' groups on first use and caches the result.
            If m_objMatchGroupConsolation Is Nothing Then
                m_objMatchGroupConsolation = Me.m_objMatchGroup.Tournament().MatchGroups().Find(Me.m_nConsolationMatchID)
            End If
            Return Me.m_objMatchGroupConsolation
        End Get
    End Property
    Public ReadOnly Property Round() As Integer
        Get
            Return m_nRound
        End Get
    End Property
    Public ReadOnly Property Description() As String
        Get
            Return m_szDescription
        End Get
    End Property
    Public ReadOnly Property TournamentRoundID() As Integer
        Get
            Return m_nTournamentRoundID
        End Get
    End Property
    Public ReadOnly Property TournamentRound() As CTournamentRound
        Get
            ' Resolved by ID from the tournament's rounds on first use, then cached.
            If m_objTournamentRound Is Nothing Then
                m_objTournamentRound = m_objMatchGroup.Tournament().Rounds().Find(m_nTournamentRoundID, TPPTournamentRoundFind.ID)
            End If
            Return m_objTournamentRound
        End Get
    End Property
    Protected Friend Overloads Sub LoadValues(ByVal nID As Integer, ByVal nTournamentRoundID As Integer, ByVal nRound As Integer, ByVal szDescription As String, ByVal nMatchGroupConsolationID As Integer)
        m_nID = nID
        m_nRound = nRound
        ' Discarding a cached object only when its ID differs means repeated loads of the same row
        ' do not force new lookups.
        If nTournamentRoundID <> m_nTournamentRoundID Then
            m_objTournamentRound = Nothing
        End If
        m_nTournamentRoundID = nTournamentRoundID
        m_szDescription = szDescription
        If m_nConsolationMatchID <> nMatchGroupConsolationID Then
            Me.m_objMatchGroupConsolation = Nothing
        End If
        m_nConsolationMatchID = nMatchGroupConsolationID
    End Sub
    ''' <summary>
    ''' objTournamentRound must not be Nothing, since its ID is read; a Nothing consolation group is
    ''' stored as ID 0.
    ''' </summary>
    Protected Friend Overloads Sub LoadValues(ByVal nID As Integer, ByVal objTournamentRound As CTournamentRound, ByVal nRound As Integer, ByVal szDescription As String, ByVal objMatchGroupConsolation As CMatchGroup)
        m_nID = nID
        m_nRound = nRound
        Me.m_objTournamentRound = objTournamentRound
        Me.m_nTournamentRoundID = objTournamentRound.ID
        m_szDescription = szDescription
        Me.m_objMatchGroupConsolation = objMatchGroupConsolation
        If objMatchGroupConsolation Is Nothing Then
            m_nConsolationMatchID = 0
        Else
            m_nConsolationMatchID = objMatchGroupConsolation.ID
        End If
    End Sub
    Friend Sub New(ByVal objMatchGroup As CMatchGroup)
        Me.m_objMatchGroup = objMatchGroup
    End Sub
    Public Sub Dispose()
        Me.m_objMatchGroup = Nothing
        If Not Me.m_objMatches Is Nothing Then
            Me.m_objMatches.Dispose()
        End If
        Me.m_objMatches = Nothing
    End Sub
    Public Function PlayoffHoles() As CMatchGroupRoundPlayoffHoles
        Return New CMatchGroupRoundPlayoffHoles(Me)
    End Function
    ''' <summary>
    ''' Builds the matches collection on the first call and reloads it on later calls.
    ''' </summary>
    Public Function Matches() As CMatches
        If Me.m_objMatches Is Nothing Then
            Me.m_objMatches = New CMatches(Me)
        Else
            Me.m_objMatches.Load()
        End If
        Return Me.m_objMatches
    End Function
    ''' <summary>
    ''' Runs the on-course scoring results procedure for this group and round, passing the round ID
    ''' as text. It returns a copy of the first result table keyed on MatchID, so rows can be found
    ''' by match.
    ''' </summary>
    Public Function MatchResults() As DataTable
        Dim objCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("TPPOnCourseScoringMatchResults")
        Dim prms As SqlClient.SqlParameterCollection = objCmd.Parameters
        GARMEREX.Infrastructure.ADO.SQLServer.CreateParameter(prms, "@nMatchGroupID", SqlDbType.Int, Me.m_objMatchGroup.ID, ParameterDirection.Input, 0, 0, 0)
        GARMEREX.Infrastructure.ADO.SQLServer.CreateParameter(prms, "@szRoundID", SqlDbType.VarChar, Me.m_nTournamentRoundID.ToString, ParameterDirection.Input, 8000, 0, 0)
        Dim ds As DataSet = GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProcWithQuery(objCmd)
        If Not ds Is Nothing Then
            If ds.Tables.Count > 0 Then
                Dim dt As DataTable = ds.Tables(0).Copy()
                dt.PrimaryKey = New DataColumn() {dt.Columns("MatchID")}
                Return dt
            End If
        End If
    End Function
    ''' <summary>
    ''' Moves this round's matches to the given tournament course and side; any exception from the
    ''' procedure is caught and ignored.
    ''' </summary>
    Public Sub ChangeCourse(ByVal objTC As CTournamentCourse, Optional ByVal nSide As Infrastructure.TPPSide = 0)
        Dim cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("MatchGroupRoundMoveMatches")
        With cmd
            .Parameters.Add("@nMatchGroupRoundID", m_nID)
            .Parameters.Add("@nNewTournamentCourseID", objTC.TournamentCourseID)
            .Parameters.Add("@nNewSide", nSide)
        End With
        Try
            GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(cmd)
        Catch ex As Exception
            'may not functioning if course is tiny hole course - nubmer of holes does not match links
        End Try
        cmd.Dispose()
        cmd = Nothing
    End Sub
    ''' <summary>
    ''' Finds the tournament course for this course, adds the course to the tournament when it is
    ''' not there yet, then moves the matches through the other overload.
    ''' </summary>
    Public Sub ChangeCourse(ByVal objCourse As CCourse, Optional ByVal nSide As Infrastructure.TPPSide = 0)
        Dim objTGs As CTournamentCourses = Me.m_objMatchGroup.Tournament().Courses()
        Dim objTC As CTournamentCourse = FindTournamentCourse(objTGs, objCourse.CourseID)
        If objTC Is Nothing Then
            objTC = objTGs.Add(objCourse)
        End If
        ChangeCourse(objTC, nSide)
    End Sub
    ''' <summary>
    ''' Asks the database for this round's pairing; a null result becomes 0, so 0 means no pairing
    ''' was returned.
    ''' </summary>
    Public Function PairingID() As Integer
        Try
            Dim objcmd As SqlClient.SqlCommand = New SqlClient.SqlCommand("MatchGroupRoundPairingID")
            Dim prms As SqlClient.SqlParameterCollection
            Dim nPairingID As Integer
            With objcmd
                prms = .Parameters
                prms.Add("@nMatchGroupRoundID", Me.m_nID)
                prms.Add("@nPairingID", SqlDbType.Int)
                prms = Nothing
                .Parameters("@nPairingID").Direction = ParameterDirection.InputOutput
                Try
                    GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(objcmd)
                    nPairingID = Convert.ToInt32(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(.Parameters("@nPairingID").Value, 0))
                Catch ex As Exception
                    Throw New TPPBusinessLayerException(ex)
                Finally
                    ' Disposing in Finally releases the command whether or not the call succeeded.
                    .Dispose()
                End Try
            End With
            Return nPairingID
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function
#End Region
End Class
