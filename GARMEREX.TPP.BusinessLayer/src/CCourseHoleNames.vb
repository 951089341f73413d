' Keeps one course's list of hole names, keyed by hole number, and writes the whole list back to
' the database. Rows come in through LoadDataObject or Add(DataRow), which either refresh an
' existing entry or add a new one, while the public Add, Find and Remove work only on the
' in-memory list. Update clears every stored row for the course and then inserts each entry, so
' the table mirrors the collection. The owning course supplies the ID used by the select query and
' by both stored procedures.
Imports System.Data.SqlClient
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Utilities.General
Imports GARMEREX.Infrastructure.ADO.SQLServer

Public Class CCourseHoleNames
    Inherits TPPList

    Private m_objCourse As CCourse

    ''' <summary>
    ''' Reuses the passed object when there is one, so existing references see the refreshed values,
    ''' and creates a new entry only when Nothing is passed. A DBNull name becomes an empty string
    ''' through ToString. Any failure is rethrown wrapped in TPPBusinessLayerException.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
        Dim objItem As CCourseHoleName
        Dim nHole As Integer

        Try
            objItem = CType(objObject, CCourseHoleName)
            If objItem Is Nothing Then
                objItem = New CCourseHoleName
            End If
            nHole = CInt(NullToValue(dr.Item("Hole"), 0))
            objItem.LoadValues(dr.Item("Name").ToString, nHole)
            LoadDataObject = objItem
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            KeyFieldName = "Hole"
        End Get
    End Property

    ''' <summary>
    ''' Adds only when the hole is not already present and keys the entry by the hole number as a
    ''' string. For an existing hole the function returns Nothing and leaves the stored name
    ''' unchanged. Nothing is written to the database until Update.
    ''' </summary>
    Public Overloads Function Add(ByVal Hole As Integer, ByVal Name As String) As CCourseHoleName
        Dim objMember As CCourseHoleName

        Try
            objMember = Find(Hole)
            If objMember Is Nothing Then
                objMember = New CCourseHoleName
                objMember.LoadValues(Name, Hole)
                MyBase.Add(objMember, CStr(Hole))
                Return objMember
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    Protected Friend Overloads Function Add(ByVal objHole As CCourseHoleName) As CCourseHoleName
        'Procedure allows use of CCourseHoleName object instead of just Hole and Name data
        MyBase.Add(objHole, objHole.Hole)
        Return objHole
    End Function

    ''' <summary>
    ''' Refreshes an existing entry in place or adds a new one, so loading the same row twice never
    ''' duplicates a hole. Convert.ToInt32 throws if the Hole column is DBNull.
    ''' </summary>
    Friend Overloads Function Add(ByVal dr As System.Data.DataRow) As CCourseHoleName
        Dim fIsNew As Boolean
        'Procedure gets values from the database and puts them into a new CCourseHoleName object
        Dim nHole As Integer = Convert.ToInt32(dr.Item("Hole"))
        Dim objMember As CCourseHoleName = Find(nHole)

        fIsNew = (objMember Is Nothing)

        objMember = LoadDataObject(objMember, dr)

        If fIsNew Then
            MyBase.Add(objMember, objMember.Hole)
        End If

        Return objMember
    End Function

    Default Public ReadOnly Property Item(ByVal Index As Integer) As CCourseHoleName
        Get
            Return MyBase.Item(Index)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Key As String) As CCourseHoleName
        Get
            Return MyBase.Item(Key)
        End Get
    End Property

    Public Overloads Function IndexOf(ByVal Hole As Integer) As Integer
        'Returns the index of the object in the collection based on its Hole property
        'Returns -1 if the object is not found
        Return MyBase.IndexOf(Hole)
    End Function

    Public Overloads Function Find(ByVal Hole As Integer) As CCourseHoleName
        'Based on Hole property, locates item in collection.
        'Returns Nothing if item not in the collection
        Return MyBase.Find(Hole)
    End Function

    ''' <summary>
    ''' Does nothing when the hole is not in the list.
    ''' </summary>
    Public Overloads Sub Remove(ByVal Hole As Integer)
        'Based on Hole property, locates item in collection and removes it.
        Dim objCCourseHoleName As CCourseHoleName = Find(Hole)
        If Not (objCCourseHoleName Is Nothing) Then
            MyBase.Remove(CStr(objCCourseHoleName.Hole))
        End If
    End Sub

    Friend Sub New()
        MyBase.New()
    End Sub

    Public Sub Dispose()
        MyBase.Dispose()
    End Sub


    Public Overridable Overloads Sub Update()
        'Override of Update to update database with current collection
        Dim cmd As SqlCommand
        Dim cmdDelete As SqlCommand
        Dim objItem As CCourseHoleName
        Dim pc As SqlParameterCollection

        ' The clear runs before the inserts, so holes removed from the collection disappear from
        ' the table. If an insert throws, the clear has already run and the loop stops; Finally
        ' still disposes both commands.
        cmd = New SqlCommand(UpdateStoredProcedure)
        cmdDelete = New SqlCommand(ClearStoredProcedure)
        Try

        cmdDelete.Parameters.Add(IDParameterName, IDValue)
        TPPDatabase.ExecuteStoredProc(cmdDelete)

        With cmd
            pc = .Parameters
            ' The parameters are declared once and only their values are rebound for each item, so
            ' this one command is executed once per entry.
            pc.Add(IDParameterName, IDValue)
            pc.Add("@nHole", SqlDbType.Int)
            pc.Add("@szName", SqlDbType.NVarChar, 10)
        End With

        For Each objItem In Me
            With cmd
                .Parameters("@nHole").Value = objItem.Hole
                ' Blank names are sent as NULL rather than as an empty string.
                If StringEmpty(objItem.Name) Then
                    .Parameters("@szName").Value = System.DBNull.Value
                Else
                    .Parameters("@szName").Value = objItem.Name
                End If
                TPPDatabase.ExecuteStoredProc(cmd)
            End With
        Next

        Finally
            cmdDelete.Dispose()
            cmd.Dispose()
            cmd = Nothing
        End Try
    End Sub

    Protected Overrides ReadOnly Property TableName() As String
        Get
            TableName = "CourseNameHoleName"
        End Get
    End Property

    Protected Overrides ReadOnly Property IDParameterName() As String
        Get
            IDParameterName = "@nCourseID"
        End Get
    End Property

    Protected Overrides ReadOnly Property IDValue() As Integer
        Get
            ' Returns 0, the Integer default, when no course is attached.
            If Not (m_objCourse Is Nothing) Then
                IDValue = m_objCourse.ID
            End If
        End Get
    End Property

    Protected Overrides ReadOnly Property UpdateStoredProcedure() As String
        Get
            UpdateStoredProcedure = "CourseNameHoleNameUpdate"
        End Get
    End Property

    Protected Overrides ReadOnly Property ClearStoredProcedure() As String
        Get
            ClearStoredProcedure = "CourseNameHoleNameDelete"
        End Get
    End Property

    Protected Overrides ReadOnly Property SelectSQL() As String
        Get
            ' Returns Nothing when no course is attached. Otherwise the course ID is concatenated
            ' into the call to the table function; for example, course 12 gives
            ' CourseNameHoleNameList(12), ordered by hole.
            If Not (m_objCourse Is Nothing) Then
                SelectSQL = "SELECT *   " & _
                            "FROM dbo.CourseNameHoleNameList(" & CStr(m_objCourse.ID) & ") ORDER BY [Hole]"
            End If
        End Get
    End Property

    ''' <summary>
    ''' The course is assigned before Load() so that any use of SelectSQL or IDValue during loading
    ''' sees it.
    ''' </summary>
    Friend Sub New(ByVal objCourse As CCourse)
        m_objCourse = objCourse
        Load()
    End Sub

End Class
