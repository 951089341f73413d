Imports GARMEREX.Infrastructure.ADO.SQLServer
Imports GARMEREX.Infrastructure.Utilities.General
Imports System.Data.SqlClient
Imports GARMEREX.TPP.Infrastructure


''' <summary>
''' Holes of one course tee, keyed by CourseHoleID and read from table CourseHole.
''' </summary>
Public Class CCourseHoles
    Inherits GARMEREX.Infrastructure.Utilities.GARMEREXDataCollection

    Private m_objCourseTee As CCourseTee

    Public Function CourseTee() As CCourseTee
        CourseTee = m_objCourseTee
    End Function

    Friend Sub SetCourseTee(ByVal Value As CCourseTee)
        m_objCourseTee = Value
    End Sub

    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean
        Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
    End Function

    Protected Overrides Function LoadDataTable() As DataTable
        LoadDataTable = GetCourseHoleDataTable(m_objCourseTee, 0)
    End Function

    ''' <summary>
    ''' Fills the passed hole when there is one; otherwise it builds a new hole bound to this
    ''' tee. Any error comes out wrapped in TPPBusinessLayerException.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
        Try
            Dim objCourseHole As CCourseHole = objObject
            If objCourseHole Is Nothing Then
                objCourseHole = New CCourseHole(m_objCourseTee)
            End If
            LoadCourseHoleObject(objCourseHole, dr)
            LoadDataObject = objCourseHole
        Catch ex As Exception
            Throw New TPP.BusinessLayer.TPPBusinessLayerException(ex)
        End Try
    End Function

    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            KeyFieldName = "CourseHoleID"
        End Get
    End Property

    Protected Overrides ReadOnly Property TableName() As String
        Get
            TableName = "CourseHole"
        End Get
    End Property

    Protected Overrides ReadOnly Property CollectionObject() As GARMEREX.Infrastructure.Utilities.GARMEREXDataCollection
        Get
            CollectionObject = Me
        End Get
    End Property

    ''' <summary>
    ''' Returns the par for the course tee for the side specified
    ''' </summary>
    ''' <param name="side">TPPSide.Front, TPPSide.Back, TPPSide.Side18</param>
    ''' <remarks></remarks>
    Public Function Par(ByVal side As TPPSide) As Short
        'Return the par for the holes on this course tee for the 
        'particular side specified

        Return GetPar(Me, side)
    End Function

    Public Function Length(ByVal side As TPPSide) As Integer

        'Return the distance, for the particular tee for the Side specified
        Return GetLength(Me, side)
    End Function

    Public Function Pace(ByVal side As TPPSide) As Integer

        Return GetPace(Me, side)
    End Function

    ''' <summary>
    ''' Update all the hole data records not already updated to mirror the most recently updated record
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Sub UpdateAll()
        'Cycles through all the ClubCourseHole objects in the collection and updates them to mirror the most recently updated record
        UpdateAllHoles(Me)
    End Sub

    ''' <summary>
    ''' Arguments left out arrive as 0. A tee must be set, since its ID is read. The hole is
    ''' saved before MyBase.Add, so the collection key is the CourseHoleID as it stands after
    ''' the save.
    ''' </summary>
    Public Overloads Function Add(ByVal shHole As Short, _
                Optional ByVal nLength As Integer = Nothing, _
                Optional ByVal nPace As Integer = Nothing, _
                Optional ByVal shPar As Short = Nothing, _
                Optional ByVal shHandicap As Short = Nothing, _
                Optional ByVal nACRDBID As Integer = Nothing) As CCourseHole

        Dim objCourseHole As New CCourseHole(m_objCourseTee)

        With objCourseHole
            .LoadValues(0, m_objCourseTee.ID, shHole, nLength, nPace, shPar, shHandicap, nACRDBID)
            .Update()
        End With
        MyBase.Add(objCourseHole, objCourseHole.CourseHoleID)
        Add = objCourseHole
    End Function

    ''' <summary>
    ''' Adds an existing hole under its CourseHoleID without saving it.
    ''' </summary>
    Friend Overloads Function Add(ByVal objCourseHole As CCourseHole) As CCourseHole
        MyBase.Add(objCourseHole, objCourseHole.CourseHoleID)
        Add = objCourseHole
    End Function

    ''' <summary>
    ''' Copies a row into this tee. If a hole with the same number is already here, it is
    ''' returned unchanged. Otherwise the row becomes a new hole, its ID is set to 0 before
    ''' Update, and it is keyed by the CourseHoleID after the save.
    ''' </summary>
    Friend Overloads Function Add(ByVal dr As System.Data.DataRow) As CCourseHole
        Dim shHole As Short = Convert.ToInt16(dr("Hole"))
        ' shHole is a Short, so this calls the hole-number overload of Find. An Integer would
        ' search by ID instead.
        Dim objCourseHole As CCourseHole = Find(shHole)

        If objCourseHole Is Nothing Then
            objCourseHole = LoadDataObject(Nothing, dr)
            With objCourseHole
                .ID = Nothing
                .Update()
            End With
            MyBase.Add(objCourseHole, objCourseHole.CourseHoleID)
        End If
        Add = objCourseHole
    End Function

    Default Public ReadOnly Property Item(ByVal Index As Integer) As CCourseHole
        Get
            Return MyBase.Item(Index)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Key As String) As CCourseHole
        Get
            Item = MyBase.Item(Key)
        End Get
    End Property

    Public Overloads Function IndexOf(ByVal nCourseHoleID As Integer) As Integer
        'Returns the index of the object in the collection based on its ID property
        'Returns -1 if the object is not found
        Return MyBase.IndexOf(nCourseHoleID)
    End Function

    Public Overloads Function Find(ByVal nID As Integer) As CCourseHole
        'Based on ID property, locates item in collection.
        'Returns Nothing if item not in the collection

        Return MyBase.Find(nID)
    End Function

    ''' <summary>
    ''' Only reached with a Short argument. An Integer argument picks Find(nID), which matches
    ''' on ID, not on hole number.
    ''' </summary>
    Public Overloads Function Find(ByVal shHole As Short) As CCourseHole
        'Based on distinct property, locates item in collection.
        'Returns Nothing if item not in the collection
        Return MyBase.FindByProperty(shHole, "Hole", CallType.Get)
    End Function

    ''' <summary>
    ''' The database row is deleted before the hole is disposed. If CourseHoleDelete fails, the
    ''' hole is not disposed and the error is wrapped. A Nothing argument does nothing.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        'Procedure deletes the CourseHole record.
        Dim objCCourseHole As CCourseHole
        Dim cmd As SqlCommand
        Dim nCourseHoleID As Integer

        Try
            objCCourseHole = obj
            If Not objCCourseHole Is Nothing Then
                nCourseHoleID = objCCourseHole.ID
                cmd = New SqlCommand("CourseHoleDelete")
                With cmd
                    .Parameters.Add("@nCourseHoleID", nCourseHoleID)
                    TPPDatabase.ExecuteStoredProc(cmd)
                End With
                objCCourseHole.Dispose()
                cmd.Dispose()
                cmd = Nothing
            End If
        Catch ex As Exception
            Throw New TPP.BusinessLayer.TPPBusinessLayerException(ex)
        End Try
    End Sub

    Public Overloads Sub Remove(ByVal nID As Integer)
        'Based on ID property, locates item in collection and removes it.

        Dim objCourseHole As CCourseHole = Find(nID)
        ' An ID that is not in the collection is ignored.
        If Not (objCourseHole Is Nothing) Then
            MyBase.Remove(objCourseHole.ID)
        End If
    End Sub

    ''' <summary>
    ''' Looks the hole up by number, then removes it through its ID.
    ''' </summary>
    Public Overloads Sub Remove(ByVal shHole As Short)
        'Based on Hole property, locates item in collection and removes it.
        Dim objCourseHole As CCourseHole = FindByProperty(shHole, "Hole", CallType.Get)
        If Not (objCourseHole Is Nothing) Then
            Remove(objCourseHole.ID)
        End If
    End Sub

    ''' <summary>
    ''' The tee is set before Load() because LoadDataTable and LoadDataObject read it.
    ''' </summary>
    Friend Sub New(ByVal objCourseTee As CCourseTee)

        m_objCourseTee = objCourseTee

        Load()

    End Sub

    Public Sub Dispose()

        ' The tee reference is released before the base collection is disposed.
        m_objCourseTee = Nothing
        MyBase.Dispose()

    End Sub

End Class
