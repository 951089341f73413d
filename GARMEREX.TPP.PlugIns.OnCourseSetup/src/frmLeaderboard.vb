' Lets the user pick up to ten entries to show on leaderboards, one per position combo: matches in
' match play, players in stroke play. SetupForm fills the first combo from the tournament and the
' real-time settings, copies its items into the other nine, restores the saved IDs, and only then
' wires the change handlers, so loading does not count as an edit. Each item's key is a match ID
' or a tournament player ID, with "0" as the blank entry. Save writes the ten keys, in position
' order, to the parameter list for the current mode. OK, Cancel and closing the form all go
' through the unsaved-changes flag.
Imports System.ComponentModel
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure.RealTimeSettings

Public Class frmLeaderboard

    ''' <summary>
    ''' The mode flag decides which items are offered and which parameter list is read and written,
    ''' so it stays fixed for the life of the form.
    ''' </summary>
    Public Sub New(ByVal objTPP As TPPOnCourseSetup, ByVal bMatchPlay As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        SetupForm(objTPP, bMatchPlay)

    End Sub

    Private m_objTPP As TPPOnCourseSetup
    ''' <summary>
    ''' Position combos in leaderboard order: index n is position n+1, and Save stores index n in
    ''' slot n of the member array.
    ''' </summary>
    Private m_cboPosition() As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Private m_bMatchPlay As Boolean
    Private m_objRT As GARMEREX.TPP.Infrastructure.RealTimeSettings.CRealTimeSettings

    ''' <summary>
    ''' Text and key of the blank entry; its key of 0 is what Save stores for an empty position.
    ''' </summary>
    Private Const mc_szEmpty As String = "<Blank>"
    Private Const mc_nEmpty As Integer = 0

    ''' <summary>
    ''' Set by any combo selection change and cleared by Save or by declining to save; it drives the
    ''' OK button and the close prompt.
    ''' </summary>
    Private m_bChanges As Boolean = False

    ''' <summary>
    ''' Relies on cboPosition1 already being filled. It clears combos 2 to 10 and copies the
    ''' text/key pairs into them, so every position offers the same list and starts on the blank
    ''' first item.
    ''' </summary>
    Private Sub CopyFirstCombo()
        For nIndex As Integer = 1 To m_cboPosition.Length - 1
            With m_cboPosition(nIndex)
                .BeginUpdate()
                .Items.Clear()

                For Each objItem As GARMEREX.Infrastructure.Controls.CItem In cboPosition1.Items
                    .AddItem(objItem.Text, objItem.Key)
                Next

                .SelectedIndex = 0
                .EndUpdate()
            End With
        Next
    End Sub

    Private Sub SetupForm(ByVal objTPP As TPPOnCourseSetup, ByVal bMatchPlay As Boolean)
        m_objTPP = objTPP
        ' The real-time settings supply the selected rounds, the match group and the team display
        ' option used below.
        m_objRT = New GARMEREX.TPP.Infrastructure.RealTimeSettings.CRealTimeSettings(m_objTPP.Tournament)
        Dim objReportOptions As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportOptions = m_objRT.ReportOptions(False)

        Dim nDetails() As Integer

        m_bMatchPlay = bMatchPlay

        m_cboPosition = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox() {cboPosition1, cboPosition2, cboPosition3, cboPosition4, cboPosition5, cboPosition6, cboPosition7, cboPosition8, cboPosition9, cboPosition10}

        If m_bMatchPlay = True Then
            Me.Text = "Specify Matches to Display on Leaderboards"
            With cboPosition1
                .BeginUpdate()
                .Items.Clear()
                .AddItem(mc_szEmpty, mc_nEmpty.ToString)

                ' Only the first selected round is used; it sets where the listed rounds begin.
                Dim objRTS As CTournamentRounds = objTPP.Tournament.Rounds
                Dim nRoundID() As Integer = m_objRT.SelectedRounds
                Dim objRound As CTournamentRound = objRTS.Find(nRoundID(0), TPPTournamentRoundFind.ID)

                Dim objMatchGroups As CMatchGroups = m_objTPP.Tournament.MatchGroups
                ' Keyed by round number, so rounds are read back in ascending order whatever order
                ' they were collected in.
                Dim sorted_list As SortedList = New SortedList()

                ' For this round type, rounds from every match group are gathered; otherwise only
                ' the configured match group's rounds at or after the selected round are kept.
                If (objRound.RoundType = TPPRoundTypes.Final_Four_Roundrobin) Then
                    Dim objMatchGroup As CMatchGroup
                    Dim objRounds As CMatchGroupRounds
                    Dim objMatchGroupRound As CMatchGroupRound

                    For Each objMatchGroup In objMatchGroups
                        objRounds = objMatchGroup.Rounds
                        For Each objMatchGroupRound In objRounds
                            sorted_list.Add(objMatchGroupRound.TournamentRound.Round, objMatchGroupRound)
                        Next
                    Next
                Else
                    Dim nMatchGroupID As Integer = m_objRT.MatchGroupID
                    'MatchPlay Tournament
                    Dim objMatchGroup As CMatchGroup = objMatchGroups.Find(nMatchGroupID)

                    If (objMatchGroup Is Nothing = False) Then
                        Dim objRounds As CMatchGroupRounds = objMatchGroup.Rounds
                        Dim objMGR As CMatchGroupRound
                        For Each objMGR In objRounds
                            Dim objRound2 As CTournamentRound = objRTS.Find(objMGR.TournamentRoundID, TPPTournamentRoundFind.ID)
                            ' Example: with round 3 selected, rounds 3 and 4 are kept and rounds 1
                            ' and 2 are skipped.
                            If (objRound.Round <= objRound2.Round) Then
                                sorted_list.Add(objMGR.TournamentRound.Round, objMGR)
                            End If
                        Next
                    End If
                End If

                'Iterate through each round
                For Each objMGR As CMatchGroupRound In sorted_list.Values
                    Dim objMatches As CMatches = objMGR.Matches

                    ' Numbering restarts at 1 for each round and advances for every match, listed
                    ' or not. If the second match lacks a side, the third match still reads "Match
                    ' 3".
                    Dim nMatchNum As Integer = 1
                    ' When the group's Players flag is set, entries show individual player names;
                    ' otherwise labels are built from team names using the report's team display
                    ' option.
                    Dim bMatchPlayCoordinator As Boolean = objMGR.MatchGroup.Players
                    objMatches.Sort(New CMatchSort)
                    'Iterate through each match in each round
                    For Each objMatch As CMatch In objMatches
                        If (objMatch.AMemberID > 0 AndAlso objMatch.BMemberID > 0) Then    'if team a and b are populated
                            If (bMatchPlayCoordinator) Then
                                .AddItem(String.Format("{0} - Match {1} - {2} v. {3}", objMGR.Description, nMatchNum, objMatch.ATournamentPlayer.NameFull, objMatch.BTournamentPlayer.NameFull), objMatch.MatchID.ToString)
                            Else
                                Dim objTeamA As GARMEREX.TPP.BusinessLayer.CTeam = objMatch.ATeam
                                Dim objTeamB As GARMEREX.TPP.BusinessLayer.CTeam = objMatch.BTeam
                                Dim szTeamA, szTeamB As String

                                'Begin Back compatibility '

                                Select Case objReportOptions.TeamDisplay
                                    ' All four handicap options produce the same full-name team
                                    ' text joined by " / ", so the handicap choice does not change
                                    ' the label here.
                                    Case TPPRealTimeHTMLTeamDisplay.TPPRealTimeHTMLShowTeamsWithoutHandicaps
                                        szTeamA = objTeamA.TeamDisplay(CTeam.DisplayOptions.FullName, " / ")
                                        szTeamB = objTeamB.TeamDisplay(CTeam.DisplayOptions.FullName, " / ")
                                    Case TPPRealTimeHTMLTeamDisplay.TPPRealTimeHTMLShowTeamsWithFlightedHandicaps
                                        szTeamA = objTeamA.TeamDisplay(CTeam.DisplayOptions.FullName, " / ")
                                        szTeamB = objTeamB.TeamDisplay(CTeam.DisplayOptions.FullName, " / ")
                                    Case TPPRealTimeHTMLTeamDisplay.TPPRealTimeHTMLShowTeamsWithLeagueHandicaps
                                        szTeamA = objTeamA.TeamDisplay(CTeam.DisplayOptions.FullName, " / ")
                                        szTeamB = objTeamB.TeamDisplay(CTeam.DisplayOptions.FullName, " / ")
                                    Case TPPRealTimeHTMLTeamDisplay.TPPRealTimeHTMLShowTeamsWithSystemHandicaps
                                        szTeamA = objTeamA.TeamDisplay(CTeam.DisplayOptions.FullName, " / ")
                                        szTeamB = objTeamB.TeamDisplay(CTeam.DisplayOptions.FullName, " / ")
                                    Case 999
                                        szTeamA = objTeamA.Name
                                        szTeamB = objTeamB.Name
                                    Case Else
                                        'NOP
                                End Select

                                'End Back compatibility '

                                .AddItem(String.Format("{0} - Match {1} - {2} v. {3}", objMGR.Description, nMatchNum, szTeamA, szTeamB), objMatch.MatchID.ToString)
                            End If
                        End If
                        nMatchNum = nMatchNum + 1
                    Next
                Next

                ' Selects the blank entry before the other combos copy this list.
                .SelectedIndex = 0
                .EndUpdate()
            End With

            CopyFirstCombo()
            nDetails = m_objTPP.Parameters.MatchLeaderboardMembers
        Else    'Handle Stroke Play
            Me.Text = "Specify Players to Display on Leaderboards"

            Dim objPlayers As CTournamentPlayers = objTPP.Tournament.Players
            With cboPosition1
                .BeginUpdate()
                .Items.Clear()
                .AddItem(mc_szEmpty, mc_nEmpty.ToString)

                For Each objTP As CTournamentPlayer In objPlayers
                    .AddItem(objTP.NameFull, objTP.TournamentPlayerID.ToString)
                Next
                .SelectedIndex = 0
                .EndUpdate()
            End With

            CopyFirstCombo()

            nDetails = m_objTPP.Parameters.StrokePlayerLeaderboardMembers
        End If

        ' Restores the saved IDs by position. A missing array leaves every combo blank, a shorter
        ' array leaves the later positions blank, and an ID no longer in the list falls back to
        ' the blank key. Example: three saved IDs fill positions 1 to 3, and positions 4 to 10
        ' stay blank.
        Dim nIndex, nTPPlayer As Integer
        If Not nDetails Is Nothing Then
            For nIndex = 0 To m_cboPosition.Length - 1
                If nDetails.Length > nIndex Then
                    nTPPlayer = nDetails(nIndex)
                    If Not m_cboPosition(nIndex).FindItem(nTPPlayer.ToString) Is Nothing Then
                        m_cboPosition(nIndex).Value = nTPPlayer.ToString
                    Else
                        m_cboPosition(nIndex).Value = mc_nEmpty.ToString
                    End If
                End If
            Next
        End If

        ' Handlers are attached only after loading, so the programmatic selections above do not
        ' set the change flag.
        Dim cbo As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        For Each cbo In m_cboPosition
            AddHandler cbo.SelectedIndexChanged, AddressOf cbo_SelectedIndexChanged
        Next


        ' The form opens with nothing to save.
        cmdOK.Enabled = False

        m_bChanges = False
    End Sub

    ''' <summary>
    ''' Reads each combo's key in position order, so blank positions become 0. It always returns
    ''' True. Clearing the flag here means the close that follows OK does not prompt again.
    ''' </summary>
    Private Function Save() As Boolean
        Dim anMembers(m_cboPosition.Length - 1) As Integer

        For nIndex As Integer = 0 To m_cboPosition.Length - 1
            With m_cboPosition(nIndex)
                anMembers(nIndex) = Convert.ToInt32(.Value)
            End With
        Next

        If (m_bMatchPlay = True) Then
            m_objTPP.Parameters.MatchLeaderboardMembers = anMembers
        Else
            m_objTPP.Parameters.StrokePlayerLeaderboardMembers = anMembers
        End If

        m_bChanges = False
        cmdOK.Enabled = False

        Return True
    End Function

    ''' <summary>
    ''' Returns whether closing may go ahead. Yes saves, No discards by clearing the flag, and
    ''' Cancel returns False to keep the form open; with no changes, closing is simply allowed.
    ''' </summary>
    Private Function PromptChanges() As Boolean
        If m_bChanges = True Then
            Select Case MessageBox.Show("Would you like to save your changes?", m_objTPP.Host.ApplicationName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case DialogResult.Yes
                    Return Save()
                Case DialogResult.No
                    m_bChanges = False
                    cmdOK.Enabled = False

                    Return True
                Case DialogResult.Cancel
                    Return False
            End Select
        Else
            Return True
        End If
    End Function

    Private Sub cbo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        m_bChanges = True
        cmdOK.Enabled = m_bChanges
    End Sub

    ''' <summary>
    ''' Cancels the close when the prompt is cancelled, and detaches the handlers only when the form
    ''' really closes.
    ''' </summary>
    Private Sub frmLeaderboard_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        e.Cancel = Not PromptChanges()

        If e.Cancel = False Then
            ' DO NOT REMOVE

            Dim cbo As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
            For Each cbo In m_cboPosition
                RemoveHandler cbo.SelectedIndexChanged, AddressOf cbo_SelectedIndexChanged
            Next

        End If

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If Save() Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Resets every position to the blank key; nothing is stored until OK is pressed or the close
    ''' prompt is answered Yes.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        For Each objCombo As GARMEREX.Infrastructure.Controls.GARMEREXComboBox In m_cboPosition
            objCombo.Value = mc_nEmpty.ToString
        Next
    End Sub

End Class
