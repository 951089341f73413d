' Keeps a course's tees, its named tee maps and each map's tee memberships in memory as
' collections, and keeps them in step with database tables through stored procedures. CCourseTees
' loads the tees of one course and creates, finds, filters and deletes them. CCourseTeeMaps does
' the same for CCourseTeeMap objects. Each map lazily builds a CCourseTeeMapTees whose items are
' looked up in its course's tee collection rather than built from rows. Each collection needs its
' owning course or map set before loading, since its loading hooks read that field, and failures
' reach callers wrapped in TPPBusinessLayerException.
Imports System.Data.SqlClient
Imports System.Drawing
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure

#Region " CCourseTees "

''' <summary>
''' Collection of CCourseTee objects for one course, keyed by tee ID. The overrides below supply the
''' table name, the key column and the mapping from a row to an object.
''' </summary>
Public Class CCourseTees
    Inherits GARMEREXDataCollection

    ''' <summary>
    ''' Owning course, read by LoadDataTable, LoadDataObject and Add. It must be set by the
    ''' constructor or by SetCourse before the collection loads or adds.
    ''' </summary>
    Private m_objCourse As CCourse

    ''' <summary>
    ''' Used for collections made with the parameterless constructor, such as the filtered one built
    ''' by GetTeesByGender, which never loads from the database.
    ''' </summary>
    Friend Sub SetCourse(ByVal obj As CCourse)
        m_objCourse = obj
    End Sub 'SetCourse

    Public Function Course() As CCourse
        Return m_objCourse
    End Function 'Course

    ''' <summary>
    ''' Passes the table name and last-load time straight to the engine; because dtLastLoad is
    ''' ByRef, any change the engine makes to it reaches the caller.
    ''' </summary>
    Protected Overrides Function IsUpdateRequired( _
            ByVal szTableName As String, ByRef dtLastLoad As DateTime) As Boolean
        Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
    End Function 'IsUpdateRequired

    Protected Overrides Function LoadDataTable() As DataTable
        ' Fetches the tee rows for m_objCourse, which must already be set.
        Return GetCourseTeeDataTable(m_objCourse, 0)
    End Function 'LoadDataTable

    ''' <summary>
    ''' Refreshes an existing tee in place when one is passed, otherwise builds a new one bound to
    ''' this course. Any failure, including a cast of an object that is not a tee, is rethrown as
    ''' TPPBusinessLayerException.
    ''' </summary>
    Protected Overrides Function LoadDataObject( _
            ByVal objObject As Object, ByVal dr As DataRow) As Object
        Try
            Dim obj As CCourseTee = CType(objObject, CCourseTee)
            If obj Is Nothing Then
                obj = New CCourseTee(m_objCourse)
            End If
            LoadCourseTeeObject(obj, dr)
            Return obj
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function 'LoadDataObject

    ''' <summary>
    ''' Column whose value keys each item. CCourseTeeMapTees uses the same column, so a map's
    ''' entries share keys with the course's tees.
    ''' </summary>
    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "CourseTeeID"
        End Get
    End Property 'KeyFieldName

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "CourseTee"
        End Get
    End Property 'TableName

    Protected Overrides ReadOnly Property CollectionObject() _
            As GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property 'CollectionObject

    ''' <summary>
    ''' Shortest overload: it fills in a white background, a black foreground and zero front and
    ''' back turn times, then defers to the full overload. Ratings and slopes default to 0 and
    ''' CreateUniqueName defaults to True.
    ''' </summary>
    Public Function Add( _
            ByVal szName As String, _
            ByVal nGender As TPPGender, _
            Optional ByVal decRating18 As Decimal = 0, _
            Optional ByVal nSlope18 As Integer = 0, _
            Optional ByVal decRatingFront9 As Decimal = 0, _
            Optional ByVal nSlopeFront9 As Integer = 0, _
            Optional ByVal decRatingBack9 As Decimal = 0, _
            Optional ByVal nSlopeBack9 As Integer = 0, _
            Optional ByVal nACRDBID As Integer = 0, _
            Optional ByVal CreateUniqueName As Boolean = True) As CCourseTee

        Return Add(szName, nGender, _
                   Color.White, Color.Black, _
                   0, 0, _
                   decRating18, nSlope18, _
                   decRatingFront9, nSlopeFront9, _
                   decRatingBack9, nSlopeBack9, nACRDBID, CreateUniqueName)
    End Function

    ''' <summary>
    ''' Same as the first overload but with caller-chosen colours; the turn times still go in as 0.
    ''' </summary>
    Public Function Add(ByVal szName As String, ByVal nGender As TPPGender, _
                        ByVal objBackColor As Color, ByVal objForeColor As Color, _
                        Optional ByVal decRating18 As Decimal = 0, _
                        Optional ByVal nSlope18 As Integer = 0, _
                        Optional ByVal decRatingFront9 As Decimal = 0, _
                        Optional ByVal nSlopeFront9 As Integer = 0, _
                        Optional ByVal decRatingBack9 As Decimal = 0, _
                        Optional ByVal nSlopeBack9 As Integer = 0, _
                        Optional ByVal nACRDBID As Integer = 0, _
                        Optional ByVal CreateUniqueName As Boolean = True) As CCourseTee
        Return Add(szName, nGender, _
                   objBackColor, objForeColor, _
                   0, 0, _
                   decRating18, nSlope18, _
                   decRatingFront9, nSlopeFront9, _
                   decRatingBack9, nSlopeBack9, nACRDBID, CreateUniqueName)
    End Function

    ''' <summary>
    ''' Creates, saves and registers a tee, in that order. The object starts with ID 0 and
    ''' m_objCourse.ID as its course, and Update writes it, renaming it first when CreateUniqueName
    ''' is True. Only then is it added to the collection, keyed by whatever ID it holds after the
    ''' save, so if Update throws, nothing is added.
    ''' </summary>
    Public Function Add(ByVal szName As String, _
                        ByVal nGender As TPPGender, _
                        ByVal objBackColor As Color, _
                        ByVal objForeColor As Color, _
                        ByVal nTurnTimeFront As Integer, _
                        ByVal nTurnTimeBack As Integer, _
                        Optional ByVal decRating18 As Decimal = 0, _
                        Optional ByVal nSlope18 As Integer = 0, _
                        Optional ByVal decRatingFront9 As Decimal = 0, _
                        Optional ByVal nSlopeFront9 As Integer = 0, _
                        Optional ByVal decRatingBack9 As Decimal = 0, _
                        Optional ByVal nSlopeBack9 As Integer = 0, _
                        Optional ByVal nACRDBID As Integer = 0, _
                        Optional ByVal CreateUniqueName As Boolean = True) As CCourseTee
        ' create a new object to represent this CourseTee
        Dim objCourseTee As New CCourseTee(m_objCourse)

        ' inject values
        With objCourseTee
            ' Argument order differs from Add: the turn times come last here, after nACRDBID.
            .LoadValues(0, szName, nGender, m_objCourse.ID, _
                        objBackColor, objForeColor, _
                        decRating18, nSlope18, _
                        decRatingFront9, nSlopeFront9, _
                        decRatingBack9, nSlopeBack9, nACRDBID, _
                        nTurnTimeFront, nTurnTimeBack)

            ' save to database
            .Update(CreateUniqueName)
        End With

        ' add to this collection
        MyBase.Add(objCourseTee, objCourseTee.ID)

        ' return to user
        Return objCourseTee
    End Function 'Add

    ''' <summary>
    ''' Registers an existing tee without touching the database; GetTeesByGender uses it to fill a
    ''' filtered collection.
    ''' </summary>
    Friend Function Add(ByVal objCourseTee As CCourseTee) As CCourseTee
        MyBase.Add(objCourseTee, objCourseTee.ID)
        Return objCourseTee
    End Function 'Add

    ''' <summary>
    ''' Imports a tee from a data row unless one with the same name and gender is already present,
    ''' in which case that existing object is returned unchanged. The row's gender text is converted
    ''' with TranslateGender before matching.
    ''' </summary>
    Friend Function Add(ByVal dr As DataRow) As CCourseTee
        Dim szName As String = dr.Item("Name").ToString
        Dim nGender As TPPGender = TranslateGender(dr.Item("Gender").ToString)
        Dim obj As CCourseTee = Find(szName, nGender)
        If obj Is Nothing Then
            obj = CType(LoadDataObject(Nothing, dr), CCourseTee)
            ' The row's ID is replaced with 0, the same starting ID the public Add gives a tee
            ' before its first save.
            obj.ID = 0
            obj.Update(True) ' this will assign a name
            MyBase.Add(obj, obj.ID)
        End If
        Return obj
    End Function 'Add

    Default Public Overloads ReadOnly Property Item( _
            ByVal Index As Integer) As CCourseTee
        Get
            Return CType(MyBase.Item(Index), CCourseTee)
        End Get
    End Property 'Item

    Default Public Overloads ReadOnly Property Item(ByVal Key As String) As CCourseTee
        Get
            Return CType(MyBase.Item(Key), CCourseTee)
        End Get
    End Property 'Item

    Public Function IndexOf(ByVal CourseTeeID As Integer) As Integer
        Return MyBase.IndexOf(CourseTeeID)
    End Function 'IndexOf

    Public Function Find(ByVal nID As Integer) As CCourseTee
        Dim obj As Object = MyBase.Find(nID)
        Return CType(obj, CCourseTee)
    End Function 'Find

    ''' <summary>
    ''' Matches on Name alone through the base class's property lookup, so it cannot tell apart tees
    ''' that share a name across genders; the two-argument overload can.
    ''' </summary>
    Public Function Find(ByVal szName As String) As CCourseTee
        Return CType(MyBase.FindByProperty(szName, "Name", CallType.Get), CCourseTee)
    End Function 'Find

    ''' <summary>
    ''' Linear scan in index order that returns the first tee whose name and gender both match, or
    ''' Nothing when none does. Both conditions are evaluated for every item. Example: with
    ''' "Blue"/gender A at index 0 and "Blue"/gender B at index 1, Find("Blue", B) skips index 0 and
    ''' returns index 1.
    ''' </summary>
    Public Function Find(ByVal szName As String, ByVal nGender As TPPGender) As CCourseTee
        Dim i As Integer
        Dim obj As CCourseTee

        Find = Nothing
        With Me
            For i = 0 To .Count - 1
                obj = CType(.Item(i), CCourseTee)
                With obj
                    If .Name = szName And .Gender = nGender Then
                        Find = obj
                        Exit For
                    End If
                End With 'obj
            Next
        End With
    End Function 'Find

    ''' <summary>
    ''' Builds a new, unloaded collection for the same course that holds the tees matching Gender,
    ''' then sorts it with TeeSortFunction. A Gender of 0 admits every tee, giving a sorted view of
    ''' the whole collection; any other value passes only equal genders. Items go in through the
    ''' Friend Add, so nothing is written to the database.
    ''' </summary>
    Public Function GetTeesByGender(ByVal Gender As GARMEREX.TPP.Infrastructure.TPPGender) As CCourseTees
        Dim nNumberOfTees As Integer
        Dim i As Integer
        Dim objACRDB As CCourseTee

        GetTeesByGender = New CCourseTees
        GetTeesByGender.SetCourse(m_objCourse)

        nNumberOfTees = Me.Count
        For i = 0 To nNumberOfTees - 1
            objACRDB = Me.Item(i)
            If Gender = 0 OrElse objACRDB.Gender = Gender Then
                GetTeesByGender.Add(objACRDB)
            End If
        Next
        GetTeesByGender.Sort(New TeeSortFunction)
    End Function 'GetTeesByGender

    ''' <summary>
    ''' Removal hook. The tee's ID is captured first because the object is disposed and dropped
    ''' before the delete runs, after which CourseTeeDelete removes the row. A null item does
    ''' nothing, and any error, database errors included, comes back as TPPBusinessLayerException.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        Try
            Dim objCourseTee As CCourseTee = CType(obj, CCourseTee)
            If objCourseTee IsNot Nothing Then
                Dim nCourseTeeID As Integer = objCourseTee.CourseTeeID

                ' in some future version, this could be optimized by
                ' deleting bulk items instead of deleting one at a time

                ' first dispose of the object
                objCourseTee.Dispose()
                objCourseTee = Nothing

                ' now delete item from database
                Dim cmd As New SqlClient.SqlCommand("CourseTeeDelete")
                Try
                    With cmd.Parameters
                        .Add("@nCourseTeeID", nCourseTeeID)
                    End With
                    TPPDatabase.ExecuteStoredProc(cmd)
                Finally
                    cmd.Dispose()
                End Try
                cmd = Nothing
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub 'RemoveItem

    Public Overloads Sub Remove(ByVal nID As Integer)
        ' call the function from the base class
        MyBase.Remove(nID)
    End Sub 'Remove

    ''' <summary>
    ''' A tee with this name and gender must be in the collection, because Find returns Nothing
    ''' otherwise.
    ''' </summary>
    Public Overloads Sub Remove(ByVal szName As String, ByVal nGender As TPPGender)
        ' first find the item
        Dim objCourseTee As CCourseTee = Find(szName, nGender)
        Dim nCourseTeeID As Integer = objCourseTee.CourseTeeID

        ' now call the function from the base class
        Remove(objCourseTee.ID)
        objCourseTee = Nothing
    End Sub 'Remove

