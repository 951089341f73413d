Imports GARMEREX.Infrastructure.Utilities.General
Imports GARMEREX.TPP.Infrastructure.PlugIn
Imports GARMEREX.TPP.BusinessLayer

''' <summary>
''' Edits the Winner, Loser and Halved points of a CScoringDefaults and saves them only when OK
''' passes validation.
''' </summary>
Public Class frmScoreWinner
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region "Variables"
    Private m_objTPP As TPPLeagueRRScoring
    Private m_objScoring As CScoringDefaults
#End Region

    Public Sub New(ByVal objTPP As TPPLeagueRRScoring, ByVal objScoring As CScoringDefaults)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objTPP, objScoring)
    End Sub

#Region "Private Functions"

    Private Sub SetupForm(ByVal objTPP As TPPLeagueRRScoring, ByVal objScoring As CScoringDefaults)
        m_objTPP = objTPP
        m_objScoring = objScoring

        'Load in the information into the form.
        txtWinner.Text = objScoring.Winner.ToString
        txtLoser.Text = objScoring.Loser.ToString
        txtTied.Text = objScoring.Halved.ToString

        'Trim any trailing 0's from the number so we don't have to see 4.000000000 for winner (up to 2 point differential).
        txtWinner.Text = StripTrailing0(txtWinner.Text)
        txtLoser.Text = StripTrailing0(txtLoser.Text)
        txtTied.Text = StripTrailing0(txtTied.Text)
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Cancel writes nothing back, so m_objScoring keeps its earlier values.
        DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Each failed check exits without setting DialogResult, so the dialog stays open. All
    ''' three checks run before any value is assigned, so a rejected entry never leaves
    ''' m_objScoring partly changed.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        'Verify and make sure that we have values in the "Winner", "Loser", and "Halved" textboxes.
        If StringEmpty(txtWinner.Text) Then
            MessageBox.Show("Please enter a value for the winning player/team and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If StringEmpty(txtLoser.Text) Then
            MessageBox.Show("Please enter a value for the losing player/team and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If StringEmpty(txtTied.Text) Then
            MessageBox.Show("Please enter a value to assign to both players/teams if the match is tied and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim decWinner, decLoser, decTied As Decimal
        If Not Decimal.TryParse(txtWinner.Text, decWinner) OrElse Not Decimal.TryParse(txtLoser.Text, decLoser) OrElse Not Decimal.TryParse(txtTied.Text, decTied) Then
            MessageBox.Show("Please enter a numeric value for each point box and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        'Set all the point values in the CScoringDefaults object and update them.  Then return from the form.
        m_objScoring.Winner = decWinner
        m_objScoring.Loser = decLoser
        m_objScoring.Halved = decTied
        m_objScoring.Update()
        DialogResult = DialogResult.OK

    End Sub

#End Region

End Class
