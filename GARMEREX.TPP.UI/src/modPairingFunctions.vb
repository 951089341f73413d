' Helpers for tournament pairing screens. Two per-tournament integers, the last cut round and the
' last pairing ID, are read and written through TPPPreferences. Other helpers find the pairing for
' a round, course and flight, and build display strings for matches and pairing group members.
' They also fill pairing-method combo boxes and search a pairing's waves and groups for a member.
' The preference properties and FindMatchGroupRoundByPairingID read the global g_objTournament, so
' it must be set before they are used.
#Region " Imports "

Option Strict On
Option Explicit On 

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports System.Text

#End Region

Friend Module modPairingFunctions

#Region " Constants "

    ''' <summary>
    ''' Public defaults for pairing waves. The integer interval and starters time carry no units
    ''' here, and the tee and method are enum members.
    ''' </summary>
    Public Const gc_nPairingWaveInterval As Integer = 10
    Public Const gc_nPairingWaveStartersTime As Integer = 0
    Public Const gc_nPairingWaveTee As GARMEREX.TPP.BusinessLayer.TPPPairingWaveTee = TPPPairingWaveTee.Tee1
    Public Const gc_nPairingWaveMethod As GARMEREX.TPP.BusinessLayer.TPPPairingWaveMethod = TPPPairingWaveMethod.Alternate
    ''' <summary>
    ''' The cut-round preference is stored under category "Cut" and name "Round" for the current
    ''' tournament.
    ''' </summary>
    Private Const mc_szCutDefault As String = "Cut"
    Private Const mc_szCutRound As String = "Round"
    ''' <summary>
    ''' Key names for cut preferences. They are exposed for other code and are not read anywhere in
    ''' this module.
    ''' </summary>
    Public Const gc_szPreferenceCutTeamGroup As String = "TeamGroup"
    Public Const gc_szPreferenceCutFlightGroup As String = "FlightGroup"
    Public Const gc_szPreferenceCutFlight As String = "Flight"
    Public Const gc_szPreferenceCutMethod As String = "Method"
    Public Const gc_szPreferenceCutValue As String = "Value"
    Public Const gc_szPreferenceCutIncludeLead As String = "IncludeLead"
    Public Const gc_szPreferenceCutIncludeLeadValue As String = "IncludeLeadValue"
    ''' <summary>
    ''' Category and name hold the same text, so the last-pairing-ID preference is stored under
    ''' "Pairing" for both.
    ''' </summary>
    Private Const mc_szPairingDefault As String = "Pairing"
    Private Const mc_szPairingID As String = "Pairing"
    ''' <summary>
    ''' A VB date literal with only a time of day, so its date part is the DateTime minimum date.
    ''' </summary>
    Public Const gc_dtPairingWaveTime As DateTime = #8:00:00 AM#

#End Region

#Region " Last Round Cut "

    ''' <summary>
    ''' Every Get and Set loads a fresh TPPPreferences for the tournament, so nothing is cached
    ''' between calls. Get returns the first stored entry's ValueInteger, or -1 when none exists.
    ''' That lets a caller tell an unset value from a stored 0.
    ''' </summary>
    Public Property CutLastRound() As Integer
        Get
            Dim ObjCut As New TPPPreferences(g_objTournament.TournamentID, 0, mc_szCutDefault, mc_szCutRound, Nothing, False)

            If ObjCut.Count >= 1 Then
                Return ObjCut(0).ValueInteger
            Else
                Return -1
            End If
        End Get
        Set(ByVal Value As Integer)
            Dim ObjCut As New TPPPreferences(g_objTournament.TournamentID, 0, mc_szCutDefault, mc_szCutRound, Nothing, False)

            ' An empty collection means the preference has never been saved, so a new entry is
            ' added with Value in the integer slot and a Decimal zero. Otherwise the first
            ' existing entry is changed. For example, the first Set to 3 adds an entry, and a
            ' later Set to 4 overwrites entry 0.
            If ObjCut.Count = 0 Then
                Call ObjCut.Add(g_objTournament.TournamentID, 0, mc_szCutDefault, mc_szCutRound, Nothing, Nothing, Nothing, Value, 0D)
            Else
                ObjCut(0).ValueInteger = Value
            End If

            ' Update runs on both branches, so an added entry and a changed entry are both written
            ' back through the collection.
            Call ObjCut.Update()
        End Set
    End Property