#Region " Constructors & Destructor "

    Friend Sub New()
        ' parameterless constructor
    End Sub 'New

    ''' <summary>
    ''' The course is stored before MyBase.Load() because LoadDataTable and LoadDataObject read
    ''' m_objCourse.
    ''' </summary>
    Friend Sub New(ByVal objCourse As CCourse)
        ' constructor
        m_objCourse = objCourse
        MyBase.Load()
    End Sub 'New

    ''' <summary>
    ''' Drops the course reference before calling the base Dispose.
    ''' </summary>
    Public Overloads Sub Dispose()
        m_objCourse = Nothing
        MyBase.Dispose()
    End Sub 'Dispose

#End Region ' Constructors & Destructor

End Class 'CCourseTees
#End Region ' CCourseTees

''' <summary>
''' Comparer for GetTeesByGender's sort. It casts both items to CCourseTee and leaves the ordering
''' to CCourseTee.Compare, so changing the order of tees means changing that method.
''' </summary>
Friend Class TeeSortFunction
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
            Implements System.Collections.IComparer.Compare
        Dim objCourseTee1 As CCourseTee = CType(x, CCourseTee)
        Dim objCourseTee2 As CCourseTee = CType(y, CCourseTee)
        Return objCourseTee1.Compare(objCourseTee2)
    End Function
End Class

#Region " CCourseTeeMapTees "

''' <summary>
''' Membership list of one tee map, recording which of the course's tees the map includes. Rows of
''' CourseTeeMapTee are resolved into the course's own CCourseTee objects. Adding or removing an
''' item writes or deletes the matching row at once.
''' </summary>
Public Class CCourseTeeMapTees
    Inherits GARMEREXDataCollection

    ''' <summary>
    ''' Owning map. Its CourseTeeMapID is sent with every command, and its Course leads to the tee
    ''' collection used to resolve rows.
    ''' </summary>
    Private m_objCCourseTeeMap As CCourseTeeMap

    Friend Sub SetCourseTeeMap(ByVal Value As CCourseTeeMap)
        m_objCCourseTeeMap = Value
    End Sub 'SetCourseTeeMap

    Public Function CourseTeeMap() As CCourseTeeMap
        Return m_objCCourseTeeMap
    End Function 'CourseTeeMap

    Protected Overrides Function IsUpdateRequired( _
            ByVal szTableName As String, ByRef dtLastLoad As DateTime) As Boolean
        Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
    End Function 'IsUpdateRequired

    Protected Overrides Function LoadDataTable() As DataTable
        ' Fetches the membership rows for this map, which must already be set.
        Return GetCourseTeeMapTeeDataTable(m_objCCourseTeeMap, 0)
    End Function 'LoadDataTable

    ''' <summary>
    ''' No tee is built from the row. Instead, its CourseTeeID is looked up among the course's tees,
    ''' so the item is the course's own tee object.
    ''' </summary>
    Protected Overrides Function LoadDataObject( _
            ByVal objObject As Object, ByVal dr As DataRow) As Object
        Try
            Dim obj As CCourseTee = CType(objObject, CCourseTee)
            If obj Is Nothing Then
                obj = FindTee(CInt(dr("CourseTeeID")))
            End If
            Return obj
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function 'LoadDataObject

    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "CourseTeeID"
        End Get
    End Property 'KeyFieldName

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "CourseTeeMapTee"
        End Get
    End Property 'TableName

    Protected Overrides ReadOnly Property CollectionObject() _
            As GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property 'CollectionObject

    Default Public Overloads ReadOnly Property Item( _
            ByVal Index As Integer) As CCourseTee
        Get
            Return CType(MyBase.Item(Index), CCourseTee)
        End Get
    End Property 'Item

    Default Public Overloads ReadOnly Property Item(ByVal Key As String) As CCourseTee
        Get
            Return CType(MyBase.Item(Key), CCourseTee)
        End Get
    End Property 'Item

    Public Function IndexOf(ByVal nID As Integer) As Integer
        Return MyBase.IndexOf(nID)
    End Function 'IndexOf

    Public Function Find(ByVal nID As Integer) As CCourseTee
        Dim obj As Object = MyBase.Find(nID)
        Return CType(obj, CCourseTee)
    End Function 'Find

    ''' <summary>
    ''' Resolves a tee ID through CourseTeeMap.Course.Tees, so the map and its course must both be
    ''' set.
    ''' </summary>
    Private Function FindTee(ByVal nCourseTeeId As Integer) As CCourseTee
        Dim ts As CCourseTees
        ts = CourseTeeMap.Course.Tees
        Return ts.Find(nCourseTeeId)
    End Function 'FindTee

    ''' <summary>
    ''' Puts the tee into the collection first and then records the pairing in the database. If
    ''' Update throws, whether for a pairing IsUnique rejects or for a database error, the in-memory
    ''' collection still holds the tee.
    ''' </summary>
    Public Function Add(ByVal objCourseTee As CCourseTee) As CCourseTee
        MyBase.Add(objCourseTee, objCourseTee.ID)
        Update(objCourseTee)
        Return objCourseTee
    End Function 'Add

    ''' <summary>
    ''' Resolves the ID among the course's tees before adding, so the ID has to belong to a tee of
    ''' the map's course.
    ''' </summary>
    Public Function Add(ByVal nCourseTeeID As Integer) As CCourseTee
        Dim objCourseTee As CCourseTee = FindTee(nCourseTeeID)
        Return Add(objCourseTee)
    End Function 'Add

    ''' <summary>
    ''' Writes the map–tee pair only when IsUnique returns True. A rejected pair raises
    ''' UniqueIndexException, but the Catch below catches that too, so callers receive it wrapped in
    ''' TPPBusinessLayerException.
    ''' </summary>
    Private Sub Update(ByVal objCourseTee As CCourseTee)
        Try
            Dim bUnique As Boolean = IsUnique(objCourseTee)
            If bUnique Then
                Dim cmd As New SqlCommand
                With cmd
                    .CommandText = "CourseTeeMapTeeUpdate"
                    .CommandType = CommandType.StoredProcedure
                    With .Parameters
                        .Add("@nCourseTeeMapID", m_objCCourseTeeMap.CourseTeeMapID)
                        .Add("@nCourseTeeID", objCourseTee.CourseTeeID)
                    End With
                    .Parameters("@nCourseTeeMapID").Direction = _
                        ParameterDirection.InputOutput
                    TPPDatabase.ExecuteStoredProc(cmd)
                    .Dispose()
                End With
                cmd = Nothing
            Else
                Throw New UniqueIndexException("CourseTeeMapTee")
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub 'Update

    Public Function IsUnique(ByVal objCourseTee As CCourseTee) As Boolean
        Try
            Dim cmd As New SqlCommand("CourseTeeMapTeeIsUnique")
            With cmd
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Add("@nCourseTeeMapID", m_objCCourseTeeMap.CourseTeeMapID)
                    .Add("@nCourseTeeID", objCourseTee.CourseTeeID)
                    .Add("@bUnique", False)
                End With 'Parameters
                .Parameters("@bUnique").Direction = ParameterDirection.Output
                TPPDatabase.ExecuteStoredProc(cmd)
                IsUnique = CBool(.Parameters("@bUnique").Value)
            End With 'cmd
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function 'IsUnique

    ''' <summary>
    ''' Deletes the pairing row for this map and the tee's ID, disposes the command in the Finally,
    ''' and then removes the key from the base collection. Unlike CCourseTees.RemoveItem, it does
    ''' not dispose the tee object.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        Try
            Dim objCourseTee As CCourseTee = CType(obj, CCourseTee)
            If objCourseTee IsNot Nothing Then
                Dim nID As Integer = objCourseTee.ID
                Dim cmd As New SqlCommand("CourseTeeMapTeeDelete")
                Try
                    With cmd.Parameters
                        .Add("@nCourseTeeMapID", m_objCCourseTeeMap.CourseTeeMapID)
                        .Add("@nCourseTeeID", nID)
                    End With 'Parameters

                    TPPDatabase.ExecuteStoredProc(cmd)
                Finally
                    cmd.Dispose()
                End Try
                objCourseTee = Nothing
                cmd = Nothing
                MyBase.Remove(nID)
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub 'RemoveItem

    ''' <summary>
    ''' Looks the tee up by ID and removes it under its key in string form; an unknown ID does
    ''' nothing.
    ''' </summary>
    Public Overloads Sub Remove(ByVal nID As Integer)
        Dim objCourseTee As CCourseTee = Find(nID)
        If objCourseTee IsNot Nothing Then
            MyBase.Remove(CStr(objCourseTee.ID))
        End If
    End Sub 'Remove

