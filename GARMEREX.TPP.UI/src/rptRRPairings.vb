' Builds a report that lists every member of each flight as a seeded row, fed row by row from an
' ArrayList of flight entries instead of a bound data source. The constructor loads the layout,
' sets half-inch margins and calls SetupForm, which stores the display options and relabels or
' hides columns. DataInitialize declares the unbound fields and loads the first flight's sorted
' members. FetchData then walks two cursors, the flight index and the seed position within that
' flight, filling one row per call. Each flight group header attaches a detail subreport built
' from the current flight entry.
Imports DataDynamics.ActiveReports.Document
Imports GARMEREX.TPP.BusinessLayer

Public Class rptRRPairings
    Inherits DataDynamics.ActiveReports.ActiveReport

    Public Enum NameDisplay
        LastFirst
        FirstLast
        LastFirstInitial
        LastOnly
    End Enum

    Public Enum SeedMethod
        Numeric
        Alpha
    End Enum

    Public Enum HIDisplay
        HI
        CH
    End Enum

    Public Enum CourseDisplay
        Full
        CourseOnly
        None
    End Enum

    Public Enum DateDisplay
        DayAndFullDate
        DayAndFullShortDate
        DayAndMonthDay
        DayAndMonthDayShort
        FullDate
        FullShortDate
        MonthDay
        MonthDayShort
        Day
        None
    End Enum

    ''' <summary>
    ''' Maps a DateDisplay choice to a format string; "D" is the culture's long date pattern, "M/d"
    ''' prints month and day without leading zeros while "M/dd" pads the day to two digits, and None
    ''' returns Nothing so the caller gets no text.
    ''' </summary>
    Public Shared Function DateFormat(ByVal dtValue As Date, ByVal nDate As DateDisplay) As String
        Select Case nDate
            Case rptRRPairings.DateDisplay.DayAndFullShortDate
                Return dtValue.ToString("dddd, M/dd/yyyy")
            Case rptRRPairings.DateDisplay.DayAndMonthDayShort
                Return dtValue.ToString("dddd, M/d")
            Case rptRRPairings.DateDisplay.FullShortDate
                Return dtValue.ToString("M/dd/yyyy")
            Case rptRRPairings.DateDisplay.MonthDayShort
                Return dtValue.ToString("M/d")
            Case rptRRPairings.DateDisplay.Day
                Return dtValue.ToString("dddd")
            Case rptRRPairings.DateDisplay.DayAndFullDate
                Return dtValue.ToString("D")
            Case rptRRPairings.DateDisplay.DayAndMonthDay
                Return dtValue.ToString("dddd, MMMM d")
            Case rptRRPairings.DateDisplay.FullDate
                Return dtValue.ToString("MMMM dd yyyy")
            Case rptRRPairings.DateDisplay.MonthDay
                Return dtValue.ToString("MMMM d")
            Case rptRRPairings.DateDisplay.None
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Flight entries in report order; each element is read as a CMatchGroup whose Flight supplies
    ''' the members listed under it.
    ''' </summary>
    Private m_objFlights As ArrayList

    Private m_nName As NameDisplay
    Private m_nSeed As SeedMethod
    Private m_nHI As HIDisplay
    ''' <summary>
    ''' These defaults are replaced by SetupForm, which the constructor always calls.
    ''' </summary>
    Private m_nCourse As CourseDisplay = CourseDisplay.Full
    Private m_nDate As DateDisplay = DateDisplay.DayAndFullDate

    ''' <summary>
    ''' Current flight entry; FetchData moves it forward and ghFlight_Format hands it to the detail
    ''' subreport.
    ''' </summary>
    Private m_objRR As CMatchGroup

    ''' <summary>
    ''' Members of the current flight, sorted with CFlightMemberSort each time a flight is loaded so
    ''' seeds follow that order.
    ''' </summary>
    Private m_objMembers As CFlightMembers
    Private m_bPlayers As Boolean
    Private Const mc_szPBMessage As String = "Building Report..."
    ''' <summary>
    ''' Zero-based position of the next row within m_objMembers; it also produces the seed shown in
    ''' the TeamNo field and is reset to 0 after each flight's last member.
    ''' </summary>
    Private m_nFlightSeedPos As Integer
    ''' <summary>
    ''' Index of the current flight in m_objFlights; reaching Count is the end-of-data signal in
    ''' FetchData.
    ''' </summary>
    Private m_nIndex As Integer

    ''' <summary>
    ''' Names of the unbound fields added in DataInitialize and filled in FetchData; the layout's
    ''' controls must use the same names.
    ''' </summary>
    Private Const mc_szFieldTeamNo As String = "TeamNo"
    Private Const mc_szFieldMember As String = "Member"
    Private Const mc_szFieldMemberHI As String = "MemberHI"
    Private Const mc_szFieldGuest As String = "Guest"
    Private Const mc_szFieldGuestHI As String = "GuestHI"
    Private Const mc_szFieldTeamHI As String = "TeamHI"
    Private Const mc_szFieldFlightName As String = "FlightName"
    Private Const mc_szFieldFlightID As String = "FlightID"

    Public Sub New(ByVal objArrayFlights As ArrayList, ByVal nNameDisplay As NameDisplay, _
            ByVal nSeedDisplay As SeedMethod, ByVal nHIDisplay As HIDisplay, _
            ByVal nCourseDisplay As CourseDisplay, ByVal nDateDisplay As DateDisplay, _
            ByVal bPlayers As Boolean, ByVal bShowHeader As Boolean, _
            ByVal bShowFooter As Boolean)
        MyBase.New()

        ' Must run before SetupForm, because SetupForm sets text and visibility on labels and
        ' sections that are only assigned here.
        InitializeReport()
        With MyBase.PageSettings.Margins
            .Left = 0.5
            .Right = 0.5
            .Top = 0.5
            .Bottom = 0.5
        End With

        SetupForm(objArrayFlights, nNameDisplay, nSeedDisplay, nHIDisplay, nCourseDisplay, nDateDisplay, bPlayers, bShowHeader, bShowFooter)
    End Sub