#End Region

#Region "Last Pairing ID Pairing Pairing"

    ''' <summary>
    ''' Same read and write pattern as CutLastRound, but keyed by the pairing category and name. Get
    ''' returns -1 when no entry has been stored.
    ''' </summary>
    Public Property PairingIDLastUsed() As Integer
        Get
            Dim ObjPairingID As New TPPPreferences(g_objTournament.TournamentID, 0, mc_szPairingDefault, mc_szPairingID, Nothing, False)

            If ObjPairingID.Count >= 1 Then
                Return ObjPairingID(0).ValueInteger
            Else
                Return -1
            End If
        End Get
        Set(ByVal Value As Integer)
            Dim ObjPairingID As New TPPPreferences(g_objTournament.TournamentID, 0, mc_szPairingDefault, mc_szPairingID, Nothing, False)

            ' With no stored entry a new one is added; otherwise entry 0 takes the new value. Both
            ' are then written by Update.
            If ObjPairingID.Count = 0 Then
                Call ObjPairingID.Add(g_objTournament.TournamentID, 0, mc_szPairingDefault, mc_szPairingID, Nothing, Nothing, Nothing, Value, 0D)
            Else
                ObjPairingID(0).ValueInteger = Value
            End If

            Call ObjPairingID.Update()
        End Set
    End Property

#End Region

#Region "Match Play and Individual Stroke play find flight member "

    ''' <summary>
    ''' Returns the first pairing that matches the round, the course and one of the given flights,
    ''' checking the flights in collection order. If no flight matches, it falls back to the round
    ''' and course pairing with no flight. That fallback is discarded when its FlightMethod is
    ''' Ignore. For example, with flights A and B and only B paired, B's pairing is returned. With
    ''' no flight pairings and a general pairing marked Ignore, the result is Nothing. An empty
    ''' flight list goes straight to the fallback.
    ''' </summary>
    Public Function FindPairing(ByVal objPairings As CPairings, ByVal objRound As GARMEREX.TPP.BusinessLayer.CTournamentRound, ByVal objCourse As CTournamentCourse, ByVal objFlights As CPairingFlights) As CPairing
        Dim objPairing As CPairing
        Dim objFlightItem As CFlightListItem


        For Each objFlightItem In objFlights
            objPairing = objPairings.Find(objRound, objCourse, objFlightItem.Flight)

            If objPairing IsNot Nothing Then
                Return objPairing
            End If
        Next

        objPairing = FindPairing(objPairings, objRound, objCourse)

        If objPairing IsNot Nothing Then
            If objPairing.FlightMethod = TPPPairingFlight.Ignore Then
                objPairing = Nothing
            End If
        End If

        Return objPairing
    End Function

    ''' <summary>
    ''' Passes Nothing as the flight, so Find is asked for the pairing that has no specific flight.
    ''' </summary>
    Public Function FindPairing(ByVal objPairings As CPairings, ByVal objRound As CTournamentRound, ByVal objCourse As CTournamentCourse) As CPairing
        Return objPairings.Find(objRound, objCourse, Nothing)
    End Function

#End Region

#Region " Pairing Wave Shot Gun Setup "

    ''' <summary>
    ''' Returns True at once when there are no wave entries, without showing a dialog. Otherwise the
    ''' shotgun wave form is shown modally on the same waves info, and the result is True only if it
    ''' closes with OK.
    ''' </summary>
    Public Function PairingWaveShotgunSetup(ByVal objTournamentRound As CTournamentRound, ByVal objTournamentCourse As CTournamentCourse, ByRef objWavesInfo As CPairingWavesInfo) As Boolean
        Dim bShotgun As Boolean = (objWavesInfo.Count > 0)

        If bShotgun Then
            Dim frmWaveShotgun As New UI.frmPairingWaveShotgun(objTournamentRound, objTournamentCourse, objWavesInfo)

            bShotgun = (SetupModalDialog(frmWaveShotgun, True) = Windows.Forms.DialogResult.OK)

            ' Processes pending window messages after the modal dialog closes, before control
            ' returns to the caller.
            Call Application.DoEvents()

            Return bShotgun
        End If

        Return True
    End Function

#End Region

