' Lets the user pick the card-match method for players and for teams, stored as global
' preferences. The constructor builds the designer controls, then SetupForm fills both combos from
' TPPCardMatchMethod and selects the stored values; OK saves them back.
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Utilities.modGenericFunctions

Public Class frmScoringCardMatchSetup
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        SetupForm()

    End Sub

#Region " Private Methods "

    Private Sub SetupForm()
        SetWaitCursor(True)

        cboPlayer.LoadFromEnum(GetType(TPPCardMatchMethod), True)
        cboTeam.LoadFromEnum(GetType(TPPCardMatchMethod), True)

        Dim s As String = TPPGlobalPreferences.PreferenceGlobal(GARMEREX.TPP.Infrastructure.TPPGlobalStringPreferences.CardMatchPlayer)
        ' A stored string that matches no enum item, such as an empty preference, falls back to
        ' USGA here and to HandicapAllocation for teams.
        If cboPlayer.FindItem(s) Is Nothing Then
            cboPlayer.Value = TPPCardMatchMethod.USGA.ToString
        Else
            cboPlayer.Value = s
        End If

        s = TPPGlobalPreferences.PreferenceGlobal(GARMEREX.TPP.Infrastructure.TPPGlobalStringPreferences.CardMatchTeam)
        If cboTeam.FindItem(s) Is Nothing Then
            cboTeam.Value = TPPCardMatchMethod.HandicapAllocation.ToString
        Else
            cboTeam.Value = s
        End If

        SetWaitCursor(False)

    End Sub

    ''' <summary>
    ''' Combo values go back as the enum member names SetupForm loaded.
    ''' </summary>
    Private Sub Save()
        TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.CardMatchPlayer) = cboPlayer.Value
        TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.CardMatchTeam) = cboTeam.Value
    End Sub

#End Region

#Region "  Event Handlers "

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Save()
        ' This is set only after Save, so the caller sees OK once both preferences are written.
        Me.DialogResult = DialogResult.OK
    End Sub

#End Region

End Class