#Region " Data Dynamics Code "

    Private WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
    Private WithEvents ghFlight As DataDynamics.ActiveReports.GroupHeader = Nothing
    Private WithEvents ghFlightLabel As DataDynamics.ActiveReports.GroupHeader = Nothing
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
    Private WithEvents gfFlightLabel As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents gfFlight As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing
    Private txtTournament As DataDynamics.ActiveReports.TextBox = Nothing
    Private txtPage As DataDynamics.ActiveReports.TextBox = Nothing
    Private txtFlight As DataDynamics.ActiveReports.TextBox = Nothing
    Private lblSeed As DataDynamics.ActiveReports.Label = Nothing
    Private lblPlayer1 As DataDynamics.ActiveReports.Label = Nothing
    Private lblHI1 As DataDynamics.ActiveReports.Label = Nothing
    Private lblPlayer2 As DataDynamics.ActiveReports.Label = Nothing
    Private lblHI2 As DataDynamics.ActiveReports.Label = Nothing
    Private lblTeamHI As DataDynamics.ActiveReports.Label = Nothing
    Private txtSeed As DataDynamics.ActiveReports.TextBox = Nothing
    Private txtPlayer1 As DataDynamics.ActiveReports.TextBox = Nothing
    Private txtHI1 As DataDynamics.ActiveReports.TextBox = Nothing
    Private txtPlayer2 As DataDynamics.ActiveReports.TextBox = Nothing
    Private txtHI2 As DataDynamics.ActiveReports.TextBox = Nothing
    Private txtTeamHI As DataDynamics.ActiveReports.TextBox = Nothing
    Private sr As DataDynamics.ActiveReports.SubReport = Nothing
    Private txtPrintedOn As DataDynamics.ActiveReports.TextBox = Nothing
    Private linFooter As DataDynamics.ActiveReports.Line = Nothing

    ''' <summary>
    ''' Loads the embedded layout and binds sections by name and controls by position; if controls
    ''' in the layout are reordered, these casts fail or pick the wrong control.
    ''' </summary>
    Public Sub InitializeReport()
        LoadLayout(Me.GetType, "GARMEREX.TPP.UI.rptRRPairings.rpx")
        PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        ghFlight = CType(Me.Sections("ghFlight"), DataDynamics.ActiveReports.GroupHeader)
        ghFlightLabel = CType(Me.Sections("ghFlightLabel"), DataDynamics.ActiveReports.GroupHeader)
        Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        gfFlightLabel = CType(Me.Sections("gfFlightLabel"), DataDynamics.ActiveReports.GroupFooter)
        gfFlight = CType(Me.Sections("gfFlight"), DataDynamics.ActiveReports.GroupFooter)
        PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        txtTournament = CType(PageHeader.Controls(0), DataDynamics.ActiveReports.TextBox)
        txtPage = CType(PageHeader.Controls(1), DataDynamics.ActiveReports.TextBox)
        txtFlight = CType(ghFlight.Controls(0), DataDynamics.ActiveReports.TextBox)
        lblSeed = CType(ghFlightLabel.Controls(0), DataDynamics.ActiveReports.Label)
        lblPlayer1 = CType(ghFlightLabel.Controls(1), DataDynamics.ActiveReports.Label)
        lblHI1 = CType(ghFlightLabel.Controls(2), DataDynamics.ActiveReports.Label)
        lblPlayer2 = CType(ghFlightLabel.Controls(3), DataDynamics.ActiveReports.Label)
        lblHI2 = CType(ghFlightLabel.Controls(4), DataDynamics.ActiveReports.Label)
        lblTeamHI = CType(ghFlightLabel.Controls(5), DataDynamics.ActiveReports.Label)
        txtSeed = CType(Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
        txtPlayer1 = CType(Detail.Controls(1), DataDynamics.ActiveReports.TextBox)
        txtHI1 = CType(Detail.Controls(2), DataDynamics.ActiveReports.TextBox)
        txtPlayer2 = CType(Detail.Controls(3), DataDynamics.ActiveReports.TextBox)
        txtHI2 = CType(Detail.Controls(4), DataDynamics.ActiveReports.TextBox)
        txtTeamHI = CType(Detail.Controls(5), DataDynamics.ActiveReports.TextBox)
        ' The subreport control sits in the flight group footer; its Report is replaced for every
        ' flight in ghFlight_Format.
        sr = CType(gfFlight.Controls(0), DataDynamics.ActiveReports.SubReport)
        txtPrintedOn = CType(PageFooter.Controls(0), DataDynamics.ActiveReports.TextBox)
        linFooter = CType(PageFooter.Controls(1), DataDynamics.ActiveReports.Line)
    End Sub

#End Region

    ''' <summary>
    ''' Stores the display options used while fetching and formatting, and adjusts the column
    ''' headers to match.
    ''' </summary>
    Public Sub SetupForm(ByVal objArrayFlights As ArrayList, ByVal nNameDisplay As NameDisplay, _
            ByVal nSeedDisplay As SeedMethod, ByVal nHIDisplay As HIDisplay, _
            ByVal nCourseDisplay As CourseDisplay, ByVal nDateDisplay As DateDisplay, _
            ByVal bPlayers As Boolean, ByVal bShowHeader As Boolean, _
            ByVal bShowFooter As Boolean)
        m_objFlights = objArrayFlights
        m_nName = nNameDisplay
        m_nSeed = nSeedDisplay
        m_nHI = nHIDisplay
        m_nDate = nDateDisplay
        m_nCourse = nCourseDisplay
        m_bPlayers = bPlayers

        ' Any value other than HI gets the course handicap labels.
        Select Case m_nHI
            Case HIDisplay.HI
                lblHI1.Text = "H.I."
                lblHI2.Text = "H.I."
                lblTeamHI.Text = "Team H.I."
            Case Else
                lblHI1.Text = "C.H."
                lblHI2.Text = "C.H."
                lblTeamHI.Text = "Team C.H."
        End Select

        ' In players mode each row holds a single player, so the second player, second handicap
        ' and team handicap columns are hidden.
        lblHI2.Visible = Not m_bPlayers
        lblPlayer2.Visible = Not m_bPlayers
        lblTeamHI.Visible = Not m_bPlayers
        txtHI2.Visible = Not m_bPlayers
        txtPlayer2.Visible = Not m_bPlayers
        txtTeamHI.Visible = Not m_bPlayers

        PageFooter.Visible = bShowFooter
        PageHeader.Visible = bShowHeader
    End Sub

    ''' <summary>
    ''' Runs once before the first FetchData: shows the wait cursor and an empty progress bar,
    ''' declares the fields and loads the first flight. m_objFlights must contain at least one
    ''' entry, because element 0 is read here without a check.
    ''' </summary>
    Private Sub rptRRPairings_DataInitialize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DataInitialize
        SetWaitCursor(True)

        SetProgressBar(mc_szPBMessage, 0)
        Fields.Add(mc_szFieldTeamNo)
        Fields.Add(mc_szFieldTeamHI)
        Fields.Add(mc_szFieldMember)
        Fields.Add(mc_szFieldMemberHI)
        Fields.Add(mc_szFieldFlightName)
        Fields.Add(mc_szFieldGuest)
        Fields.Add(mc_szFieldGuestHI)
        Fields.Add(mc_szFieldFlightID)

        m_nIndex = 0
        m_objRR = m_objFlights(m_nIndex)
        m_objMembers = m_objRR.Flight.Members
        m_objMembers.Sort(New CFlightMemberSort)
    End Sub

    Private Sub rptRRPairings_FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs) Handles Me.FetchData
        ' Check to see if we have gone through last flight
        If m_nIndex >= m_objFlights.Count Then
            SetProgressBar(Nothing, 0)
            SetWaitCursor(False)

            eArgs.EOF = True
            Exit Sub
        End If

        eArgs.EOF = False
        Dim objFlight As CFlight = m_objRR.Flight
        Dim bPlayers As Boolean = objFlight.FlightGroup.Players
        Dim objFlightMember As CFlightMember = m_objMembers(m_nFlightSeedPos)

        Fields(mc_szFieldFlightName).Value = objFlight.Name
        Fields(mc_szFieldFlightID).Value = objFlight.FlightID
        ' Numeric seeds are one-based numbers; Alpha seeds are letters from the position, so
        ' position 0 gives "A" and position 2 gives "C".
        If m_nSeed = SeedMethod.Numeric Then
            Fields(mc_szFieldTeamNo).Value = m_nFlightSeedPos + 1
        Else
            Fields(mc_szFieldTeamNo).Value = Chr(65 + m_nFlightSeedPos)
        End If
        ' Cleared on every row because in players mode TeamHI and GuestHI are never assigned, and
        ' a member without a player would otherwise keep the previous row's value.
        Fields(mc_szFieldTeamHI).Value = Nothing
        Fields(mc_szFieldMemberHI).Value = Nothing
        Fields(mc_szFieldGuestHI).Value = Nothing
        Dim objMember As CTournamentPlayer
        Dim objGuest As CTournamentPlayer
        Dim objTeam As CTeam
        ' In players mode the flight member is a single player, shown in the first name column. In
        ' team mode a one-member team fills only the first column and the second shows "TBD"; with
        ' two or more members, member 0 goes in the first column and member 1 in the second, and
        ' any further members are not shown.
        If m_bPlayers Then
            objGuest = objFlightMember.TournamentPlayer
        Else
            Dim objTeamMembers As CTeamMembers

            objTeam = objFlightMember.Team
            objTeamMembers = objTeam.Members
            Select Case objTeamMembers.Count
                Case 1
                    objGuest = objTeamMembers(0).Member()
                Case Is >= 2
                    objMember = objTeamMembers(1).Member()
                    objGuest = objTeamMembers(0).Member()
            End Select
        End If

        Fields(mc_szFieldMember).Value = GetPlayerName(objGuest)
        If Not m_bPlayers Then Fields(mc_szFieldGuest).Value = GetPlayerName(objMember)

        ' HI mode shows handicap indexes, with the team value being the team's summed handicap
        ' display; otherwise course handicap ranges are shown for the team and for each player.
        If HIDisplay.HI = m_nHI Then
            If Not m_bPlayers Then
                Fields(mc_szFieldTeamHI).Value = HandicapIndexFormat(objTeam.HandicapDisplay(CTeam.HandicapDisplayOptions.Sum), Nothing)
                Fields(mc_szFieldGuestHI).Value = GetHandicapIndexDisplay(objMember)
            End If
            Fields(mc_szFieldMemberHI).Value = GetHandicapIndexDisplay(objGuest)
        Else
            If Not m_bPlayers Then
                Fields(mc_szFieldTeamHI).Value = objTeam.CourseHandicapRange
                Fields(mc_szFieldGuestHI).Value = GetCourseHandicapDisplay(objMember)
            End If
            Fields(mc_szFieldMemberHI).Value = GetCourseHandicapDisplay(objGuest)
        End If

        ' Advance to the next seed; after the flight's last member, reset the seed and move to the
        ' next flight. Progress is a rounded percentage of flights done: with 3 flights, finishing
        ' the first gives 100*1/3 = 33.33, shown as 33, and finishing the second gives 66.67,
        ' shown as 67.
        m_nFlightSeedPos += 1
        If m_nFlightSeedPos >= m_objMembers.Count Then
            ' Reset flight seed
            m_nFlightSeedPos = 0

            m_nIndex += 1
            SetProgressBar(mc_szPBMessage, Convert.ToInt32((100 * m_nIndex) / m_objFlights.Count))
            ' Only load when another flight exists; otherwise the next FetchData call sees
            ' m_nIndex equal to Count and ends the data.
            If m_nIndex < m_objFlights.Count Then
                m_objRR = m_objFlights(m_nIndex)
                m_objMembers = m_objRR.Flight.Members
                m_objMembers.Sort(New CFlightMemberSort)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing for an empty team slot so the handicap cell stays blank instead of failing.
    ''' </summary>
    Private Function GetCourseHandicapDisplay(ByVal objMember As CTournamentPlayer) As String
        If objMember Is Nothing Then Return Nothing
        Return objMember.CourseHandicapRange
    End Function

    ''' <summary>
    ''' Returns Nothing for an empty slot; otherwise the player's index is passed through
    ''' HandicapIndexFormat.
    ''' </summary>
    Private Function GetHandicapIndexDisplay(ByVal objPlayer As CTournamentPlayer) As String
        If objPlayer Is Nothing Then Return Nothing
        Return HandicapIndexFormat(objPlayer.HandicapIndex, Nothing)
    End Function

    ''' <summary>
    ''' Shows "TBD" for an empty slot. Otherwise the chosen NameDisplay picks which name property is
    ''' used; FirstLast maps to NameReverse and LastFirst to NameFull.
    ''' </summary>
    Private Function GetPlayerName(ByVal objPlayer As CTournamentPlayer) As String
        If objPlayer Is Nothing Then Return "TBD"
        Select Case m_nName
            Case NameDisplay.FirstLast
                Return objPlayer.NameReverse
            Case NameDisplay.LastFirst
                Return objPlayer.NameFull
            Case NameDisplay.LastFirstInitial
                Return objPlayer.NameLastFirstInitial
            Case NameDisplay.LastOnly
                Return objPlayer.LastName
        End Select
    End Function

    ''' <summary>
    ''' Fills the page number and the tournament name from the shared g_objTournament on every page.
    ''' </summary>
    Private Sub PageHeader_Format(ByVal sender As Object, ByVal e As EventArgs) Handles PageHeader.Format
        txtPage.Text = "Page: " & PageNumber
        txtTournament.Text = g_objTournament.Name
    End Sub

    Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As EventArgs) Handles PageFooter.Format
        ' Now is read when each footer is formatted, so every page carries the time it was
        ' rendered.
        txtPrintedOn.Text = "Printed on: " & Now.ToShortDateString & " " & Now.ToShortTimeString & " by Tournament Pairing Program"
    End Sub

    ''' <summary>
    ''' Builds a new detail subreport each time a flight header formats, passing the current display
    ''' options and whatever entry m_objRR holds at that moment.
    ''' </summary>
    Private Sub ghFlight_Format(ByVal sender As Object, ByVal e As EventArgs) Handles ghFlight.Format
        Dim objDetail As New rptRRPairingsDetail()
        objDetail.SetupForm(m_nName, m_nSeed, m_nCourse, m_nDate, m_objRR)
        sr.Report = objDetail
    End Sub

End Class
