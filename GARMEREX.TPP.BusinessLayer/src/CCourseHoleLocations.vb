' Keeps one course's green depth and width for each hole as a list keyed by hole number, loaded
' from and saved to the database. The constructor stores the course and then calls Load, and
' SelectSQL and IDValue both read that course, so this order is needed. Entries are added or
' removed only in memory. Update replaces rather than merges: it deletes every stored location for
' the course, then inserts one row for each list entry.
Option Strict On

Imports System.Data.SqlClient
Imports GARMEREX.TPP.Infrastructure.TPPDatabase
Imports GARMEREX.Infrastructure.ADO.SQLServer

Public Class CCourseHoleLocations
    Inherits TPPList

    Private m_objCourse As CCourse

    ''' <summary>
    ''' Null Hole, GreenDepth or GreenWidth values become 0. A location passed in is refilled in
    ''' place; otherwise a new one is tied to this list's course.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As DataRow) As Object
        Dim objLocation As CCourseHoleLocation

        Try

            objLocation = CType(objObject, CCourseHoleLocation)

            If objLocation Is Nothing Then
                objLocation = New CCourseHoleLocation(m_objCourse)
            End If

            objLocation.LoadValues(CInt(NullToValue(dr("Hole"), 0)), _
                                   CInt(NullToValue(dr("GreenDepth"), 0)), _
                                   CInt(NullToValue(dr("GreenWidth"), 0)))

            Return objLocation

        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Function
    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "Hole"
        End Get
    End Property

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "CourseHoleLocation"
        End Get
    End Property
    Protected Overrides ReadOnly Property IDParameterName() As String
        Get
            Return "@nCourseID"
        End Get
    End Property

    ''' <summary>
    ''' Returns the course ID. With no course the Get reaches its end, so it yields the Integer
    ''' default 0.
    ''' </summary>
    Protected Overrides ReadOnly Property IDValue() As Integer
        Get
            If m_objCourse IsNot Nothing Then
                Return m_objCourse.ID
            End If
        End Get
    End Property

    Protected Overrides ReadOnly Property UpdateStoredProcedure() As String
        Get
            Return "CourseHoleLocationUpdate"
        End Get
    End Property

    Protected Overrides ReadOnly Property ClearStoredProcedure() As String
        Get
            Return "CourseHoleLocationDelete"
        End Get
    End Property

    ''' <summary>
    ''' Builds the query by putting the integer course ID inline. For example, course 7 gives SELECT
    ''' * FROM dbo.CourseHoleLocationList(7) ORDER BY [Hole]. With no course it returns Nothing.
    ''' </summary>
    Protected Overrides ReadOnly Property SelectSQL() As String
        Get
            If m_objCourse IsNot Nothing Then
                Return "SELECT *   FROM dbo.CourseHoleLocationList(" & _
                    m_objCourse.ID & _
                    ") ORDER BY [Hole]"
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Adds a location only when the hole is not listed yet, keyed by the hole number as text. For
    ''' a hole already present it returns Nothing and leaves the existing entry as it was. Nothing
    ''' is saved until Update.
    ''' </summary>
    Public Overloads Function Add(ByVal Hole As Integer, Optional ByVal Depth As Integer = 0, Optional ByVal Width As Integer = 0) As CCourseHoleLocation

        Try
            Dim objLocation As CCourseHoleLocation = Find(Hole)

            If objLocation Is Nothing Then
                objLocation = New CCourseHoleLocation(m_objCourse)
                objLocation.LoadValues(Hole, Depth, Width)
                MyBase.Add(objLocation, CStr(Hole))
                Return objLocation
            End If

        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Function

    Protected Friend Overloads Function Add(ByVal objHole As CCourseHoleLocation) As CCourseHoleLocation

        ' Keys by the integer Hole value itself and does not check for an existing entry.
        MyBase.Add(objHole, objHole.Hole)
        Return objHole

    End Function

    Friend Overloads Function Add(ByVal dr As DataRow) As CCourseHoleLocation
        ' For loading from a database result set.
        Dim shHole As Integer = Convert.ToInt32(dr("Hole"))
        ' A row whose hole is already listed is ignored, and the existing entry is returned
        ' instead.
        Dim objLocation As CCourseHoleLocation = Find(shHole)

        If objLocation Is Nothing Then
            objLocation = CType(LoadDataObject(Nothing, dr), CCourseHoleLocation)
            MyBase.Add(objLocation, objLocation.Hole)
        End If

        Return objLocation

    End Function

    ' Defined these methods and properties so that the 
    ' compiler will give us strongly typed information.
    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As CCourseHoleLocation
        Get
            Return CType(MyBase.Item(Index), CCourseHoleLocation)
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal Key As String) As CCourseHoleLocation
        Get
            Return CType(MyBase.Item(Key), CCourseHoleLocation)
        End Get
    End Property

    Public Function IndexOf(ByVal Hole As Integer) As Integer

        Return MyBase.IndexOf(Hole)

    End Function

    Public Function Find(ByVal Hole As Integer) As CCourseHoleLocation

        Return CType(MyBase.Find(Hole), CCourseHoleLocation)

    End Function

    ''' <summary>
    ''' Removes by the hole's key in string form; an unknown hole is ignored.
    ''' </summary>
    Public Sub Remove(ByVal Hole As Integer)
        Dim objLocation As CCourseHoleLocation

        objLocation = Find(Hole)
        If objLocation IsNot Nothing Then
            MyBase.Remove(CStr((objLocation.Hole)))
        End If

    End Sub

    Friend Sub New(ByVal objCourse As CCourse)
        MyBase.New()
        m_objCourse = objCourse
        Load()
    End Sub

    Public Overloads Sub Dispose()
        m_objCourse = Nothing
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' The delete runs first so that the inserts rebuild the course's full set; an empty list
    ''' therefore leaves the course with no stored locations. One insert command is reused, and only
    ''' the hole, depth and width values change per row. For example, with holes 1 and 2 listed
    ''' there is one delete call and two insert calls.
    ''' </summary>
    Public Overloads Sub Update()
        Dim cmInsert As New SqlCommand(UpdateStoredProcedure)
        Dim cmClear As New SqlCommand(ClearStoredProcedure)
        Dim objLocation As CCourseHoleLocation

        Try

        ' Clear existing list first
        cmClear.Parameters.Add(IDParameterName, IDValue)
        GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(cmClear)

        With cmInsert

            With .Parameters

                .Add(IDParameterName, IDValue)
                .Add("@nHole", SqlDbType.Int)
                .Add("@nDepth", SqlDbType.Int)
                .Add("@nWidth", SqlDbType.Int)

            End With

            ' Each pass overwrites the three row values on the shared command before executing it;
            ' the course ID parameter stays fixed.
            For Each objLocation In Me
                .Parameters("@nHole").Value = objLocation.Hole
                .Parameters("@nDepth").Value = objLocation.Depth
                .Parameters("@nWidth").Value = objLocation.Width

                GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(cmInsert)

            Next

            .Dispose()

        End With

        Finally
            ' Both commands are disposed even when a call fails partway, which can leave only some
            ' rows inserted.
            cmClear.Dispose()
            cmInsert.Dispose()
        End Try

        cmInsert = Nothing

    End Sub

End Class

''' <summary>
''' Hole has no public setter; only LoadValues sets it, so a listed entry's key cannot drift away
''' from its hole number.
''' </summary>
Public Class CCourseHoleLocation

    Private m_nHole As Integer
    Private m_nDepth As Integer
    Private m_nWidth As Integer
    Private m_objCourse As CCourse

    Friend Sub SetCourse(ByVal obj As CCourse)
        m_objCourse = obj
    End Sub

    Public Function Course() As CCourse
        Return m_objCourse
    End Function

    Public ReadOnly Property Hole() As Integer
        Get
            Return m_nHole
        End Get
    End Property

    Public Property Depth() As Integer
        Get
            Return m_nDepth
        End Get
        Set(ByVal Value As Integer)
            m_nDepth = Value
        End Set
    End Property

    Public Property Width() As Integer
        Get
            Return m_nWidth
        End Get
        Set(ByVal Value As Integer)
            m_nWidth = Value
        End Set
    End Property

    Friend Sub New(ByVal objCourse As CCourse)
        MyBase.New()
        m_objCourse = objCourse
    End Sub

    Public Overloads Sub Dispose()
        m_objCourse = Nothing
    End Sub

    ''' <summary>
    ''' The argument order is hole, depth, width; the order of assignment inside does not matter.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal Hole As Integer, ByVal Depth As Integer, ByVal Width As Integer)
        m_nHole = Hole
        m_nWidth = Width
        m_nDepth = Depth
    End Sub

End Class
