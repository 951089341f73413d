' Holds stroke play results for individual players or for teams, each result stored under its ID.
' The m_bTeams flag decides whether each new result gets its own nested player collection, and
' which table and relation names ToDataSet uses. Callers add results, optionally assign a
' projected cut table, and may filter into new collections that share the same result objects.
' ToDataSet flattens everything into related DataTables. MultipleCoursesUsed and FirstAnd10
' recurse into the player collections when the entries are teams.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

''' ----------------------------------------------------------------------------------------------------
''' CRealTimeStrokeResults
''' This class is a collection of CRealTimeStrokeResult objects representing a
''' generic scoring result for a STROKE play tournament.
''' ----------------------------------------------------------------------------------------------------
Class CRealTimeStrokeResults
    Inherits GARMEREX.Infrastructure.Utilities.GARMEREXCollection

    ''' <summary>
    ''' Passed to each new result, so teams get a PlayerDetails collection. Also passed to each
    ''' filtered collection, so filters keep the same mode.
    ''' </summary>
    Private m_bTeams As Boolean
    ''' <summary>
    ''' Projected cut table assigned through ProjectedCut. It is copied, not shared, into each data
    ''' set ToDataSet builds.
    ''' </summary>
    Private m_dtCut As DataTable

    Public Sub New(ByVal bTeams As Boolean)
        Me.m_bTeams = bTeams
    End Sub
    ''' <summary>
    ''' Used only by the filters. It stores an existing result object under its ID without creating
    ''' a new one.
    ''' </summary>
    Private Overloads Sub Add(ByVal objResult As CRealTimeStrokeResult)
        MyBase.Add(objResult, objResult.ID)
    End Sub
    ''' <summary>
    ''' Creates the result with m_bTeams. A team entry therefore starts with an empty player
    ''' collection whose own entries are individuals.
    ''' </summary>
    Public Overloads Function Add(ByVal ID As Integer, ByVal PositionDisplay As String, ByVal Position As Integer, ByVal Name As String, ByVal Detail As String, ByVal objTee As CCourseTee, ByVal nFlightID As Integer) As CRealTimeStrokeResult
        Dim objResult As New CRealTimeStrokeResult(Me.m_bTeams)

        With objResult
            .ID = ID
            .Position = Position
            .PositionDisplay = PositionDisplay
            .Name = Name
            .Detail = Detail
            .TeeObject = objTee
            .FlightID = nFlightID
        End With

        MyBase.Add(objResult, ID)
        Return objResult
    End Function
    Default Public ReadOnly Property Item(ByVal Index As Integer) As CRealTimeStrokeResult
        Get
            Return MyBase.Item(Index)
        End Get
    End Property
    Public Function Find(ByVal ID As Integer) As CRealTimeStrokeResult
        Return MyBase.Find(ID)
    End Function
    ''' <summary>
    ''' For individuals, the first result with a tee sets the reference course, and any later result
    ''' on a different CourseID returns True. Results without a tee are skipped. For teams, each
    ''' team's players are checked only against one another: team A all on course 1 and team B all
    ''' on course 2 gives False. Returns False when no difference is found or the collection is
    ''' empty.
    ''' </summary>
    Public Function MultipleCoursesUsed() As Boolean
        Dim bRetVal As Boolean
        Dim cCourse As CCourse
        For Each rResult As CRealTimeStrokeResult In Me

            If Me.m_bTeams Then
                ' For teams pass it on to the players
                bRetVal = rResult.PlayerDetails.MultipleCoursesUsed
            Else
                ' For individuals do the check here.
                bRetVal = False
                Dim cTee As CCourseTee = rResult.TeeObject
                If Not cTee Is Nothing Then
                    Dim cThisCourse As CCourse = cTee.Course
                    If cCourse Is Nothing Then
                        cCourse = cThisCourse
                    ElseIf cCourse.CourseID <> cThisCourse.CourseID Then
                        bRetVal = True
                    End If
                End If
            End If

            If bRetVal Then
                Return True
            End If

        Next

    End Function
    ''' <summary>
    ''' Columns for one row per round of each result. ParentID is not filled by the round itself;
    ''' ToDataSet sets it to the owning result's ID.
    ''' </summary>
    Private Function BuildRoundsDataTable(ByVal bPlayer As Boolean) As DataTable
        Dim szName As String
        If Me.m_bTeams Then
            szName = "StrokePlayTeamRound"
        Else
            szName = "StrokePlayPlayerRound"
        End If

        Dim dt As New DataTable(szName)
        With dt.Columns
            .Add("FrontDisplay", GetType(String))
            .Add("BackDisplay", GetType(String))
            .Add("ScoreToParDisplay", GetType(String))
            .Add("ScoreDisplay", GetType(String))
            .Add("Cut", GetType(Boolean))
            .Add("RoundStarted", GetType(Boolean))
            .Add("Status", GetType(String))
            .Add("Tee", GetType(Integer))
            .Add("PairingPosition", GetType(Integer))
            .Add("TeeTime", GetType(Date))
            .Add("TeeDisplay", GetType(String))
            .Add("Front", GetType(Integer))
            .Add("Back", GetType(Integer))
            .Add("Score", GetType(Integer))
            .Add("Hole", GetType(Integer))
            .Add("ScoreToPar", GetType(Integer))
            .Add("CourseShortName", GetType(String))
            .Add("ParentID", GetType(Integer))
            .Add("Round", GetType(Integer))
            .Add("Side", GetType(String))
        End With

        Return dt
    End Function
    ''' <summary>
    ''' PopulateDataRow fills each column from the public field, property or parameterless method of
    ''' the same name on CRealTimeStrokeResult. Here that means the Today, TodayDisplay and
    ''' CourseShortName methods and the StatusSort and TotalToParDisplay properties. A column with
    ''' no matching member, such as ParentID on main rows, stays null.
    ''' </summary>
    Private Function BuildMainDataTable() As DataTable
        ' Build data table for position results
        Dim szName As String
        If Me.m_bTeams Then
            szName = "StrokePlayTeam"
        Else
            szName = "StrokePlayPlayer"
        End If

        Dim dt As New DataTable(szName)
        With dt.Columns
            .Add("PositionDisplay", GetType(String))
            .Add("PositionHouseDisplay", GetType(String))
            .Add("Name", GetType(String))
            .Add("LastName", GetType(String))
            .Add("Fullname", GetType(String))
            .Add("Detail", GetType(String))
            .Add("FrontDisplay", GetType(String))
            .Add("BackDisplay", GetType(String))
            .Add("TotalDisplay", GetType(String))
            .Add("TodayToParDisplay", GetType(String))
            .Add("TotalToParDisplay", GetType(String))
            .Add("PairingPosition", GetType(Integer))
            .Add("ID", GetType(Integer))
            .Add("Position", GetType(Integer))
            .Add("PositionHouse", GetType(Integer))
            .Add("Seed", GetType(Integer))
            .Add("TodayToPar", GetType(Integer))
            .Add("TotalToPar", GetType(Integer))
            .Add("Total", GetType(Integer))
            .Add("Front", GetType(Integer))
            .Add("Back", GetType(Integer))
            .Add("Hole", GetType(Integer))
            .Add("Round", GetType(Integer))
            .Add("Tee", GetType(Integer))
            .Add("TeePlayer", GetType(Integer))
            .Add("TeeTimePlayer", GetType(Date))
            .Add("TeeTime", GetType(Date))
            .Add("TeeDisplay", GetType(String))
            .Add("TeeDisplayPlayer", GetType(String))
            .Add("Status", GetType(String))
            .Add("StatusSort", GetType(Integer))
            .Add("Cut", GetType(Boolean))
            .Add("RoundStarted", GetType(Boolean))
            .Add("CourseShortName", GetType(String))
            .Add("ParentID", GetType(Integer))
            .Add("Completed", GetType(Boolean))
            .Add("Today", GetType(Integer))
            .Add("TodayDisplay", GetType(String))
            .Add("FlightID", GetType(Integer))
            .Add("Side", GetType(String))
        End With

        Return dt

    End Function
    ''' <summary>
    ''' Builds the RealTimeScoring data set. Main rows come from this collection, player rows from
    ''' each team's PlayerDetails, and round rows from each RoundScores. Rows are linked by ParentID
    ''' to the owning entry's ID.
    ''' </summary>
    Public Function ToDataSet() As DataSet
        Dim dr As DataRow
        Dim rRound As CRealTimeStrokeResultRound
        Dim dtMain As DataTable = Me.BuildMainDataTable, dtRounds As DataTable = Me.BuildRoundsDataTable(Not Me.m_bTeams)
        Dim dtPlayer As DataTable
        Dim szRelationName As String

        ' Create set and add tables
        Dim ds As New DataSet("RealTimeScoring")
        With ds.Tables
            .Add(dtMain)
            .Add(dtRounds)
            If Me.m_bTeams Then
                ' Create Player datatable
                dtPlayer = Me.BuildMainDataTable
                dtPlayer.TableName = "StrokePlayTeamPlayer"
                .Add(dtPlayer)
            End If
        End With

        For Each rOverallScoreResult As CRealTimeStrokeResult In Me
            ' Add to data table.
            dr = dtMain.NewRow
            ' Each field, property or method matching a column name is copied, with Nothing stored
            ' as DBNull.
            rOverallScoreResult.PopulateDataRow(dr)
            dtMain.Rows.Add(dr)

            ' fill players datatable
            If Me.m_bTeams Then
                Dim rPlayerResult As CRealTimeStrokeResult
                For Each rPlayerResult In rOverallScoreResult.PlayerDetails
                    ' Create record for the player data table
                    dr = dtPlayer.NewRow
                    rPlayerResult.PopulateDataRow(dr)
                    ' Links each player row to its team, since the player's own ID is the
                    ' player's.
                    dr("ParentID") = rOverallScoreResult.ID
                    dtPlayer.Rows.Add(dr)
                Next
            End If

            ' Walk the rounds
            For Each rRound In rOverallScoreResult.RoundScores
                dr = dtRounds.NewRow
                rRound.PopulateDataRow(dr)
                ' Round rows for both teams and individuals point at the main entry's ID.
                dr("ParentID") = rOverallScoreResult.ID
                dtRounds.Rows.Add(dr)
            Next
        Next

        ' Create relations
        If Me.m_bTeams Then
            ' Relations are added after all rows exist. Relations.Add also creates a unique
            ' constraint on the parent ID column, so two main rows sharing an ID throw at this
            ' point.
            ds.Relations.Add("StrokePlayTeam_Players", dtMain.Columns("ID"), dtPlayer.Columns("ParentID"))
            szRelationName = "StrokePlayTeam_Rounds"
        Else
            szRelationName = "StrokePlayPlayer_Rounds"
        End If

        If Not Me.m_dtCut Is Nothing Then
            ' A DataTable can belong to only one DataSet, so a copy is added. This leaves m_dtCut
            ' free for ProjectedCutRow and for later calls.
            Dim dtCut As DataTable = Me.m_dtCut.Copy
            If Me.m_bTeams Then
                dtCut.TableName = "TeamProjectedCut"
            Else
                dtCut.TableName = "PlayerProjectedCut"
            End If
            ds.Tables.Add(dtCut)
        End If
        ' The rounds relation is added for both modes, under the name chosen above.
        ds.Relations.Add(szRelationName, dtMain.Columns("ID"), dtRounds.Columns("ParentID"))

        Return ds
    End Function
    ''' <summary>
    ''' For individuals, returns True as soon as any result has Tee 10 or higher. For teams, each
    ''' team's players are checked instead of the team's own Tee. Returns False for an empty
    ''' collection.
    ''' </summary>
    Public Function FirstAnd10() As Boolean
        If Me.m_bTeams Then
            For Each rOverallScoreResult As CRealTimeStrokeResult In Me
                If rOverallScoreResult.PlayerDetails.FirstAnd10() Then
                    Return True
                End If
            Next
        Else
            For Each rOverallScoreResult As CRealTimeStrokeResult In Me
                If rOverallScoreResult.Tee >= 10 Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function
    ''' <summary>
    ''' Keeps every result whose Position is at most nTopX. With nTopX 10 all results tied at
    ''' position 10 stay, and a Position of 0 also passes. The new collection holds the same
    ''' objects, so changes to them show in both.
    ''' </summary>
    Public Function PositionFilter(ByVal nTopX As Integer) As CRealTimeStrokeResults
        Dim rPatch As New CRealTimeStrokeResults(Me.m_bTeams)
        For Each rResult As CRealTimeStrokeResult In Me
            If rResult.Position <= nTopX Then
                rPatch.Add(rResult)
            End If
        Next

        Return rPatch
    End Function
    ''' <summary>
    ''' Keeps results whose FlightID equals nFlightID, sharing the same objects with this
    ''' collection.
    ''' </summary>
    Public Function FlightFilter(ByVal nFlightID As Integer) As CRealTimeStrokeResults
        Dim rPatch As New CRealTimeStrokeResults(Me.m_bTeams)
        For Each rResult As CRealTimeStrokeResult In Me
            If rResult.FlightID = nFlightID Then
                rPatch.Add(rResult)
            End If
        Next

        Return rPatch
    End Function
    ''' <summary>
    ''' Returns Nothing when no cut table is set. With a FlightID key, it finds that flight's row or
    ''' returns Nothing. Without a key, it returns the first row whatever flight is asked for, and
    ''' throws if the table has no rows.
    ''' </summary>
    Public Function ProjectedCutRow(ByVal nFlightID As Integer) As DataRow
        If Not Me.m_dtCut Is Nothing Then
            If Not Me.m_dtCut.PrimaryKey Is Nothing AndAlso Me.m_dtCut.PrimaryKey.Length > 0 Then
                Return Me.m_dtCut.Rows.Find(nFlightID)
            End If

            Return Me.m_dtCut.Rows(0)
        End If

    End Function
    ''' <summary>
    ''' Assigning a table that has a FlightID column makes it the primary key, which is what
    ''' ProjectedCutRow relies on for per-flight lookup. Duplicate flight IDs make this assignment
    ''' throw.
    ''' </summary>
    Public Property ProjectedCut() As DataTable
        Get
            Return Me.m_dtCut
        End Get
        Set(ByVal Value As DataTable)
            Me.m_dtCut = Value
            If Not Me.m_dtCut Is Nothing AndAlso Me.m_dtCut.Columns.Contains("FlightID") Then
                Me.m_dtCut.PrimaryKey = New DataColumn() {Me.m_dtCut.Columns("FlightID")}
            End If
        End Set
    End Property
End Class