#Region " Constructors & Destructors "

    ''' <summary>
    ''' The map is stored before MyBase.Load() because LoadDataTable and FindTee read it.
    ''' </summary>
    Friend Sub New(ByVal objCourseTeeMap As CCourseTeeMap)
        ' constructor
        m_objCCourseTeeMap = objCourseTeeMap
        MyBase.Load()
    End Sub 'New

    Public Overloads Sub Dispose()
        m_objCCourseTeeMap = Nothing
        MyBase.Dispose()
    End Sub 'Dispose

#End Region 'Constructors & Destructors

End Class 'CCourseTeeMapTees
#End Region ' CCourseTeeMapTees

#Region " CCourseTeeMaps "

''' <summary>
''' Collection of the named tee maps of one course, keyed by map ID, following the same load, add,
''' find and remove pattern as CCourseTees.
''' </summary>
Public Class CCourseTeeMaps
    Inherits GARMEREXDataCollection

    ''' <summary>
    ''' Owning course, handed to every map this collection creates or loads.
    ''' </summary>
    Private m_objCourse As CCourse

    Friend Sub SetCourse(ByVal obj As CCourse)
        m_objCourse = obj
    End Sub 'SetCourse

    Public Function Course() As CCourse
        Return m_objCourse
    End Function 'Course

    Protected Overrides Function IsUpdateRequired( _
            ByVal szTableName As String, ByRef dtLastLoad As DateTime) As Boolean
        Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
    End Function 'IsUpdateRequired

    Protected Overrides Function LoadDataTable() As DataTable
        Return GetCourseTeeMapDataTable(m_objCourse, 0)
    End Function 'LoadDataTable

    ''' <summary>
    ''' Refreshes an existing map or builds one bound to this course, then fills it from the row;
    ''' errors are wrapped in TPPBusinessLayerException.
    ''' </summary>
    Protected Overrides Function LoadDataObject( _
            ByVal objObject As Object, ByVal dr As DataRow) As Object
        Try
            Dim obj As CCourseTeeMap = CType(objObject, CCourseTeeMap)
            If obj Is Nothing Then
                obj = New CCourseTeeMap(m_objCourse)
            End If
            LoadCourseTeeMapObject(obj, dr)
            Return obj
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function 'LoadDataObject

    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "CourseTeeMapID"
        End Get
    End Property 'KeyFieldName

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "CourseTeeMap"
        End Get
    End Property 'TableName

    Protected Overrides ReadOnly Property CollectionObject() _
            As GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property 'CollectionObject

    ''' <summary>
    ''' Creates a map with ID 0, saves it, then adds it keyed by the ID that Update read back from
    ''' the database. Update is called without GetUniqueName, so a name IsUnique rejects makes it
    ''' throw and nothing is added. nCourseID is the value saved, while the name check in Update
    ''' uses m_objCourse.ID.
    ''' </summary>
    Public Function Add(ByVal szName As String, _
            ByVal nCourseID As Integer) As CCourseTeeMap
        ' create a new object to represent this CourseTee
        Dim objCourseTeeMap As New CCourseTeeMap(m_objCourse)

        ' inject values
        With objCourseTeeMap
            .LoadValues(0, szName, nCourseID)

            ' save to database
            .Update()
        End With

        ' add to this collection
        MyBase.Add(objCourseTeeMap, objCourseTeeMap.ID)

        ' return to user
        Return objCourseTeeMap
    End Function 'Add

    ''' <summary>
    ''' Registers an existing map with no database write.
    ''' </summary>
    Friend Function Add(ByVal objCourseTeeMap As CCourseTeeMap) As CCourseTeeMap
        MyBase.Add(objCourseTeeMap, objCourseTeeMap.ID)
        Return objCourseTeeMap
    End Function 'Add

    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) _
            As CCourseTeeMap
        Get
            Return CType(MyBase.Item(Index), CCourseTeeMap)
        End Get
    End Property 'Item

    Default Public Overloads ReadOnly Property Item(ByVal Key As String) _
            As CCourseTeeMap
        Get
            Return CType(MyBase.Item(Key), CCourseTeeMap)
        End Get
    End Property 'Item

    Public Function IndexOf(ByVal nCourseTeeMapID As Integer) As Integer
        Return MyBase.IndexOf(nCourseTeeMapID)
    End Function 'IndexOf

    Public Function Find(ByVal nID As Integer) As CCourseTeeMap
        Dim obj As Object = MyBase.Find(nID)
        Return CType(obj, CCourseTeeMap)
    End Function 'Find

    Public Function Find(ByVal szName As String) As CCourseTeeMap
        Return CType(MyBase.FindByProperty(szName, "Name", CallType.Get), CCourseTeeMap)
    End Function 'Find

    ''' <summary>
    ''' Deletes the map row through CourseTeeMapDelete before disposing the object, the reverse of
    ''' the order in CCourseTees.RemoveItem. A null item does nothing, and failures are wrapped in
    ''' TPPBusinessLayerException.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        Try
            Dim objCourseTeeMap As CCourseTeeMap = CType(obj, CCourseTeeMap)
            If objCourseTeeMap IsNot Nothing Then
                Dim nCourseTeeMapID As Integer = objCourseTeeMap.ID

                ' now delete item from database
                Dim cmd As New SqlClient.SqlCommand("CourseTeeMapDelete")
                Try
                    With cmd.Parameters
                        .Add("@nCourseTeeMapID", nCourseTeeMapID)
                    End With
                    TPPDatabase.ExecuteStoredProc(cmd)
                Finally
                    cmd.Dispose()
                End Try
                objCourseTeeMap.Dispose()
                cmd = Nothing
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub 'RemoveItem

    ''' <summary>
    ''' Unknown IDs are ignored; a found map is removed under its key in string form.
    ''' </summary>
    Public Overloads Sub Remove(ByVal nID As Integer)
        Dim objCourseTeeMap As CCourseTeeMap = Find(nID)
        If objCourseTeeMap IsNot Nothing Then
            MyBase.Remove(CStr(objCourseTeeMap.ID))
        End If
    End Sub 'Remove

    Public Overloads Sub Remove(ByVal szName As String)
        Dim objCourseTeeMap As CCourseTeeMap = CType(FindByProperty(szName, "Name", CallType.Get), CCourseTeeMap)

        ' now call the function from the base class
        Remove(objCourseTeeMap.ID)
    End Sub 'Remove

