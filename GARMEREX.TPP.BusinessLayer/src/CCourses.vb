Imports GARMEREX.TPP.Infrastructure
Imports System.Data.SqlClient
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.Utilities.General


''' <summary>
''' Courses of one club, keyed by CourseID and read from table CourseName.
''' </summary>
Public Class CCourses
    Inherits GARMEREX.Infrastructure.Utilities.GARMEREXDataCollection

    Private m_objCourseClub As CCourseClub

    Friend Sub SetCourseClub(ByVal Value As CCourseClub)
        m_objCourseClub = Value
    End Sub

    Public Function CourseClub() As CCourseClub
        CourseClub = m_objCourseClub
    End Function

    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean
        Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
    End Function

    Protected Overrides Function LoadDataTable() As DataTable
        LoadDataTable = modCoursesFunctions.GetCourseDataTable(m_objCourseClub, 0)
    End Function

    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
        Try
            Dim objCourse As CCourse = objObject
            If objCourse Is Nothing Then
                objCourse = New CCourse(m_objCourseClub)
            End If
            LoadCourseObject(objCourse, dr)
            LoadDataObject = objCourse
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            KeyFieldName = "CourseID"
        End Get
    End Property

    Protected Overrides ReadOnly Property TableName() As String
        Get
            TableName = "CourseName"
        End Get
    End Property

    Protected Overrides ReadOnly Property CollectionObject() As GARMEREX.Infrastructure.Utilities.GARMEREXDataCollection
        Get
            CollectionObject = Me
        End Get
    End Property

    ''' <summary>
    ''' A club must be set, since its ID is read. CreateUniqueName goes straight to
    ''' CCourse.Update. The course is saved before MyBase.Add, so the key is the ID produced by
    ''' that save.
    ''' </summary>
    Public Overloads Function Add(ByVal szName As String, Optional ByVal szShortName As String = Nothing, Optional ByVal nARCDBID As Integer = Nothing, Optional ByVal CreateUniqueName As Boolean = True) As CCourse

        Dim objCourse As New CCourse(m_objCourseClub)

        With objCourse
            .LoadValues(0, szName, m_objCourseClub.ID, szShortName, nARCDBID)
            .Update(CreateUniqueName)
        End With

        MyBase.Add(objCourse, objCourse.ID)
        Add = objCourse
    End Function

    ''' <summary>
    ''' Adds an existing course under its ID without saving it.
    ''' </summary>
    Friend Overloads Function Add(ByVal objCourse As CCourse) As CCourse
        MyBase.Add(objCourse, objCourse.ID)
        Add = objCourse
    End Function

    Friend Overloads Function Add(ByVal dr As System.Data.DataRow) As CCourse
        'This function either returns an existing CCourse with the Name in the collection
        'or creates a new one and populates it with the DataRow dr

        Dim szName As String
        Dim objCourse As CCourse

        szName = dr("Name").ToString
        ' The String overload matches on Name, not on ID.
        objCourse = Find(szName)
        If objCourse Is Nothing Then
            ' For a new course the ID is set to 0 and Update(True) is called, the same flag
            ' Add passes as CreateUniqueName. The course is then keyed by its ID after the
            ' save.
            objCourse = LoadDataObject(Nothing, dr)
            With objCourse
                .ID = Nothing
                .Update(True)
            End With
            MyBase.Add(objCourse, objCourse.ID)
        End If

        Add = objCourse

    End Function

    Default Public ReadOnly Property Item(ByVal Index As Integer) As CCourse
        Get
            Return MyBase.Item(Index)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Key As String) As CCourse
        Get
            Item = MyBase.Item(Key)
        End Get
    End Property

    Public Overloads Function IndexOf(ByVal CourseID As Integer) As Integer
        'Returns the index of the object in the collection based on its ID property
        'Returns -1 if the object is not found
        Return MyBase.IndexOf(CourseID)
    End Function

    Public Overloads Function Find(ByVal nID As Integer) As CCourse
        'Based on ID property, locates item in collection.
        'Returns Nothing if item not in the collection

        Return MyBase.Find(nID)
    End Function

    Public Overloads Function Find(ByVal szName As String) As CCourse
        'Based on key property, locates item in collection.
        'Returns Nothing if item not in the collection
        Return MyBase.FindByProperty(szName, "Name", CallType.Get)
    End Function

    ''' <summary>
    ''' The ID is copied before the course is disposed, because the object is not used after
    ''' that. CourseNameDelete then runs with that ID. A Nothing argument does nothing.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        'Procedure marks the Course object as deleted.

        Dim objCourse As CCourse
        Dim cmd As SqlCommand
        Dim nID As Integer

        Try
            objCourse = obj
            If Not objCourse Is Nothing Then
                nID = objCourse.ID
                objCourse.Dispose()
                objCourse = Nothing
                cmd = New SqlCommand("CourseNameDelete")
                With cmd
                    .Parameters.Add("@nCourseID", nID)
                    TPPDatabase.ExecuteStoredProc(cmd)
                End With
                cmd.Dispose()
                cmd = Nothing
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub

    Public Overloads Sub Remove(ByVal nID As Integer)
        'Based on ID property, locates item in collection and removes it.
        MyBase.Remove(nID)
    End Sub

    Public Overloads Sub Remove(ByVal szName As String)
        'Based on key property, locates item in collection and removes it.
        Dim objCourse As CCourse = Find(szName)
        If objCourse Is Nothing Then Exit Sub
        Dim nID As Integer = objCourse.ID
        objCourse = Nothing
        Remove(nID)
    End Sub

    ''' <summary>
    ''' The club is set before Load() because LoadDataTable and LoadDataObject read it.
    ''' </summary>
    Friend Sub New(ByVal objCourseClub As CCourseClub)

        m_objCourseClub = objCourseClub

        Load()
    End Sub

    Public Sub Dispose()

        'Stop Referring to object so that GC will collect it
        m_objCourseClub = Nothing
        MyBase.Dispose()

    End Sub
End Class
