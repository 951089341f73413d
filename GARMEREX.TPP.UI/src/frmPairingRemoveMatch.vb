' Lists the tournament's match groups, leaving out league round robin ones, with an "<All>" entry
' added on top, and on OK removes either the chosen group or every group. Choosing an entry sets
' m_objMatchGroup, which DeleteMatches then reads, with Nothing meaning all groups. The
' player/team/flight menu on g_frmMain is disabled while the form has groups to show and is
' re-enabled when the form closes.
Imports System.ComponentModel
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.TPP.BusinessLayer

''' -----------------------------------------------------------------------------
''' <summary>
''' Delete Match play/round robin matches from the tournament
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class frmPairingRemoveMatch

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' SetupForm must follow InitializeComponent because it fills cboMatchGroup.
        SetupForm()
    End Sub

    ''' <summary>
    ''' Set by the combo selection handler; Nothing stands for the "&lt;All&gt;" entry.
    ''' </summary>
    Private m_objMatchGroup As CMatchGroup
    Private m_objMatchGroups As CMatchGroups

    Public Function LoadedOK() As Boolean

        Return (Not m_objMatchGroups Is Nothing) AndAlso (m_objMatchGroups.Count > 0)

    End Function

    Private Sub SetupForm()

        modGenericFunctions.SetWaitCursor(True)

        m_objMatchGroups = g_objTournament.MatchGroups

        'Can only occur during a Tournament
        If Me.LoadedOK Then
            'Remove the Team/Pairing/Flight Menu
            g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)

            'Add each MatchGroup 
            With cboMatchGroup
                Dim objMatchGroup As CMatchGroup

                ' Sorting is on only while named groups are added, so "<All>", inserted afterwards
                ' at index 0, stays first and unsorted.
                .Sorted = True
                For Each objMatchGroup In m_objMatchGroups
                    ' League round robin groups are never listed, so none can be picked singly
                    ' here.
                    If objMatchGroup.MatchType <> TPPMatchGroupTypes.LeagueRoundRobin Then
                        .AddItem(objMatchGroup.Name, objMatchGroup.MatchGroupID.ToString())
                    End If
                Next

                .Sorted = False
                ' The value -1 marks "<All>"; no MatchGroupID in the list uses it.
                .AddItem("<All>", (-1).ToString(), 0)
                .SelectedIndex = 0
            End With
        End If 'LoadedOK

    End Sub

    Private Function DeleteMatches() As Boolean

        modGenericFunctions.SetWaitCursor(True)

        If m_objMatchGroup Is Nothing Then
            ' Clear removes every group, including league round robin groups that were never
            ' listed.
            m_objMatchGroups.Clear()
        Else
            m_objMatchGroups.Remove(m_objMatchGroup.MatchGroupID)
            ' Cleared so that a repeated call does not try to remove the same ID again.
            m_objMatchGroup = Nothing
        End If

        Return True

    End Function

    Private Sub cboMatchGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMatchGroup.SelectedIndexChanged

        Dim sVal As String = cboMatchGroup.Value
        Dim iVal As Integer

        ' Value is the string stored by AddItem, so it is either a MatchGroupID or "-1".
        iVal = Convert.ToInt32(sVal)

        If iVal = -1 Then
            'Got the All Item, so show a message saying ALL  matches
            m_objMatchGroup = Nothing
            lblType.Text = "All Matches and Pairings"
        Else
            'Find the MatchGroup so we can use the Match Type
            m_objMatchGroup = m_objMatchGroups.Find(iVal)

            ' A match type with no Case here leaves lblType showing its previous text.
            Select Case m_objMatchGroup.MatchType
                Case TPPMatchGroupTypes.Match
                    If m_objMatchGroup.ConsolationMethod <> TPPMatchPlayConsolationMethod.None Then
                        lblType.Text = "Match Play and Consolation Matches and Pairings"
                    Else
                        lblType.Text = "Match Play Matches and Pairings"
                    End If

                Case TPPMatchGroupTypes.RoundRobin
                    lblType.Text = "Round Robin Matches and Pairings"

                Case TPPMatchGroupTypes.League
                    lblType.Text = "League Play Matches and Pairings"

            End Select

        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' DeleteMatches returns True on every path, so OK always closes the form.
        If DeleteMatches() Then 'remove the match
            Me.Close() 'and close the window
        End If

    End Sub

    ''' <summary>
    ''' Runs on every close, whether from OK, Cancel or the window itself, so the menu always comes
    ''' back.
    ''' </summary>
    Private Sub frmPairingRemoveMatch_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        'Show the Team/Pairing/Flight Menu
        g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)

    End Sub
End Class
