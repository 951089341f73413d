' Shows a dialog for editing a team group's scoring options, with the editing done by the embedded
' tsoScoring control. The constructor fills that control through SetupForm, OK closes the dialog
' only after the control validates, and RoundsObject then hands back the edited rounds.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.UI

Public Class frmScoringOptionsTeam
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Public Sub New(ByVal objTournament As CTournament, ByVal szApplicationName As String,
                   ByVal nTournamentRounds() As Integer, ByVal objTeamGroup As CTeamGroup, Optional ByVal bHBHOnly As Boolean = False)
        'This call is required by the Windows Form Designer.
        InitializeComponent()


        ' Called after InitializeComponent because SetupForm uses tsoScoring, which the designer
        ' code creates.
        SetupForm(objTournament, szApplicationName, nTournamentRounds, objTeamGroup, bHBHOnly)
    End Sub 'New


    Private Enum GARMEREXGridColumns As Integer
        Round = 0
        ScoringMethod = 1
        Balls = 2
        UsePro = 3
    End Enum

    Dim m_objTG As CTeamGroup
    Dim m_nTR() As Integer
    Dim m_bHBHOnly As Boolean
    Dim m_objTournament As CTournament
    Dim m_szApplication As String

    ''' <summary>
    ''' Passes through the rounds held by tsoScoring, so callers read the edited values here once
    ''' the dialog returns OK.
    ''' </summary>
    Public Function RoundsObject() As CRounds
        Return tsoScoring.RoundsObject
    End Function 'RoundsObject

    Public Sub SetupForm(ByVal objTournament As CTournament, ByVal szApplicationName As String, ByVal nTournamentRounds() As Integer, ByVal objTeamGroup As CTeamGroup, Optional ByVal bHBHOnly As Boolean = False)
        m_objTournament = objTournament
        m_szApplication = szApplicationName

        ' objTeamGroup and objTournament are used directly, so neither may be Nothing.
        Me.Text = "Team Scoring Options - " + objTeamGroup.Name

        tsoScoring.SetupForm(m_objTournament.Rounds, nTournamentRounds, objTeamGroup, bHBHOnly)
    End Sub 'SetupForm

    ''' <summary>
    ''' On a failed check DialogResult is left unset, so the modal dialog stays open and the user
    ''' sees the control's error message.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim szError As String = Nothing
        If tsoScoring.ValidateControl(szError) Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            MessageBox.Show(szError, m_szApplication, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If 'If tsoScoring.ValidateControl(szError) Then

    End Sub


End Class
