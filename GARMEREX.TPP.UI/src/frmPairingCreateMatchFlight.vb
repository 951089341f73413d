' Builds one match-play flight, named Master Flight, that seeds players or teams. The constructor
' fills the team-group and method combos and proposes a size from the prelim rounds. OK calls
' Save, which first creates the flight group, gathering scoring settings before that when the
' method needs them. Save then stores a single flight setup of the chosen method and size and
' either adds an empty flight or builds it. After a build it may drop members who tie at the cut
' line with an entry left out.
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Utilities
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Scoring
Imports GARMEREX.TPP.Engine
Imports GARMEREX.TPP.PostScoringProcess
Imports GARMEREX.Errors
Imports GARMEREX.TPP.Errors
Imports GARMEREX.Infrastructure.Utilities

Public Class frmPairingCreateMatchFlight

    ''' <summary>
    ''' Team groups of the current tournament, cached in SetupForm so GetTeamGroup can look up the
    ''' selected ID.
    ''' </summary>
    Private m_objTeamGroups As CTeamGroups
    ''' <summary>
    ''' Set by the first Save that gets past the scoring step; later calls to Save reuse this group
    ''' and only redo its setups and flights.
    ''' </summary>
    Private m_objFG As CFlightGroup
    ''' <summary>
    ''' Used both as the flight group name and as the name given to its flight.
    ''' </summary>
    Private Const mc_szMasterFlight As String = "Master Flight"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm()

    End Sub

#Region "Subs/Functions"
    Private Sub SetupForm()
        SetWaitCursor(True)

        Dim szMessage As New System.Text.StringBuilder
        szMessage.Append("Tournament Pairing Program")
        szMessage.Append(" uses a flight to seed the players/teams in match play.  You currently do not have any flights set up in this tournament.  Please use the settings below to configure the ""Master Flight"" that will be used to setup the matches.")
        lblInfo.Text = szMessage.ToString

        'Setup team group
        m_objTeamGroups = g_objTournament.TeamGroups
        With Me.cboTeamGroup

            ' The value -1 stands for individual play, which GetTeamGroup turns back into Nothing;
            ' selecting index 0 makes players the default.
            .AddItem("<Players>", (-1).ToString)
            Dim objTeamGroup As CTeamGroup
            For Each objTeamGroup In m_objTeamGroups
                .AddItem(objTeamGroup.Name, objTeamGroup.TeamGroupID.ToString)
            Next
            .SelectedIndex = 0
        End With
        If m_objTeamGroups.Count = 0 Then  'No Teams
            Me.pnlTeam.Visible = False
            ' Shrinks the form by the hidden panel's height so no blank gap is left when there are
            ' no team groups.
            Me.Height = Me.Height - pnlTeam.Height
        End If

        ' Nothing asks for the individual method list; cboTeamGroup_SelectedIndexChanged refills
        ' it when the group changes.
        PopulateFlightMethodCombo(Me.cboMethod, Nothing, True)

        Dim objRounds As CTournamentRounds = g_objTournament.Rounds
        ' The proposed size doubles for each prelim round, so three prelim rounds give 1*2*2*2 =
        ' 8, and none leaves it at 1.
        Dim nPlayers As Integer = 1
        Dim objRound As CTournamentRound
        For Each objRound In objRounds
            If objRound.RoundType = GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Prelims Then
                nPlayers *= 2
            End If
        Next
        txtSize.Text = nPlayers.ToString

        SetWaitCursor(False)
    End Sub
    Private Sub SetupScreenBasedOnTeamGroup()
        PopulateFlightMethodCombo(Me.cboMethod, GetTeamGroup, True)
    End Sub
    Private Sub EnableOK()
        ' AndAlso binds tighter than OrElse, so OK is on when Empty is checked, or when the size
        ' is non-blank and above zero; a size of "0" keeps it off.
        Me.cmdOK.Enabled = (chkEmpty.Checked OrElse Not StringEmpty(txtSize.Text) AndAlso Int32.Parse(txtSize.Text) > 0)
    End Sub
    Private Function GetTeamGroup() As CTeamGroup

        ' The combo value holds the ID as text, as added in SetupForm.
        Dim nID As Integer = Integer.Parse(cboTeamGroup.Value)

        If nID = -1 Then  'Individual match play
            Return Nothing
        Else
            Return m_objTeamGroups.Find(nID)
        End If

    End Function
    Private Function GetMethod() As TPPFlightMethod
        ' The text stored in the method combo is parsed back into the enum, by name or by numeric
        ' value.
        Return CType([Enum].Parse(GetType(TPPFlightMethod), Me.cboMethod.Value), TPPFlightMethod)
    End Function
    Private Function ScoringRequired(ByVal nMethod As TPPFlightMethod) As Boolean

        ' Only these two methods need score type, tie-break and rounds gathered before the flight
        ' group is created.
        Return (nMethod = TPPFlightMethod.MPAutoMedalPool Or nMethod = TPPFlightMethod.MPAutoContinental)

    End Function
    Private Function Save() As Boolean
        Try
            Me.pnlButtons.Enabled = False
            SetWaitCursor(True)

            With Me
                Dim szFlightName As String = mc_szMasterFlight
                Dim nRows As Integer = 2
                Dim objFGs As CFlightGroups = g_objTournament.FlightGroups
                Dim nMethod As TPPFlightMethod = GetMethod()
                Dim nMatchPlayGroupingType As TPPGroupingTypes = CGroupStatistics.ToGroupingType(nMethod)
                Dim objTeamGroup As CTeamGroup = GetTeamGroup()
                ' These stay Nothing unless scoring is required, in which case
                ' GroupGetScoringItems fills them by reference; objRoundList is passed to Add as
                ' Nothing in both cases.
                Dim nScoreType As TPPScoreType = Nothing
                Dim nTieBreakScoredMethod As TPPTieBreakMethod = Nothing
                Dim bScoringRequired As Boolean = ScoringRequired(nMethod)
                Dim objRoundList As CRoundList = Nothing
                Dim objScoringRounds As CRounds = Nothing
                Dim objTieBreakRanges As GARMEREX.TPP.Scoring.CTieBreakRanges = Nothing

                'Create flight group if one does not exist.
                If m_objFG Is Nothing Then
                    'Setup scoring if required
                    If bScoringRequired Then

                        'Get scoring information
                        Dim objFirstFG As CFlightGroup = Nothing
                        Dim objFirstRound As CTournamentRound = Nothing
                        Dim nFirstGroupGrossNetInfo As Scoring.OptionForms.GroupScoringGrossNetInfo = Nothing
                        If Not GroupGetScoringItems(nScoreType, _
                                                    nTieBreakScoredMethod, _
                                                    objScoringRounds, _
                                                    objTeamGroup, _
                                                    objFirstFG, _
                                                    objTieBreakRanges, _
                                                    objFirstRound, _
                                                    nFirstGroupGrossNetInfo, _
                                                    Nothing) Then
                            ' Nothing has been created at this point, so m_objFG stays Nothing and
                            ' the next OK starts over.
                            Return False
                        End If

                    End If


                    'Create the flight.
                    m_objFG = objFGs.Add(mc_szMasterFlight, _
                                         1, _
                                         nMethod, _
                                         TPPFlightSizeMethod.BasedOnTeamsPlayers, _
                                         objTeamGroup Is Nothing, _
                                         nScoreType, _
                                         nTieBreakScoredMethod, _
                                         False, _
                                         True, _
                                         objTeamGroup, _
                                         objRoundList, _
                                         True)
                    ' Copies the gathered tie-break ranges and scoring rounds into the new group,
                    ' and saves it only if at least one of them was copied.
                    If objTieBreakRanges IsNot Nothing Then
                        CType(m_objFG.TieBreakRanges, BusinessLayer.CTieBreakRanges).Copy(objTieBreakRanges)
                    End If
                    If objScoringRounds IsNot Nothing Then
                        CType(m_objFG.RoundList, CRoundList).Copy(objScoringRounds, g_objTournament.Rounds)
                    End If
                    If objTieBreakRanges IsNot Nothing OrElse objScoringRounds IsNot Nothing Then
                        m_objFG.Update(False)
                    End If

                End If

                Dim objFS As CFlightGroupFlightSetups = m_objFG.FlightSetups
                ' Clearing first means a repeated Save leaves exactly one setup, with the current
                ' method and size.
                objFS.Clear()
                objFS.Add(nMethod, Integer.Parse(txtSize.Text))
                objFS.Update()

                If chkEmpty.Checked Then
                    ' The Empty option adds one flight without building any members.
                    m_objFG.Flights.Add(mc_szMasterFlight, 1, True)
                Else

                    Dim objProgress As CTPPEngineProgress
                    ' A progress object covering 0 to 100 spans the build and is disposed right
                    ' after it.
                    objProgress = New CTPPEngineProgress(0, 100)

                    ' The first flight produced by the build is taken as the master flight and
                    ' renamed.
                    m_objFG.BuildFlights(objFS)
                    Dim objF As CFlight = m_objFG.Flights(0)
                    objF.Name = mc_szMasterFlight
                    objF.Update(False)

                    objProgress.Dispose()
                    objProgress = Nothing

                    'Remove the players that are not eligible since this is the master flight
                    If Not bScoringRequired AndAlso nMethod <> TPPFlightMethod.MPManualSeedings Then
                    ElseIf nTieBreakScoredMethod <> 0 Then
                        ' Trimming is skipped only when the method is scored or manual seedings
                        ' and a tie-break method is set. Every other method, and a tie-break value
                        ' of 0, goes on to the trim below.
                        GoTo NextFunction
                    End If

                    'Automatically remove any ineligible players.
                    Dim objST As New CGroupStatistics
                    ' Statistics are built for the players or for the group's teams, using the new
                    ' group's score type, tie-break, rounds and ranges. They are keyed by player
                    ' ID or team ID.
                    Dim nBaseSort As TPPGroupingTypes
                    'Setup the parameters to build statistics.
                    nBaseSort = CGroupStatistics.ToGroupingType(nMethod)
                    With m_objFG

                        If objTeamGroup Is Nothing Then
                            objST.SetupObject(nBaseSort, _
                                              .ScoreType, _
                                              .TieBreakMethod, _
                                              .RoundList, _
                                              .TieBreakRanges, _
                                              g_objTournament.Players, _
                                              Nothing)
                        Else
                            objST.SetupObject(nBaseSort, _
                                              .ScoreType, _
                                              .TieBreakMethod, _
                                              .RoundList, _
                                              .TieBreakRanges, _
                                              objTeamGroup.Teams, _
                                              objTeamGroup, _
                                              Nothing)
                        End If
                    End With

                    Dim objFM As CFlightMember
                    Dim objFMs As CFlightMembers

                    objFMs = objF.Members
                    ' After the sort, the last member marks the cut line, and its statistics item
                    ' is the reference for ties.
                    objFMs.Sort(New CFlightMemberSort)
                    Dim objHT As Hashtable = objST.StatisticsHashTable
                    objFM = objFMs(objFMs.Count - 1)
                    Dim nKey As Integer
                    If objTeamGroup Is Nothing Then
                        nKey = objFM.TournamentPlayer.TournamentPlayerID
                    Else
                        nKey = objFM.Team.TeamID
                    End If
                    Dim objSDICutLine As CGroupStatistics.StatisticsDisplayItem = objHT(nKey)
                    ' Every flight member's key is removed from the table, so afterwards the table
                    ' holds only entries that did not make the flight.
                    objHT.Remove(nKey)
                    Dim nCount As Integer = 1
                    Dim objSDI As CGroupStatistics.StatisticsDisplayItem
                    Dim nMember As Integer
                    ' nCount ends as the cut-line member plus every other member that compares
                    ' equal to it under the match-play grouping.
                    For nMember = objFMs.Count - 2 To 0 Step -1
                        objFM = objFMs(nMember)
                        If objTeamGroup Is Nothing Then
                            nKey = objFM.TournamentPlayer.TournamentPlayerID
                        Else
                            nKey = objFM.Team.TeamID
                        End If
                        objSDI = objHT(nKey)
                        If objSDICutLine.CompareTo(objSDI, nMatchPlayGroupingType) = 0 Then
                            nCount += 1
                        End If
                        objHT.Remove(nKey)
                    Next

                    ' If any entry left out ties the cut line, the last nCount members of the
                    ' sorted list are removed. For example, in a flight of 8 where the cut-line
                    ' member ties one other member and an outsider, nCount is 2 and the flight
                    ' keeps 6.
                    For Each objSDI In objHT.Values

                        If objSDICutLine.CompareTo(objSDI, nMatchPlayGroupingType) = 0 Then
                            'Hold the count of the number needed to be removed and add the players that are not eligible to the list of removed players.
                            Dim nRemove As Integer
                            For nRemove = 1 To nCount
                                objFMs.RemoveAt(objFMs.Count - 1)
                            Next
                            ' The removal happens once, however many left-out entries tie.
                            Exit For
                        End If
                    Next
NextFunction:
                End If
            End With

            Return True

        Catch ex As Exception

            ' The exception propagates, and Finally still restores the cursor and re-enables the
            ' buttons.
            Throw ex

        Finally
            SetWaitCursor(False)
            Me.pnlButtons.Enabled = True

        End Try

    End Function

#End Region

#Region "Windows Gui"
    Private Sub txtSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSize.TextChanged
        EnableOK()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' DialogResult is set only on success, so the form stays open when Save returns False.
        If Save() Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub cboTeamGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTeamGroup.SelectedIndexChanged
        ' The list of flight methods depends on the selected team group, so it is refilled on
        ' every change.
        PopulateFlightMethodCombo(Me.cboMethod, GetTeamGroup, True)
    End Sub

    Private Sub chkEmpty_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEmpty.CheckedChanged
        ' The size is ignored when Empty is checked, so the box is disabled and the OK state is
        ' checked again.
        Me.txtSize.Enabled = Not chkEmpty.Checked
        EnableOK()
    End Sub
#End Region

End Class
