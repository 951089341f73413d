Option Strict Off
Option Explicit On

Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure

Public Class CTournamentCourses
    Inherits GARMEREXDataCollection

    '----------------------------------------------------------------------------
    ' Members
    '----------------------------------------------------------------------------
    Private m_objTournament As CTournament
    ''' <summary>
    ''' Only the reference is stored here. Items already in the collection keep whatever tournament
    ''' they were given.
    ''' </summary>
    Friend Sub SetTournament(ByVal obj As CTournament)
        m_objTournament = obj
    End Sub
    Public Function Tournament() As CTournament
        Return (m_objTournament)
    End Function

    '----------------------------------------------------------------------------
    'Name: IsUpdateRequired()
    'Parameters: TableName (String)
    '            ByRef LastLoad (date)
    'Returns: Boolean
    'Description: Checks to see if the cache needs to be updated
    '----------------------------------------------------------------------------
    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As DateTime) As Boolean

        Return (modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad))

    End Function

    '----------------------------------------------------------------------------
    ' Name: LoadDataTable()
    ' Parameters:
    ' Returns: DataTable
    ' Description: Loads the data
    '----------------------------------------------------------------------------
    Protected Overrides Function LoadDataTable() As DataTable

        ' Error checking
        Try

            ' Declare variables
            Dim szSQL As String

            ' When no tournament is set, the function ends without a Return and yields Nothing.
            ' Courses are ordered by name, then by TournamentCourseID, so courses with equal names
            ' keep a stable order.
            If m_objTournament IsNot Nothing Then
                szSQL = "SELECT *  " & _
                    " FROM dbo.TournamentCourseList(" & m_objTournament.ID & ") " & _
                    "ORDER BY CourseName, TournamentCourseID"

                Return (TPPDatabase.PopulateDataTable(szSQL))
            End If

        Catch anException As Exception

            ' Error
            Throw New TPPBusinessLayerException(anException)

        End Try

    End Function

    '-----------------------------------------------------------------------------
    ' Name: LoadDataObject
    ' Parameters: objObject As Object
    '             dr As DataRow
    ' Returns: Object
    ' Description: Loads values into the data object
    '-----------------------------------------------------------------------------
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As DataRow) As Object

        ' Error checking
        Try

            ' Declare variables
            Dim objTournamentCourse As CTournamentCourse
            Dim objNothing As Object = Nothing

            ' Cast
            objTournamentCourse = objObject

            ' New or old?
            If (objTournamentCourse Is Nothing) Then

                ' New
                objTournamentCourse = New CTournamentCourse(m_objTournament)

            End If

            ' Load object
            objTournamentCourse.LoadValues(CType(dr("TournamentCourseID"), Integer), _
                                          CType(dr("CourseID"), Integer))

            ' Return object
            Return (objTournamentCourse)

        Catch anException As Exception

            ' Error
            Throw New TPPBusinessLayerException(anException)

        End Try

    End Function

    '-----------------------------------------------------------------------------
    ' Name: TableName
    ' Parameters:
    ' Returns: String
    ' Description: The name of the table in SQL
    '-----------------------------------------------------------------------------
    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return ("TournamentCourse")
        End Get
    End Property

    '-----------------------------------------------------------------------------
    ' Name: KeyFieldName
    ' Parameters:
    ' Returns: String
    ' Description: Returns the name of the key field
    '-----------------------------------------------------------------------------
    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return ("TournamentCourseID")
        End Get
    End Property

    '-----------------------------------------------------------------------------
    ' Name: CollectionObject
    ' Parameters:
    ' Returns: GARMEREXDataCollection
    ' Description: Returns a reference to the collection object
    '-----------------------------------------------------------------------------
    Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
        Get
            Return (Me)
        End Get
    End Property

    '----------------------------------------------------------------------------
    'Name: Add()
    'Parameters: CourseObject as CCourse
    'Returns: CTournamentCourse (reference to the object)
    'Description: Adds a new TournamentCourse object to the collection
    '----------------------------------------------------------------------------
    Public Function Add(ByVal CourseObject As CCourse) As CTournamentCourse

        ' Error checking
        Try

            ' Declare variables
            Dim TournamentCourseObject As New CTournamentCourse(m_objTournament)

            ' Set the values
            TournamentCourseObject.LoadValues(0, CourseObject)

            ' Update and add
            TournamentCourseObject.Update()
            ' The item is added only after Update, because the database assigns the ID and that ID
            ' is the collection key. Update gets 0 for a new row and the new ID comes back. If the
            ' course is already in this tournament, Update throws and nothing is added.
            MyBase.Add(TournamentCourseObject, TournamentCourseObject.ID)

            ' Return the object
            Return (TournamentCourseObject)

        Catch anException As Exception

            ' Error check
            Throw New TPPBusinessLayerException(anException)

        End Try

    End Function

    '----------------------------------------------------------------------------
    'Name: Add()
    'Parameters: objTournamentCourse (CTournamentCourse)
    'Returns: CTournamentCourse (reference to the object)
    'Description: Adds an existing TournamentCourse object to the collection
    '----------------------------------------------------------------------------
    Protected Friend Function Add(ByVal objTournamentCourse As CTournamentCourse) As CTournamentCourse

        ' Set the tournament
        objTournamentCourse.SetTournament(m_objTournament)

        ' Add it
        MyBase.Add(objTournamentCourse, objTournamentCourse.ID)

        ' Return
        Return (objTournamentCourse)

    End Function
    ''' <summary>
    ''' Returns Nothing when no course with this ID exists in the engine's course list.
    ''' </summary>
    Public Function Add(ByVal nCourseID As Integer) As CTournamentCourse

        ' Declare variables
        Dim CourseObject As CCourse

        ' Get the course
        CourseObject = FindCourse(m_objTournament.TPPEngine.CourseClubs(), nCourseID)

        ' Found it?
        If (Not (CourseObject Is Nothing)) Then

            ' Add
            Return (Add(CourseObject))

        End If

    End Function

    '----------------------------------------------------------------------------
    'Name: this
    'Parameters: (int)
    'Returns: membervariable
    'Description: Collection INdexer
    '----------------------------------------------------------------------------
    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As CTournamentCourse
        Get
            Return (CType(MyBase.Item(Index), CTournamentCourse))
        End Get
    End Property
    ''' <summary>
    ''' The key is the tournament course ID as a string, the same form that Remove and FindTee use.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Key As String) As CTournamentCourse
        Get
            Return (CType(MyBase.Item(Key), CTournamentCourse))
        End Get
    End Property

    '----------------------------------------------------------------------------
    'Name: IndexOf()
    'Parameters: TournamentCourseID (int)
    'Returns:  int
    'Description: Returns the index of the tournament course with the supplied ID
    '----------------------------------------------------------------------------
    Public Shadows Function IndexOf(ByVal TournamentCourseID As Integer) As Integer
        Return (MyBase.IndexOf(TournamentCourseID))
    End Function

    '----------------------------------------------------------------------------
    'Name: Find()
    'Parameters: ID (int)
    '            Method (TPPTournamentCourseFind)
    'Returns: reference to a CTournamentCourse object
    'Description: Returns a reference to the tournament course with the ID. Will return
    '             Nothing if the object is not found
    '----------------------------------------------------------------------------
    Public Function Find(ByVal nID As Integer, _
                         ByVal nMethod As TPPTournamentCourseFind) As CTournamentCourse

        ' Declare variables
        Dim szPropertyName As String
        Dim szObjectName As String

        Select Case nMethod

            ' Looks up by TournamentCourseID through the collection key.
            Case TPPTournamentCourseFind.ID

                Return (CType(MyBase.Find(nID), CTournamentCourse))

            Case Else

                szObjectName = "CourseObject"

                Select Case nMethod

                    ' FindByProperty compares nID with CourseID read from CourseObject, so a
                    ' CCourse ID is expected here, not a TournamentCourseID.
                    Case TPPTournamentCourseFind.CourseID

                        szPropertyName = "CourseID"

                End Select

                Return (CType(MyBase.FindByProperty(nID, _
                                                    szPropertyName, _
                                                    szObjectName, _
                                                    CallType.Get, _
                                                    CallType.Get), CTournamentCourse))

        End Select

    End Function

    Public Function FindTee(ByVal nTournamentTeeID As Integer) As CTournamentTee

        ' Returns the tee from the first course that has this ID, or Nothing when no course has
        ' it. Each Tees() call reloads an existing tee collection, so this can query once per
        ' course.
        For Each objTournamentCourse As CTournamentCourse In MyBase.InnerList

            FindTee = objTournamentCourse.Tees().Item(CStr(nTournamentTeeID))

            If (Not FindTee Is Nothing) Then
                Exit For
            End If

        Next

    End Function

    '-----------------------------------------------------------------------------
    ' Name: RemoveItem()
    ' Parameters: obj as object
    ' Returns: void
    ' Description: Removes the tournament course from the SQL Server database.
    '-----------------------------------------------------------------------------
    Protected Overrides Sub RemoveItem(ByVal obj As Object)

        ' Error
        Try

            ' Declare variables
            Dim TournamentCourseObject As CTournamentCourse

            ' Get the object from the collection
            TournamentCourseObject = CType(obj, CTournamentCourse)

            ' Exists?
            If (Not TournamentCourseObject Is Nothing) Then

                ' Get a copy of the ID
                Dim tournamentCourseID As Integer = TournamentCourseObject.ID

                ' Remove it from the database
                Dim Command As New SqlClient.SqlCommand("TournamentCourseDelete")

                ' The row is deleted before the object is disposed. A database failure therefore
                ' leaves the object undisposed and raises TPPBusinessLayerException.
                With Command
                    .Parameters.Add("@nTournamentCourseID", tournamentCourseID)
                    ' A CommandTimeout of 0 lets the delete run with no time limit.
                    .CommandTimeout = 0

                    ' Run it
                    TPPDatabase.ExecuteStoredProc(Command)
                End With

                ' Get rid of the object
                TournamentCourseObject.Dispose()

                ' Get rid of the command object
                Command.Dispose()

                ' Reset the command object
                Command = Nothing


            End If

        Catch anException As Exception

            ' Error
            Throw New TPPBusinessLayerException(anException)

        End Try

    End Sub

    '----------------------------------------------------------------------------
    'Name: Remove
    'Parameters: ID (int)
    '            Method (TPPTournamentCourseFind)
    'Returns: void
    'Description: Removes (Deletes) the from the collection and SQL Server database.
    '----------------------------------------------------------------------------
    Public Overloads Sub Remove(ByVal nID As Integer, _
                                ByVal nMethod As TPPTournamentCourseFind)

        ' Declare variables
        Dim TournamentCourseObject As CTournamentCourse

        ' Find it
        TournamentCourseObject = Find(nID, nMethod)

        ' Remove
        If (Not TournamentCourseObject Is Nothing) Then
            ' Removal goes by the string form of the ID, matching the key used when the item was
            ' added. Nothing happens when Find returns Nothing.
            Remove(CStr(TournamentCourseObject.ID))
        End If

    End Sub

    '----------------------------------------------------------------------------
    ' New Sub
    '----------------------------------------------------------------------------
    Friend Sub New(ByVal objTournament As CTournament)
        ' The tournament must be set before Load, because LoadDataTable and LoadDataObject both
        ' read it, and new items are built for it.
        m_objTournament = objTournament
        Load()
    End Sub

    Public Overloads Sub Dispose()
        ' Only the reference is dropped. The tournament itself is not disposed here.
        m_objTournament = Nothing
        MyBase.Dispose()
    End Sub

End Class
