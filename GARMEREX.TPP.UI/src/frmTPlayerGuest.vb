' Collects a guest player's details through the mpInfo control and either adds the guest to a
' tournament's player list or saves the guest as a substitute for a given player. Optional fields
' and team, flight, tee time and pairing preferences are edited in a separate dialog and buffered
' in this form's fields until Save copies them to the saved player. SetupForm turns the main
' window's player/team/flight menu off, and the Closed handler turns it back on.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Public Class frmTPlayerGuest
#Region " Event Handlers "
    ''' <summary>
    ''' Slots 0 to 3 hold the player's optional fields 1 to 4, so slot 0 maps to OptionalField(1)
    ''' and slot 3 to OptionalField(4).
    ''' </summary>
    Private m_szOptional(3) As String
    Private m_szTeam As String
    Private m_szFlight As String
    Private m_szTeeTime As String
    Private m_szPairing As String
    Private m_objPlayerAdded As CTournamentPlayer
    Private m_objMasterPlayers As CPlayers
    Private m_objPlayers As CTournamentPlayers
    Private m_objSub As CTournamentPlayer
    Public Sub New(Optional ByVal objSubPlayer As CTournamentPlayer = Nothing, Optional ByVal objPlayers As CTournamentPlayers = Nothing, Optional ByVal objMasterPlayers As CPlayers = Nothing)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        SetupForm(objSubPlayer, objPlayers, objMasterPlayers)
    End Sub
    Public ReadOnly Property PlayerAdded() As CTournamentPlayer
        Get
            PlayerAdded = m_objPlayerAdded
        End Get
    End Property
    ''' <summary>
    ''' If no player lists are passed in, the current tournament's players and the global master
    ''' player list are used. A non-Nothing substitute switches the form into substitute mode for
    ''' both loading and saving.
    ''' </summary>
    Private Sub SetupForm(Optional ByVal objSubPlayer As CTournamentPlayer = Nothing, Optional ByVal objPlayers As CTournamentPlayers = Nothing, Optional ByVal objMasterPlayers As CPlayers = Nothing)
        SetWaitCursor(True)
        SetDetails(TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.PlayerDetails, False))
        If objPlayers Is Nothing Then
            m_objPlayers = g_objTournament.Players()
        Else
            m_objPlayers = objPlayers
        End If
        If objMasterPlayers Is Nothing Then
            m_objMasterPlayers = g_objTPP.Players()
        Else
            m_objMasterPlayers = objMasterPlayers
        End If
        m_objSub = objSubPlayer
        If Not m_objSub Is Nothing Then
            Me.mpInfo.LoadAsSubstitute(m_objSub)
            Me.Text = "Substitute with Guest"
        End If
        SetWaitCursor(False)
        g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)
    End Sub
    Private Sub SetDetails(ByVal bVisible As Boolean)
        Me.mpInfo.ShowDetails = bVisible
        If bVisible = True Then
            Me.cmdDetails.Text = "Hide Details"
        Else
            Me.cmdDetails.Text = "Show Details"
        End If
        ' Resizes the form so its client area is exactly the info control plus the button panel,
        ' so the height shrinks or grows as details are toggled.
        Me.ClientSize = New System.Drawing.Size(Me.ClientSize.Width, Me.mpInfo.Height + Me.pnlButtons.Height)
    End Sub
    ''' <summary>
    ''' Resets the buffered preferences as well as the info control so that the next guest entered
    ''' in the same MDI window does not inherit them.
    ''' </summary>
    Private Sub Clear()
        Dim i As Integer
        For i = 0 To 3
            m_szOptional(i) = Nothing
        Next
        m_szTeam = Nothing
        m_szFlight = Nothing
        m_szTeeTime = Nothing
        m_szPairing = Nothing
        Me.mpInfo.Clear()
    End Sub
    Private Function Save() As Boolean
        Dim bReturn As Boolean
        Dim objPlayer As CTournamentPlayer
        If Me.m_objSub Is Nothing Then
            ' The buffered optional fields and preferences are applied below only if objPlayer is
            ' non-Nothing after this call.
            bReturn = Me.mpInfo.SaveToPlayer(objPlayer, Me.m_objPlayers, Me.m_objMasterPlayers, False)
            If bReturn = True Then
                g_frmMain.SetupTournamentDisplay()
            End If
        Else
            bReturn = Me.mpInfo.SaveAsSubstitute(Me.m_objSub, Me.m_objPlayers, Me.m_objMasterPlayers)
        End If
        If bReturn = True AndAlso Not objPlayer Is Nothing Then
            With objPlayer.Player
                Dim i As Integer
                For i = 0 To 3
                    .OptionalField(i + 1) = Me.m_szOptional(i)
                Next
                .TeamPreference = Me.m_szTeam
                .FlightPreference = Me.m_szFlight
                .TeeTimePreference = Me.m_szTeeTime
                .PairingPreference = Me.m_szPairing
                .Update()
            End With
            ' Exposed through PlayerAdded so a caller can read the new player after the dialog
            ' returns OK.
            Me.m_objPlayerAdded = objPlayer
        End If
        Save = bReturn
    End Function
    Private Sub cmdPreference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreference.Click
        Dim frmDialog As frmTPlayerOptional
        ' The dialog receives the current name fields and is seeded with the buffered values.
        ' Those values are replaced only on OK, and setting Changes marks the entry as edited.
        frmDialog = New frmTPlayerOptional(Me.mpInfo.Prefix, Me.mpInfo.FirstName, Me.mpInfo.MiddleName, Me.mpInfo.LastName, Me.mpInfo.Suffix, Me.mpInfo.GARMEREXNumber)
        With frmDialog
            Dim i As Integer
            For i = 0 To 3
                .OptionalField(i + 1) = Me.m_szOptional(i)
            Next
            .TeamPref = Me.m_szTeam
            .PairingPref = Me.m_szPairing
            .FlightPref = Me.m_szFlight
            .TeeTimePref = Me.m_szTeeTime
            If SetupModalDialog(frmDialog, True) = DialogResult.OK Then
                For i = 0 To 3
                    Me.m_szOptional(i) = .OptionalField(i + 1)
                Next
                Me.m_szTeam = .TeamPref
                Me.m_szPairing = .PairingPref
                Me.m_szFlight = .FlightPref
                Me.m_szTeeTime = .TeeTimePref
                Me.mpInfo.Changes = True
            End If
            .Close()
            .Dispose()
        End With
        frmDialog = Nothing
    End Sub
    Private Sub cmdDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDetails.Click
        SetDetails(Not Me.mpInfo.ShowDetails)
    End Sub
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If Me.Save = True Then
            ' As an MDI child the form stays open and is cleared for another entry. As a dialog,
            ' setting DialogResult closes it and returns OK.
            If Me.IsMdiChild = True Then
                Me.Clear()
            Else
                Me.DialogResult = DialogResult.OK
            End If
        End If
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        ' Setting DialogResult only closes a modally shown form, so an MDI child has to be closed
        ' explicitly.
        If Me.IsMdiChild = True Then Me.Close()
    End Sub
    Private Sub frmTPlayerGuest_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Re-enables the four menu options that SetupForm disabled while this form was open.
        g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)
    End Sub
#End Region
End Class
