' Reads club, course, tee and hole data from an Access database over OLE DB into one DataSet. The
' constructor opens a connection that stays open until Dispose, then fills AvailableCourses and
' creates an empty SelectedCourses table with the same schema. PopulateTeesAndHoles then adds the
' tee-and-hole rows for the chosen course IDs and links them to SelectedCourses by CourseID.
Imports System.Data.OleDb
Imports System.IO

Friend Class TppAccess
    Implements IDisposable


#Region "Private Declarations"
#Region "Local Variables"
    Private m_Conn As OleDbConnection
    Private m_dsCourses As New DataSet("TppAccess")
    Private m_dtAvailableCourses As DataTable
    Private m_dtSelectedCourses As DataTable
    Private m_dtSelectedTeesHoles As DataTable
#End Region

#Region "Private variables"
    Private m_strConnectionString As String
#End Region
#End Region
#Region "OK To Use Defaults"

#Region "New"

    Public Sub New(ByVal OldDatabasePath As String)

        ' The security database is looked up in g_strNewDatabasePath, so that global must be set
        ' first.
        Me.m_strConnectionString = Global.GARMEREX.Infrastructure.ADO.OLEDB.BuildAccessConnectString(OldDatabasePath, Path.Combine(g_strNewDatabasePath, gc_strSecurity), gc_strUsername, gc_strPassword)
        Me.m_Conn = New OleDbConnection(Me.m_strConnectionString)
        Me.m_Conn.Open()
        ' If loading fails, the connection is closed before the error is rethrown, because Dispose
        ' will never be reached.
        Try
            Me.LoadClubsCourses()
        Catch
            Me.m_Conn.Close()
            Throw
        End Try

    End Sub

#End Region

    Private Sub LoadClubsCourses()

        Me.m_dtAvailableCourses = Nothing
        Me.m_dtSelectedCourses = Nothing
        Me.m_dtSelectedTeesHoles = Nothing

        Me.m_dtAvailableCourses = New DataTable("AvailableCourses")
        Me.m_dtSelectedTeesHoles = New DataTable("SelectedTeesHoles")

        Me.m_dtAvailableCourses = Global.GARMEREX.Infrastructure.ADO.OLEDB.PopulateDataTable("SELECT CourseClub.*, CourseName.CourseID, CourseName.Name, CourseName.NameShort FROM CourseClub INNER JOIN CourseName ON CourseClub.ClubID = CourseName.ClubID ORDER BY CourseClub.ClubID, CourseName.CourseID", Me.m_Conn)

        ' Setting CourseID as the key requires each course row to have a unique CourseID, or this
        ' assignment throws.
        Me.m_dtAvailableCourses.PrimaryKey = New DataColumn() {Me.m_dtAvailableCourses.Columns("CourseID")}

        ' Clone copies the columns and the key but no rows.
        Me.m_dtSelectedCourses = Me.m_dtAvailableCourses.Clone

        Me.m_dsCourses.Tables.Add(Me.m_dtAvailableCourses)
        Me.m_dsCourses.Tables.Add(Me.m_dtSelectedCourses)

    End Sub

    Friend Sub PopulateTeesAndHoles(ByVal Courses As System.Text.StringBuilder)

        Dim strBuilder As New System.Text.StringBuilder

        ' Drops one trailing comma, changing the caller's builder: "3,7," becomes "3,7" and gives
        ' IN(3,7). At least one ID is needed for valid SQL.
        If Courses.ToString.EndsWith(",") Then
            Courses.Remove(Courses.Length - 1, 1)
        End If
        ' The left join keeps tees that have no holes, with empty hole columns, and gives one row
        ' per tee and hole.
        Me.m_dtSelectedTeesHoles = Global.GARMEREX.Infrastructure.ADO.OLEDB.PopulateDataTable("SELECT CourseTee.*, CourseHole.HoleID, CourseHole.Hole, CourseHole.Yards, CourseHole.Handicap, CourseHole.Pace, CourseHole.Par, CourseHole.Shotgun, CourseHole.ShotgunPriority FROM CourseTee LEFT JOIN CourseHole ON CourseTee.TeeID = CourseHole.TeeID WHERE CourseID IN(" & Courses.ToString & ") ORDER BY CourseTee.TeeID, CourseHole.Hole", Me.m_Conn)

        Me.m_dsCourses.Tables.Add(Me.m_dtSelectedTeesHoles)
        ' The relation enforces a constraint, so each returned CourseID must already be a row in
        ' SelectedCourses. A second call would add a relation with the same name, which the
        ' DataSet rejects.
        Me.m_dsCourses.Relations.Add(New DataRelation("CoursesTees", Me.m_dtSelectedCourses.Columns("CourseID"), Me.m_dtSelectedTeesHoles.Columns("CourseID")))

    End Sub

#End Region

#Region "Overrides"

#Region "Dispose"

    Public Sub Dispose() Implements IDisposable.Dispose

        Me.m_Conn.Close()

    End Sub

#End Region

#End Region

#Region "Public Properties"

    Public ReadOnly Property CourseData() As DataSet

        Get
            Return Me.m_dsCourses
        End Get

    End Property
    Public ReadOnly Property AvailableCourses() As DataTable

        Get
            Return Me.m_dtAvailableCourses
        End Get

    End Property
    Public ReadOnly Property SelectedCourses() As DataTable

        Get
            Return Me.m_dtSelectedCourses
        End Get

    End Property
    Public ReadOnly Property SelectedTeesAndHoles() As DataTable
        Get
            Return Me.m_dtSelectedTeesHoles
        End Get
    End Property

#End Region

End Class
