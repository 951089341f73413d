' Runs the tournament setup wizard as a loop over a stack of screen markers. Each Open…Form method
' first pushes its own marker and shows its dialog. It then pushes the next marker, pops its own
' marker to go back, or, on Cancel, pushes None. StartWizard keeps popping markers and opening the
' matching page until it pops None. Cancel removes the tournament from g_objTPP and clears
' g_objTournament. On finish, the last tournament and tee choices are saved as preferences.
Imports GARMEREX.Infrastructure.Utilities.General
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.TPPGlobalPreferences
Imports GARMEREX.TPP.BusinessLayer.DefaultProperties
Imports GARMEREX.TPP.Infrastructure.Constants


Public Class CTournamentWizard
    Public Sub New(ByVal Tournament As GARMEREX.TPP.BusinessLayer.CTournament)
        m_objTournament = Tournament
    End Sub
    Public Sub Dispose()
        m_objTournament = Nothing
    End Sub

    Private m_objTournament As GARMEREX.TPP.BusinessLayer.CTournament
    Private m_bNet As Boolean
    Private m_bPoints As Boolean
    ''' <summary>
    ''' Holds TournamentWizardForms values. Because each page pushes its own marker, Back can pop
    ''' that marker and expose the previous page's marker.
    ''' </summary>
    Private m_objLastScreen As New Stack

    ''' <summary>
    ''' Returns the configured tournament, or Nothing after a cancel, in which case no preferences
    ''' are written.
    ''' </summary>
    Public Function StartWizard() As BusinessLayer.CTournament
        OpenTournamentForm(True)

        Dim objScreen As TournamentWizardForms
        objScreen = PopScreen()
        Do Until objScreen = TournamentWizardForms.None
            Select Case objScreen
                Case TournamentWizardForms.Tournament
                    OpenTournamentForm()
                Case TournamentWizardForms.TournamentNet
                    OpenTournamentNetForm()
                Case TournamentWizardForms.Stableford
                    OpenStablefordForm()
            End Select
            objScreen = PopScreen()
        Loop

        If Not m_objTournament Is Nothing Then
            PreferenceGlobal(TPPGlobalIntegerPreferences.LastTournamentID) = m_objTournament.TournamentID
            Dim objRound As GARMEREX.TPP.BusinessLayer.CTournamentRound
            ' The saved tees come from the first round only.
            objRound = m_objTournament.Rounds(0)
            ' Men's tees are saved unless the tournament is Female only, and women's tees unless
            ' it is Male only. A mixed tournament saves both.
            If Not m_objTournament.Gender = TPPGender.Female Then
                PreferenceGlobal(TPPGlobalIntegerPreferences.LastTeeIDMen) = objRound.TeeMen.TeeObject.CourseTeeID
                PreferenceGlobal(TPPGlobalIntegerPreferences.LastTeeSideMen) = objRound.SideMen
            End If
            If Not m_objTournament.Gender = TPPGender.Male Then
                PreferenceGlobal(TPPGlobalIntegerPreferences.LastTeeIDWomen) = objRound.TeeWomen.TeeObject.CourseTeeID
                PreferenceGlobal(TPPGlobalIntegerPreferences.LastTeeSideWomen) = objRound.SideWomen
            End If
        End If
        Return m_objTournament

    End Function
    Private Function SetupWizardForm(ByVal frm As System.Windows.Forms.Form, Optional ByVal bInitial As Boolean = False) As System.Windows.Forms.DialogResult
        Application.DoEvents()

        Return GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frm, False, g_frmMain)
    End Function
    ''' <summary>
    ''' The pushed None marker is what ends StartWizard's loop. Any markers still below it are
    ''' simply abandoned.
    ''' </summary>
    Private Sub ProcessWizardCancel()
        If Not m_objTournament Is Nothing Then

            Dim nTournamentID As Integer = m_objTournament.TournamentID
            g_objTPP.Tournaments.Remove(nTournamentID)
            m_objTournament = Nothing
            g_objTournament = Nothing
            g_frmMain.SetupTournamentDisplay()
        End If
        PushScreen(TournamentWizardForms.None)
    End Sub

    Private Sub CloseWizardForm(ByVal frm As System.Windows.Forms.Form)
        frm.Close()
        frm.Dispose()
        Application.DoEvents()
        frm = Nothing
    End Sub

    Private Sub OpenTournamentForm(Optional ByVal bInitial As Boolean = False)
        SetWaitCursor(True)
        PushScreen(TournamentWizardForms.Tournament)
        Dim frm As New frmTournament(m_objTournament, True)
        SetWaitCursor(False)
        Dim r As System.Windows.Forms.DialogResult
        With frm
            r = SetupWizardForm(frm, bInitial)
            If r = System.Windows.Forms.DialogResult.Cancel Then
                ProcessWizardCancel()
            Else
                ' Net takes precedence over Points. When both are set, the Stableford page is
                ' reached by way of the Net page.
                m_bPoints = .Points
                m_bNet = .Net
                If m_bNet Then
                    PushScreen(TournamentWizardForms.TournamentNet)
                ElseIf m_bPoints Then
                    PushScreen(TournamentWizardForms.Stableford)
                Else
                    PushScreen(TournamentWizardForms.None)
                End If

                ' The held tournament is replaced by the one the form exposes, and later pages and
                ' StartWizard use that object.
                m_objTournament = .Tournament
            End If
        End With
        CloseWizardForm(frm)
        frm = Nothing

    End Sub

    Private Sub OpenTournamentNetForm()
        PushScreen(TournamentWizardForms.TournamentNet)
        ' The points choice from the first page is passed along to the Net page.
        Dim frm As New frmTournamentNet(m_objTournament, True, m_bPoints)

        Dim r As System.Windows.Forms.DialogResult
        With frm
            r = SetupWizardForm(frm)
            If r = System.Windows.Forms.DialogResult.Cancel Then
                ProcessWizardCancel()
            Else
                If .WizardDirection = TournamentWizardDirection.NextScreen Then
                    If m_bPoints Then
                        PushScreen(TournamentWizardForms.Stableford)
                    Else
                        PushScreen(TournamentWizardForms.None)
                    End If
                Else
                    ' Removes this page's own marker. Example: for stack Tournament,
                    ' TournamentNet, the pop leaves Tournament, so the loop reopens the first
                    ' page.
                    PopScreen()
                End If

            End If
        End With

        CloseWizardForm(frm)
        frm = Nothing

    End Sub
    Private Sub OpenStablefordForm()
        PushScreen(TournamentWizardForms.Stableford)

        Dim frm As New frmStableford(m_objTournament, True)

        Dim r As System.Windows.Forms.DialogResult
        With frm
            r = SetupWizardForm(frm)
            If r = System.Windows.Forms.DialogResult.Cancel Then
                ProcessWizardCancel()
            Else
                If .WizardDirection = TournamentWizardDirection.NextScreen Then
                    PushScreen(TournamentWizardForms.None)
                Else
                    ' Goes back to whichever page is below. That is the Net page when it was
                    ' shown; otherwise it is the first page.
                    PopScreen()
                End If

            End If
        End With
        CloseWizardForm(frm)
        frm = Nothing

    End Sub
    Private Sub PushScreen(ByVal screen As TournamentWizardForms)
        m_objLastScreen.Push(screen)
    End Sub

    Private Function PopScreen() As TournamentWizardForms
        PopScreen = m_objLastScreen.Pop()
    End Function


End Class
