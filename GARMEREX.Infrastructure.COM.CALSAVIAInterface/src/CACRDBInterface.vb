' Wraps a late-bound ratings-database engine, created from whichever of two COM ProgIDs is
' registered, and turns its course and tee data into the CALSAVIA structures. The constructor
' picks and starts the engine. Every later call goes through Common's reflection helpers with the
' stored instance and Type, so each one depends on LoadedOK being True. CourseList and TeeList are
' Shared so that CEOInterface can run the same walks over its own engine. Dispose closes the
' engine and clears the reference.
Option Strict On
Option Explicit On

Public Class CACRDBInterface
    Implements IDisposable

    ''' <summary>
    ''' The engine instance. It is Nothing when no ProgID was found or when the engine reported that
    ''' it did not load, and LoadedOK tests exactly this.
    ''' </summary>
    Private m_objACRDB As Object
    ''' <summary>
    ''' Type used for every late-bound call on the engine; it is cleared together with the instance
    ''' when loading fails.
    ''' </summary>
    Private m_objType As Type
    ''' <summary>
    ''' True when the 2003 ProgID was chosen. It is set before loading, so it keeps that value even
    ''' when the load fails.
    ''' </summary>
    Private m_b2004 As Boolean


    Public Sub Dispose() Implements IDisposable.Dispose
        If m_objACRDB IsNot Nothing Then
            ' The close resolves CloseObject through the object's runtime type, not through
            ' m_objType. A second Dispose finds the field already Nothing and does nothing.
            Common.CallObjectClose(m_objACRDB)
        End If
        m_objACRDB = Nothing
    End Sub

    Public Sub New()
        Initialize()
    End Sub

    Private Sub Initialize()
        Dim objType As Type

        m_objACRDB = Nothing
        m_objType = Nothing
        m_b2004 = False

        objType = Nothing

        Dim type2002 As Type = Nothing
        ' GetTypeFromProgID returns Nothing for an unregistered ProgID, and the empty Catch turns
        ' any lookup error into Nothing too. A missing engine therefore only leaves LoadedOK
        ' False.
        Try
            type2002 = Type.GetTypeFromProgID("ACRDB2002.CACRDBEngine")
        Catch
        End Try

        Dim type2003 As Type = Nothing
        Try
            type2003 = Type.GetTypeFromProgID("ACRDB2003.CACRDBEngine")
        Catch
        End Try

        If Not (type2002 Is Nothing And type2003 Is Nothing) Then

            ' When both ProgIDs are registered, the 2003 engine is used.
            If type2003 IsNot Nothing Then
                m_b2004 = True
                objType = type2003
            Else
                m_b2004 = False
                objType = type2002
            End If

        End If

        If objType IsNot Nothing Then
            m_objACRDB = Activator.CreateInstance(objType)
            m_objType = objType

            'Start Database Object for accessing master list of ratings.
            Common.CallObjectMethod(m_objACRDB, m_objType, "StartACRDB")

            'Verify db loaded OK.
            Dim bCheck As Boolean = Convert.ToBoolean(Common.CallObjectMethod(m_objACRDB, m_objType, "IsLoadedOK"))
            ' A failed check closes the engine and clears both fields, so LoadedOK returns False
            ' and the accessors receive Nothing as their target.
            If Not bCheck Then
                Common.CallObjectClose(m_objACRDB)
                m_objACRDB = Nothing
                m_objType = Nothing
            End If
        End If
    End Sub

    Public Function LoadedOK() As Boolean
        Return m_objACRDB IsNot Nothing
    End Function

    Public Function Is2004() As Boolean
        Return m_b2004
    End Function

    ''' <summary>
    ''' Default indexer that reads or writes any engine property by name, so wrapper("X") maps
    ''' straight to the engine's X. It passes m_objACRDB on as it is, with no LoadedOK check.
    ''' </summary>
    Default Public Property ACRDBObjectProperty(ByVal PropertyName As String) As Object
        Get
            Return Common.CallObjectProperty(m_objACRDB, m_objType, PropertyName)
        End Get
        Set(ByVal Value As Object)
            Common.CallObjectProperty(m_objACRDB, m_objType, PropertyName) = Value
        End Set
    End Property

    ''' <summary>
    ''' Works like the indexer, but for properties that take one argument; the setter sends that
    ''' argument before the value.
    ''' </summary>
    Public Property ACRDBObjectPropertyWithParam(ByVal PropertyName As String, ByVal objParam As Object) As Object
        Get
            Return Common.CallObjectPropertyWithParam(m_objACRDB, m_objType, PropertyName, objParam)
        End Get
        Set(ByVal Value As Object)
            Common.CallObjectPropertyWithParam(m_objACRDB, m_objType, PropertyName, objParam) = Value
        End Set
    End Property

    ''' <summary>
    ''' args is handed on as the ParamArray array itself, so the engine receives its elements as
    ''' separate arguments.
    ''' </summary>
    Public Function ACRDBObjectMethod(ByVal MethodName As String, ByVal ParamArray args() As Object) As Object
        Return Common.CallObjectMethod(m_objACRDB, m_objType, MethodName, args)
    End Function

    Public Function ACRDBCourseList() As CALSAVIACourseInformation()
        Return CourseList(m_objACRDB, m_objType)
    End Function

    ''' <summary>
    ''' The course walk shared with CEOInterface.EOCourseList: both engines answer GetCourseList
    ''' and GetClubFromID.
    ''' </summary>
    Friend Shared Function CourseList(ByVal objEngine As Object, ByVal objType As Type) As CALSAVIACourseInformation()
        Dim ary2d As Object(,)
        Dim aryCourses() As CALSAVIACourseInformation
        ' With no engine, or with a null or empty list, aryCourses is never allocated and the
        ' function returns Nothing rather than an empty array.
        If objEngine IsNot Nothing Then
            Dim obj As Object
            obj = Common.CallObjectMethod(objEngine, objType, "GetCourseList")
            ary2d = CType(obj, Object(,))
            If Not (ary2d Is Nothing) AndAlso ary2d.Length > 0 Then
                ' GetCourseList puts fields in the first dimension and courses in the second. An
                ' array with upper bounds (4, 2) therefore yields aryCourses(2), which holds three
                ' courses, 0 to 2.
                Dim nMaxCols As Integer = ary2d.GetUpperBound(1)
                ReDim aryCourses(nMaxCols)
                ' Holds the last club ID looked up and starts at 0. A first course whose club ID
                ' is 0 gets no lookup, so its ClubName and CourseName stay unset.
                Dim dtClubCurrent As Integer = Nothing
                Dim objClub As Object = Nothing
                For i As Integer = 0 To nMaxCols
                    With aryCourses(i)
                        .ClubNumber = Convert.ToString(ary2d(CInt(ACRDBCourseColumns.ClubNumber), i))
                        .CourseClubID = Convert.ToInt32(ary2d(CInt(ACRDBCourseColumns.CourseClubID), i))
                        .CourseID = Convert.ToInt32(ary2d(CInt(ACRDBCourseColumns.CourseID), i))
                        .FullName = Convert.ToString(ary2d(CInt(ACRDBCourseColumns.CourseName), i))
                        ' A club is fetched only when the club ID differs from the previous row's.
                        ' Consecutive courses of one club share a single GetClubFromID call, while
                        ' rows that alternate between clubs fetch every time.
                        If .CourseClubID <> dtClubCurrent Then
                            dtClubCurrent = .CourseClubID
                            objClub = Common.CallObjectMethod(objEngine, objType, "GetClubFromID", dtClubCurrent)
                        End If
                        ' When GetClubFromID returns Nothing, that Nothing replaces the earlier
                        ' club object, and the row's ClubName and CourseName are left unset.
                        If Not (objClub Is Nothing) Then
                            .ClubName = Convert.ToString(Common.CallObjectProperty(objClub, "ClubName"))
                            If .FullName.Length >= .ClubName.Length + 3 Then
                                ' The club name plus three separator characters is cut off.
                                ' "Pine Hill - North" with club "Pine Hill" (9 characters)
                                ' gives Substring(12), which is "North". A full name only one
                                ' or two characters longer than the club name gives a
                                ' CourseName of Nothing.
                                .CourseName = .FullName.Substring(.ClubName.Length + 3)
                            Else
                                .CourseName = Nothing
                            End If
                        End If
                    End With
                Next i
            End If
        End If
        Return aryCourses
    End Function

    Public Function ACRDBTeeList(ByVal CourseClubID As Integer, ByVal nCourseID As Integer) As CALSAVIATeeInformation()
        Return TeeList(m_objACRDB, m_objType, CourseClubID, nCourseID)
    End Function

    ''' <summary>
    ''' The tee walk shared with CEOInterface.EOTeeList.
    ''' </summary>
    Friend Shared Function TeeList(ByVal objEngine As Object, ByVal objType As Type, ByVal CourseClubID As Integer, ByVal nCourseID As Integer) As CALSAVIATeeInformation()
        Dim objClub As Object
        Dim aryCALSAVIATees() As CALSAVIATeeInformation

        ' Each step down from club to courses to course to tees stops at Nothing, and the function
        ' then returns Nothing rather than an empty array.
        objClub = Common.CallObjectMethod(objEngine, objType, "GetClubFromID", CourseClubID)
        If objClub IsNot Nothing Then
            Dim objCx As Object
            objCx = Common.CallObjectProperty(objClub, "CoursesObject")
            If objCx IsNot Nothing Then
                Dim objC As Object
                objC = Common.CallObjectMethod(objCx, "FindByID", nCourseID)
                If objC IsNot Nothing Then
                    Dim objTx As Object
                    objTx = Common.CallObjectProperty(objC, "TeesObject")
                    If objTx IsNot Nothing Then
                        Dim nTees As Integer
                        nTees = Convert.ToInt32(Common.CallObjectProperty(objTx, "Count"))
                        ' A Count of 0 gives ReDim to -1, which makes an empty array. The engine's
                        ' Item is 1-based, so tee n lands at index n - 1.
                        ReDim aryCALSAVIATees(nTees - 1)
                        Dim objT As Object
                        Dim ntIdx As Integer
                        Dim calsaviaIdx As Integer
                        Dim t As Type
                        For ntIdx = 1 To nTees
                            objT = Common.CallObjectPropertyWithParam(objTx, "Item", ntIdx)
                            ' A Nothing item leaves its slot as a default structure, with zeros
                            ' and Nothing strings.
                            If objT IsNot Nothing Then
                                calsaviaIdx = ntIdx - 1
                                ' Tee properties are resolved through the tee's own runtime type.
                                ' CourseID is read from the course object's ID, not taken from
                                ' nCourseID.
                                t = objT.GetType
                                aryCALSAVIATees(calsaviaIdx).CourseID = Convert.ToInt32(Common.CallObjectProperty(objC, "ID"))
                                aryCALSAVIATees(calsaviaIdx).Rating18 = Convert.ToDecimal(Common.CallObjectProperty(objT, t, "Rating"))
                                aryCALSAVIATees(calsaviaIdx).RatingBack9 = Convert.ToDecimal(Common.CallObjectProperty(objT, t, "RatingBack9"))
                                aryCALSAVIATees(calsaviaIdx).RatingFront9 = Convert.ToDecimal(Common.CallObjectProperty(objT, t, "RatingFront9"))
                                aryCALSAVIATees(calsaviaIdx).Slope18 = Convert.ToInt32(Common.CallObjectProperty(objT, t, "Slope"))
                                aryCALSAVIATees(calsaviaIdx).SlopeBack9 = Convert.ToInt32(Common.CallObjectProperty(objT, t, "SlopeBack9"))
                                aryCALSAVIATees(calsaviaIdx).SlopeFront9 = Convert.ToInt32(Common.CallObjectProperty(objT, t, "SlopeFront9"))
                                aryCALSAVIATees(calsaviaIdx).TeeID = Convert.ToInt32(Common.CallObjectProperty(objT, t, "ID"))
                                aryCALSAVIATees(calsaviaIdx).TeeName = Convert.ToString(Common.CallObjectProperty(objT, t, "TeeName"))
                                ' The integer is cast with no range check: 1 and 2 map to Male and
                                ' Female, and any other code gives an unnamed enum value.
                                aryCALSAVIATees(calsaviaIdx).Gender = CType(Convert.ToInt32(Common.CallObjectProperty(objT, t, "Gender")), CALSAVIAGender)
                            End If
                        Next ntIdx
                    End If
                End If
            End If
        End If

        Return aryCALSAVIATees
    End Function

    ''' <summary>
    ''' These index the first dimension of the GetCourseList array. CourseName (1) holds the full
    ''' name, which becomes FullName; CourseName itself is derived afterwards from it.
    ''' </summary>
    Private Enum ACRDBCourseColumns
        ClubNumber
        CourseName
        CourseClubID
        CourseID
        Selected
    End Enum

    Private Enum ACRDBTeeColumns
        Course
        Tee
        Side
        Rating
        Slope
        Gender
        ID
    End Enum

    ''' <summary>
    ''' Member values equal the hole counts, so a value converts directly to 9 or 18.
    ''' </summary>
    Public Enum EOHoles
        Holes9 = 9
        Holes18 = 18
    End Enum

    Public Enum EODefaultSide
        Side18
        Front9
        Back9
    End Enum


End Class
