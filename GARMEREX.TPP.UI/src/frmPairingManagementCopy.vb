' Lets the user copy an existing pairing, with its waves, groups and members, to another round and
' course of g_objTournament. The constructor runs SetupForm, which fills the source labels and the
' round and course combos. The OK button runs Save. Save checks the choice, removes any pairings
' already at the destination once the user confirms, adds a new pairing built from the source's
' settings, then copies each wave, each group and each member that qualifies. The caller reads the
' result through PairingNew after DialogResult is OK.
Imports System.Text
Imports GARMEREX.TPP.BusinessLayer

Public Class frmPairingManagementCopy
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    ''' <summary>
    ''' Pairing being copied. This form only reads it; its settings and its wave and group structure
    ''' are the template for the new pairing.
    ''' </summary>
    Private m_objPairingSource As CPairing
    ''' <summary>
    ''' Stays Nothing until Save adds the copy to m_objPairings, so PairingNew returns Nothing when
    ''' the user cancels or validation fails.
    ''' </summary>
    Private m_objPairingNew As CPairing
    ''' <summary>
    ''' Collection passed by the caller. Save removes existing destination pairings from it and adds
    ''' the new pairing to it.
    ''' </summary>
    Private m_objPairings As CPairings

    ''' <summary>
    ''' Tournament rounds and courses loaded in SetupForm; the combos and the lookups in GetCourse,
    ''' GetRound and Save share them.
    ''' </summary>
    Private m_objRounds As CTournamentRounds
    Private m_objCourses As CTournamentCourses

#Region "Windows Form Designer generated code"
	Public Sub New(ByVal objPairingSource As CPairing, ByVal objPairings As CPairings)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
		Call SetupForm(objPairingSource, objPairings)
	End Sub
