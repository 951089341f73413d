' Report that lists round-robin pairings with one record per match, using a layout loaded from an
' embedded rpx that has day and round group sections. SetupForm must be called before the report
' runs because DataInitialize reads the match group it stores. DataInitialize defines unbound
' fields and places a cursor (round index m_nMGR, match index m_nM) on the first match. Each
' FetchData fills the fields for the match under the cursor and then advances it through
' FetchDataSetPointers, which skips matches where both sides are byes. The report ends when the
' round index passes the last round. m_objMatches and m_objPairing always follow the current
' round.
#Region "Option Definitions"
Option Explicit On 
Option Strict On
#End Region

Public Class rptRRPairingsDetail
    Inherits DataDynamics.ActiveReports.ActiveReport

#Region "Constants"
    Private Const mc_szFieldDay As String = "Day"
    Private Const mc_szFieldRound As String = "Round"
    Private Const mc_szFieldCourse As String = "Course"
    Private Const mc_szFieldTeamNoLeft As String = "TeamNoLeft"
    Private Const mc_szFieldTeamLeft As String = "TeamLeft"
    Private Const mc_szFieldTeamNoRight As String = "TeamNoRight"
    Private Const mc_szFieldTeamRight As String = "TeamRight"
    Private Const mc_szFieldTime As String = "Time"
    Private Const mc_szFieldTee As String = "Tee"
    Private Const mc_szFieldRoundID As String = "RoundID"

#End Region

#Region "Class Level Variables"
    ''' <summary>
    ''' Round-robin match group passed to SetupForm; it supplies the rounds, the flight members and
    ''' whether contestants are players or teams.
    ''' </summary>
    Private m_objRR As BusinessLayer.CMatchGroup
    Private m_nName As rptRRPairings.NameDisplay
    Private m_nSeed As rptRRPairings.SeedMethod
    Private m_nDate As rptRRPairings.DateDisplay
    Private m_nCourse As rptRRPairings.CourseDisplay
    ''' <summary>
    ''' Rounds of the match group, the matches of the current round and the pairing of the current
    ''' round; all three are refreshed when the cursor moves to a new round.
    ''' </summary>
    Private m_objMatchRounds As BusinessLayer.CMatchGroupRounds
    Private m_objMatches As BusinessLayer.CMatches
    Private m_objFlightMembers As BusinessLayer.CFlightMembers
    Private m_objPairing As BusinessLayer.CPairing

    ''' <summary>
    ''' Cursor: index of the current round in m_objMatchRounds. When it reaches the round count,
    ''' FetchData reports end of data.
    ''' </summary>
    Private m_nMGR As Integer
    ''' <summary>
    ''' Cursor: index of the current match within m_objMatches.
    ''' </summary>
    Private m_nM As Integer
    ''' <summary>
    ''' True when the flight group holds individual players; it chooses between player names and
    ''' team names.
    ''' </summary>
    Private m_bPlayers As Boolean
#End Region

''' <summary>
''' Loads the designer layout first, so PageSettings exists, then sets every margin to 0.5.
''' </summary>
Public Sub New()
        MyBase.New()
        ' This call is required by the ActiveReports Designer.
        InitializeReport()
        ' Set margins for viewing

        With PageSettings.Margins
            .Left = 0.5
            .Right = 0.5
            .Top = 0.5
            .Bottom = 0.5
        End With
    End Sub

