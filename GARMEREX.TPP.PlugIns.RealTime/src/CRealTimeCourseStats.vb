''' ----------------------------------------------------------------------------------------------------
''' CRealTimeCourseStats
''' This class encapsulates information on previously completed rounds for scoring in real time.
''' ----------------------------------------------------------------------------------------------------
Public Class CRealTimeCourseStats
    ''' <summary>
    ''' Tournament ID passed to all three database table functions that GetData queries.
    ''' </summary>
    Private m_nTournamentID As Integer
    ''' <summary>
    ''' Round numbers to include in the statistics. GetData joins them into one comma-separated
    ''' string, and Rounds hands back this same array.
    ''' </summary>
    Private m_nRounds As Integer()
    ''' <summary>
    ''' One row per course from dbo.Course_Statistics, keyed on CourseID. It stays Nothing until
    ''' GetData runs, so every course-level getter returns 0 and CourseExists returns False before
    ''' then.
    ''' </summary>
    Private m_dtInfo As DataTable
    ''' <summary>
    ''' One row per course and hole, with Length and LengthSort joined in from the hole information.
    ''' It is keyed on CourseID plus Hole, and is Nothing until GetData runs.
    ''' </summary>
    Private m_dtInfoHole As DataTable
    ''' <summary>
    ''' Only stores the arguments. No query runs until GetData is called.
    ''' </summary>
    Public Sub New(ByVal nTournamentID As Integer, ByVal nRounds As Integer())
        Me.m_nTournamentID = nTournamentID
        Me.m_nRounds = nRounds
    End Sub
    Public Function Rounds() As Integer()
        Return Me.m_nRounds
    End Function
    ''' <summary>
    ''' Loads both tables and must be called before any lookup. Calling it again replaces both
    ''' tables with fresh results for the same tournament and rounds.
    ''' </summary>
    Public Sub GetData()
        Dim sb As New Text.StringBuilder
        Dim sRounds As New Text.StringBuilder
        Dim nRound As Integer

        ' Rounds {1, 2, 3} become "1,2,3". An empty array gives an empty list, which is passed to
        ' the database functions as ''.
        For Each nRound In Me.m_nRounds
            If sRounds.Length > 0 Then sRounds.Append(",")
            sRounds.Append(nRound)
        Next

        ' With tournament 42 and rounds "1,2" the text is SELECT * FROM
        ' dbo.Course_Statistics(42,'1,2'). Only integers are concatenated in.
        With sb
            .Append("SELECT *")
            .Append("  FROM dbo.Course_Statistics(")
            .Append(Me.m_nTournamentID)
            .Append(",'")
            .Append(sRounds)
            .Append("')")
        End With

        Me.m_dtInfo = TPP.Infrastructure.TPPDatabase.PopulateDataTable(sb.ToString)
        With Me.m_dtInfo
            ' The key is what lets FindRow call Rows.Find with a bare course ID. Setting it throws
            ' if the query returns the same CourseID twice.
            .PrimaryKey = New DataColumn() {Me.m_dtInfo.Columns("CourseID")}
        End With

        With sb
            ' Clears the builder so the second query reuses it. sRounds is kept for the hole
            ' query.
            .Length = 0
            ' Only holes present in both functions survive the inner join, matched on course and
            ' hole number. A hole missing from either side has no row, so its getters return
            ' defaults.
            .Append("SELECT CH.*, TCHI.Length, TCHI.LengthSort")
            .Append("  FROM dbo.Course_HoleStatistics(")
            .Append(Me.m_nTournamentID)
            .Append(",'")
            .Append(sRounds)
            .Append("') CH INNER JOIN dbo.TournamentCourseHoleInformation(")
            .Append(Me.m_nTournamentID)
            .Append(") TCHI")
            .Append(" ON CH.CourseID = TCHI.CourseID")
            .Append(" AND CH.Hole = TCHI.Hole")
        End With

        Me.m_dtInfoHole = TPP.Infrastructure.TPPDatabase.PopulateDataTable(sb.ToString)
        With Me.m_dtInfoHole
            ' The key order is CourseID then Hole, and FindHoleRow must pass its key values in
            ' that same order.
            .PrimaryKey = New DataColumn() {Me.m_dtInfoHole.Columns("CourseID"), Me.m_dtInfoHole.Columns("Hole")}
        End With
    End Sub
    ''' <summary>
    ''' Returns Nothing when GetData has not run or when no row matches the course and hole. VB
    ''' returns the default for a function that reaches End Function without a Return.
    ''' </summary>
    Private Function FindHoleRow(ByVal nCourseID As Integer, ByVal nHole As Integer) As DataRow
        If Not Me.m_dtInfoHole Is Nothing Then
            ' aKeys(1) declares two elements, indexes 0 and 1, matching the two-column primary
            ' key.
            Dim aKeys(1) As Object
            aKeys(0) = nCourseID
            aKeys(1) = nHole
            Return Me.m_dtInfoHole.Rows.Find(aKeys)
        End If
    End Function
    ''' <summary>
    ''' Returns Nothing when the row is missing or the column holds DBNull.
    ''' </summary>
    Private Function GetStringHoleValue(ByVal nCourseID As Integer, ByVal nHole As Integer, ByVal szCol As String) As String
        Dim dr As DataRow = Me.FindHoleRow(nCourseID, nHole)

        If Not dr Is Nothing Then
            If Not dr(szCol) Is DBNull.Value Then
                Return dr(szCol).ToString
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns 0 when the row is missing or the value is DBNull, so a caller cannot tell an absent
    ''' hole from a real zero.
    ''' </summary>
    Private Function GetIntegerHoleValue(ByVal nCourseID As Integer, ByVal nHole As Integer, ByVal szCol As String) As Integer
        Dim dr As DataRow = Me.FindHoleRow(nCourseID, nHole)
        If Not dr Is Nothing Then
            If Not dr(szCol) Is DBNull.Value Then
                Return Convert.ToInt32(dr(szCol))
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns 0D when the row is missing or the value is DBNull, the same as the integer getter.
    ''' </summary>
    Private Function GetDecimalHoleValue(ByVal nCourseID As Integer, ByVal nHole As Integer, ByVal szCol As String) As Decimal
        Dim dr As DataRow = Me.FindHoleRow(nCourseID, nHole)
        If Not dr Is Nothing Then
            If Not dr(szCol) Is DBNull.Value Then
                Return Convert.ToDecimal(dr(szCol))
            End If
        End If
    End Function
    ''' <summary>
    ''' Each hole-level getter passes a fixed column name to a typed helper. A column name the query
    ''' did not return throws when the row is read.
    ''' </summary>
    Public Function Eagles(ByVal nCourseID As Integer, ByVal nHole As Integer) As Integer
        Return Me.GetIntegerHoleValue(nCourseID, nHole, "Eagles")
    End Function
    Public Function Birdies(ByVal nCourseID As Integer, ByVal nHole As Integer) As Integer
        Return Me.GetIntegerHoleValue(nCourseID, nHole, "Birdies")
    End Function
    Public Function Pars(ByVal nCourseID As Integer, ByVal nHole As Integer) As Integer
        Return Me.GetIntegerHoleValue(nCourseID, nHole, "Pars")
    End Function
    Public Function Bogeys(ByVal nCourseID As Integer, ByVal nHole As Integer) As Integer
        Return Me.GetIntegerHoleValue(nCourseID, nHole, "Bogeys")
    End Function
    Public Function DoubleBogeys(ByVal nCourseID As Integer, ByVal nHole As Integer) As Integer
        Return Me.GetIntegerHoleValue(nCourseID, nHole, "DoubleBogeys")
    End Function
    Public Function Others(ByVal nCourseID As Integer, ByVal nHole As Integer) As Integer
        Return Me.GetIntegerHoleValue(nCourseID, nHole, "Others")
    End Function
    ''' <summary>
    ''' Reads the column named Par from the hole statistics.
    ''' </summary>
    Public Function HolePar(ByVal nCourseID As Integer, ByVal nHole As Integer) As Integer
        Return Me.GetIntegerHoleValue(nCourseID, nHole, "Par")
    End Function
    ''' <summary>
    ''' Reads the Length text and returns its lower bound. For "380 - 395" IndexOf gives 4 and
    ''' Substring(0, 3) yields "380". A value with no dash is converted whole, an empty or missing
    ''' length returns 0, and non-numeric text throws FormatException.
    ''' </summary>
    Public Function HoleLengthMin(ByVal nCourseID As Integer, ByVal nHole As Integer) As Integer
        Dim szLength As String = Me.HoleLength(nCourseID, nHole)
        Dim nPos As Integer

        If Not szLength Is Nothing AndAlso szLength.Length > 0 Then
            nPos = szLength.IndexOf("-")
            If nPos < 0 Then
                Return Convert.ToInt32(szLength)
            Else
                Return Convert.ToInt32(szLength.Substring(0, nPos - 1))
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns the upper bound of the Length text. For "380 - 395" Substring(5) gives " 395", which
    ''' Convert.ToInt32 accepts despite the leading space, giving 395. A value without a dash yields
    ''' the same number as HoleLengthMin.
    ''' </summary>
    Public Function HoleLengthMax(ByVal nCourseID As Integer, ByVal nHole As Integer) As Integer
        Dim szLength As String = Me.HoleLength(nCourseID, nHole)
        Dim nPos As Integer

        If Not szLength Is Nothing AndAlso szLength.Length > 0 Then
            nPos = szLength.IndexOf("-")
            If nPos < 0 Then
                Return Convert.ToInt32(szLength)
            Else
                Return Convert.ToInt32(szLength.Substring(nPos + 1))
            End If
        End If
    End Function
    ''' <summary>
    ''' Raw Length text as returned by the hole information function. It may hold a single number or
    ''' a dash-separated pair.
    ''' </summary>
    Public Function HoleLength(ByVal nCourseID As Integer, ByVal nHole As Integer) As String
        Return Me.GetStringHoleValue(nCourseID, nHole, "Length")
    End Function
    ''' <summary>
    ''' HoleAvg reads Average and ToParAvg reads ToPar, both as Decimal defaulting to 0.
    ''' </summary>
    Public Function HoleAvg(ByVal nCourseID As Integer, ByVal nHole As Integer) As Decimal
        Return Me.GetDecimalHoleValue(nCourseID, nHole, "Average")
    End Function
    Public Function ToParAvg(ByVal nCourseID As Integer, ByVal nHole As Integer) As Decimal
        Return Me.GetDecimalHoleValue(nCourseID, nHole, "ToPar")
    End Function
    Public Function Rank(ByVal nCourseID As Integer, ByVal nHole As Integer) As Integer
        Return Me.GetIntegerHoleValue(nCourseID, nHole, "Rank")
    End Function
    ''' <summary>
    ''' Count reads the TimesPlayed column, not a column named Count.
    ''' </summary>
    Public Function Count(ByVal nCourseID As Integer, ByVal nHole As Integer) As Integer
        Return Me.GetIntegerHoleValue(nCourseID, nHole, "TimesPlayed")
    End Function
    ''' <summary>
    ''' Single-column lookup on the CourseID key. It returns Nothing before GetData runs or for an
    ''' unknown course.
    ''' </summary>
    Private Function FindRow(ByVal nCourseID As Integer) As DataRow
        If Not Me.m_dtInfo Is Nothing Then
            Return Me.m_dtInfo.Rows.Find(nCourseID)
        End If
    End Function
    ''' <summary>
    ''' Returns 0 for a missing course or a DBNull value.
    ''' </summary>
    Private Function GetIntegerValue(ByVal nCourseID As Integer, ByVal szCol As String) As Integer
        Dim dr As DataRow = Me.FindRow(nCourseID)
        If Not dr Is Nothing Then
            If Not dr(szCol) Is DBNull.Value Then
                Return Convert.ToInt32(dr(szCol))
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns 0D for a missing course or a DBNull value.
    ''' </summary>
    Private Function GetDecimalValue(ByVal nCourseID As Integer, ByVal szCol As String) As Decimal
        Dim dr As DataRow = Me.FindRow(nCourseID)
        If Not dr Is Nothing Then
            If Not dr(szCol) Is DBNull.Value Then
                Return Convert.ToDecimal(dr(szCol))
            End If
        End If
    End Function
    ''' <summary>
    ''' The only course-level call that separates an absent course from one whose counts are really
    ''' zero.
    ''' </summary>
    Public Function CourseExists(ByVal nCourseID As Integer) As Boolean
        Return Not Me.FindRow(nCourseID) Is Nothing
    End Function
    ''' <summary>
    ''' Course-level column names must match the query exactly. Counts and averages use an
    ''' underscore (Total_Count, Front9_Count, Back9_Avg), while score-type totals do not
    ''' (TotalEagles, Front9Pars).
    ''' </summary>
    Public Function TotalCount(ByVal nCourseID As Integer) As Integer
        Return Me.GetIntegerValue(nCourseID, "Total_Count")
    End Function
    Public Function TotalAvg(ByVal nCourseID As Integer) As Decimal
        Return Me.GetDecimalValue(nCourseID, "Total_Avg")
    End Function
    Public Function TotalEagles(ByVal nCourseID As Integer) As Integer
        Return Me.GetIntegerValue(nCourseID, "TotalEagles")
    End Function
    Public Function TotalBirdies(ByVal nCourseID As Integer) As Integer
        Return Me.GetIntegerValue(nCourseID, "TotalBirdies")
    End Function
    Public Function TotalPars(ByVal nCourseID As Integer) As Integer
        Return Me.GetIntegerValue(nCourseID, "TotalPars")
    End Function
    Public Function TotalBogeys(ByVal nCourseID As Integer) As Integer
        Return Me.GetIntegerValue(nCourseID, "TotalBogeys")
    End Function
    Public Function TotalDoubleBogeys(ByVal nCourseID As Integer) As Integer
        Return Me.GetIntegerValue(nCourseID, "TotalDoubleBogeys")
    End Function
    Public Function TotalOthers(ByVal nCourseID As Integer) As Integer
        Return Me.GetIntegerValue(nCourseID, "TotalOthers")
    End Function
    ''' <summary>
    ''' The Front9 getters read the same row as the totals, from front-nine columns.
    ''' </summary>
    Public Function Front9Count(ByVal nCourseID As Integer) As Integer
        Return Me.GetIntegerValue(nCourseID, "Front9_Count")
    End Function
    Public Function Front9Avg(ByVal nCourseID As Integer) As Decimal
        Return Me.GetDecimalValue(nCourseID, "Front9_Avg")
    End Function
    Public Function Front9Eagles(ByVal nCourseID As Integer) As Integer
        Return Me.GetIntegerValue(nCourseID, "Front9Eagles")
    End Function
    Public Function Front9Birdies(ByVal nCourseID As Integer) As Integer
        Return Me.GetIntegerValue(nCourseID, "Front9Birdies")
    End Function
    Public Function Front9Pars(ByVal nCourseID As Integer) As Integer
        Return Me.GetIntegerValue(nCourseID, "Front9Pars")
    End Function
    Public Function Front9Bogeys(ByVal nCourseID As Integer) As Integer
        Return Me.GetIntegerValue(nCourseID, "Front9Bogeys")
    End Function
    Public Function Front9DoubleBogeys(ByVal nCourseID As Integer) As Integer
        Return Me.GetIntegerValue(nCourseID, "Front9DoubleBogeys")
    End Function
    Public Function Front9Others(ByVal nCourseID As Integer) As Integer
        Return Me.GetIntegerValue(nCourseID, "Front9Others")
    End Function
    ''' <summary>
    ''' The Back9 getters mirror the Front9 set with back-nine columns.
    ''' </summary>
    Public Function Back9Count(ByVal nCourseID As Integer) As Integer
        Return Me.GetIntegerValue(nCourseID, "Back9_Count")
    End Function
    Public Function Back9Avg(ByVal nCourseID As Integer) As Decimal
        Return Me.GetDecimalValue(nCourseID, "Back9_Avg")
    End Function
    Public Function Back9Eagles(ByVal nCourseID As Integer) As Integer
        Return Me.GetIntegerValue(nCourseID, "Back9Eagles")
    End Function
    Public Function Back9Birdies(ByVal nCourseID As Integer) As Integer
        Return Me.GetIntegerValue(nCourseID, "Back9Birdies")
    End Function
    Public Function Back9Pars(ByVal nCourseID As Integer) As Integer
        Return Me.GetIntegerValue(nCourseID, "Back9Pars")
    End Function
    Public Function Back9Bogeys(ByVal nCourseID As Integer) As Integer
        Return Me.GetIntegerValue(nCourseID, "Back9Bogeys")
    End Function
    Public Function Back9DoubleBogeys(ByVal nCourseID As Integer) As Integer
        Return Me.GetIntegerValue(nCourseID, "Back9DoubleBogeys")
    End Function
    Public Function Back9Others(ByVal nCourseID As Integer) As Integer
        Return Me.GetIntegerValue(nCourseID, "Back9Others")
    End Function
End Class
