' Lets the user choose one team scoring method, ball count and pro option for every tournament
' round, or pick "Select Per Round" and hand the choice to the embedded per-round control
' tsoPRScoring. SetupForm must run first: it stores the team group and round list, fills the
' method list and loads saved preferences into both this control and tsoPRScoring. While a single
' method is selected, the change handlers push each value into every round of tsoPRScoring.
' ValidateControl then checks the input and saves the choices as preferences, and RoundsObject
' builds the resulting rounds collection.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Controls

Public Class TeamScoringOptions

    ''' <summary>
    ''' Team group passed to SetupForm; its Size is the upper limit for the ball count and its IDs
    ''' key the saved preferences.
    ''' </summary>
    Private m_objTG As CTeamGroup
    ''' <summary>
    ''' Tournament round numbers from SetupForm; RoundsObject adds one entry per element.
    ''' </summary>
    Private m_nTR() As Integer
    Private m_bHBHOnly As Boolean

    ''' <summary>
    ''' Created by GetLastScoringType, so SaveLastScoringType works only after SetupForm has run.
    ''' </summary>
    Private m_objPrefList As TPPPreferences

    Const mc_szFormName As String = "TeamScoringSetup"
    Const mc_szControlScoringMethod As String = "ScoringMethod"
    Const mc_szControlScoringBalls As String = "ScoringBalls"
    Const mc_szControlScoringIncludePro As String = "ScoringIncludePro"

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' When the input is valid, the current choices are also written to preferences, so a false
    ''' result leaves stored preferences untouched.
    ''' </summary>
    Public Function ValidateControl(Optional ByRef szPrompt As String = Nothing) As Boolean


        If ScoringPerRound() Then
            'just pass on call to per round object
            ValidateControl = tsoPRScoring.ValidateControl(szPrompt)
        Else
            'make sure balls is between 1/# in team
            If ScoringBallsEditable(cboScoring.Value) Then
                ' For a team of size 4, any value outside 1 to 4 fails and the prompt reads "1 to
                ' 4".
                If Not ScoringValidateBalls(m_objTG.Size, txtBalls.Text) Then
                    szPrompt = String.Format("Please enter a value of 1 to {0} for the number of balls to include and try again.", m_objTG.Size)
                    ValidateControl = False
                Else
                    ValidateControl = True
                End If
            Else
                'manual allow anything
                ValidateControl = True
            End If
        End If

        If ValidateControl Then
            SaveLastScoringType()
        End If

    End Function

    ''' <summary>
    ''' In single-method mode, every round in m_nTR gets the same method, ball count and pro flag;
    ''' text that is not numeric falls back to 1 ball.
    ''' </summary>
    Public Function RoundsObject() As CRounds

        Dim objRO As CRounds
        Dim nRound As Integer
        Dim nBalls As Integer
        Dim enSM As TPPScoringMethod

        If ScoringPerRound() Then

            RoundsObject = tsoPRScoring.RoundsObject

        Else

            objRO = New CRounds

            enSM = GetScoringMethodFromString(cboScoring.Value)

            If IsNumeric(txtBalls.Text) Then
                nBalls = Integer.Parse(txtBalls.Text)
            Else
                nBalls = 1
            End If

            For Each nRound In m_nTR
                objRO.Add(nRound, enSM, nBalls, chkPro.Checked)
            Next

            RoundsObject = objRO

        End If

    End Function


    ''' <summary>
    ''' bHBHOnly removes the Best Score choice from the list; the other arguments are passed
    ''' unchanged to the per-round control.
    ''' </summary>
    Public Sub SetupForm(ByVal objRounds As CTournamentRounds, ByVal nTournamentRounds() As Integer, ByVal objTeamGroup As CTeamGroup, Optional ByVal bHBHOnly As Boolean = False)

        m_bHBHOnly = bHBHOnly
        m_objTG = objTeamGroup

        lblOf.Text = "of " & m_objTG.Size

        'save for later
        m_nTR = nTournamentRounds

        ' The per-round control is set up before the list is filled and preferences are loaded,
        ' because GetLastScoringType reads and replaces its rounds object.
        tsoPRScoring.SetupForm(objRounds, nTournamentRounds, objTeamGroup, bHBHOnly)

        With cboScoring

            .AddItem("Best Ball", TPPScoringMethod.BestBall.ToString)
            If Not m_bHBHOnly Then
                .AddItem("Best Score", TPPScoringMethod.BestScore.ToString)
            End If
            .AddItem("Gross + Net (Exclusive)", TPPScoringMethod.GrossPlusNetE.ToString)
            .AddItem("Gross + Net (Inclusive)", TPPScoringMethod.GrossPlusNetI.ToString)
            .AddItem("Manual", TPPScoringMethod.Manual.ToString) 'no math
            .AddItem("Variable Best Ball", TPPScoringMethod.BestBallVariable.ToString)
            ' This item's value is Nothing, which is what ScoringPerRound tests for to detect
            ' per-round mode.
            .AddItem("Select Per Round", Nothing) 'for UI only
            .SelectedIndex = 0

        End With

        GetLastScoringType()

    End Sub

    ''' <summary>
    ''' Saves the rows with round ID 0 for the whole-form choice, then three rows per round from
    ''' tsoPRScoring; in single-method mode those rounds already hold the single choice, pushed by
    ''' the change handlers.
    ''' </summary>
    Private Sub SaveLastScoringType()

        Dim nPro As Integer

        ' Clearing first means only the rows added below are written by Update.
        m_objPrefList.Clear()

        'saving after defaults gathered...

        m_objPrefList.Add(m_objTG.Tournament.TournamentID, 0, mc_szFormName, mc_szControlScoringMethod, m_objTG.TeamGroupID.ToString, Nothing, cboScoring.Value, 0, Nothing)
        m_objPrefList.Add(m_objTG.Tournament.TournamentID, 0, mc_szFormName, mc_szControlScoringBalls, m_objTG.TeamGroupID.ToString, Nothing, Nothing, Convert.ToInt32(txtBalls.Text), Nothing)
        If chkPro.Checked Then
            nPro = 1
        Else
            nPro = 0
        End If
        m_objPrefList.Add(m_objTG.Tournament.TournamentID, 0, mc_szFormName, mc_szControlScoringIncludePro, m_objTG.TeamGroupID.ToString, Nothing, Nothing, nPro, Nothing)

        'also save round by round
        Dim objRO As CRounds = tsoPRScoring.RoundsObject
        Dim objR As CRound

        For Each objR In objRO
            ' nPro is reused here as the 1/0 flag for each round's own pro setting.
            If objR.AlwaysUsePro Then nPro = 1 Else nPro = 0
            m_objPrefList.Add(m_objTG.Tournament.TournamentID, objR.TournamentRoundID, mc_szFormName, mc_szControlScoringMethod, m_objTG.TeamGroupID.ToString, Nothing, objR.ScoringMethod.ToString, 0, Nothing)
            m_objPrefList.Add(m_objTG.Tournament.TournamentID, objR.TournamentRoundID, mc_szFormName, mc_szControlScoringBalls, m_objTG.TeamGroupID.ToString, Nothing, Nothing, objR.Balls, Nothing)
            m_objPrefList.Add(m_objTG.Tournament.TournamentID, objR.TournamentRoundID, mc_szFormName, mc_szControlScoringIncludePro, m_objTG.TeamGroupID.ToString, Nothing, Nothing, nPro, Nothing)
        Next

        'update it all
        m_objPrefList.Update()

    End Sub

    ''' <summary>
    ''' Rows with round ID 0 restore the three main controls; other rows restore the matching round
    ''' of the per-round control, and rows for rounds it does not hold are ignored.
    ''' </summary>
    Private Sub GetLastScoringType()

        Dim objTPref As TPPPreference
        Dim szControl As String
        Dim objCRound As CRound

        ' Loads every preference row for this tournament, form name and team group.
        m_objPrefList = New TPPPreferences(m_objTG.Tournament.TournamentID, 0, mc_szFormName, Nothing, m_objTG.TeamGroupID.ToString, False)

        Dim objRO As CRounds = tsoPRScoring.RoundsObject

        'format all defaults first...
        For Each objTPref In m_objPrefList

            If objTPref.TournamentRoundID = 0 Then
                szControl = objTPref.ControlName
                If szControl = mc_szControlScoringMethod Then
                    'special case, just set and it will set ro below
                    If cboScoring.FindItem(objTPref.ValueString) IsNot Nothing Then
                        cboScoring.Value = objTPref.ValueString
                    End If
                ElseIf szControl = mc_szControlScoringBalls Then
                    ' A stored count is used only if it lies within 1 to the current team size, so
                    ' a larger value saved for a bigger team is dropped.
                    If objTPref.ValueInteger > 0 AndAlso objTPref.ValueInteger <= m_objTG.Size Then
                        txtBalls.Text = objTPref.ValueInteger.ToString
                    End If
                ElseIf szControl = mc_szControlScoringIncludePro Then
                    chkPro.Checked = (Not objTPref.ValueInteger = 0)
                End If

            Else

                'find correct round
                objCRound = Nothing
                For Each objRound As CRound In objRO
                    If objRound.TournamentRoundID = objTPref.TournamentRoundID Then
                        objCRound = objRound
                        Exit For
                    End If
                Next

                'we only care if found
                If objCRound IsNot Nothing Then
                    szControl = objTPref.ControlName
                    If szControl = mc_szControlScoringMethod Then
                        objCRound.ScoringMethod = System.Enum.Parse(GetType(TPPScoringMethod), objTPref.ValueString)
                    ElseIf szControl = mc_szControlScoringBalls Then
                        If objTPref.ValueInteger > 0 AndAlso objTPref.ValueInteger <= m_objTG.Size Then
                            objCRound.Balls = objTPref.ValueInteger
                        End If
                    ElseIf szControl = mc_szControlScoringIncludePro Then
                        objCRound.AlwaysUsePro = (Not objTPref.ValueInteger = 0)
                    End If
                End If

            End If

        Next

        'done, set back to object
        tsoPRScoring.RoundsObject = objRO

        'if we set an entire option set, off we go...
        If Not ScoringPerRound() Then
            ' Calling the handlers directly pushes the restored method, balls and pro flag into
            ' every round, whether or not setting the controls raised their events.
            cboScoring_SelectedIndexChanged(Me, Nothing)
            txtBalls_TextChanged(Me, Nothing)
            chkPro_CheckedChanged(Me, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' True when "Select Per Round" is selected, or when nothing is selected at all.
    ''' </summary>
    Private Function ScoringPerRound() As Boolean
        Return (cboScoring.Value Is Nothing OrElse cboScoring.Value.Length = 0)
    End Function

    ''' <summary>
    ''' Turns the per-round group on only in per-round mode, and turns the ball and pro inputs on
    ''' only for methods that allow a ball count.
    ''' </summary>
    Private Sub cboScoring_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboScoring.SelectedIndexChanged

        Dim bPerRound As Boolean = ScoringPerRound()
        Dim bEditableScores As Boolean = ScoringBallsEditable(cboScoring.Value)

        tsoPRScoring.Enabled = bPerRound
        chkPro.Enabled = bEditableScores
        grpRoundByRound.Enabled = bPerRound
        lblBalls.Enabled = bEditableScores
        txtBalls.Enabled = bEditableScores
        lblOf.Enabled = bEditableScores

        ' An empty box becomes "1", so the conversion to an integer below has a number to read.
        If txtBalls.Text Is Nothing OrElse txtBalls.Text.Length = 0 Then
            txtBalls.Text = "1"
        End If

        If Not ScoringPerRound() Then
            'set any values that need be
            Dim enType As TPPScoringMethod = GetScoringMethodFromString(cboScoring.Value)
            tsoPRScoring.SetScoringMethodAll(enType)
            tsoPRScoring.SetScoringBallsAll(Convert.ToInt32(txtBalls.Text))
            tsoPRScoring.SetScoringUseProAll(chkPro.Checked)

            'change ball label for user
            Select Case enType

                Case TPPScoringMethod.BestBall
                    lblBalls.Text = "Balls:"

                Case TPPScoringMethod.BestScore
                    lblBalls.Text = "Scores:"

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Cancelling keeps focus in the box until it holds a ball count that passes validation for the
    ''' team size.
    ''' </summary>
    Private Sub txtBalls_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtBalls.Validating

        e.Cancel = Not ScoringValidateBalls(m_objTG.Size, txtBalls.Text)

    End Sub

    Private Sub txtBalls_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBalls.TextChanged

        ' Counts that are partial or out of range while the user types are not passed to the
        ' rounds.
        If Not ScoringValidateBalls(m_objTG.Size, txtBalls.Text) Then Exit Sub

        'just set rounds obj and it takes care of others
        tsoPRScoring.SetScoringBallsAll(Integer.Parse(txtBalls.Text))

    End Sub

    ''' <summary>
    ''' Copies the pro flag to every round even in per-round mode, where the per-round control is
    ''' disabled.
    ''' </summary>
    Private Sub chkPro_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPro.CheckedChanged
        tsoPRScoring.SetScoringUseProAll(chkPro.Checked)
    End Sub
End Class