#Region "ActiveReports Designer Generated Code"
    Private WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing

    Private WithEvents ghDay As DataDynamics.ActiveReports.GroupHeader = Nothing
    Private WithEvents ghRound As DataDynamics.ActiveReports.GroupHeader = Nothing
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing

    Private WithEvents gfRound As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents gfDay As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing

    Private txtDay As DataDynamics.ActiveReports.TextBox = Nothing
    Private txtRound As DataDynamics.ActiveReports.TextBox = Nothing
    Private txtCourse As DataDynamics.ActiveReports.TextBox = Nothing
    Private txtTimeLabel As DataDynamics.ActiveReports.TextBox = Nothing
    Private txtTeeLabel As DataDynamics.ActiveReports.TextBox = Nothing
    Private txtTime As DataDynamics.ActiveReports.TextBox = Nothing
    Private txtTee As DataDynamics.ActiveReports.TextBox = Nothing
    Private txtLeftNo As DataDynamics.ActiveReports.TextBox = Nothing
    Private txtLeft As DataDynamics.ActiveReports.TextBox = Nothing
    Private TextBox1 As DataDynamics.ActiveReports.TextBox = Nothing
    Private txtTeamNoRight As DataDynamics.ActiveReports.TextBox = Nothing
    Private txtRight As DataDynamics.ActiveReports.TextBox = Nothing

    ''' <summary>
    ''' Binds the section and control fields to the loaded layout by section name and by control
    ''' index. The indexes depend on the control order in the rpx, so reordering controls there
    ''' assigns the wrong box or makes the cast fail.
    ''' </summary>
    Public Sub InitializeReport()
        LoadLayout(Me.GetType, "GARMEREX.TPP.UI.rptRRPairingsDetail.rpx")
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)

        Me.ghDay = CType(Me.Sections("ghDay"), DataDynamics.ActiveReports.GroupHeader)
        Me.ghRound = CType(Me.Sections("ghRound"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.gfRound = CType(Me.Sections("gfRound"), DataDynamics.ActiveReports.GroupFooter)
        Me.gfDay = CType(Me.Sections("gfDay"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)

        Me.txtDay = CType(Me.ghDay.Controls(0), DataDynamics.ActiveReports.TextBox)

        Me.txtRound = CType(Me.ghRound.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtCourse = CType(Me.ghRound.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtTimeLabel = CType(Me.ghRound.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtTeeLabel = CType(Me.ghRound.Controls(3), DataDynamics.ActiveReports.TextBox)

        Me.txtTime = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtTee = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.TextBox)

        Me.txtLeftNo = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtLeft = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.TextBox)

        Me.TextBox1 = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.TextBox)

        Me.txtTeamNoRight = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtRight = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.TextBox)
    End Sub
#End Region

    ''' <summary>
    ''' Stores the display options and the match group, and reads the player-or-team flag from the
    ''' flight group; this must happen before DataInitialize runs.
    ''' </summary>
    Public Sub SetupForm(ByVal nName As rptRRPairings.NameDisplay, ByVal nSeed As rptRRPairings.SeedMethod, ByVal nCourse As rptRRPairings.CourseDisplay, ByVal nDate As rptRRPairings.DateDisplay, ByVal objRR As BusinessLayer.CMatchGroup)
        m_objRR = objRR
        m_nName = nName
        m_nSeed = nSeed
        m_nDate = nDate
        m_nCourse = nCourse

        m_bPlayers = m_objRR.Flight.FlightGroup.Players
    End Sub

    ''' <summary>
    ''' Maps the chosen name style to a player name property; a style not listed here returns
    ''' Nothing, which leaves the name field empty.
    ''' </summary>
    Private Function GetNameDisplay(ByVal objPlayer As BusinessLayer.CTournamentPlayer) As String
        Select Case m_nName
            Case rptRRPairings.NameDisplay.FirstLast
                Return objPlayer.NameReverse
            Case rptRRPairings.NameDisplay.LastFirst
                Return objPlayer.NameFull
            Case rptRRPairings.NameDisplay.LastFirstInitial
                Return objPlayer.NameLastFirstInitial
            Case rptRRPairings.NameDisplay.LastOnly
                Return objPlayer.LastName
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Team names ignore the name style and always use the full name, with members joined by " / ".
    ''' </summary>
    Private Function GetNameDisplay(ByVal objTeam As BusinessLayer.CTeam) As String
        Return objTeam.TeamDisplay(BusinessLayer.CTeam.DisplayOptions.FullName, " / ")
    End Function


    ''' <summary>
    ''' Fields are added only when the collection is empty, so running the report again does not
    ''' duplicate them. The cursor objects are then loaded from round 0, which assumes the group has
    ''' at least one round, and the cursor is reset onto the first match that is not a double bye.
    ''' </summary>
    Private Sub rptRRPairingsDetail_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize
        If Me.Fields.Count = 0 Then
            Me.Fields.Add(mc_szFieldDay)
            Me.Fields.Add(mc_szFieldRound)
            Me.Fields.Add(mc_szFieldCourse)
            Me.Fields.Add(mc_szFieldTeamNoLeft)
            Me.Fields.Add(mc_szFieldTeamLeft)
            Me.Fields.Add(mc_szFieldTeamNoRight)
            Me.Fields.Add(mc_szFieldTeamRight)
            Me.Fields.Add(mc_szFieldTime)
            Me.Fields.Add(mc_szFieldTee)
            Me.Fields.Add(mc_szFieldRoundID)
        End If

        m_objMatchRounds = m_objRR.Rounds
        m_objMatches = m_objMatchRounds.Item(0).Matches
        m_objFlightMembers = m_objRR.Flight.Members
        m_objPairing = g_objTournament.Pairings.Find(m_objMatchRounds.Item(0).PairingID)

        FetchDataSetPointers(False)
    End Sub

    ''' <summary>
    ''' Moves to the next match. Past the last match of a round, it wraps to match 0 of the next
    ''' round and reloads that round's pairing and matches. Example with 2 rounds of 3 matches:
    ''' (0,2) goes to (1,0), and (1,2) goes to round 2, which equals Count and marks the end.
    ''' </summary>
    Private Sub FetchDataIncrement()
        m_nM = m_nM + 1

        If m_nM >= m_objMatches.Count Then
            m_nMGR = m_nMGR + 1
            m_nM = 0

            If m_nMGR < m_objMatchRounds.Count Then
                m_objPairing = g_objTournament.Pairings.Find(m_objMatchRounds.Item(m_nMGR).PairingID)
                m_objMatches = m_objMatchRounds.Item(m_nMGR).Matches
            End If
        End If
    End Sub

    ''' <summary>
    ''' False resets the cursor to the start and True advances it by one. Either way it then moves
    ''' past any matches whose two sides are both byes, so FetchData never emits such a match.
    ''' </summary>
    Private Sub FetchDataSetPointers(ByVal bIncrement As Boolean)
        If bIncrement Then
            FetchDataIncrement()
        Else
            m_nM = 0
            m_nMGR = 0
        End If

        Dim objMatch As BusinessLayer.CMatch = Nothing
        Dim objMGR As BusinessLayer.CMatchGroupRound = Nothing

        FetchDataGetObjects(objMGR, objMatch)

        ' The loop stops at the first match where at least one side is not a bye.
        While Not objMatch Is Nothing AndAlso Not objMGR Is Nothing AndAlso _
            objMatch.AStatus = BusinessLayer.TPPMatchContestantStatus.Bye AndAlso _
            objMatch.BStatus = BusinessLayer.TPPMatchContestantStatus.Bye
            FetchDataIncrement()
            FetchDataGetObjects(objMGR, objMatch)
        End While
    End Sub

    ''' <summary>
    ''' Returns the round and match under the cursor through ByRef parameters; the caller must keep
    ''' the indexes in range.
    ''' </summary>
    Private Sub FetchDataGetObjects(ByRef objMGR As BusinessLayer.CMatchGroupRound, ByRef objMatch As BusinessLayer.CMatch)
        objMGR = CType(m_objMatchRounds.Item(m_nMGR), BusinessLayer.CMatchGroupRound)
        objMatch = CType(m_objMatches.Item(m_nM), BusinessLayer.CMatch)
    End Sub

    ''' <summary>
    ''' Produces one record per call: it checks for the end, fills every field from the match under
    ''' the cursor, and then advances the cursor for the next call.
    ''' </summary>
    Private Sub rptRRPairingsDetail_FetchData(ByVal sender As System.Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData
        Dim nL As Integer
        Dim nR As Integer

        Dim dtTime As Date
        Dim bMatchFound As Boolean
        Dim objMatch As BusinessLayer.CMatch = Nothing
        Dim objMGR As BusinessLayer.CMatchGroupRound = Nothing
        Dim szName As String
        Dim szTeeDisplay As String
        Dim objGroup As BusinessLayer.CPairingGroup
        Dim objPairingWaves As BusinessLayer.CPairingWaves

        '* no data-bound field is set, increment to next record
        '* position recordset to next record
        If m_nMGR >= m_objMatchRounds.Count Then
            eArgs.EOF = True
            Return
        Else
            eArgs.EOF = False
            FetchDataGetObjects(objMGR, objMatch)
        End If

        '* get the round description and load into the report
        Me.Fields.Item(mc_szFieldRound).Value = objMGR.Description

        '* get the round ID and load into the report
        Me.Fields.Item(mc_szFieldRoundID).Value = objMGR.MatchGroupRoundID

        'left player
        Select Case objMatch.AStatus
            ' An active contestant gets a player or team name and its seed position from the
            ' flight members.
            Case BusinessLayer.TPPMatchContestantStatus.Active
                If m_bPlayers Then
                    szName = GetNameDisplay(objMatch.ATournamentPlayer)
                Else
                    szName = GetNameDisplay(objMatch.ATeam)
                End If

                nL = m_objFlightMembers.Find(objMatch.AMemberID, BusinessLayer.TPPFlightMemberFind.MemberID).Position
            ' Any other status shows the status member's name as text and has no seed number.
            Case Else
                nL = 0
                szName = objMatch.AStatus.ToString
        End Select

        ' A position of 0 leaves the seed empty. Numeric seeding shows the position itself;
        ' otherwise Chr(64 + n) gives a letter, so position 1 shows "A" and 3 shows "C", which
        ' covers positions 1 to 26.
        If nL = 0 Then
            Me.Fields.Item(mc_szFieldTeamNoLeft).Value = Nothing

        ElseIf m_nSeed = rptRRPairings.SeedMethod.Numeric Then
            Me.Fields.Item(mc_szFieldTeamNoLeft).Value = nL

        Else
            Me.Fields.Item(mc_szFieldTeamNoLeft).Value = Chr(64 + nL)
        End If

        Me.Fields.Item(mc_szFieldTeamLeft).Value = szName


        'right Player
        Select Case objMatch.BStatus
            Case BusinessLayer.TPPMatchContestantStatus.Active
                If m_bPlayers Then
                    szName = GetNameDisplay(objMatch.BTournamentPlayer)
                Else
                    szName = GetNameDisplay(objMatch.BTeam)
                End If

                nR = m_objFlightMembers.Find(objMatch.BMemberID, BusinessLayer.TPPFlightMemberFind.MemberID).Position
            Case Else
                nR = 0
                szName = objMatch.BStatus.ToString
        End Select

        ' Same seed rule as the left side: 0 means empty, and for example position 2 shows 2 when
        ' numeric or "B" otherwise.
        If nR = 0 Then
            Me.Fields.Item(mc_szFieldTeamNoRight).Value = Nothing

        ElseIf m_nSeed = rptRRPairings.SeedMethod.Numeric Then
            Me.Fields.Item(mc_szFieldTeamNoRight).Value = nR

        Else
            Me.Fields.Item(mc_szFieldTeamNoRight).Value = Chr(64 + nR)
        End If

        Me.Fields.Item(mc_szFieldTeamRight).Value = szName


        '* Day
        ' A round that is not paired yet shows no day, course, time or tee.
        If Not m_objPairing Is Nothing Then dtTime = m_objPairing.DatePlayed
        Me.Fields.Item(mc_szFieldDay).Value = If(m_objPairing Is Nothing, Nothing, rptRRPairings.DateFormat(dtTime, m_nDate))

        '* Course
        Select Case If(m_objPairing Is Nothing, rptRRPairings.CourseDisplay.None, m_nCourse)
            Case rptRRPairings.CourseDisplay.CourseOnly
                Me.Fields.Item(mc_szFieldCourse).Value = m_objPairing.TournamentCourse.CourseObject.Name

            Case rptRRPairings.CourseDisplay.Full
                Me.Fields.Item(mc_szFieldCourse).Value = m_objPairing.TournamentCourse.CourseObject.FullName()

            Case rptRRPairings.CourseDisplay.None
                Me.Fields.Item(mc_szFieldCourse).Value = Nothing

        End Select

        '- Time and tee
        bMatchFound = False
        ' Time and tee are cleared first so that a match without a pairing or a group leaves them
        ' empty rather than keeping earlier values.
        Me.Fields.Item(mc_szFieldTime).Value = Nothing
        Me.Fields.Item(mc_szFieldTee).Value = Nothing
        If Not m_objPairing Is Nothing Then
            objPairingWaves = m_objPairing.Waves
            ' Looks up the pairing group for this match's ID; when none is found, time and tee
            ' stay empty.
            objGroup = PairingFindGroupFromMember(m_objPairing, objMatch.MatchID)

            If objGroup Is Nothing Then
                Me.Fields.Item(mc_szFieldTime).Value = Nothing
                Me.Fields.Item(mc_szFieldTee).Value = Nothing
            Else
                ' Time comes from the group's time through FormatTimeString; the tee comes from
                ' the group's own display text.
                Me.Fields.Item(mc_szFieldTime).Value = FormatTimeString(objGroup.Time)
                Me.Fields.Item(mc_szFieldTee).Value = objGroup.TeeDisplay
            End If

        End If

        ' The cursor advances only after the fields are filled, so the next call sees the next
        ' non-bye match, or a round index past the end, which signals EOF.
        FetchDataSetPointers(True)
    End Sub


End Class