#Region " Constructors & Destructor "

    ''' <summary>
    ''' Stores the course before MyBase.Load() so the loading hooks, which read it, see it.
    ''' </summary>
    Friend Sub New(ByVal objCourse As CCourse)
        ' constructor
        m_objCourse = objCourse
        MyBase.Load()
    End Sub 'New

    Public Overloads Sub Dispose()
        m_objCourse = Nothing
        MyBase.Dispose()
    End Sub 'Dispose

#End Region ' Constructors & Destructor

End Class 'CCourseTeeMaps
#End Region ' CCourseTeeMaps

#Region " CCourseTeeMap "

''' <summary>
''' One named tee map of a course. It holds its ID, course ID and name, saves itself after a
''' uniqueness check on the name, and lazily owns the collection of tees it includes.
''' </summary>
Public Class CCourseTeeMap
    ''' <summary>
    ''' Database ID. It is 0 for a map created by CCourseTeeMaps.Add until Update reads back the
    ''' saved ID.
    ''' </summary>
    Dim m_nID As Integer
    ''' <summary>
    ''' Course ID that Update saves. It is set through LoadValues or CourseID, separately from
    ''' m_objCourse.
    ''' </summary>
    Dim m_nCourseID As Integer
    Dim m_szCourseTeeMapName As String
    ''' <summary>
    ''' Created on the first TeeMapTees call.
    ''' </summary>
    Dim m_objCCourseTeeMapTees As CCourseTeeMapTees
    ''' <summary>
    ''' Course whose ID IsUnique and SetUniqueName send, so it must be set before either runs.
    ''' </summary>
    Dim m_objCourse As CCourse

    Friend Sub SetCourse(ByVal Value As CCourse)
        m_objCourse = Value
    End Sub 'SetCourse

    Public Function Course() As CCourse
        Return m_objCourse
    End Function 'Course

#Region " Properties "
    ''' <summary>
    ''' Friend writable alias of the same field that CourseTeeMapID exposes read-only.
    ''' </summary>
    Friend Property ID() As Integer
        Get
            Return m_nID
        End Get
        Set(ByVal Value As Integer)
            m_nID = Value
        End Set
    End Property 'ID

    Public ReadOnly Property CourseTeeMapID() As Integer
        Get
            Return m_nID
        End Get
    End Property 'CourseTeeMapID

    Public Property CourseTeeMapName() As String
        Get
            Return m_szCourseTeeMapName
        End Get
        Set(ByVal Value As String)
            m_szCourseTeeMapName = Value
        End Set
    End Property 'CourseTeeMapName

    Public Property CourseID() As Integer
        Get
            Return m_nCourseID
        End Get
        Set(ByVal Value As Integer)
            m_nCourseID = Value
        End Set
    End Property 'CourseID

