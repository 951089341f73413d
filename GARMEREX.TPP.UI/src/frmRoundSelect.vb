' Modal dialog for choosing one tournament round. The constructor fills a combo box from the given
' rounds using the stroke, match, round-robin, league-play, scoring and team group filters, and
' optionally drops one round. The Round property maps the current selection back to a round
' through the same collection. OK is enabled only when something is selected.
Imports GARMEREX.TPP.BusinessLayer

Public Class frmRoundSelect

    ''' <summary>
    ''' Kept from construction so that the Round property can resolve the combo selection against
    ''' it.
    ''' </summary>
    Private m_objRounds As CTournamentRounds

    Public Sub New(ByVal objRounds As CTournamentRounds, ByVal objRoundExclude As CTournamentRound, _
                    ByVal bStroke As Boolean, ByVal bMatch As Boolean, ByVal bRoundRobin As Boolean, ByVal bLeaguePlay As Boolean, _
                    Optional ByVal nScoringExist As TPPScoringExists = TPPScoringExists.AllRounds, Optional ByVal objTeamGroup As CTeamGroup = Nothing)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        SetupForm(objRounds, objRoundExclude, bStroke, bMatch, bRoundRobin, bLeaguePlay, nScoringExist, objTeamGroup)

    End Sub

    Public ReadOnly Property Round() As CTournamentRound
        Get
            ' Reads the combo selection each time the property is read, so it reflects the user's
            ' latest choice.
            Round = cboRound.GetRound(m_objRounds)
        End Get
    End Property

    Private Sub SetupForm(ByVal objRounds As CTournamentRounds, ByVal objRoundExclude As CTournamentRound, _
                        ByVal bStroke As Boolean, ByVal bMatch As Boolean, ByVal bRoundRobin As Boolean, ByVal bLeaguePlay As Boolean, _
                        Optional ByVal nScoringExist As TPPScoringExists = TPPScoringExists.AllRounds, Optional ByVal objTeamGroup As CTeamGroup = Nothing)
        m_objRounds = objRounds

        cboRound.PopulateRounds(objRounds.Tournament, objRounds, bStroke, bMatch, bRoundRobin, bLeaguePlay, nScoringExist, objTeamGroup, False, True)
        If objRoundExclude IsNot Nothing Then
            ' The excluded round is removed by passing its TournamentRoundID as text.
            cboRound.RemoveItem(objRoundExclude.TournamentRoundID.ToString)
        End If
        If cboRound.Items.Count > 0 Then
            cboRound.SelectedIndex = 0
        End If
        ' If the filters or the exclusion leave the list empty, OK stays disabled.
        cmdOK.Enabled = cboRound.Items.Count > 0 AndAlso cboRound.SelectedIndex >= 0

    End Sub


    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Setting DialogResult closes the modal dialog, and the caller can then read Round.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
