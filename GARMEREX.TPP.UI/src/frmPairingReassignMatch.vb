Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports System.Text

Public Class frmPairingReassignMatch
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region "Member Variables"

    Private m_objPairings As GARMEREX.TPP.BusinessLayer.CPairings
    Private m_objPairing As CPairing
    ''' <summary>
    ''' This is set only when a pairing is loaded. RebuildPairings checks the wave totals
    ''' against it.
    ''' </summary>
    Private m_nGroupCount As System.Int32
    Private m_bTBD As System.Boolean

#End Region

#Region "Constructor"

    Public Sub New()

        MyBase.New()

        InitializeComponent()

        SetupForm()

    End Sub

#End Region

#Region "Instance Methods"

    ''' <summary>
    ''' The form is set up only when at least one match-play pairing exists. An empty pairing
    ''' list gives False.
    ''' </summary>
    Public Function LoadedOK() As Boolean

        LoadedOK = False
        For Each objPairing As CPairing In m_objPairings
            If objPairing.Type = TPPPairingTypes.Match Then
                LoadedOK = True
                Exit For
            End If
        Next
    End Function

    Private Sub SetupForm()


        modGenericFunctions.SetWaitCursor(True)
        'Load the pairing object
        m_objPairings = g_objTournament.Pairings

        If Me.LoadedOK Then
            'Remove existing items from the dropdown and setup TBD
            With Me.cboTBD
                .Items.Clear()
                .AddItem("Use Assigned Order", TPPPairingMatchTBD.AssignedOrder.ToString)
                .AddItem("Move to end", TPPPairingMatchTBD.MoveToEnd.ToString)
                .AddItem("Move to end/reverse", TPPPairingMatchTBD.MoveToEndReverse.ToString)
                .SelectedIndex = 0
            End With
            Me.SetupWaveCount()

            'Only set this up if a match play round has been added
            ' It selects the first match pairing, which loads the screen, so it follows the
            ' combos it fills.
            Me.psSelect.SetupControl(Me.m_objPairings, ctlPairingSelection.RoundTypes.MatchOnly, False)

            'Setup based on the last pairing we worked with
            Dim nPairingID As Integer
            nPairingID = modPairingFunctions.PairingIDLastUsed
            Dim objPairing As CPairing
            objPairing = m_objPairings.Find(nPairingID)

            ' The last used pairing is preselected only if it still exists and is match play.
            If Not objPairing Is Nothing AndAlso objPairing.Type = TPPPairingTypes.Match Then
                Me.psSelect.Pairing = objPairing
            End If

        End If

    End Sub

    'Methods are overloaded to build the groupcount using either the front or back or all groups
    Private Function GroupCount(Optional ByVal nSide As TPPSide = TPPSide.Side18) As Integer

        Dim objFlights As CPairingFlights
        Dim objFlight As CFlightListItem
        Dim nSize As Integer
        Dim arrMatchGroups As CGHINIDArrayList
        Dim arrFlights As CGHINIDArrayList

        If Not Me.txtSize.Text Is Nothing AndAlso Me.txtSize.Text.Length > 0 Then
            nSize = Convert.ToInt32(Me.txtSize.Text)
        End If

        ' An empty or zero size leaves the result at 0.
        If nSize > 0 Then


            arrMatchGroups = New CGHINIDArrayList
            arrFlights = New CGHINIDArrayList
            With Me.m_objPairing
                For Each objFlight In .Flights
                    arrMatchGroups.Add(objFlight.MatchGroupRoundID)
                    arrFlights.Add(objFlight.FlightID)
                Next
                GroupCount = CPairing.GroupCount(TPPPairingTypes.Match, nSize, nSide, .TournamentRound, .TournamentCourse, .Method, .TeamGroup, .FlightMethod, .FlightGroup, arrMatchGroups, arrFlights, Nothing, 0)
            End With
        End If

    End Function

    'Setup the waves
    Private Sub SetupWaveCount()
        Dim strCurrentWaves As String
        Dim objPairingRound As CTournamentRound
        Dim nOut As Integer

        With Me.cboWave

            .BeginUpdate()

            'Save the current selection
            strCurrentWaves = .Value

            .Items.Clear()

            'Build number of waves
            If Not Me.m_objPairing Is Nothing Then objPairingRound = Me.m_objPairing.TournamentRound
            ' Nine-hole rounds offer only one wave. Other rounds, and no pairing yet, offer 1 to 8.
            If Not objPairingRound Is Nothing AndAlso objPairingRound.RoundLength = TPPRoundLengths.Holes9 Then
                .AddItem("1", "1")
            Else
                For nOut = 1 To 8
                    .AddItem(nOut.ToString, nOut.ToString)
                Next nOut
            End If

            'Retrieve original waves selection
            If Not .FindItem(strCurrentWaves) Is Nothing Then
                .Value = strCurrentWaves

            Else
                .SelectedIndex = 0
            End If

            'Update the screen
            .EndUpdate()

            ' This always resets the wave control to one wave, whatever count the combo now
            ' shows.
            Me.SetupWaves(1)

        End With

    End Sub

    'Setup the wave info on the screen
    Private Sub SetupWaves(ByVal nCount As Integer)
        Me.wvInfo.SetupWaves(nCount, Me.m_nGroupCount)
    End Sub

    'Setup the screen
    Private Sub SetupScreenBasedOnPairing()

        Dim objPairingWaves As CPairingWaves
        Dim objPairingWave As CPairingWave
        Dim bFinal36 As Boolean

        With Me.m_objPairing
            Me.txtSize.Text = .Size.ToString
            'Setup waves
            objPairingWaves = .Waves

            SetupWaves(objPairingWaves.Count)

            bFinal36 = modPairingFunctions.PairingMatchPlayFinal36(Me.m_objPairing)
            Me.wvInfo.Final36 = bFinal36

            ' This must follow setting txtSize, because GroupCount reads the size from the
            ' text box. It must also come before SetupWaveCount, which passes m_nGroupCount to
            ' the wave control.
            Me.m_nGroupCount = GroupCount()

            Me.lblGroup.Text = Me.m_nGroupCount.ToString()

            ' SetupWaveCount ends by setting up a single wave, so the pairing's own wave count
            ' is set up again on the next line.
            SetupWaveCount()

            SetupWaves(objPairingWaves.Count)

            Me.cboWave.Value = objPairingWaves.Count.ToString

            ' The waves are loaded last: setting up the wave count again copies the first wave
            ' over the others and splits the groups evenly.
            For Each objPairingWave In objPairingWaves
                Me.wvInfo.LoadWave(objPairingWave)
            Next

            Me.cboTBD.Value = .MatchTBD.ToString()

            m_bTBD = TBDExists()
            Me.cboTBD.Visible = m_bTBD
            Me.lblTBD.Visible = m_bTBD


        End With

    End Sub

    ''' <summary>
    ''' A match counts as TBD when either side has TBD status, or when either side has no member
    ''' and is not a bye. Otherwise the result is False.
    ''' </summary>
    Private Function MatchIsTBD(ByVal objMatch As CMatch) As Boolean

        If objMatch.AStatus = TPPMatchContestantStatus.TBD OrElse objMatch.BStatus = TPPMatchContestantStatus.TBD Then
            Return True
        ElseIf (objMatch.AMemberID = 0 AndAlso objMatch.AStatus <> TPPMatchContestantStatus.Bye) OrElse (objMatch.BMemberID = 0 AndAlso objMatch.BStatus <> TPPMatchContestantStatus.Bye) Then
            Return True
        End If

    End Function

    Private Function TBDExists() As Boolean

        Dim objFlights As CPairingFlights
        Dim objFlight As CFlightListItem
        Dim objMatches As CMatches
        Dim objMatch As CMatch

        objFlights = Me.m_objPairing.Flights
        For Each objFlight In objFlights
            objMatches = objFlight.MatchGroupRound.Matches
            For Each objMatch In objMatches
                ' Scanning stops at the first TBD match. With no flights or matches the result
                ' stays False.
                TBDExists = Me.MatchIsTBD(objMatch)
                If TBDExists Then
                    Exit For
                End If
            Next
            If TBDExists Then
                Exit For
            End If
        Next
    End Function


    Private Function RebuildPairings() As Boolean

        Dim nTBD As TPPPairingMatchTBD
        Dim nWaveGroupCount As Integer
        Dim nGroup As Integer
        Dim bOK As Boolean

        ' The combo keys are the enum names added in SetupForm, so parsing them back always
        ' yields a member.
        nTBD = CType([Enum].Parse(GetType(TPPPairingMatchTBD), Me.cboTBD.Value), TPPPairingMatchTBD)

        ' When no match is TBD the combo is hidden, so its leftover value is ignored and
        ' assigned order is used.
        If Not Me.m_bTBD Then
            'Force to assigned group in case TBD is not shown
            nTBD = TPPPairingMatchTBD.AssignedOrder
        End If

        ' Wave totals are checked only when there is more than one wave. For example, waves
        ' holding 4, 4 and 3 groups give 11, and a pairing that needs 12 groups is rejected
        ' with a message.
        If Me.wvInfo.Waves > 1 Then
            'Validate that they used all of the groups.
            For nWave As Integer = 1 To Me.wvInfo.Waves
                nWaveGroupCount = nWaveGroupCount + Me.wvInfo.GroupCount(nWave)
            Next
            If nWaveGroupCount <> Me.m_nGroupCount Then
                Dim strMessage As StringBuilder
                strMessage = New StringBuilder()
                With strMessage
                    .Append("You have setup the waves to handle ")
                    .Append(nWaveGroupCount)
                    .Append(" group(s) but this pairings settings will produce ")
                    .Append(Me.m_nGroupCount)
                    .Append(" group(s).  Please reset the wave information and try again.")
                End With
                MessageBox.Show(strMessage.ToString, "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Return False


            End If
        End If

        Dim objPairingWaves As CPairingWaves
        Dim objPairingWaveInfos As CPairingWavesInfo
        Dim objPairingWave As CPairingWave
        Dim objPairingWaveInfo As CPairingWaveInfo
        Dim nWaveID As Integer
        Dim nWaveNumber As Integer

        With Me.m_objPairing
            objPairingWaves = .waves

            'Copy the information from the screen to a temporary array
            objPairingWaveInfos = Me.wvInfo.CreatePairingWavesInfo(Me.m_objPairing.Waves)

            'Copy the information from the screen to a temporary array
            If Not objPairingWaveInfos Is Nothing AndAlso objPairingWaveInfos.Count > 0 AndAlso .TournamentRound.RoundLength = TPPRoundLengths.Holes9 Then
                objPairingWaveInfo = objPairingWaveInfos(0)
                objPairingWaveInfo.NineHoles = True
                objPairingWaveInfo.GroupCountFront = Me.GroupCount(TPPSide.Front)
                objPairingWaveInfo.GroupCountBack = Me.GroupCount(TPPSide.Back)
                objPairingWaveInfo = Nothing
            End If

            ' If shotgun setup fails, the function returns False and the pairing is left
            ' unchanged.
            bOK = modPairingFunctions.PairingWaveShotgunSetup(.TournamentRound, .TournamentCourse, objPairingWaveInfos)

            If bOK Then

                Try

                    ' Disabling the buttons blocks a second OK or Apply while the rebuild
                    ' runs. The Finally block re-enables them even when the rebuild throws.
                    Me.pnlButtons.Enabled = False

                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                    Dim objProgress As CTPPEngineProgress
                    objProgress = New CTPPEngineProgress(0, 100)

                    'Copy relevant information from the screen to the pairing object
                    .MatchTBD = nTBD

                    .Size = Integer.Parse(Me.txtSize.Text)

                    'Delete extra waves
                    Do While objPairingWaves.Count > Me.wvInfo.Waves
                        objPairingWaves.RemoveAt(objPairingWaves.Count - 1)
                    Loop

                    For nWaveNumber = 1 To Me.wvInfo.Waves

                        objPairingWave = objPairingWaves.Find(nWaveNumber, TPPPairingWaveFind.Wave)

                        'Update the pairing object with the new information
                        Me.wvInfo.BuildWave(nWaveNumber, objPairingWaves, objPairingWave)

                    Next

                    ' This runs after every wave is built, so the shotgun info is copied onto
                    ' the final wave list.
                    objPairingWaveInfos.CopyToWaves(objPairingWaves)

                    'Build new groups based on new start times and other information, if start times are not provided it will assign random start times
                    .BuildPairings(False)

                    objProgress.Dispose()

                    objProgress = Nothing

                    Return bOK

                Catch excExpt As System.Exception

                    Throw excExpt

                Finally

                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    Me.pnlButtons.Enabled = True

                End Try

            End If

        End With

    End Function

    'Checks to see if OK should be enabled
    Private Function EnableOK() As Boolean

        EnableOK = Not (Me.m_objPairing Is Nothing)
        If EnableOK Then
            EnableOK = Not (Me.txtSize.Text Is Nothing OrElse Me.txtSize.Text.Length <= 0)
        End If

        If EnableOK Then
            ' The size box takes at most two digits with no sign or decimal.
            EnableOK = (Integer.Parse(Me.txtSize.Text) > 0)
        End If

    End Function

#End Region

#Region "Event Handlers"

    Private Sub psSelect_PairingChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles psSelect.PairingChanged

        Dim objPairing As CPairing

        objPairing = Me.psSelect.Pairing

        ' Choosing the same pairing again does not reload the screen, so edits are kept.
        If Me.m_objPairing Is Nothing OrElse Me.m_objPairing.PairingID <> objPairing.PairingID Then
            Me.m_objPairing = objPairing
            SetupScreenBasedOnPairing()
        End If

    End Sub

    'On the wave combobox on wave changed index update the grid
    Private Sub cboWave_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboWave.SelectedIndexChanged

        ' SelectedIndex is -1 while items are cleared, and then there is no value to parse.
        If Me.cboWave.SelectedIndex > -1 Then
            Me.SetupWaves(Integer.Parse(Me.cboWave.Value))
        End If

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Close()
    End Sub

    Private Sub txtSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSize.TextChanged
        Me.cmdOK.Enabled = Me.EnableOK()
        ' Apply saves the size as OK does, so it too needs one.
        Me.cmdApply.Enabled = Me.cmdOK.Enabled
        ' The group count follows the size, so the waves are set up and checked against it.
        If Me.cmdOK.Enabled Then
            Me.m_nGroupCount = GroupCount()
            Me.lblGroup.Text = Me.m_nGroupCount.ToString()
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' The dialog closes only when the rebuild succeeds. Apply keeps it open.
        If Me.RebuildPairings() Then
            Me.Close()
        End If

    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        Me.RebuildPairings()

    End Sub

#End Region

End Class