#End Region

    Private Sub SetupForm(ByVal objPairingSource As CPairing, ByVal objPairings As CPairings)
        m_objPairingSource = objPairingSource
        m_objPairings = objPairings

        lblSourceRound.Text = RoundDescription(m_objPairingSource.TournamentRound)
        lblSourceCourse.Text = m_objPairingSource.TournamentCourse.CourseObject.FullName

        ' Individually flighted sources list their flight names joined by commas; for flights A
        ' and B the label shows "A,B". Otherwise the label shows <All>.
        If m_objPairingSource.FlightMethod = TPPPairingFlight.Individually Then
            Dim objFlights As CPairingFlights = m_objPairingSource.Flights
            Dim strFlights As New StringBuilder
            For Each objFlightListItem As CFlightListItem In objFlights
                ' A comma goes only before the second and later names, so the text never starts
                ' with a comma.
                If strFlights.Length > 0 Then strFlights.Append(",")
                strFlights.Append(objFlightListItem.Flight.Name)
            Next
            lblSourceFlight.Text = strFlights.ToString
        Else
            lblSourceFlight.Text = "<All>"
        End If

        m_objRounds = g_objTournament.Rounds
        m_objCourses = g_objTournament.Courses

        'This is a slightly different order than OTHER apply to.
        cboRound.PopulateRounds(g_objTournament, m_objRounds, True, False, False, False, TPPScoringExists.AllRounds, Nothing, False, True)
        ' The source round is removed from the choices, so the user picks the destination from the
        ' other rounds.
        cboRound.RemoveItem(m_objPairingSource.TournamentRound.TournamentRoundID)

        Call PopulateCourses()
    End Sub

    Public Function PairingNew() As CPairing
        Return m_objPairingNew
    End Function

    ''' <summary>
    ''' Each combo item's value is the TournamentCourseID added in PopulateCourses. The result is
    ''' Nothing when nothing is selected or no course has that ID.
    ''' </summary>
    Public Function GetCourse() As CTournamentCourse
        Dim objResult As CTournamentCourse = Nothing
        If cboCourse.SelectedIndex >= 0 Then
            objResult = m_objCourses.Find(Convert.ToInt32(cboCourse.Value), TPPTournamentCourseFind.ID)
        End If
        Return objResult
    End Function

    Public Function GetRound() As CTournamentRound
        Return cboRound.GetRound(m_objRounds)
    End Function

    ''' <summary>
    ''' Asks CPairing.GroupCount how many groups the source pairing's settings would give for the
    ''' target round and course. Save treats zero as meaning none of the source golfers play there.
    ''' </summary>
    Private Function GetGroupCount(ByVal objRound As CTournamentRound, ByVal objCourse As CTournamentCourse) As Integer
        Dim intResult As Integer
        Dim eSide As GARMEREX.TPP.Infrastructure.TPPSide
        Dim objFlightIDs As GARMEREX.TPP.Infrastructure.CGHINIDArrayList = Nothing
        With m_objPairingSource
            ' Flight IDs are passed only when the source has a Flights collection; otherwise
            ' Nothing is passed.
            If Not m_objPairingSource.Flights Is Nothing Then
                objFlightIDs = .Flights.GetIDList()
            End If
            ' Nine-hole rounds are counted on the Front side, all other rounds on Side18.
            If objRound.RoundLength = Infrastructure.TPPRoundLengths.Holes9 Then
                eSide = GARMEREX.TPP.Infrastructure.TPPSide.Front
            Else
                eSide = GARMEREX.TPP.Infrastructure.TPPSide.Side18
            End If
            intResult = CPairing.GroupCount(.Type, .Size, eSide, objRound, objCourse, _
                .Method, .TeamGroup, .FlightMethod, .FlightGroup, Nothing, objFlightIDs, .CollegeDistribution, .CollegeSize)

            ' Nine-hole rounds add a second GroupCount result, with the same arguments, to the
            ' total. Save only tests whether the total is zero.
            If objRound.RoundLength = Infrastructure.TPPRoundLengths.Holes9 Then
                intResult += CPairing.GroupCount(.Type, .Size, eSide, objRound, objCourse, _
                    .Method, .TeamGroup, .FlightMethod, .FlightGroup, Nothing, objFlightIDs, .CollegeDistribution, .CollegeSize)
            End If
        End With
        Return intResult
    End Function

    Private Sub PopulateCourses()

        Dim strTemp As String

        With cboCourse
            ' BeginUpdate and EndUpdate bracket the rebuild so the combo is not redrawn for each
            ' added item.
            .BeginUpdate()

            ' The current value is kept so the selection survives the rebuild. If FindItem finds
            ' nothing for it, the first course is selected. An empty list leaves nothing selected.
            strTemp = .Value

            .Items.Clear()

            For Each objCourse As CTournamentCourse In m_objCourses
                .AddItem(objCourse.CourseObject.FullName, objCourse.TournamentCourseID)
            Next

            If .FindItem(strTemp) Is Nothing Then
                If .Items.Count > 0 Then
                    .SelectedIndex = 0
                End If
            Else
                .Value = strTemp
            End If

            .EndUpdate()
        End With

    End Sub

    ''' <summary>
    ''' Returns True only after the copy is built. It returns False when validation fails or the
    ''' user declines to recreate existing pairings.
    ''' </summary>
    Private Function Save() As Boolean

        Dim objCourse As CTournamentCourse = Me.GetCourse
        Dim objRound As CTournamentRound = cboRound.GetRound(m_objRounds)

        If objCourse Is Nothing OrElse objRound Is Nothing Then
            MessageBox.Show( _
                "Please select a round and course and try again.", _
                "Tournament Pairing Program", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Warning)
            Return False
        End If

        ' Copying onto the source's own round and course is rejected.
        If objCourse.TournamentCourseID = m_objPairingSource.TournamentCourse.TournamentCourseID AndAlso _
            objRound.TournamentRoundID = m_objPairingSource.TournamentRound.TournamentRoundID Then
            MessageBox.Show( _
                "The source and destination information is the same.  Please try again.", _
                "Tournament Pairing Program", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Warning)
            Return False
        End If

        If GetGroupCount(objRound, objCourse) = 0 Then
            MessageBox.Show( _
                "None of the golfers in the source pairing are selected to play on the course you selected for the selected round.  Please select a different round or course and try again.", _
                "Tournament Pairing Program", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Warning)
            Return False
        End If

        'Check if already paired.
        Dim objPairingDestination As CPairing
        ' Individually flighted sources match existing pairings on round, course and flights.
        ' Other sources match on round and course only.
        If m_objPairingSource.FlightMethod = TPPPairingFlight.Individually Then
            objPairingDestination = FindPairing(m_objPairings, objRound, objCourse, m_objPairingSource.Flights)

        Else
            objPairingDestination = FindPairing(m_objPairings, objRound, objCourse)
        End If
        'Important: Must check this in If statement, otherwise you lose ref. to pairing.
        If Not objPairingDestination Is Nothing AndAlso _
            MessageBox.Show("Pairings already exist for the selected round and course.  Would you like to recreate these pairings?", "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
            ' Exit Function returns the Boolean default False, so cmdOK_Click leaves the dialog
            ' open.
            Exit Function
        End If

        ' The buttons are disabled and a wait cursor is shown while the copy is built. Both are
        ' restored before the final Return.
        SetWaitCursor(True)
        SetProgressBar("Saving...", 0)
        pnlButtons.Enabled = False

        ' FindPairing returns one match per call, so each loop removes matches until none remain.
        ' Two existing matches take two passes.
        If Not (objPairingDestination Is Nothing) Then ' Bug 2753
            If m_objPairingSource.FlightMethod = TPPPairingFlight.Individually Then
                Do
                    m_objPairings.Remove(objPairingDestination.PairingID)
                    objPairingDestination = FindPairing(m_objPairings, objRound, objCourse, m_objPairingSource.Flights)
                Loop While Not objPairingDestination Is Nothing
            Else
                Do
                    m_objPairings.Remove(objPairingDestination.PairingID)
                    objPairingDestination = FindPairing(m_objPairings, objRound, objCourse)
                Loop While Not objPairingDestination Is Nothing
            End If
        End If

        Dim objPlayerRounds As CTournamentPlayerRounds

        SetProgressBar("Saving...", 20)

        ' Player rounds of the destination round decide which source members play on the chosen
        ' course.
        objPlayerRounds = objRound.PlayerRounds()

        SetProgressBar("Saving...", 40)

        With m_objPairingSource 'Add default. (Puts in 1 default wave and group.)
            If .FlightMethod = TPPPairingFlight.Individually Then
                ' Individually flighted sources use the Add overload that takes the Flights
                ' collection. The others pass FlightGroup and FlightMethod.
                m_objPairingNew = m_objPairings.Add( _
                    .Size, objRound.DatePlayedBegin, .SmallOnTop, objRound, objCourse, .Flights, .Type, .Method, .SubMethod, .SubMethodDistribution, .Sort, _
                    .TeamGroup, .ScoreType, .TieBreakMethod, .ABCDRandomization, _
                    .CollegeSize, .CollegeSeed, .CollegeDistribution)
            Else
                m_objPairingNew = m_objPairings.Add( _
                    .Size, objRound.DatePlayedBegin, .SmallOnTop, objRound, objCourse, .Type, .Method, .SubMethod, .SubMethodDistribution, .Sort, _
                    .TeamGroup, .FlightGroup, .FlightMethod, .ScoreType, .TieBreakMethod, .ABCDRandomization, _
                    .CollegeSize, .CollegeSeed, .CollegeDistribution)
            End If

            'Now, create copy of waves/groups.
            Dim objWaves As CPairingWaves = m_objPairingSource.Waves
            Dim objWavesDestination As CPairingWaves = m_objPairingNew.Waves
            Dim objWave As CPairingWave
            Dim objWaveDestination As CPairingWave
            Dim objGroups As CPairingGroups
            Dim objGroupsDestination As CPairingGroups
            Dim objGroup As CPairingGroup
            Dim objGroupDestination As CPairingGroup
            Dim objMembers As CPairingGroupMembers
            Dim objMembersDestination As CPairingGroupMembers
            Dim objMember As CPairingGroupMember
            Dim objPlayerRound As CTournamentPlayerRound
            Dim objTeamMembers As CTeamMembers
            Dim objTeamMember As CTeamMember
            Dim objPlayerRoundTemp As CTournamentPlayerRound

            ' Each wave is copied with its intervals, tee, times and method. Each of its groups
            ' keeps its tee, number and times. Groups are created even when none of their members
            ' qualify.
            For Each objWave In objWaves
                With objWave
                    objWaveDestination = objWavesDestination.Add(.Wave, .Interval1, .Interval2, .StartersTime, .GroupCount, .StartTee, .StartTime, .Method, .Reverse, .StartTime36)
                    objGroupsDestination = objWaveDestination.Groups
                    objGroups = .Groups
                    For Each objGroup In objGroups
                        With objGroup
                            objGroupDestination = objGroupsDestination.Add(.Tee, .GroupNumber, .Time, .SubTee, .Time36)

                            'Add members to new (team or individual).
                            objMembersDestination = objGroupDestination.Members
                            objMembers = .Members
                            For Each objMember In objMembers
                                ' A player is copied only with a positive ID and a player round in
                                ' the destination round on the chosen course. Members without such
                                ' a round are dropped.
                                If m_objPairingSource.Type = TPPPairingTypes.Players Then
                                    If objMember.TournamentPlayerID > 0 Then
                                        'Find TPR in this round for this player on this course.
                                        objPlayerRound = objPlayerRounds.Find(objMember.TournamentPlayerID, TPPTournamentPlayerRoundFind.TournamentPlayerID)
                                        If Not objPlayerRound Is Nothing Then
                                            If objPlayerRound.TournamentTee.TournamentCourse.TournamentCourseID = objCourse.TournamentCourseID Then
                                                objMembersDestination.Add(objMember.Position, objMember.TournamentPlayer) 'BLL adds TPR to 'new' objetcs (group).
                                            End If
                                        End If
                                    End If
                                Else
                                    ' A team is added at its position once any member's player
                                    ' round is on the chosen course. Exit For keeps the same team
                                    ' from being added once per qualifying member.
                                    If objMember.TeamID > 0 Then
                                        'Only add team if one or more team member's TPR's play on this course.
                                        objTeamMembers = objMember.Team.Members
                                        For Each objTeamMember In objTeamMembers
                                            If Not objTeamMember.Member Is Nothing Then
                                                objPlayerRoundTemp = objPlayerRounds.Find(objTeamMember.Member.TournamentPlayerID, TPPTournamentPlayerRoundFind.TournamentPlayerID)
                                                If Not objPlayerRoundTemp Is Nothing Then
                                                    If objPlayerRoundTemp.TournamentTee.TournamentCourse.TournamentCourseID = objCourse.TournamentCourseID Then
                                                        objMembersDestination.Add(objMember.Position, objMember.Team) 'BLL adds TPR to 'new' objetcs (group).
                                                        Exit For
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            Next

                        End With
                    Next 'Group
                End With
            Next 'wave

        End With

        ' The progress bar is filled, then cleared by passing Nothing and zero.
        SetProgressBar("Saving...", 100)
        SetProgressBar(Nothing, 0)

        SetWaitCursor(False)
        pnlButtons.Enabled = True

        Return True

    End Function

    ''' <summary>
    ''' The dialog closes with OK only when Save succeeds. The caller then reads the copy through
    ''' PairingNew.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If Me.Save Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

End Class
