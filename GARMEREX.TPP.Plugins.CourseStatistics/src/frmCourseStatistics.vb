' Gathers the options for a course statistics report and turns them into inputs for the report.
' SetupForm fills the flight group, round and course selectors from the tournament reached through
' the plugin object, and keeps the round and course collections in fields. ValidateForm requires
' at least one round. WhereClause, Parameters and Data then read those fields and selections to
' build a course filter, tournament and round parameters, and a one-row description table, so they
' depend on SetupForm having run first.
Option Strict On
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Reports
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.UI
Public Class frmCourseStatistics

    ''' <summary>
    ''' ReportForm in TPPCourseStatistics creates this form by reflection and passes itself here, so
    ''' every later call reaches the host and tournament through m_objTPP.
    ''' </summary>
    Public Sub New(ByVal objTPP As TPPCourseStatistics)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_objTPP = objTPP

    End Sub

    '*********************************************************************
    'member variables
    '*********************************************************************

    Private m_objTPP As TPPCourseStatistics
    ''' <summary>
    ''' Stays Nothing until SetupForm runs, so the preference methods do nothing before then.
    ''' </summary>
    Private m_objReport As CReport


    Private m_objRounds As CTournamentRounds
    Private m_objFlightGroups As CFlightGroups
    Private m_objCourses As CTournamentCourses

    Public Overrides Sub SavePreferences()

        If Not m_objReport Is Nothing Then
            m_objTPP.Host.SavePreferences(Me, m_objReport, Nothing)
        End If

    End Sub

    '****************************************************************
    'sub to set values back into report
    '****************************************************************
    Public Overrides Sub LoadPreferences()
        If Not m_objReport Is Nothing Then
            m_objTPP.Host.LoadPreferences(Me, m_objReport)
        End If
    End Sub
    '****************************************************************
    'sub to populate combos on the form
    '****************************************************************
    Public Overrides Sub SetupForm(ByVal objReport As CReport)

        ' Set only when the flighted report finds no flight groups; the rest of the setup is then
        ' skipped and the load status becomes NoData instead of calling the base SetupForm.
        Dim bCancelLoad As Boolean = False

        SetWaitCursor(True)

        m_objReport = objReport

        'flight group
        If GetRGConstant(objReport.Parent.ReportGroupID) = TPPReportEngineRGConstants.CourseStatisticsFlighted Then
            ' Report group 62 is the flighted variant, which cannot run without at least one
            ' flight group.
            m_objFlightGroups = m_objTPP.Tournament.FlightGroups

            If m_objFlightGroups Is Nothing OrElse m_objFlightGroups.Count = 0 Then
                bCancelLoad = True
            End If

            If Not bCancelLoad Then
                Dim objFlightGroup As CFlightGroup
                For Each objFlightGroup In m_objFlightGroups
                    Me.cboFlightGroup.AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString)
                Next
                ' Count is at least one here, so index 0 always exists.
                Me.cboFlightGroup.SelectedIndex = 0
            End If
        Else
            ' For the unflighted report, the panel is hidden and the form shrinks by the panel's
            ' height so no blank gap remains.
            pnlFlightGroup.Visible = False
            Me.Height = Me.Height - pnlFlightGroup.Height
        End If

        If Not bCancelLoad Then
            m_objRounds = m_objTPP.Tournament.Rounds
            Me.rssRound.RoundList(m_objTPP.Tournament, m_objRounds, True, True, True, True, TPPScoringExists.AllRounds, Nothing, True)

            'course
            m_objCourses = m_objTPP.Tournament.Courses
            ' The "<All>" entry carries -1 and is added first, so the default selection is all
            ' courses and WhereClause adds no filter.
            Me.cboCourse.AddItem(gc_szAll, gc_nAll.ToString)
            Dim objCourse As CTournamentCourse
            For Each objCourse In m_objCourses
                Me.cboCourse.AddItem(objCourse.CourseObject.FullName, objCourse.TournamentCourseID.ToString())
            Next
            Me.cboCourse.SelectedIndex = 0

        End If

        If bCancelLoad Then
            LoadStatus = GARMEREXReportLoadStatus.NoData
        Else
            MyBase.SetupForm(objReport)
        End If

        ' Balances the SetWaitCursor(True) call above, which keeps the module's nesting count
        ' correct.
        SetWaitCursor(False)

    End Sub

    Public Overrides Function ValidateForm() As Boolean
        Dim bValid As Boolean

        ' Data reads the first element of SelectedRounds, so this check must pass before the
        ' report is built.
        bValid = (Me.rssRound.SelectedCount > 0)
        If Not bValid Then MessageBox.Show("Please select 1 or more rounds and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        Return bValid
    End Function

    Public Overrides Function WhereClause() As String
        Dim sb As New Text.StringBuilder
        Dim nCourseID As Integer

        ' The combo holds TournamentCourseID values, but the filter uses the underlying CourseID.
        ' For example, tournament course 7 whose course has CourseID 120 gives "CourseID = 120",
        ' and -1 gives an empty clause.
        nCourseID = Convert.ToInt32(cboCourse.Value)
        If nCourseID <> gc_nAll Then
            Dim objCourse As CTournamentCourse = m_objCourses.Find(nCourseID, TPPTournamentCourseFind.ID)
            sb.AppendFormat("CourseID = {0}", objCourse.CourseObject.CourseID)
        End If

        Return sb.ToString()
    End Function

    Public Overrides Function Parameters() As System.Collections.Specialized.NameValueCollection
        Dim coll As New Collections.Specialized.NameValueCollection

        coll.Add("TournamentID", m_objTPP.Tournament.TournamentID.ToString)
        coll.Add("Rounds", Me.rssRound.SelectedRoundsInClause)

        Return coll
    End Function

    Public Overrides Function Data() As System.Data.DataSet
        ' Builds one table with a single row that holds the tournament ID, the date span and a
        ' round description.
        Dim ds As New DataSet("CourseStats")

        Dim dt As DataTable
        dt = ds.Tables.Add("CourseStatisticsRoundDescription")
        With dt.Columns
            .Add("RoundDescription", GetType(String))
            .Add("RoundDates", GetType(String))
            .Add("TournamentID", GetType(Integer))
        End With

        Dim dr As DataRow = dt.NewRow()

        dr("TournamentID") = m_objTPP.Tournament.TournamentID

        ' Only the first and last selected rounds are used, taken in the order SelectedRounds
        ' returns them.
        Dim nRounds() As Integer = Me.rssRound.SelectedRounds
        Dim objRoundStart As CTournamentRound = m_objRounds.Find(nRounds(0), TPPTournamentRoundFind.ID)
        Dim objRoundEnd As CTournamentRound = m_objRounds.Find(nRounds(nRounds.Length - 1), TPPTournamentRoundFind.ID)
        dr("RoundDates") = GARMEREX.Infrastructure.Utilities.General.DateRangeDisplay(objRoundStart.DatePlayedBegin, objRoundEnd.DatePlayedEnd)

        Dim sb As New Text.StringBuilder()
        ' A blank or Nothing description falls back to the computed one.
        If objRoundStart.Description Is Nothing OrElse objRoundStart.Description.Length = 0 Then
            sb.Append(objRoundStart.DescriptionComputed)
        Else
            sb.Append(objRoundStart.Description)
        End If

        ' Round descriptions "Day 1" and "Day 3" give "Day 1 - Day 3", while a single selected
        ' round gives just "Day 1".
        If objRoundStart.TournamentRoundID <> objRoundEnd.TournamentRoundID Then
            sb.Append(" - ")

            If objRoundEnd.Description Is Nothing OrElse objRoundEnd.Description.Length = 0 Then
                sb.Append(objRoundEnd.DescriptionComputed)
            Else
                sb.Append(objRoundEnd.Description)
            End If

        End If

        dr("RoundDescription") = sb.ToString()

        dt.Rows.Add(dr)

        Return ds
    End Function

End Class
