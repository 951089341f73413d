' Links one tournament to one course under a tournament-course ID and saves that link through
' stored procedures. Update first runs TournamentCourseIsUnique to check whether the link is
' unique. It then runs TournamentCourseUpdate, which takes the ID in and hands it back. The tees
' and shotgun-holes child objects are created on first request and reloaded on each later request,
' and Dispose releases both. The shared PrimaryTournamentCourseID property reads or sets the
' primary tournament course for a given tournament ID without needing an instance.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports GARMEREX.Infrastructure.ADO.SQLServer
Imports GARMEREX.TPP.Infrastructure

Public Class CTournamentCourse

    '----------------------------------------------------------------------------
    ' Members
    '----------------------------------------------------------------------------
    Private m_nID As Integer
    Private m_objTournament As CTournament
    Private m_objTournamentTees As CTournamentTees
    Private m_objCourse As CCourse
    ''' <summary>
    ''' Created lazily by ShotgunHoles(); it stays Nothing until first requested and is disposed in
    ''' Dispose.
    ''' </summary>
    Private m_objShotgun As CTournamentCourseShotgunHoles

    '----------------------------------------------------------------------------
    ' ShotgunHoles()
    '----------------------------------------------------------------------------
    Public Function ShotgunHoles() As CTournamentCourseShotgunHoles

        ' Create if needed
        If (m_objShotgun Is Nothing) Then
            ' The first call builds the object, and its constructor loads it; every later call
            ' runs Load again on the same instance. Callers therefore always share one object.
            m_objShotgun = New CTournamentCourseShotgunHoles(Me)
        Else
            m_objShotgun.Load()
        End If

        ' Return
        Return (m_objShotgun)

    End Function

    '----------------------------------------------------------------------------
    ' Tees()
    '----------------------------------------------------------------------------
    Public Function Tees() As CTournamentTees

        ' Create if needed
        If (m_objTournamentTees Is Nothing) Then
            ' Same pattern as ShotgunHoles: construct once, then call Load on each later request.
            m_objTournamentTees = New CTournamentTees(Me)
        Else
            m_objTournamentTees.Load()
        End If

        ' Return
        Return (m_objTournamentTees)

    End Function

    '-----------------------------------------------------------------------------
    ' GetHoleLocation()
    ' Parameters: objTournamentRound 
    ' Returns: CHoleLocations
    ' Description: Returns the hole locations collection
    '-----------------------------------------------------------------------------
    Public Function GetHoleLocation(ByVal objTournamentRound As CTournamentRound) As CHoleLocations
        ' A new CHoleLocations is built on every call and nothing is cached here, so two calls for
        ' the same round give two separate objects.
        Return (New CHoleLocations(objTournamentRound, Me))
    End Function

    '----------------------------------------------------------------------------
    'Name: SetTournament
    'Parameters: obj (CTournament)
    'Returns: void
    'Description: Sets the Tournament object
    '----------------------------------------------------------------------------
    Friend Sub SetTournament(ByVal obj As CTournament)
        m_objTournament = obj
    End Sub

    '----------------------------------------------------------------------------
    ' Tournament
    '----------------------------------------------------------------------------
    Public Function Tournament() As CTournament
        Return (m_objTournament)
    End Function

    '----------------------------------------------------------------------------
    'Name: ID
    'Parameters: 
    'Returns: int
    'Description: Gets/Sets the internal id
    '----------------------------------------------------------------------------
    Friend Property ID() As Integer
        Get
            Return (m_nID)
        End Get
        Set(ByVal Value As Integer)
            m_nID = Value
        End Set
    End Property

    '-----------------------------------------------------------------------------
    ' TournamentCourseID() As Integer
    '-----------------------------------------------------------------------------
    Public ReadOnly Property TournamentCourseID() As Integer
        Get
            ' Returns the same value as ID, but read-only and Public, whereas ID is Friend and
            ' writable.
            Return (m_nID)
        End Get
    End Property

    '----------------------------------------------------------------------------
    'Name: CourseObject
    'Parameters: 
    'Returns: CCourse
    'Description: Returns the course for this tournament
    '----------------------------------------------------------------------------
    Public Property CourseObject() As CCourse
        Get
            Return (m_objCourse)
        End Get
        Set(ByVal Value As CCourse)
            m_objCourse = Value
        End Set
    End Property

    '----------------------------------------------------------------------------
    'Name: New()
    'Parameters: objTournament (CTournament)
    'Returns: void
    'Description: Creates a new tournament course object
    '----------------------------------------------------------------------------
    Friend Sub New(ByVal objTournament As CTournament)
        m_objTournament = objTournament
    End Sub

    '----------------------------------------------------------------------------
    'Name: Dispose()
    'Parameters: void
    'Returns: void
    'Description: Clean
    '----------------------------------------------------------------------------
    Public Sub Dispose()

        ' Error trapping
        Try

            ' If a child Dispose throws, the exception is swallowed and the remaining steps are
            ' skipped, so later references can stay set.
            m_objTournament = Nothing

            m_objCourse = Nothing

            If (Not m_objTournamentTees Is Nothing) Then
                m_objTournamentTees.Dispose()
            End If

            m_objTournamentTees = Nothing

            If (Not m_objShotgun Is Nothing) Then
                m_objShotgun.Dispose()
            End If

            m_objShotgun = Nothing

        Catch anException As Exception
            ' do nothing
        End Try

    End Sub

    '----------------------------------------------------------------------------
    'Name: Update()
    'Parameters: void
    'Returns: void
    'Description: Updates the tournament course
    '----------------------------------------------------------------------------
    Friend Sub Update()
        Try
            ' The uniqueness check runs before any write. A False result raises
            ' UniqueIndexException, which the Catch below wraps in TPPBusinessLayerException like
            ' every other error.
            If (IsUnique()) Then

                Dim Command As New SqlClient.SqlCommand("TournamentCourseUpdate")

                With Command

                    With .Parameters
                        .Add("@nTournamentCourseID", m_nID)
                        .Add("@nTournamentID", m_objTournament.ID)
                        .Add("@nCourseID", m_objCourse.ID)
                    End With

                    ' InputOutput lets the procedure hand the ID back. A course added through
                    ' CTournamentCourses.Add starts with ID 0 and takes whatever ID the procedure
                    ' returns, read two lines below.
                    .Parameters("@nTournamentCourseID").Direction = ParameterDirection.InputOutput

                    ' Run it
                    TPPDatabase.ExecuteStoredProc(Command)

                    m_nID = CType(.Parameters("@nTournamentCourseID").Value, Integer)

                    ' Clean memory
                    .Dispose()

                End With

                ' Reset the command object
                Command = Nothing

            Else

                ' The tournament course is not unique
                Throw New UniqueIndexException("TournamentCourse")

            End If

        Catch anException As Exception

            ' Error
            Throw New TPPBusinessLayerException(anException)

        End Try

    End Sub

    '----------------------------------------------------------------------------
    'Name: IsUnique()
    'Parameters:
    'Returns:  (boolean)
    'Description: Checks to see if the TournamentCourse is unique
    '----------------------------------------------------------------------------
    Friend Function IsUnique() As Boolean

        ' Declare variables
        Dim Command As New SqlClient.SqlCommand("TournamentCourseIsUnique")
        Dim bUnique As Boolean

        ' Error checking
        Try

            ' Build the command object
            With Command

                .CommandType = CommandType.StoredProcedure

                With .Parameters

                    .Add("@nTournamentCourseID", m_nID)
                    .Add("@nTournamentID", m_objTournament.ID)
                    ' m_objCourse must be set before IsUnique or Update runs; if it is Nothing,
                    ' this line throws and the caller receives TPPBusinessLayerException.
                    .Add("@nCourseID", m_objCourse.ID)
                    ' @bUnique starts as False and is switched to Output below, so the value read
                    ' after the call is whatever the procedure writes into it.
                    .Add("@bUnique", False)

                End With

                ' Output
                .Parameters("@bUnique").Direction = ParameterDirection.Output

                ' Run the SQL
                TPPDatabase.ExecuteStoredProc(Command)

                ' Value
                bUnique = (CType(.Parameters("@bUnique").Value, Boolean))
                Return (bUnique)

            End With

        Catch anException As Exception

            ' Error
            Throw New TPPBusinessLayerException(anException)

        End Try

    End Function

    '----------------------------------------------------------------------------
    'Name: LoadValues()
    'Parameters: 
    'Returns: void
    'Description: Loads the values for the TournamentCourse
    '----------------------------------------------------------------------------
    Protected Friend Sub LoadValues(ByVal nID As Integer, _
                         ByVal nCourseID As Integer)

        ' Load
        m_nID = nID
        ' Resolves the course through FindCourse over the engine's course clubs, reached through
        ' m_objTournament, so the tournament must already be set.
        ' CTournamentCourses.LoadDataObject uses this overload for each database row.
        m_objCourse = FindCourse(m_objTournament.TPPEngine.CourseClubs(), nCourseID)

    End Sub
    Protected Friend Sub LoadValues(ByVal nID As Integer, _
                         ByVal objCourse As CCourse)

        ' Load
        m_nID = nID
        ' CTournamentCourses.Add uses this overload with ID 0 and a course object the caller
        ' already holds, before calling Update.
        m_objCourse = objCourse

    End Sub

    '-----------------------------------------------------------------------------
    ' Name: PrimaryTournamentCourseID
    ' Parameters: TournamentID As Integer
    ' Returns: Integer
    '-----------------------------------------------------------------------------
    Public Shared Property PrimaryTournamentCourseID(ByVal nTournamentID As Integer) As Integer
        Get

            ' Declare variables
            Dim Command As New SqlClient.SqlCommand("TournamentCoursePrimaryGet")

            ' Create parameters
            CreateParameter(Command.Parameters, "@nTournamentID", SqlDbType.Int, nTournamentID, ParameterDirection.Input, 0, 0, 0)
            ' @nTournamentCourseID is sent as DBNull and read back after the call. If the
            ' procedure leaves it null, the getter returns 0, so a tournament with no primary
            ' course reads as 0.
            CreateParameter(Command.Parameters, "@nTournamentCourseID", SqlDbType.Int, DBNull.Value, ParameterDirection.InputOutput, 0, 0, 0)

            ' Execute
            TPPDatabase.ExecuteStoredProc(Command)

            ' Return the result
            If (Command.Parameters("@nTournamentCourseID").Value Is DBNull.Value) Then
                Return (0)
            Else
                Return (Convert.ToInt32(Command.Parameters("@nTournamentCourseID").Value))
            End If

        End Get
        Set(ByVal Value As Integer)

            ' Declare variables
            Dim Command As New SqlClient.SqlCommand("TournamentCoursePrimarySet")

            ' Create parameters
            CreateParameter(Command.Parameters, "@nTournamentID", SqlDbType.Int, nTournamentID, ParameterDirection.Input, 0, 0, 0)
            ' The setter sends the new ID as plain input and reads nothing back after executing.
            CreateParameter(Command.Parameters, "@nTournamentCourseID", SqlDbType.Int, Value, ParameterDirection.Input, 0, 0, 0)

            ' Execute
            TPPDatabase.ExecuteStoredProc(Command)

        End Set
    End Property

End Class
