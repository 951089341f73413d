' Builds DataTables of course clubs, courses, tees, holes and tee maps by selecting from
' table-valued SQL functions, and copies each DataRow into its object through LoadValues. Nullable
' numeric columns become 0 through SQLServer.NullToValue. Each Get function takes the parent
' object and an optional ID, puts both numbers into the SQL text, and returns Nothing when the
' parent is Nothing. The hole helpers add up par, length and pace for the full round, the front
' nine or the back nine, and update or remove every hole in a collection.
Imports System.Drawing
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.ADO

Module modCoursesFunctions

#Region "CCourseClubs"

    Public Function GetCourseClubDataTable(Optional ByVal nID As Integer = 0) As DataTable
        ' With the default ID the text becomes "SELECT * FROM dbo.CourseClubList(0) ORDER BY
        ' Name". Only integers are concatenated into the query.
        Dim szSQL As String = "SELECT * FROM dbo.CourseClubList(" & nID & ")" & " ORDER BY Name"
        GetCourseClubDataTable = TPPDatabase.PopulateDataTable(szSQL)
    End Function

    Public Sub LoadCourseClubObject(objCourseClub As CCourseClub, ByVal dr As DataRow)
        ' The ID column is cast without null handling, so a DBNull ID throws. Text columns use
        ' ToString, which turns DBNull into an empty string.
        objCourseClub.LoadValues(CType(dr("CourseClubID"), Integer), dr("Name").ToString(), dr("ShortName").ToString(), dr("ProName").ToString(), dr("TournamentChair").ToString(), CType(SQLServer.NullToValue(dr("CourseAddressID"), 0), Integer), CType(SQLServer.NullToValue(dr("TournamentChairAddressID"), 0), Integer), CType(SQLServer.NullToValue(dr("ACRDBID"), 0), Integer))
    End Sub

#End Region

#Region "CCourses"

    Public Function GetCourseDataTable(objCourseClub As CCourseClub, Optional ByVal nID As Integer = 0) As DataTable
        If objCourseClub Is Nothing = False Then
            ' Returns Nothing instead of an empty table when no club is given, so callers must
            ' check before using the result.
            Dim szSQL As String = "SELECT * FROM dbo.CourseList(" & objCourseClub.CourseClubID & ", " & nID & ")" & " ORDER BY Name"
            Return (TPPDatabase.PopulateDataTable(szSQL))
        End If
        Return (Nothing)
    End Function

    Public Sub LoadCourseObject(ByVal objCourse As CCourse, ByVal dr As DataRow)
        objCourse.LoadValues(CType(dr("CourseID"), Integer), dr("Name").ToString(), CType(SQLServer.NullToValue(dr("CourseClubID"), 0), Integer), dr("ShortName").ToString(), CType(SQLServer.NullToValue(dr("ACRDBID"), 0), Integer))
    End Sub

#End Region