#End Region 'Properties

#Region " Constructors & Destructors "

    ''' <summary>
    ''' Only the course is stored here; ID, name and course ID come later from LoadValues or the
    ''' properties.
    ''' </summary>
    Friend Sub New(ByVal objCourse As CCourse)
        m_objCourse = objCourse
    End Sub 'New

    ''' <summary>
    ''' Clears only the course reference.
    ''' </summary>
    Public Sub Dispose()
        m_objCourse = Nothing
    End Sub 'Dispose

#End Region ' Constructors & Destructors

#Region " Public Functions "

    ''' <summary>
    ''' With GetUniqueName True, SetUniqueName first replaces the name with one from the database
    ''' and the uniqueness query is skipped; otherwise IsUnique decides. A unique name is saved
    ''' through CourseTeeMapUpdate, and m_nID takes the ID returned through the InputOutput
    ''' parameter, so a new map with ID 0 picks up its stored ID. A rejected name raises
    ''' UniqueIndexException, which the outer Catch wraps in TPPBusinessLayerException like every
    ''' other failure.
    ''' </summary>
    Public Sub Update(Optional ByVal GetUniqueName As Boolean = False)
        Dim UniqueName As Boolean

        Try
            If GetUniqueName Then
                SetUniqueName()
                UniqueName = True
            Else
                UniqueName = IsUnique()
            End If

            ' only save when the name is unique
            If UniqueName Then
                Dim cmd As New SqlCommand
                With cmd
                    .CommandText = "CourseTeeMapUpdate"
                    .CommandType = CommandType.StoredProcedure
                    With .Parameters
                        .Add("@nCourseTeeMapID", m_nID)
                        .Add("@nCourseID", m_nCourseID)
                        .Add("@szCourseTeeMapName", m_szCourseTeeMapName)
                    End With
                    .Parameters("@nCourseTeeMapID").Direction = _
                        ParameterDirection.InputOutput
                    Try
                        TPPDatabase.ExecuteStoredProc(cmd)
                        m_nID = CInt(.Parameters("@nCourseTeeMapID").Value)
                    Catch ex As Exception
                        ' Rethrows unchanged, leaving the outer Catch to do the wrapping.
                        Throw
                    End Try

                    .Dispose()
                End With

                cmd = Nothing
            Else
                Throw New UniqueIndexException( _
                    "Course TeeMapName must be unique", "CourseTeeMap")
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub 'Update

    Public Function IsUnique() As Boolean
        Try
            Dim cmd As New SqlCommand("CourseTeeMapNameIsUnique")
            With cmd
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Add("@szCourseTeeMapName", m_szCourseTeeMapName)
                    .Add("@nCourseID", m_objCourse.ID)
                    .Add("@nCourseTeeMapID", SqlDbType.Int)
                    cmd.Parameters("@nCourseTeeMapID").Value = m_nID
                    .Add("@bUnique", False)

                End With 'Parameters
                .Parameters("@bUnique").Direction = ParameterDirection.Output
                TPPDatabase.ExecuteStoredProc(cmd)
                IsUnique = CBool(.Parameters("@bUnique").Value)
            End With 'cmd

        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function 'IsUnique

    Public Sub SetUniqueName()
        Dim cmd As SqlCommand
        Try
            cmd = New SqlCommand
            With cmd
                .CommandText = "CourseTeeMapGetUniqueName"
                With .Parameters
                    .Add("@szName", m_szCourseTeeMapName)
                    .Add("@nCourseID", m_objCourse.ID)
                    .Add("@nCourseTeeMapID", SqlDbType.Int)
                    cmd.Parameters("@nCourseTeeMapID").Value = m_nID
                    .Add("@szNewName", SqlDbType.VarChar, 100)
                End With 'Parameters
                .Parameters("@szNewName").Direction = ParameterDirection.Output
                TPPDatabase.ExecuteStoredProc(cmd)
                m_szCourseTeeMapName = CStr(.Parameters("@szNewName").Value)
            End With 'cmd
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub 'SetUniqueName

    ''' <summary>
    ''' Sets ID, name and course ID in one step without touching the database; CCourseTeeMaps.Add
    ''' passes ID 0 here.
    ''' </summary>
    Friend Sub LoadValues( _
            ByVal nID As Integer, _
            ByVal szCourseTeeMapName As String, _
            ByVal nCourseID As Integer)
        m_nID = nID
        m_szCourseTeeMapName = szCourseTeeMapName
        m_nCourseID = nCourseID
    End Sub 'LoadValues

#End Region ' Public Functions

#Region " Children "

    ''' <summary>
    ''' The first call constructs the collection, and its constructor loads it. Each later call runs
    ''' Load again on the same instance and returns it, so every caller shares one object.
    ''' </summary>
    Public Function TeeMapTees() As CCourseTeeMapTees
        If m_objCCourseTeeMapTees Is Nothing Then
            m_objCCourseTeeMapTees = New CCourseTeeMapTees(Me)
        Else
            m_objCCourseTeeMapTees.Load()
        End If

        Return m_objCCourseTeeMapTees
    End Function 'TeeMapTees

#End Region ' Children

End Class 'CCourseTeeMap
#End Region ' CCourseTeeMap
