' Shows a match's hole-by-hole scores on up to three scorecard controls and writes them back to
' the match's hole list. mcFirst holds regulation play, mc36 holds holes 19 to 36 of a
' single-match 36-hole final, and mcSD holds extra holes after a tied regulation result. SetupForm
' loads the cards, and SetupDisplay then decides which cards are shown and sizes the form to fit
' them. It runs again whenever an earlier card changes. Save maps each card's local hole numbers
' onto match hole numbers and trims stale holes before calling Update.
Option Strict On
Option Explicit On

Public Class frmScoringMatchHBH
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Public Sub New(ByVal objMatch As BusinessLayer.CMatch, ByVal nTeeNumber As Int32)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objMatch, nTeeNumber)
    End Sub

    ''' <summary>
    ''' True only for a Final36 match group whose round holds exactly one match; it selects the
    ''' two-card layout and the 19 to 36 numbering.
    ''' </summary>
    Private m_b36 As Boolean
    Private m_objMatch As BusinessLayer.CMatch
    Private Sub SetupForm(ByVal objMatch As BusinessLayer.CMatch, ByVal nTeeNumber As Int32)
        SetWaitCursor(True)
        ' The code treats this enum's integer value as a hole count: it becomes the first card's
        ' maximum and, plus one, the first sudden-death hole.
        Dim eRound As Infrastructure.TPPRoundLengths = objMatch.MatchGroupRound.TournamentRound.RoundLength
        m_objMatch = objMatch
        Dim objTee As BusinessLayer.CTournamentTee
        Dim nID As Int32 = m_objMatch.MatchTournamentTeeID
        ' When the match has no tee ID, objTee stays Nothing and is passed to the cards as is.
        If nID > 0 Then
            objTee = g_objTournament.Courses.FindTee(nID)
        End If
        Me.m_b36 = ((objMatch.MatchGroupRound.MatchGroup.Final36) AndAlso (objMatch.MatchGroupRound.Matches.Count = 1))

        '4/12/04     Updated for VISA rules
        '            GARMEREX_CALSAVIA-535 Incorrect 1st 18 score filled in for second 9
        If m_b36 Then
            ' In a 36-hole final a nine-hole round length is doubled to 18, and any other length
            ' becomes 36.
            If eRound = Infrastructure.TPPRoundLengths.Holes9 Then
                eRound = Infrastructure.TPPRoundLengths.Holes18
            Else
                eRound = Infrastructure.TPPRoundLengths.Holes36
            End If
        End If

        mcFirst.MaxHoles = CType(eRound, Int32)
        If m_b36 Then
            mcFirst.LoadFromMatch(objMatch, nTeeNumber, objTee, 1, 0)
            ' The second card accepts scores only once the first card holds all 18 holes, and it
            ' starts from the match state after hole 18.
            mc36.FirstHoleOK = (mcFirst.HolesPlayed = 18)
            mc36.LoadFromMatch(objMatch, nTeeNumber, objTee, 19, mcFirst.MatchResultAtHole(18))
        Else
            mcFirst.LoadFromMatch(objMatch, nTeeNumber, objTee, 1, 0)
        End If
        ' SetupDisplay runs before mcSD is loaded, so the sudden-death card's visibility depends
        ' only on the regulation cards.
        Me.SetupDisplay()
        If m_b36 Then
            mcSD.LoadFromMatch(objMatch, nTeeNumber, objTee, 37, 0)
        Else
            ' Extra holes are numbered straight after regulation; an 18-hole round starts sudden
            ' death at hole 19.
            mcSD.LoadFromMatch(objMatch, nTeeNumber, objTee, CType(eRound, Int32) + 1, 0)
        End If
        SetWaitCursor(False)
    End Sub
    ''' <summary>
    ''' Sudden death is allowed only when the last regulation card is fully played and the match is
    ''' still undecided.
    ''' </summary>
    Private Function IsSuddenDeathOK() As Boolean
        If m_b36 Then
            Return ((mc36.HolesPlayed = 18) AndAlso (mc36.MatchCompleted = False))
        Else
            Return ((mcFirst.HolesPlayed = CType(m_objMatch.MatchGroupRound.TournamentRound.RoundLength, Int32)) AndAlso (mcFirst.MatchCompleted = False))
        End If
    End Function
    ''' <summary>
    ''' The form height is rebuilt from the window frame, the button panel, 8 pixels of padding and
    ''' each visible card. The form is then re-centred.
    ''' </summary>
    Private Sub SetupDisplay()
        Dim nHeight As Integer

        'Get the height of the form
        nHeight = Me.Height - Me.ClientSize.Height
        'Add in the height of the buttons
        nHeight += Me.pnlButtons.Height
        'Add a bit of padding
        nHeight += 8
        nHeight += Me.mcFirst.Height
        Me.mc36.Visible = Me.m_b36
        If Me.m_b36 Then
            nHeight += Me.mc36.Height
        End If
        Dim bSDOK As Boolean = Me.IsSuddenDeathOK
        Me.mcSD.Visible = bSDOK
        If bSDOK Then
            If m_b36 Then
                ' The sudden-death card copies the result-placement setting of the card it
                ' follows.
                Me.mcSD.ResultOnBottom = Me.mc36.ResultOnBottom
            Else
                Me.mcSD.ResultOnBottom = Me.mcFirst.ResultOnBottom
            End If
            nHeight += Me.mcSD.Height
        Else
            ' A hidden sudden-death card is cleared, so Save never picks up extra holes it can no
            ' longer show.
            Me.mcSD.Clear()
        End If
        Me.Height = nHeight
        CenterToScreen()

    End Sub

    ''' <summary>
    ''' nHole is the match hole number and nHoleCard is the column on mcCard. For example, column 3
    ''' of mc36 is saved as hole 21. An existing hole is updated in place; otherwise a new hole is
    ''' added.
    ''' </summary>
    Private Sub SaveHole(ByVal objHoles As BusinessLayer.CMatchHoles, ByVal nHole As Int32, ByVal nHoleCard As Int32, ByVal mcCard As ctlScorecardMatch)
        Dim objHole As BusinessLayer.CMatchHole = objHoles.Find(nHole)
        If objHole Is Nothing Then
            objHoles.Add(nHole, mcCard.Score(ctlScorecardMatch.MatchPlayPlayerPosition.A, nHoleCard), mcCard.ScoreType(ctlScorecardMatch.MatchPlayPlayerPosition.A, nHoleCard), mcCard.Score(ctlScorecardMatch.MatchPlayPlayerPosition.B, nHoleCard), mcCard.ScoreType(ctlScorecardMatch.MatchPlayPlayerPosition.B, nHoleCard), mcCard.ResultOffset(nHoleCard))
        Else
            With objHole
                .AScore = mcCard.Score(ctlScorecardMatch.MatchPlayPlayerPosition.A, nHoleCard)
                .AScoreType = mcCard.ScoreType(ctlScorecardMatch.MatchPlayPlayerPosition.A, nHoleCard)
                .BScore = mcCard.Score(ctlScorecardMatch.MatchPlayPlayerPosition.B, nHoleCard)
                .BScoreType = mcCard.ScoreType(ctlScorecardMatch.MatchPlayPlayerPosition.B, nHoleCard)
                .ResultOffset = mcCard.ResultOffset(nHoleCard)
            End With
        End If

    End Sub
    ''' <summary>
    ''' It returns True whenever it runs to the end; any exception is left to the caller.
    ''' </summary>
    Private Function Save() As Boolean
        SetWaitCursor(True)

        Dim i As Int32
        Dim nHolesPlayed As Int32
        Dim nLastHole As Int32
        Dim objHoles As BusinessLayer.CMatchHoles = m_objMatch.Holes

        nHolesPlayed = Me.mcFirst.HolesPlayed

        For i = 1 To nHolesPlayed
            Call SaveHole(objHoles, i, i, mcFirst)
        Next

        If m_b36 Then

            For i = 1 To Me.mc36.HolesPlayed
                ' The second card's columns 1 to 18 become match holes 19 to 36.
                SaveHole(objHoles, i + 18, i, mc36)
            Next
            nHolesPlayed += mc36.HolesPlayed
        End If

        If Me.IsSuddenDeathOK Then
            If m_b36 Then
                nLastHole = 36
            Else
                nLastHole = CType(m_objMatch.MatchGroupRound.TournamentRound.RoundLength, Int32)
            End If
            For i = 1 To Me.mcSD.HolesPlayed
                SaveHole(objHoles, i + nLastHole, i, mcSD)
            Next

            ' This is an assignment rather than an addition because extra holes always follow the
            ' last regulation hole directly. A 36-hole final with 2 extra holes gives 38.
            nHolesPlayed = nLastHole + Me.mcSD.HolesPlayed
        End If

        ' Now remove any extra holes that might exist but that weren't updated.
        ' For example, we may have updated a match for holes played that were less
        ' than the currently saved number of holes
        objHoles.Sort(New BusinessLayer.CMatchHolesSort)
        ' First-card holes no longer played sit right after the saved first-card holes.
        If m_b36 Then
            ' After sorting, first-card holes that are no longer played sit at index HolesPlayed.
            ' Each removal there drops the next one. For example, with 15 played and holes 16 to
            ' 18 stored, three removals at index 15 delete 16, 17 and 18.
            For i = Me.mcFirst.HolesPlayed + 1 To 18
                If objHoles.Find(i) IsNot Nothing Then
                    objHoles.RemoveAt(Me.mcFirst.HolesPlayed)
                End If
            Next
        End If
        ' Because the list is sorted, any holes past the played count are stale trailing holes,
        ' such as old extra holes after sudden death has been hidden.
        Do While objHoles.Count > nHolesPlayed
            objHoles.RemoveAt(objHoles.Count - 1)
        Loop

        objHoles.Update()
        SetWaitCursor(False)
        Return True

    End Function
    ''' <summary>
    ''' In a 36-hole final, each edit to the first card re-gates the second card and passes on its
    ''' starting result and display setting.
    ''' </summary>
    Private Sub mcFirst_Change(ByVal sender As System.Object, ByVal e As GARMEREX.TPP.UI.ctlScorecardMatch.ChangeArgs) Handles mcFirst.Change
        If m_b36 Then
            mc36.FirstHoleOK = (mcFirst.HolesPlayed = 18)
            mc36.MatchResultStart = mcFirst.MatchResultAtHole(18)
            mc36.ResultOnBottom = mcFirst.ResultOnBottom
        End If
        SetupDisplay()
    End Sub

    Private Sub mc36_Change(ByVal sender As System.Object, ByVal e As ctlScorecardMatch.ChangeArgs) Handles mc36.Change
        SetupDisplay()

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        If Save() Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK

        End If
    End Sub
    ''' <summary>
    ''' Focus moves to the next control in tab order, skipping hidden cards, so advancing never
    ''' lands on an invisible scorecard.
    ''' </summary>
    Private Sub AdvanceCard(ByVal sender As Object, ByVal e As System.EventArgs) Handles mcSD.Advance, mcFirst.Advance, mc36.Advance
        Dim objNext As System.Windows.Forms.Control = GetNextControl(ActiveControl, True)

        Do While objNext IsNot Nothing AndAlso objNext.Visible = False
            objNext = GetNextControl(objNext, True)
        Loop

        If objNext IsNot Nothing Then
            objNext.Focus()
        End If

    End Sub
    ''' <summary>
    ''' Set by the first Activated event, so focus is placed only once and not every time the form
    ''' regains activation.
    ''' </summary>
    Private b_IsFocusSet As Boolean
    Private Sub frmScoringMatchHBH_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Put the focus in the right place.
        If Me.b_IsFocusSet = False Then
            b_IsFocusSet = True
            ' Focus goes to the card where the next unscored hole lives, based on the holes
            ' already saved for the match.
            Select Case m_objMatch.HolesPlayed()
                Case 0 To 17
                    If Me.m_b36 OrElse (m_objMatch.MatchGroupRound.TournamentRound.RoundLength = Infrastructure.TPPRoundLengths.Holes18) Then
                        Me.mcFirst.Focus()
                    Else
                        ' In any other round length, ten or more holes played sends focus to the
                        ' sudden-death card, as in a nine-hole round whose tenth hole is the first
                        ' extra hole.
                        If Me.m_objMatch.HolesPlayed >= 10 Then
                            Me.mcSD.Focus()
                        Else
                            Me.mcFirst.Focus()
                        End If


                    End If
                Case 18 To 35
                    If Me.m_b36 Then
                        Me.mc36.Focus()
                    Else
                        Me.mcSD.Focus()
                    End If
                Case Else
                    Me.mcSD.Focus()
            End Select

        End If
    End Sub

    ''' <summary>
    ''' Enter saves and closes with OK, the same as the OK button. Handled is set so the key is not
    ''' processed further.
    ''' </summary>
    Private Sub frmScoringMatchHBH_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            If Me.Save Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK

            End If

        End If
    End Sub
End Class