#Region "CCourseTees"

    Public Function GetCourseTeeDataTable(objCourse As CCourse, Optional ByVal nID As Integer = 0) As DataTable
        If objCourse Is Nothing = False Then
            Dim szSQL As String = "SELECT * FROM dbo.CourseTeeList(" & objCourse.CourseID & ", " & nID & ")" & " ORDER BY Name"
            Return (TPPDatabase.PopulateDataTable(szSQL))
        End If
        Return (Nothing)
    End Function

    Public Sub LoadCourseTeeObject(objCourseTee As CCourseTee, ByVal dr As DataRow)
        Dim nTurnTimeFront As Integer
        Dim nTurnTimeBack As Integer

        ' The turn-time columns are optional. Rows from tables that lack them load with 0 instead
        ' of failing on a missing column.
        If dr.Table.Columns.Contains("TurnTimeFront") Then
            nTurnTimeFront = Convert.ToInt32(SQLServer.NullToValue(dr("TurnTimeFront"), 0))
        End If
        If dr.Table.Columns.Contains("TurnTimeBack") Then
            nTurnTimeBack = Convert.ToInt32(SQLServer.NullToValue(dr("TurnTimeBack"), 0))
        End If

        ' Colours are stored as ARGB integers. A NULL becomes 0, and Color.FromArgb(0) is fully
        ' transparent black. Gender text goes through modTPPEngine.TranslateGender.
        objCourseTee.LoadValues(CType(dr("CourseTeeID"), Integer), dr("Name").ToString(), modTPPEngine.TranslateGender(dr("Gender").ToString()), CType(SQLServer.NullToValue(dr("CourseID"), 0), Integer), Color.FromArgb(CType(SQLServer.NullToValue(dr("BackColor"), 0), Integer)), Color.FromArgb(CType(SQLServer.NullToValue(dr("ForeColor"), 0), Integer)), CType(SQLServer.NullToValue(dr("Rating18"), 0), Decimal), CType(SQLServer.NullToValue(dr("Slope18"), 0), Integer), CType(SQLServer.NullToValue(dr("RatingFront9"), 0), Decimal), CType(SQLServer.NullToValue(dr("SlopeFront9"), 0), Integer), CType(SQLServer.NullToValue(dr("RatingBack9"), 0), Decimal), CType(SQLServer.NullToValue(dr("SlopeBack9"), 0), Integer), CType(SQLServer.NullToValue(dr("ACRDBID"), 0), Integer), nTurnTimeFront, nTurnTimeBack)
    End Sub

#End Region