#Region "Match Play Match Display "

    ''' <summary>
    ''' Builds the text "A vs. B" for one match. When both member IDs are 0, it returns "&lt;group
    ''' name&gt; - Match &lt;number&gt;" instead. For each side, status W shows "W", and a member ID
    ''' of 0 or status L shows "L". Otherwise the side shows the player's full name or the team
    ''' display joined by " / ", depending on the match group's Players flag. A stat suffix may
    ''' follow. For example, with nStat QualifyingScore, A won and B scoring 72, the text is "W vs.
    ''' &lt;B name&gt; (72)".
    ''' </summary>
    Public Function MatchPlayMatchDisplay(ByVal objMatch As CMatch, ByVal objPlayers As CTournamentPlayers, ByVal objTeams As CTeams, Optional ByVal nStat As GARMEREX.TPP.BusinessLayer.TPPGroupingTypes = TPPGroupingTypes.CourseHandicap) As String
        Dim bPlayers As Boolean = objMatch.MatchGroupRound.MatchGroup.Players
        Dim objFlightMembers As GARMEREX.TPP.BusinessLayer.CFlightMembers

        Dim szMatchDisplay As New StringBuilder()

        objFlightMembers = objMatch.MatchGroupRound.MatchGroup.Flight.Members

        With szMatchDisplay
            ' Only the case where both IDs are 0 uses the group and match number. If just one ID
            ' is 0, that side falls through to the "L" branch below.
            If objMatch.AMemberID = 0 AndAlso objMatch.BMemberID = 0 Then
                Call .Append(objMatch.MatchGroupRound.MatchGroup.Name)
                Call .Append(" - Match ")
                Call .Append(objMatch.MatchNumber)
            Else
                If objMatch.AStatus = TPPMatchContestantStatus.W Then
                    Call .Append(TPPMatchContestantStatus.W.ToString)
                ElseIf objMatch.AMemberID = 0 OrElse objMatch.AStatus = TPPMatchContestantStatus.L Then
                    Call .Append(TPPMatchContestantStatus.L.ToString)
                Else
                    If bPlayers Then
                        Dim objTournamentPlayer As GARMEREX.TPP.BusinessLayer.CTournamentPlayer = Nothing

                        ' A supplied players collection is searched by ID first. Without one, the
                        ' player object held by the match is used.
                        If objPlayers IsNot Nothing Then
                            objTournamentPlayer = objPlayers.Find(objMatch.AMemberID, TPPTournamentPlayerFind.ID)
                        Else
                            objTournamentPlayer = objMatch.ATournamentPlayer
                        End If

                        Call .Append(objTournamentPlayer.NameFull)
                    Else
                        Dim objTeam As CTeam = Nothing

                        ' Mirrors the player lookup: without a teams collection the match's own
                        ' team object is used, otherwise the collection is searched by member ID.
                        If objTeams Is Nothing Then
                            objTeam = objMatch.ATeam
                        Else
                            objTeam = objTeams.Find(objMatch.AMemberID)
                        End If

                        Call .Append(objTeam.TeamDisplay(CTeam.DisplayOptions.FullName, " / "))
                    End If

                    ' MatchSeed appends the member's Position from the flight's member list, and
                    ' QualifyingScore appends the score. Any other value, including the default
                    ' CourseHandicap, appends nothing.
                    Select Case nStat
                        Case TPPGroupingTypes.MatchSeed
                            Call .Append(" (")
                            Call .Append(objFlightMembers.Find(objMatch.AMemberID, TPPFlightMemberFind.MemberID).Position)
                            Call .Append(")")

                        Case TPPGroupingTypes.QualifyingScore
                            ' A qualifying score of 9999 is left out, so no parentheses are
                            ' written for it.
                            If objMatch.AQualifyingScore <> 9999 Then
                                Call .Append(" (")
                                Call .Append(objMatch.AQualifyingScore)
                                Call .Append(")")
                            End If
                    End Select
                End If

                ' The separator is appended whichever branch side A took, so the result always
                ' contains " vs. " once both IDs are not 0.
                Call szMatchDisplay.Append(" vs. ")

                If objMatch.BStatus = TPPMatchContestantStatus.W Then
                    Call .Append(TPPMatchContestantStatus.W.ToString)
                ElseIf objMatch.BMemberID = 0 OrElse objMatch.BStatus = TPPMatchContestantStatus.L Then
                    Call .Append(TPPMatchContestantStatus.L.ToString)
                Else
                    If bPlayers Then
                        Dim objTournamentPlayer As GARMEREX.TPP.BusinessLayer.CTournamentPlayer = Nothing

                        If objPlayers IsNot Nothing Then
                            objTournamentPlayer = objPlayers.Find(objMatch.BMemberID, TPPTournamentPlayerFind.ID)
                        Else
                            objTournamentPlayer = objMatch.BTournamentPlayer
                        End If

                        Call .Append(objTournamentPlayer.NameFull)
                    Else
                        Dim objTeam As CTeam = Nothing

                        If objTeams Is Nothing Then
                            objTeam = objMatch.BTeam
                        Else
                            objTeam = objTeams.Find(objMatch.BMemberID)
                        End If

                        Call .Append(objTeam.TeamDisplay(CTeam.DisplayOptions.FullName, " / "))
                    End If

                    Select Case nStat
                        Case TPPGroupingTypes.MatchSeed
                            Call .Append(" (")
                            Call .Append(objFlightMembers.Find(objMatch.BMemberID, TPPFlightMemberFind.MemberID).Position)
                            Call .Append(")")

                        Case TPPGroupingTypes.QualifyingScore
                            If objMatch.BQualifyingScore <> 9999 Then
                                Call .Append(" (")
                                Call .Append(objMatch.BQualifyingScore)
                                Call .Append(")")
                            End If
                    End Select
                End If
            End If
        End With

        Return szMatchDisplay.ToString
    End Function

    ''' <summary>
    ''' Searches every match group of the current tournament, and each group's rounds in collection
    ''' order. It returns the first round whose PairingID equals nPairingID, or Nothing if none
    ''' does. When several rounds share an ID, the earliest group and round win.
    ''' </summary>
    Public Function FindMatchGroupRoundByPairingID(ByVal nPairingID As Integer) As CMatchGroupRound
        Dim objMatchGroups As CMatchGroups = g_objTournament.MatchGroups
        Dim objMatchGroupRound As CMatchGroupRound = Nothing

        For Each objMatchGroup As CMatchGroup In objMatchGroups
            With objMatchGroup
                Dim objMatchGroupRounds As GARMEREX.TPP.BusinessLayer.CMatchGroupRounds = .Rounds

                For Each objMatchGroupRoundItem As CMatchGroupRound In objMatchGroupRounds
                    With objMatchGroupRoundItem
                        If .PairingID = nPairingID Then
                            objMatchGroupRound = objMatchGroupRoundItem
                            ' This leaves only the inner rounds loop. The check after it stops the
                            ' outer groups loop once a round has been found.
                            Exit For
                        End If
                    End With
                Next

                If objMatchGroupRound IsNot Nothing Then
                    Exit For
                End If
            End With
        Next

        Return objMatchGroupRound
    End Function

#End Region

#Region " Pairing Group Member Display "

    ''' <summary>
    ''' Joins the display text of every member in the group with "; ". The member type comes from
    ''' the pairing that owns the group's wave. Match members use MatchPlayMatchDisplay with
    ''' CourseHandicap, so no stat suffix appears. Player members use the last name with first
    ''' initial, and team members use the full team display. For example, with three players where
    ''' the second is not found, the result is "&lt;first&gt;; &lt;third&gt;".
    ''' </summary>
    Public Function PairingGroupMemberDisplay(ByVal objPairingGroup As CPairingGroup, ByVal objPlayers As CTournamentPlayers, ByVal objTeams As CTeams, ByVal objMatches As CMatches) As String
        Dim nPairingType As TPPPairingTypes = objPairingGroup.Wave.Pairing.Type
        Dim objPairingGroupMembers As CPairingGroupMembers = objPairingGroup.Members
        Dim szGroupMemberDisplay As New StringBuilder

        For Each objPairingGroupMember As CPairingGroupMember In objPairingGroupMembers

            Dim szDisplay As String = Nothing

            Select Case nPairingType
                Case TPPPairingTypes.Match
                    Dim objMatch As CMatch = Nothing

                    ' Each lookup prefers the supplied collection and falls back to the object the
                    ' member already references. A lookup that finds nothing leaves szDisplay as
                    ' Nothing.
                    If objMatches Is Nothing Then
                        objMatch = objPairingGroupMember.Match
                    Else
                        objMatch = objMatches.Find(objPairingGroupMember.MatchID, TPPMatchFind.ID)
                    End If

                    If objMatch IsNot Nothing Then
                        szDisplay = MatchPlayMatchDisplay(objMatch, objPlayers, objTeams, TPPGroupingTypes.CourseHandicap)
                    End If
                Case TPPPairingTypes.Players
                    Dim objTournamentPlayer As CTournamentPlayer = Nothing

                    If objPlayers Is Nothing Then
                        objTournamentPlayer = objPairingGroupMember.TournamentPlayer
                    Else
                        objTournamentPlayer = objPlayers.Find(objPairingGroupMember.TournamentPlayerID, TPPTournamentPlayerFind.ID)
                    End If

                    If objTournamentPlayer IsNot Nothing Then
                        szDisplay = objTournamentPlayer.NameLastFirstInitial
                    End If

                Case TPPPairingTypes.Teams
                    Dim objTeam As CTeam = Nothing

                    If objTeams Is Nothing Then
                        objTeam = objPairingGroupMember.Team
                    Else
                        objTeam = objTeams.Find(objPairingGroupMember.TeamID)
                    End If

                    If objTeam IsNot Nothing Then
                        szDisplay = objTeam.TeamDisplay(CTeam.DisplayOptions.FullName, " / ")
                    End If
            End Select

            ' Members with no display text are skipped. The separator is only added when text is
            ' already in the builder, so no leading "; " appears.
            If szDisplay IsNot Nothing Then
                If szGroupMemberDisplay.Length > 0 Then
                    Call szGroupMemberDisplay.Append("; ")
                End If

                Call szGroupMemberDisplay.Append(szDisplay)
            End If
        Next

        Return szGroupMemberDisplay.ToString
    End Function

