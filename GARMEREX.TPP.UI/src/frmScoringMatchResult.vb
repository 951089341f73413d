' Records the outcome of a single match. The constructor loads the match into a winner dropdown
' and a result dropdown of match-play scores. Changing the winner decides whether a result can be
' typed or picked. OK writes the winner and result back to the match and calls its Update.
Option Strict On
Option Explicit On 

Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Controls
Public Class frmScoringMatchResult

    ''' <summary>
    ''' Assigned once in SetupForm and read by every later method; Save writes the winner and result
    ''' into this same object.
    ''' </summary>
    Private m_objMatch As CMatch

    Public Sub New(ByVal objMatch As CMatch)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        SetupForm(objMatch)
    End Sub

    Private Sub SetupForm(ByVal objMatch As CMatch)
        SetWaitCursor(True)

        m_objMatch = objMatch

        lblRound.Text = m_objMatch.MatchGroupRound.Description
        lblMatch.Text = m_objMatch.MatchNumber.ToString

        ' Decides whether each side is labelled with a player's full name or with a team display
        ' that joins members with " / ".
        Dim blnPlayers As Boolean = m_objMatch.MatchGroupRound.MatchGroup.Flight.FlightGroup.Players()

        With cboWinner
            ' A side is listed only when it has a member ID above zero, so an unassigned side
            ' cannot be chosen as winner.
            If m_objMatch.AMemberID > 0 Then
                Dim strAText As String
                If blnPlayers Then
                    strAText = m_objMatch.ATournamentPlayer.NameFull
                Else
                    strAText = m_objMatch.ATeam.TeamDisplay(CTeam.DisplayOptions.FullName, " / ")
                End If
                ' Each item's value is the enum name (for example "A"), which GetWinnerValue later
                ' parses back into TPPMatchWinner.
                .AddItem(strAText, CStr([Enum].Format(GetType(TPPMatchWinner), TPPMatchWinner.A, "G")))
            End If

            If m_objMatch.BMemberID > 0 Then
                Dim strBText As String
                If blnPlayers Then
                    strBText = m_objMatch.BTournamentPlayer.NameFull
                Else
                    strBText = m_objMatch.BTeam.TeamDisplay(CTeam.DisplayOptions.FullName, " / ")
                End If
                .AddItem(strBText, CStr([Enum].Format(GetType(TPPMatchWinner), TPPMatchWinner.B, "G")))

            End If

            ' A halved outcome is offered only when the match group's type allows halved matches.
            If m_objMatch.MatchGroupRound.MatchGroup.MatchType = TPPMatchGroupTypes.MatchesHalved Then
                .AddItem("<Match Halved>", CStr([Enum].Format(GetType(TPPMatchWinner), TPPMatchWinner.Halved, "G")))
            End If

            .AddItem("<None>", CStr([Enum].Format(GetType(TPPMatchWinner), TPPMatchWinner.None, "G")))
            ' Preselects the stored winner by its enum name.
            .Value = CStr([Enum].Format(GetType(TPPMatchWinner), m_objMatch.Winner, "G"))
        End With

        ' The list is built before the stored result is put into the text, so the saved result
        ' shows even if it is not one of the generated entries.
        PopulateResultsDropdown()
        cboResult.Text = m_objMatch.Result

        SetWaitCursor(False)

    End Sub

    Private Sub PopulateResultsDropdown()
        Dim strResult, strOldText As String
        Dim intPlayerMatch, intHoles, intRoundLen As Integer
        Dim intRemainingFirstHalf, intHalfWayDown As Integer

        intRoundLen = m_objMatch.MatchGroupRound.TournamentRound.RoundLength
        ' For an 18-hole round this gives 18 \ 2 + 1 = 10.
        intHalfWayDown = intRoundLen \ 2 + 1

        With cboResult
            ' The typed text is saved here and restored after Clear, so rebuilding the list does
            ' not lose it.
            strOldText = .Text
            .BeginUpdate()

            .Items.Clear()
            ' Populate dropdown 

            ' Include all possible (legal) matchplay results

            strResult = String.Format("{0} {1}", 1, "up")
            .AddItem(strResult, strResult)
            strResult = String.Format("{0} {1}", 2, "up")
            .AddItem(strResult, strResult)

            ' For 18 holes the loop runs 17 down to 10, so intPlayerMatch goes 1 to 8, giving "2
            ' and 1", "3 and 1" up to "9 and 8", "10 and 8".
            For intRemainingFirstHalf = intRoundLen - 1 To intHalfWayDown Step -1
                intPlayerMatch = intRoundLen - intRemainingFirstHalf

                strResult = String.Format("{0} and {1}", (intPlayerMatch + 1), intPlayerMatch)
                .AddItem(strResult, strResult)

                strResult = String.Format("{0} and {1}", (intPlayerMatch + 2), intPlayerMatch)
                .AddItem(strResult, strResult)

            Next intRemainingFirstHalf

            ' Results for matches that went past the round length; for 18 holes these are "19
            ' holes" to "24 holes".
            For intHoles = intRoundLen + 1 To intRoundLen + 6
                strResult = String.Format("{0} holes", intHoles)
                .AddItem(strResult, strResult)
            Next intHoles

            .AddItem("Forfeit", "Forfeit")
            .AddItem("By Default", "By Default")
            .AddItem("Withdrew", "Withdrew")
            .AddItem("Disqualified", "Disqualified")

            .Text = strOldText

            .EndUpdate()
        End With

    End Sub

    Private Function GetWinnerValue() As TPPMatchWinner
        With Me.cboWinner
            ' With nothing selected the winner counts as None, and no parse is attempted.
            If .SelectedIndex = -1 Then Return TPPMatchWinner.None

            Return CType([Enum].Parse(GetType(TPPMatchWinner), .Value), TPPMatchWinner)
        End With
    End Function

    Private Function Save() As Boolean
        Dim objWinner As TPPMatchWinner = GetWinnerValue()
        Dim strResult As String
        ' When there is no winner, strResult stays Nothing, so saving clears any stored result.
        If objWinner <> TPPMatchWinner.None Then strResult = Me.cboResult.Text
        With m_objMatch
            .Winner = objWinner
            .Result = strResult
            .Update()
        End With

        Return True

    End Function

    Private Sub cboWinner_SelectedIndexChanged(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles cboWinner.SelectedIndexChanged

        Dim objWinner As TPPMatchWinner = GetWinnerValue()
        Dim blnCanEnter As Boolean

        ' A result can be entered only when side A or side B won.
        Select Case objWinner
            Case TPPMatchWinner.A, TPPMatchWinner.B
                blnCanEnter = True
        End Select

        Me.lblResult.Enabled = blnCanEnter
        Me.cboResult.Enabled = blnCanEnter

        Select Case objWinner
            Case TPPMatchWinner.A, TPPMatchWinner.B
                ' When the winner changes to a side, a leftover halved label is cleared; the
                ' comparison ignores case.
                If String.Compare([Enum].Format(GetType(TPPMatchWinner), TPPMatchWinner.Halved, "G"), _
                    Me.cboResult.Text, True) = 0 Then Me.cboResult.Text = Nothing

            Case TPPMatchWinner.Halved
                ' A halved match stores the enum name itself as its result text.
                Me.cboResult.Text = [Enum].Format(GetType(TPPMatchWinner), TPPMatchWinner.Halved, "G")

            Case TPPMatchWinner.None
                Me.cboResult.Text = Nothing

        End Select

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles cmdOK.Click

        If Save() Then
            ' Setting DialogResult closes the form when it was shown with ShowDialog; the caller
            ' then sees OK.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If

    End Sub
End Class