#Region "CCourseHoles"

    Public Function GetCourseHoleDataTable(objCourseTee As CCourseTee, Optional ByVal nID As Integer = 0) As DataTable
        If objCourseTee Is Nothing = False Then
            Dim szSQL As String = "SELECT * FROM dbo.CourseHoleList(" & objCourseTee.CourseTeeID & ", " & nID & ")" & " ORDER BY Hole"
            Return (TPPDatabase.PopulateDataTable(szSQL))
        End If
        Return (Nothing)
    End Function

    Public Sub LoadCourseHoleObject(ByVal objCourseHole As CCourseHole, ByVal dr As DataRow)
        ' Hole, par and handicap are narrowed to Short, while length and pace stay Integer.
        objCourseHole.LoadValues(CType(dr("CourseHoleID"), Integer), CType(SQLServer.NullToValue(dr("CourseTeeID"), 0), Integer), CType(SQLServer.NullToValue(dr("Hole"), 0), Short), CType(SQLServer.NullToValue(dr("Length"), 0), Integer), CType(SQLServer.NullToValue(dr("Pace"), 0), Integer), CType(SQLServer.NullToValue(dr("Par"), 0), Short), CType(SQLServer.NullToValue(dr("Handicap"), 0), Short), CType(SQLServer.NullToValue(dr("ACRDBID"), 0), Integer))
    End Sub

    Public Sub UpdateAllHoles(objCourseHoles As CCourseHoles)
        Dim objCourseHole As CCourseHole

        ' Saves holes in enumeration order. An exception from one hole stops the loop, and holes
        ' already saved stay saved.
        For Each objCourseHole In objCourseHoles
            objCourseHole.Update()
        Next
    End Sub

    Public Sub RemoveAllHoles(objCourseHoles As CCourseHoles)
        Dim nLoop As Integer

        ' Runs backwards because Remove shrinks the collection: with 18 holes the indexes go 17
        ' down to 0, so no index goes stale. Each removal is by the hole's Hole number, not by its
        ' index.
        For nLoop = (objCourseHoles.Count - 1) To 0 Step -1
            objCourseHoles.Remove(objCourseHoles.Item(nLoop).Hole)
        Next
    End Sub

    ''' <summary>
    ''' Side18 sums every hole, Front takes holes below 10 and Back takes holes above 9. Any other
    ''' TPPSide value returns 0. For example, nine par-4 holes numbered 1 to 9 give 36 for Front and
    ''' 0 for Back.
    ''' </summary>
    Public Function GetPar(objCourseHoles As CCourseHoles, side As TPPSide) As Short
        Dim objCourseHole As CCourseHole
        Dim sPar As Short

        Select Case side
            Case TPPSide.Side18
                For Each objCourseHole In objCourseHoles
                    sPar += objCourseHole.Par
                Next
            Case TPPSide.Front
                For Each objCourseHole In objCourseHoles
                    If objCourseHole.Hole < 10 Then
                        sPar += objCourseHole.Par
                    End If
                Next
            Case TPPSide.Back
                For Each objCourseHole In objCourseHoles
                    If objCourseHole.Hole > 9 Then
                        sPar += objCourseHole.Par
                    End If
                Next
        End Select
        Return (sPar)
    End Function

    ''' <summary>
    ''' Uses the same front/back split as GetPar, adding up hole lengths into an Integer.
    ''' </summary>
    Public Function GetLength(objCourseHoles As CCourseHoles, side As TPPSide) As Integer
        Dim objCourseHole As CCourseHole
        Dim nLength As Integer

        Select Case side
            Case TPPSide.Side18
                For Each objCourseHole In objCourseHoles
                    nLength += objCourseHole.Length
                Next
            Case TPPSide.Front
                For Each objCourseHole In objCourseHoles
                    If objCourseHole.Hole < 10 Then
                        nLength += objCourseHole.Length
                    End If
                Next
            Case TPPSide.Back
                For Each objCourseHole In objCourseHoles
                    If objCourseHole.Hole > 9 Then
                        nLength += objCourseHole.Length
                    End If
                Next
        End Select
        Return (nLength)
    End Function

    ''' <summary>
    ''' Uses the same front/back split again, adding up each hole's Pace value.
    ''' </summary>
    Public Function GetPace(objCourseHoles As CCourseHoles, side As TPPSide) As Integer
        Dim objCourseHole As CCourseHole
        Dim nPace As Integer

        Select Case side
            Case TPPSide.Side18
                For Each objCourseHole In objCourseHoles
                    nPace += objCourseHole.Pace
                Next
            Case TPPSide.Front
                For Each objCourseHole In objCourseHoles
                    If objCourseHole.Hole < 10 Then
                        nPace += objCourseHole.Pace
                    End If
                Next
            Case TPPSide.Back
                For Each objCourseHole In objCourseHoles
                    If objCourseHole.Hole > 9 Then
                        nPace += objCourseHole.Pace
                    End If
                Next
        End Select
        Return (nPace)
    End Function

    ''' <summary>
    ''' Tee maps are listed by course, and the rows are ordered by the CourseTeeMapName column.
    ''' </summary>
    Public Function GetCourseTeeMapDataTable(objCourse As CCourse, Optional ByVal nID As Integer = 0) As DataTable
        If objCourse Is Nothing = False Then
            Dim szSQL As String = "SELECT * FROM dbo.CourseTeeMapList(" & objCourse.CourseID & ", " & nID & ")" & " ORDER BY CourseTeeMapName"
            Return (TPPDatabase.PopulateDataTable(szSQL))
        End If
        Return (Nothing)
    End Function

#End Region

#Region "CCourseTeeMaps"

    Public Sub LoadCourseTeeMapObject(ByVal objCourseTeeMap As CCourseTeeMap, ByVal dr As DataRow)
        ' CourseID uses NullToValue, but the map ID and name are read directly, so a DBNull map ID
        ' throws.
        objCourseTeeMap.LoadValues(CType(dr("CourseTeeMapID"), Integer), dr("Name").ToString(), CType(SQLServer.NullToValue(dr("CourseID"), 0), Integer))
    End Sub

    Public Function GetCourseTeeMapTeeDataTable(objCourseTeeMap As CCourseTeeMap, Optional ByVal nID As Integer = 0) As DataTable
        If objCourseTeeMap Is Nothing = False Then
            ' Lists the tees of one map, ordered by CourseTeeID, and returns Nothing when no map
            ' is given.
            Dim szSQL As String = "SELECT * FROM dbo.CourseTeeMapTeeList(" & objCourseTeeMap.CourseTeeMapID & ")" & " ORDER BY CourseTeeID"
            Return (TPPDatabase.PopulateDataTable(szSQL))
        End If
        Return (Nothing)
    End Function
#End Region

End Module