#End Region

#Region " Pairing Utilities "

    ''' <summary>
    ''' Fills the combo with two grouping choices, Seed and Qualifying Score, whose values are the
    ''' TPPGroupingTypes names. The three Boolean parameters are not read. The current value is
    ''' captured before Clear and restored afterwards. If it no longer matches an item, the first
    ''' item is selected.
    ''' </summary>
    Public Sub PopulatePairingMethodCombo(ByVal cbo As GARMEREX.Infrastructure.Controls.GARMEREXComboBox, ByVal bIncludeRandom As Boolean _
                                                                                                 , ByVal bSecondary As Boolean _
                                                                                                 , ByVal bManagement As Boolean)

        With cbo
            Call .BeginUpdate()

            Dim szOldValue As String = cbo.Value

            Call .Items.Clear()

            Call .AddItem("Seed", TPPGroupingTypes.MatchSeed.ToString)
            Call .AddItem("Qualifying Score", TPPGroupingTypes.QualifyingScore.ToString)

            .Value = szOldValue

            If .SelectedIndex < 0 Then
                .SelectedIndex = 0
            End If

            Call .EndUpdate()
        End With
    End Sub

    ''' <summary>
    ''' Builds the pairing-method list for individual players. Random, ABCD, College, Flight Seed,
    ''' the scoring sums, Reassign Times, Use Previous Round and Manual each depend on the flags,
    ''' the flight group, whether scoring exists or the round number. The "College" label stores the
    ''' Zone method.
    ''' </summary>
    Public Sub PopulatePairingMethodCombo(ByVal cbo As GARMEREX.Infrastructure.Controls.GARMEREXComboBox, ByVal objSelectedRound As CTournamentRound _
                                                                                                , ByVal bIncludeRandom As Boolean _
                                                                                                , ByVal bSecondary As Boolean _
                                                                                                , ByVal bManagement As Boolean _
                                                                                                , ByVal bIncludeCollege As Boolean _
                                                                                                , Optional ByVal objFlightGroup As CFlightGroup = Nothing)

        With cbo
            Call .BeginUpdate()

            Dim szOldValue As String = cbo.Value

            Call .Items.Clear()

            ' Including Random moves every later item down by one position.
            If bIncludeRandom Then
                Call .AddItem("Random", TPPPairingMethod.Random.ToString)
            End If

            Call .AddItem("Entry Number", TPPPairingMethod.EntryNumber.ToString)
            Call .AddItem("Handicap Index", TPPPairingMethod.HandicapIndex.ToString)
            Call .AddItem("Course Handicap", TPPPairingMethod.CourseHandicap.ToString)

            If Not bSecondary AndAlso Not bManagement Then
                Call .AddItem("ABCD", TPPPairingMethod.ABCD.ToString)
            End If

            If Not bSecondary Then
                If bIncludeCollege Then
                    Call .AddItem("College", TPPPairingMethod.Zone.ToString)
                End If

                If objFlightGroup IsNot Nothing Then
                    Call .AddItem("Flight Seed", TPPPairingMethod.FlightSeed.ToString)
                End If
            End If

            Call .AddItem("Age", TPPPairingMethod.Age.ToString)

            ' Gross and net sums are only offered when scoring exists for the selected round.
            If RoundsDoesScoringExist(Nothing, objSelectedRound, Nothing) Then
                Call .AddItem("Sum of Gross Score", TPPPairingMethod.Gross.ToString)
                Call .AddItem("Sum of Net Score", TPPPairingMethod.Net.ToString)
            End If

            Call .AddItem("Numeric Sort Sequence 1", TPPPairingMethod.SortSequence1.ToString)
            Call .AddItem("Numeric Sort Sequence 2", TPPPairingMethod.SortSequence2.ToString)
            Call .AddItem("Numeric Sort Sequence 3", TPPPairingMethod.SortSequence3.ToString)
            Call .AddItem("Numeric Sort Sequence 4", TPPPairingMethod.SortSequence4.ToString)

            Call .AddItem("Alpha Sort Sequence 1", TPPPairingMethod.SortSequenceAlpha1.ToString)
            Call .AddItem("Alpha Sort Sequence 2", TPPPairingMethod.SortSequenceAlpha2.ToString)

            ' Reassign Times, Use Previous Round and Manual are only offered when neither
            ' bSecondary nor bManagement is set. Use Previous Round also needs a round number
            ' above 1.
            If Not bSecondary AndAlso Not bManagement Then
                Call .AddItem("Reassign Times", TPPPairingMethod.ReassignTimes.ToString)

                If objSelectedRound.Round > 1 Then
                    Call cbo.AddItem("Use Previous Round", TPPPairingMethod.PreviousRound.ToString)
                End If

                Call .AddItem("Manual", TPPPairingMethod.Manual.ToString)
            End If

            ' If the previous value is not in the new list, index 1 is selected. With Random
            ' included that is Entry Number; without it, Handicap Index.
            .Value = szOldValue

            If .SelectedIndex < 0 Then
                .SelectedIndex = 1
            End If

            Call .EndUpdate()
        End With
    End Sub

    ''' <summary>
    ''' Team version of the method list. "Team Number" stores the EntryNumber method, and Low and
    ''' High Player Index are added. There is no Age or College item, only one numeric and one alpha
    ''' sort sequence, and the scoring check is made for the team group.
    ''' </summary>
    Public Sub PopulatePairingMethodCombo(ByVal cbo As GARMEREX.Infrastructure.Controls.GARMEREXComboBox, ByVal objSelectedRound As CTournamentRound _
                                                                                                , ByVal objTeamGroup As CTeamGroup _
                                                                                                , ByVal bIncludeRandom As Boolean _
                                                                                                , ByVal bSecondary As Boolean _
                                                                                                , ByVal bManagement As Boolean _
                                                                                                , Optional ByVal objFlightGroup As CFlightGroup = Nothing)

        With cbo
            Call .BeginUpdate()

            Dim szOldValue As String = cbo.Value

            Call .Items.Clear()

            If bIncludeRandom Then
                Call .AddItem("Random", TPPPairingMethod.Random.ToString)
            End If

            Call .AddItem("Team Number", TPPPairingMethod.EntryNumber.ToString)
            Call .AddItem("Handicap Index", TPPPairingMethod.HandicapIndex.ToString)
            Call .AddItem("Course Handicap", TPPPairingMethod.CourseHandicap.ToString)

            If Not bSecondary AndAlso Not bManagement Then
                Call .AddItem("ABCD", TPPPairingMethod.ABCD.ToString)
            End If

            Call .AddItem("Low Player Index", TPPPairingMethod.LowIndex.ToString)
            Call .AddItem("High Player Index", TPPPairingMethod.HighIndex.ToString)

            If Not bSecondary Then
                If objFlightGroup IsNot Nothing Then
                    Call .AddItem("Flight Seed", TPPPairingMethod.FlightSeed.ToString)
                End If
            End If

            ' Gross and net sums appear only when scoring exists for this team group in the
            ' selected round.
            If RoundsDoesScoringExist(objTeamGroup, objSelectedRound, Nothing) Then
                Call .AddItem("Sum of Gross Score", TPPPairingMethod.Gross.ToString)
                Call .AddItem("Sum of Net Score", TPPPairingMethod.Net.ToString)
            End If

            Call .AddItem("Numeric Sort Sequence", TPPPairingMethod.SortSequence1.ToString)
            Call .AddItem("Alpha Sort Sequence", TPPPairingMethod.SortSequenceAlpha1.ToString)

            If Not bSecondary AndAlso Not bManagement Then
                Call .AddItem("Reassign Times", TPPPairingMethod.ReassignTimes.ToString)

                If objSelectedRound.Round > 1 Then
                    Call cbo.AddItem("Use Previous Round", TPPPairingMethod.PreviousRound.ToString)
                End If

                Call .AddItem("Manual", TPPPairingMethod.Manual.ToString)
            End If

            .Value = szOldValue

            ' The same index 1 fallback as the individual list applies: Team Number when Random is
            ' present, otherwise Handicap Index.
            If .SelectedIndex < 0 Then
                .SelectedIndex = 1
            End If

            Call .EndUpdate()
        End With
    End Sub

#End Region

#Region " Utility Functions "

    ''' <summary>
    ''' Searches the pairing's waves, then each wave's groups, for a member with the given member
    ''' ID. It returns the first match found in that order, or Nothing when no group contains it.
    ''' </summary>
    Public Function PairingFindPairingMemberFromMember(ByVal objPairing As CPairing, ByVal nMemberID As Integer) As CPairingGroupMember
        Dim bFound As Boolean
        Dim objPairingGroupMember As CPairingGroupMember = Nothing
        Dim objPairingWaves As CPairingWaves = objPairing.Waves

        For Each objPairingWave As CPairingWave In objPairingWaves
            Dim objPairingGroups As CPairingGroups = objPairingWave.Groups

            For Each objPairingGroup As CPairingGroup In objPairingGroups
                Dim objPairingGroupMembers As CPairingGroupMembers = objPairingGroup.Members
                Dim objFoundMember As CPairingGroupMember = objPairingGroupMembers.Find(nMemberID, TPPPairingGroupMembersFind.MemberID)

                If objFoundMember IsNot Nothing Then
                    objPairingGroupMember = objFoundMember
                    bFound = True
                    Exit For
                End If
            Next

            ' bFound carries the inner break out, so the wave loop stops as soon as a member is
            ' found.
            If bFound Then
                Exit For
            End If
        Next

        Return objPairingGroupMember
    End Function

    ''' <summary>
    ''' Returns the group that owns the member found above, or Nothing when the member ID is not in
    ''' the pairing.
    ''' </summary>
    Public Function PairingFindGroupFromMember(ByVal objPairing As CPairing, ByVal nMemberID As Integer) As CPairingGroup
        Dim objPairingGroupMember As CPairingGroupMember = PairingFindPairingMemberFromMember(objPairing, nMemberID)

        If objPairingGroupMember IsNot Nothing Then
            Return objPairingGroupMember.Group
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns False for any round that is not a match round. For a match round, it returns True
    ''' when any flight's match group round belongs to a group flagged Final36 and holds exactly one
    ''' match. An empty flight list returns False, because bFinal36 starts as False.
    ''' </summary>
    Public Function PairingMatchPlayFinal36(ByVal objPairing As CPairing) As Boolean
        Dim objFlights As CPairingFlights
        Dim objFlightsItem As CFlightListItem
        Dim objMatchGroupRound As CMatchGroupRound
        Dim bFinal36 As Boolean

        With objPairing
            If .TournamentRound.RoundType = GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Match Then
                objFlights = .Flights
                For Each objFlightsItem In objFlights
                    With objFlightsItem
                        objMatchGroupRound = .MatchGroupRound

                        With objMatchGroupRound
                            ' bFinal36 is overwritten on each flight. The loop exits on the first
                            ' True, so a later flight cannot reset it and the result means "any
                            ' flight qualifies".
                            bFinal36 = (.MatchGroup.Final36 AndAlso
                                              (.Matches.Count = 1))

                        End With
                    End With

                    If bFinal36 Then
                        Exit For
                    End If
                Next
            Else
                bFinal36 = False
            End If
        End With

        Return bFinal36
    End Function

#End Region

End Module
